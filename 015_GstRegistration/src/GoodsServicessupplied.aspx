<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="webform7.aspx.cs" Inherits="GstRegistration.WebForm7" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <div id="div_Goods" runat="server"></div>
    <div id="dvGoodsHeader" runat="server"></div>
    <div id="dvGoods" runat="server"></div>
    <asp:TextBox ID="txtSearch" runat="server" />
    <div id="dvServiceHeader" runat="server"></div>
    <div id="dvService" runat="server"></div>
    <div id="msg" runat="server"></div>
    <asp:Button ID="btnPrevious" runat="server" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnSaveContinue" runat="server" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
    <asp:Button ID="btnSave" runat="server" Text="btnSave" OnClick="btnSave_Click" />
</asp:Content>
