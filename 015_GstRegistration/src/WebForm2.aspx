<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="WebForm2.aspx.cs" Inherits="GstRegistration.WebForm2" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <div id="dvRow" runat="server"></div>
    <div id="msg" runat="server"></div>
    <asp:Button ID="btnPrevious" runat="server" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnNext" runat="server" OnClick="btnNext_Click" />
</asp:Content>
