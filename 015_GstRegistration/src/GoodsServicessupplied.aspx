<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="webform7.aspx.cs" Inherits="GstRegistration.WebForm7" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <div id="div_Goods" runat="server"></div>
    <div id="dvGoodsHeader" runat="server"></div>
    <div id="dvGoods" runat="server"></div>
    <asp:TextBox ID="txtSearch" runat="server" />
    <div id="dvServiceHeader" runat="server"></div>
    <div id="dvService" runat="server"></div>
    <div id="msg" runat="server"></div>
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnSaveContinue" runat="server" Text="Save and continue" OnClick="btnSave_Click" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
</asp:Content>
