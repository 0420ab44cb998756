<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="PartyRegistration.aspx.cs" Inherits="GstRegistration.PartyRegistration" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration - Login</title></head>
<body>
  <h2 id="header" runat="server"></h2>
  <form id="Form1" runat="server">
    <p><label>Login Id <input type="text" id="uid" runat="server" /></label>
       <asp:RequiredFieldValidator ID="req1" runat="server" ControlToValidate="uid" ErrorMessage="Enter a login id" /></p>
    <p><label>Password <input type="password" id="pwd" runat="server" /></label>
       <asp:RequiredFieldValidator ID="Req2" runat="server" ControlToValidate="pwd" ErrorMessage="Enter a password" /></p>
    <p><label>Confirm password <input type="password" id="pwd1" runat="server" /></label>
       <asp:RequiredFieldValidator ID="req3" runat="server" ControlToValidate="pwd1" ErrorMessage="Confirm the password" />
       <asp:CompareValidator ID="cmp1" runat="server" ControlToValidate="pwd1" ControlToCompare="pwd" ErrorMessage="The passwords differ" /></p>
    <p><input type="submit" id="btnLogin" runat="server" value="Save" /></p>
    <p id="msg" runat="server"></p>
    <p><a href="LoginIris.aspx">Sign in</a></p>
  </form>
</body>
</html>
