<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="WebForm15.aspx.cs" Inherits="GstRegistration.WebForm15" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
  <telerik:RadScriptBlock ID="RadScriptBlock1" runat="server" />
  <h3>Party status</h3>
  <p id="msg" runat="server"></p>
  <telerik:RadGrid ID="rg_party" runat="server" OnNeedDataSource="rg_party_NeedDataSource" OnItemDataBound="rg_party_ItemDataBound">
    <MasterTableView DataKeyNames="ID,premiseid">
      <Columns>
        <telerik:GridBoundColumn DataField="PartyName" HeaderText="Party" />
        <telerik:GridBoundColumn DataField="PremiseName" HeaderText="Premises" />
        <telerik:GridBoundColumn DataField="ProvisinalNumber" HeaderText="Provisional number" />
        <telerik:GridTemplateColumn HeaderText="Status" UniqueName="status">
          <ItemTemplate><div id="img1" runat="server"><div id="img" runat="server"></div></div></ItemTemplate>
        </telerik:GridTemplateColumn>
        <telerik:GridTemplateColumn HeaderText="" UniqueName="actions">
          <ItemTemplate>
            <asp:ImageButton ID="EditButton1" runat="server" AlternateText="Edit" CommandName="EditPart" />
            <asp:ImageButton ID="DeleteButton1" runat="server" AlternateText="Delete" CommandName="DelPart" />
            <asp:ImageButton ID="btnupdatestatus" runat="server" AlternateText="Update status" Visible="false" />
          </ItemTemplate>
        </telerik:GridTemplateColumn>
      </Columns>
    </MasterTableView>
  </telerik:RadGrid>
  <telerik:RadWindowManager ID="RadWindowManager1" runat="server" />
  <telerik:RadWindow ID="RadWindow1" runat="server" />
</asp:Content>
