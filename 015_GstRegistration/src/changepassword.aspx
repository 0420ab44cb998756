<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="changepassword.aspx.cs" Inherits="GstRegistration.changepassword" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration - Change password</title></head>
<body>
  <h2 id="header" runat="server"></h2>
  <form id="form1" runat="server">
    <p><label>Login Id <input type="text" id="txtUserId" runat="server" readonly="readonly" /></label></p>
    <p><label>New password <input type="password" name="newPassword" /></label></p>
    <p><asp:Button ID="btnChange" runat="server" Text="Change password" OnClick="btnChange_Click" /></p>
    <p id="msg" runat="server"></p>
  </form>
</body>
</html>
