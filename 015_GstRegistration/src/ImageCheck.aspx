<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="ImageCheck.aspx.cs" Inherits="GstRegistration.ImageCheck" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration</title></head>
<body>
  <form id="form1" runat="server" enctype="multipart/form-data">
    <telerik:RadAsyncUpload ID="AsyncUpload1" runat="server" OnFileUploaded="AsyncUpload1_FileUploaded" />
    <asp:Button runat="server" Text="Upload" OnClick="Unnamed1_Click" />
    <telerik:RadBinaryImage ID="Thumbnail" runat="server" />
  </form>
</body>
</html>
