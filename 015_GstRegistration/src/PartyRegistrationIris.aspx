<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="PartyRegistrationIris.aspx.cs" Inherits="GstRegistration.PartyRegistrationIris" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration - Login</title></head>
<body>
  <h2><%= Session["header"] %></h2>
  <form id="loginform" runat="server">
    <p><label>Login Id <input type="text" id="uid" runat="server" /></label>
       <asp:RequiredFieldValidator ID="req1" runat="server" ControlToValidate="uid" ErrorMessage="Enter a login id" /></p>
    <p><label>Password <input type="password" id="pwd" runat="server" /></label>
    <p><label>Confirm password <input type="password" id="pwd1" runat="server" /></label>
       <asp:CompareValidator ID="cmp1" runat="server" ControlToValidate="pwd1" ControlToCompare="pwd" ErrorMessage="The passwords differ" /></p>
    <p><input type="submit" id="btnLogin" runat="server" value="Save" /></p>
    <p id="msg" runat="server"></p>
    <p><a href="LoginIris.aspx">Sign in</a></p>
  </form>
</body>
</html>
