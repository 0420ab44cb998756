<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="PartyPremises.aspx.cs" Inherits="GstRegistration.PartyPremises" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>GST Registration</title></head>
<body>
  <form id="form1" runat="server" enctype="multipart/form-data">
    <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
    <div id="msg" runat="server"></div>
    <select id="drp_state" runat="server" onchange="this.form.submit()"></select>
    <asp:CheckBox ID="chkIsCenter" runat="server" AutoPostBack="true" Text="Under central jurisdiction" OnCheckedChanged="chkIsCenter_CheckedChanged" />
    <div id="dvWard" runat="server"></div>
    <select id="drp_ward" runat="server"></select>
    <div id="dvJuris" runat="server"></div>
    <select id="drp_CommCode" runat="server" onchange="this.form.submit()"></select>
    <select id="drp_Division" runat="server" onchange="this.form.submit()"></select>
    <select id="drp_Range" runat="server"></select>
    <input type="text" id="txt_ProvisinalNumber" runat="server" />
    <input type="text" id="txt_GstLogin" runat="server" />
    <input type="password" id="txt_GstPwd" runat="server" />
    <asp:Button ID="btnSave" runat="server" Text="Save" OnClick="btnSave_Click" />
    <asp:Button ID="btnBack" runat="server" />
    <telerik:RadWindowManager ID="RadWindowManager1" runat="server" />
    <telerik:RadWindow ID="RW_ConfirmMsg" runat="server" />
    <asp:Button ID="Button1" runat="server" />
    <asp:Button ID="Button2" runat="server" />
    <asp:Button ID="btnNO" runat="server" Text="btnNO" OnClick="btnNO_Click" />
  </form>
</body>
</html>
