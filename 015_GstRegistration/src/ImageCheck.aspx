<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="ImageCheck.aspx.cs" Inherits="GstRegistration.ImageCheck" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration</title></head>
<body>
  <form id="form1" runat="server" enctype="multipart/form-data">
    <telerik:RadBinaryImage ID="Thumbnail" runat="server" />
  </form>
</body>
</html>
