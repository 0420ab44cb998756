<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Login.aspx.cs" Inherits="GstRegistration.Login" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration - Sign in</title></head>
<body>
  <h2 id="header1" runat="server"></h2>
  <form id="form1" runat="server">
    <p><label>Login Id <input type="text" id="loginid" runat="server" /></label></p>
    <p><label>Password <input type="password" name="pwd" /></label></p>
    <p><input type="submit" value="Sign in" /></p>
    <p id="msg" runat="server"></p>
    <p><a href="Forgot.aspx">Forgot password?</a></p>
  </form>
</body>
</html>
