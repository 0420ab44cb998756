<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Index.aspx.cs" Inherits="GstRegistration.Index" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration</title></head>
<body>
  <form id="form1" runat="server" enctype="multipart/form-data">
    <img id="img_logo" runat="server" alt="" />
    <div id="divcontent" runat="server"></div>
  </form>
</body>
</html>
