<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="Validator.aspx.cs" Inherits="GstRegistration.ValidateForm" %>
<!DOCTYPE html>
<html>
<head><title>GST Registration</title></head>
<body>
  <form id="form1" runat="server" enctype="multipart/form-data">
    <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
    <telerik:RadWindowManager ID="RadWindowManager1" runat="server" />
    <telerik:RadWindow ID="RadWindow1" runat="server" />
    <h3>What is still missing</h3>
    <telerik:RadGrid ID="rg_party" runat="server" OnItemCommand="rg_party_ItemCommand">
      <MasterTableView>
        <Columns>
          <telerik:GridBoundColumn DataField="FormName" HeaderText="Section" />
          <telerik:GridBoundColumn DataField="FieldName" HeaderText="Missing" />
          <telerik:GridBoundColumn DataField="navigate" HeaderText="Page" UniqueName="navigate" />
          <telerik:GridButtonColumn CommandName="radwindow" Text="Open" />
        </Columns>
      </MasterTableView>
    </telerik:RadGrid>
    <asp:Button ID="btn_Verify" runat="server" Text="Check again" />
  </form>
</body>
</html>
