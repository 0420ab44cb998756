<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Validator.aspx.cs" Inherits="GstRegistration.ValidateForm" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration</title></head>
<body>
  <form id="form1" runat="server" enctype="multipart/form-data">
    <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
    <telerik:RadWindowManager ID="RadWindowManager1" runat="server" />
    <telerik:RadWindow ID="RadWindow1" runat="server" />
    <asp:Button ID="btn_Verify" runat="server" />
    <telerik:RadGrid ID="rg_party" runat="server" />
  </form>
</body>
</html>
