<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="signup.aspx.cs" Inherits="GstRegistration.signup" %>
<%@ Register Assembly="MSCaptcha" Namespace="MSCaptcha" TagPrefix="cc1" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration - Sign up</title></head>
<body>
  <form id="form1" runat="server">
    <p><label>Login Id <input type="text" id="uid" runat="server" /></label></p>
    <p><label>Password <input type="password" id="pwd" runat="server" /></label></p>
    <p><label>E-mail <input type="text" id="txtemail" runat="server" /></label></p>
    <p>Type the code: <cc1:CaptchaControl ID="Captcha1" runat="server" CaptchaLength="5" />
       <asp:TextBox ID="txt_captcha" runat="server" /></p>
    <p><input type="submit" value="Sign up" /></p>
    <p id="msg" runat="server"></p>
    <div id="msform" runat="server" style="display:none">Your login is created. <a href="LoginIris.aspx">Sign in</a> and fill in your business details.</div>
  </form>
</body>
</html>
