<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="dashboad.aspx.cs" Inherits="GstRegistration.Dashboard" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
  <h3>Clients</h3>
  <p id="msg" runat="server"></p>
  <telerik:RadGrid ID="rg_party" runat="server" OnNeedDataSource="rg_party_NeedDataSource" OnItemCommand="rg_party_ItemCommand" OnItemDataBound="rg_party_ItemDataBound">
    <MasterTableView DataKeyNames="ID,premiseid">
      <Columns>
        <telerik:GridTemplateColumn HeaderText="" UniqueName="select"><ItemTemplate><asp:CheckBox ID="chkId" runat="server" /></ItemTemplate></telerik:GridTemplateColumn>
        <telerik:GridBoundColumn DataField="ID" HeaderText="ID" />
        <telerik:GridBoundColumn DataField="PartyName" HeaderText="Party" />
        <telerik:GridBoundColumn DataField="PANNo" HeaderText="PAN" />
        <telerik:GridBoundColumn DataField="email" HeaderText="E-mail" />
        <telerik:GridBoundColumn DataField="mobileno" HeaderText="Mobile" />
        <telerik:GridBoundColumn DataField="premiseid" HeaderText="Premises ID" />
        <telerik:GridBoundColumn DataField="PremiseName" HeaderText="Premises" />
        <telerik:GridBoundColumn DataField="ProvisinalNumber" HeaderText="Provisional number" />
        <telerik:GridButtonColumn CommandName="approve" Text="Approve" />
        <telerik:GridButtonColumn CommandName="EditPart" Text="Edit" />
        <telerik:GridButtonColumn CommandName="DelPart" Text="Delete" ConfirmText="Delete this party?" />
      </Columns>
    </MasterTableView>
  </telerik:RadGrid>
  <asp:Button ID="btnSave" runat="server" Text="New premises in another state" OnClick="btnSave_Click" />
</asp:Content>
