<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Verification.cs" Inherits="GstRegistration.Verification" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <div id="div_Verification" runat="server"></div>
    <div id="msg" runat="server"></div>
    <asp:CheckBox ID="chk_Confirm" runat="server" />
    <asp:DropDownList ID="drp_Name" runat="server" />
    <input type="text" id="txt_Place" runat="server" />
    <input type="text" id="txt_Designation" runat="server" />
    <input type="text" id="txt_Date" runat="server" />
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnAdd" runat="server" Text="Save" OnClick="btnAdd_Click" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
</asp:Content>
