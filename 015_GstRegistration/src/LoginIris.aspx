<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="LoginIris.aspx.cs" Inherits="GstRegistration.LoginIris" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration - Sign in</title></head>
<body>
  <h2><%= Session["header"] %></h2>
  <form id="loginform" runat="server">
    <p><label>Login Id <input type="text" id="loginid" runat="server" /></label></p>
    <p><label>Password <input type="password" name="pwd" /></label></p>
    <p><input type="submit" value="Sign in" /></p>
    <p id="msg" runat="server"></p>
    <p><a href="ForgotIris.aspx">Forgot password?</a></p>
    <input type="submit" id="signup" runat="server" value="Sign up" onclick="location.href='signup.aspx'; return false;" />
  </form>
</body>
</html>
