<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="WebForm11.aspx.cs" Inherits="GstRegistration.WebForm11" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <asp:FileUpload ID="FileUpload1" runat="server" />
    <asp:Button ID="btn_upload" runat="server" Text="Import" OnClick="btn_upload_Click" />
    <telerik:RadGrid ID="rg_success" runat="server" />
    <telerik:RadGrid ID="rg_unsuccess" runat="server" />
    <div id="msg" runat="server"></div>
</asp:Content>
