<%@ Page Language="C#" AutoEventWireup="true" MasterPageFile="~/main.master" CodeBehind="AdditionalBusiness.aspx.cs" Inherits="GstRegistration.WebForm6" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
    <telerik:RadPanelBar ID="RadPanelBar1" runat="server"><Items><telerik:RadPanelItem Text="" /></Items></telerik:RadPanelBar>
    <div id="divGridPart2" runat="server"></div>
    <telerik:RadGrid ID="gridPossession" runat="server" OnItemCommand="gridPossession_ItemCommand" OnItemDataBound="gridPossession_ItemDataBound">
      <MasterTableView DataKeyNames="ID">
        <Columns>
          <telerik:GridTemplateColumn HeaderText="" UniqueName="id"><ItemTemplate><asp:Label ID="lblId" runat="server" Text='<%# Eval("ID") %>' Visible="false" /></ItemTemplate></telerik:GridTemplateColumn>
          <telerik:GridBoundColumn DataField="BuildingNo" HeaderText="Building No." />
          <telerik:GridBoundColumn DataField="StreetRoad" HeaderText="Road / Street" />
          <telerik:GridBoundColumn DataField="Area" HeaderText="Locality" />
          <telerik:GridBoundColumn DataField="PIN" HeaderText="PIN" />
          <telerik:GridButtonColumn CommandName="EditRec" Text="Edit" />
          <telerik:GridButtonColumn CommandName="DeleteRec" Text="Delete" ConfirmText="Delete this place?" />
        </Columns>
      </MasterTableView>
    </telerik:RadGrid>
    <div id="divPart1" runat="server"></div>
    <div id="msg" runat="server"></div>
    <p><label>Building no. / flat no. <input type="text" id="txtBuildingNo" runat="server" /></label></p>
    <asp:Label ID="lblAddPlacesId" runat="server" />
    <p><label>Floor no. <input type="text" id="txtFloorNo" runat="server" /></label></p>
    <p><label>Building name <input type="text" id="txtBuildingName" runat="server" /></label></p>
    <p><label>Road / street <input type="text" id="txtRoad" runat="server" /></label></p>
    <p><label>Area <input type="text" id="txtArea" runat="server" /></label></p>
    <p><label>State <select id="dtp_state" runat="server" onchange="this.form.submit()"></select></label></p>
    <p><label>City / district <select id="drp_Dis" runat="server"></select></label></p>
    <p><label>PIN code <input type="text" id="txtPinCode" runat="server" /></label></p>
    <p><label>Office email address <input type="text" id="txtEmail" runat="server" /></label></p>
    <p><label>Mobile <input type="text" id="txtMobile" runat="server" /></label></p>
    <p><label>Phone <input type="text" id="txtPhone" runat="server" /></label></p>
    <p><label>Fax <input type="text" id="txtFax" runat="server" /></label></p>
    <p><label>Nature of possession of premises <select id="ddlPossession" runat="server"></select></label></p>
    <p>Nature of business activity</p><asp:CheckBoxList ID="chklstBusiness" runat="server" />
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnShowList" runat="server" Text="Show list" OnClick="btnShowList_Click" />
    <asp:Button ID="btnAddNew" runat="server" Text="Save and add another" CommandName="AddNew" OnClick="btnSave_Click" />
    <asp:Button ID="btnSaveContinue" runat="server" Text="Save and continue" CommandName="SAVECONTINUE" OnClick="btnSave_Click" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
</asp:Content>
