<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="WebFrom5.aspx.cs" Inherits="GstRegistration.WebForm5" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <asp:CheckBoxList ID="chkNature" runat="server" />
    <div id="msg" runat="server"></div>
    <asp:Button ID="btnPrevious" runat="server" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnNext" runat="server" OnClick="btnNext_Click" />
</asp:Content>
