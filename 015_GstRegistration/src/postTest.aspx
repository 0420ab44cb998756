<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="postTest.aspx.cs" Inherits="GstRegistration.postTest" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration</title></head>
<body>
  <form id="form1" runat="server" enctype="multipart/form-data">
    <img id="captchaImg" runat="server" alt="" />
    <asp:TextBox ID="txtCaptcha" runat="server" />
    <asp:Button ID="btnPost" runat="server" OnClick="btnPost_Click" />
    <asp:Label ID="lblMsg" runat="server" />
  </form>
</body>
</html>
