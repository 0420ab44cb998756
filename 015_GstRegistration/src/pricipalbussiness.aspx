<%@ Page Language="C#" AutoEventWireup="true" MasterPageFile="~/main.master" CodeBehind="WebForm3.aspx.cs" Inherits="GstRegistration.WebForm3" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <div id="msg" runat="server"></div>
    <input type="text" id="txtBuilding" runat="server" />
    <input type="text" id="txtFloor" runat="server" />
    <input type="text" id="txtPremise" runat="server" />
    <input type="text" id="txtRoad" runat="server" />
    <input type="text" id="txtLocality" runat="server" />
    <select id="drp_state" runat="server" onchange="this.form.submit()"></select>
    <select id="drp_Dis" runat="server"></select>
    <input type="text" id="txtPin" runat="server" />
    <input type="text" id="txtOfficeEmail" runat="server" />
    <input type="text" id="txtMobile" runat="server" />
    <input type="text" id="txtOfficeTel" runat="server" />
    <input type="text" id="txtOfficeFax" runat="server" />
    <select id="drp_Possession" runat="server"></select>
    <select id="drp_DocType" runat="server"></select>
    <asp:FileUpload ID="file_Proof" runat="server" />
    <div id="dvFile" runat="server"></div>
    <asp:Label ID="lbl_DocName" runat="server" />
    <asp:HyperLink ID="hlFile" runat="server" />
    <asp:CheckBoxList ID="chkNature" runat="server" />
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnNext" runat="server" Text="Save and continue" OnClick="btnNext_Click" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
</asp:Content>
