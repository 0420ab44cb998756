<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="LiveStatus.aspx.cs" Inherits="GstRegistration.LiveStatus" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration</title></head>
<body>
  <form id="form1" runat="server" enctype="multipart/form-data">
    <img id="captchaImg" runat="server" alt="" />
    <input type="hidden" id="hdnPremiseId" runat="server" />
    <input type="hidden" id="hdnState" runat="server" />
    <asp:Label ID="lblMsg" runat="server" />
    <asp:Label ID="lblPan" runat="server" />
    <asp:Label ID="lblPartyName" runat="server" />
    <asp:Label ID="lblPremiseName" runat="server" />
    <asp:Label ID="lblProvisional" runat="server" />
    <asp:TextBox ID="txtCaptcha" runat="server" />
    <asp:Button ID="btnUpdateStatus" runat="server" Text="btnUpdateStatus" OnClick="btnUpdateStatus_Click" />
    <asp:Button ID="btnClose" runat="server" Text="btnClose" OnClick="btnClose_Click" />
  </form>
</body>
</html>
