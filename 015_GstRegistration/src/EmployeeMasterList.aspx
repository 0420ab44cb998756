<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="EmployeeMasterList.aspx.cs" Inherits="GstRegistration.EmployeeMasterList" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
  <div id="divEmployeeList" runat="server">
  <h3>Employees</h3>
  <asp:Button ID="btnAdd" runat="server" Text="Add" OnClick="btnAdd_Click" />
  <telerik:RadGrid ID="gridEmployee" runat="server" AllowPaging="true" PageSize="20" OnNeedDataSource="gridEmployee_NeedDataSource" OnItemCommand="gridEmployee_ItemCommand">
    <MasterTableView DataKeyNames="EmployeeID">
      <Columns>
        <telerik:GridBoundColumn DataField="DisplayName" HeaderText="Name" />
        <telerik:GridBoundColumn DataField="UserName" HeaderText="Login name" />
        <telerik:GridBoundColumn DataField="CorMobile" HeaderText="Mobile" />
        <telerik:GridBoundColumn DataField="CorEMail" HeaderText="E-mail" />
        <telerik:GridTemplateColumn HeaderText="" UniqueName="edit">
          <ItemTemplate><asp:Label ID="lblId" runat="server" Text='<%# Eval("EmployeeID") %>' Visible="false" /><asp:LinkButton ID="lnkEdit" runat="server" CommandName="EditRec" Text="Edit" /></ItemTemplate>
        </telerik:GridTemplateColumn>
      </Columns>
    </MasterTableView>
  </telerik:RadGrid>
  </div>
</asp:Content>
