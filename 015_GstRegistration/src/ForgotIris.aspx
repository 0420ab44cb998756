<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="ForgotIris.aspx.cs" Inherits="GstRegistration.ForgotIris" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration - Forgot password</title></head>
<body>
  <h2><%= Session["header"] %></h2>
  <form id="form1" runat="server">
    <p><label>Login Id <input type="text" name="uid" /></label></p>
    <p><input type="submit" value="Send reset link" /></p>
    <p id="msg" runat="server"></p>
    <p id="msgSuccess" runat="server"></p>
  </form>
</body>
</html>
