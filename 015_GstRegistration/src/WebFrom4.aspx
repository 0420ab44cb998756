<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="WebFrom4.aspx.cs" Inherits="GstRegistration.WebForm4" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <asp:RadioButtonList ID="rdPossession" runat="server" />
    <div id="msg" runat="server"></div>
    <asp:Button ID="btnPrevious" runat="server" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnNext" runat="server" OnClick="btnNext_Click" />
</asp:Content>
