<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="AdminMasterList.cs" Inherits="GstRegistration.AdminMasterList" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
  <div id="divAdminList" runat="server">
  <h3>Admins</h3>
  <asp:Button ID="btnAdd" runat="server" Text="Add" OnClick="btnAdd_Click" />
  <telerik:RadGrid ID="gridAdmin" runat="server" AllowPaging="true" PageSize="20" OnNeedDataSource="gridAdmin_NeedDataSource" OnItemCommand="gridAdmin_ItemCommand">
    <MasterTableView DataKeyNames="AdminID">
      <Columns>
        <telerik:GridBoundColumn DataField="Name" HeaderText="Name" />
        <telerik:GridBoundColumn DataField="Designation" HeaderText="Designation" />
        <telerik:GridBoundColumn DataField="UserName" HeaderText="Login name" />
        <telerik:GridBoundColumn DataField="email" HeaderText="E-mail" />
        <telerik:GridTemplateColumn HeaderText="" UniqueName="edit">
          <ItemTemplate><asp:Label ID="lblId" runat="server" Text='<%# Eval("AdminID") %>' Visible="false" /><asp:LinkButton ID="lnkEdit" runat="server" CommandName="EditRec" Text="Edit" /></ItemTemplate>
        </telerik:GridTemplateColumn>
      </Columns>
    </MasterTableView>
  </telerik:RadGrid>
  </div>
</asp:Content>
