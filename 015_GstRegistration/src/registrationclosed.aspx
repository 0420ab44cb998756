<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="registrationclosed.aspx.cs" Inherits="GstRegistration.registrationclosed" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration</title></head>
<body>
  <form id="form1" runat="server" enctype="multipart/form-data">

  </form>
</body>
</html>
