<%@ Page Language="C#" AutoEventWireup="true" MasterPageFile="~/main.master" CodeBehind="postTest.aspx.cs" Inherits="GstRegistration.postTest" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <img id="captchaImg" runat="server" alt="captcha" />
    <asp:TextBox ID="txtCaptcha" runat="server" />
    <asp:Button ID="btnPost" runat="server" Text="Post the registration" OnClick="btnPost_Click" />
    <asp:Label ID="lblMsg" runat="server" />
</asp:Content>
