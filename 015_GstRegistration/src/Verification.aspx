<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Verification.cs" Inherits="GstRegistration.Verification" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <div id="div_Verification" runat="server"></div>
    <div id="msg" runat="server"></div>
    <p><label>Accept <asp:CheckBox ID="chk_Confirm" runat="server" /></label></p>
    <p><label>Authorized signatory <asp:DropDownList ID="drp_Name" runat="server" /></label></p>
    <p><label>Place <input type="text" id="txt_Place" runat="server" /></label></p>
    <p><label>Designation <input type="text" id="txt_Designation" runat="server" /></label></p>
    <p><label>Verification date (dd-mm-yyyy) <input type="text" id="txt_Date" runat="server" /></label></p>
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnAdd" runat="server" Text="Save" OnClick="btnAdd_Click" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
</asp:Content>
