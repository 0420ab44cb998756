<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="AdditionalBusiness.aspx.cs" Inherits="GstRegistration.WebForm6" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
    <telerik:RadPanelBar ID="RadPanelBar1" runat="server"><Items><telerik:RadPanelItem Text="" /></Items></telerik:RadPanelBar>
    <div id="divGridPart2" runat="server"></div>
    <telerik:RadGrid ID="gridPossession" runat="server" OnItemCommand="gridPossession_ItemCommand" OnItemDataBound="gridPossession_ItemDataBound" />
    <div id="divPart1" runat="server"></div>
    <div id="msg" runat="server"></div>
    <input type="text" id="txtBuildingNo" runat="server" />
    <asp:Label ID="lblAddPlacesId" runat="server" />
    <input type="text" id="txtFloorNo" runat="server" />
    <input type="text" id="txtBuildingName" runat="server" />
    <input type="text" id="txtRoad" runat="server" />
    <input type="text" id="txtArea" runat="server" />
    <select id="dtp_state" runat="server"></select>
    <select id="drp_Dis" runat="server"></select>
    <input type="text" id="txtPinCode" runat="server" />
    <input type="text" id="txtEmail" runat="server" />
    <input type="text" id="txtMobile" runat="server" />
    <input type="text" id="txtPhone" runat="server" />
    <input type="text" id="txtFax" runat="server" />
    <select id="ddlPossession" runat="server"></select>
    <asp:CheckBoxList ID="chklstBusiness" runat="server" />
    <asp:Button ID="btnPrevious" runat="server" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnShowList" runat="server" OnClick="btnShowList_Click" />
    <asp:Button ID="btnAddNew" runat="server" />
    <asp:Button ID="btnSaveContinue" runat="server" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
    <asp:Button ID="btnSave" runat="server" Text="btnSave" OnClick="btnSave_Click" />
</asp:Content>
