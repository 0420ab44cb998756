<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="BankAccountDetail.aspx.cs" Inherits="GstRegistration.WebForm8" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <telerik:RadPanelBar ID="RadPanelBar1" runat="server"><Items><telerik:RadPanelItem Text="" /></Items></telerik:RadPanelBar>
    <asp:Button ID="btnAddNew" runat="server" Text="Save and add another" CommandName="AddNew" OnClick="btnSave_Click" />
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnSaveContinue" runat="server" Text="Save and continue" CommandName="SAVECONTINUE" OnClick="btnSave_Click" />
    <asp:Button ID="btnShowList" runat="server" Text="Show list" OnClick="btnShowList_Click" />
    <p><label>Document type <select id="ddlDocumentType" runat="server"></select></label></p>
    <p><label>Account type <select id="ddl_AccType" runat="server"></select></label></p>
    <div id="divBankDetails" runat="server"></div>
    <div id="dvFile" runat="server"></div>
    <p><label>Document <input type="file" id="fluplddoc" runat="server" /></label></p>
    <telerik:RadGrid ID="gridBankDetails" runat="server" OnItemCommand="gridPossession_ItemCommand" OnItemDataBound="gridBankDetails_ItemDataBound">
      <MasterTableView DataKeyNames="ID">
        <Columns>
          <telerik:GridTemplateColumn HeaderText="" UniqueName="id"><ItemTemplate><asp:Label ID="lblId" runat="server" Text='<%# Eval("ID") %>' Visible="false" /></ItemTemplate></telerik:GridTemplateColumn>
          <telerik:GridBoundColumn DataField="AccountNumber" HeaderText="Account number" />
          <telerik:GridBoundColumn DataField="IFSCCode" HeaderText="IFSC" />
          <telerik:GridBoundColumn DataField="BankName" HeaderText="Bank" />
          <telerik:GridButtonColumn CommandName="EditRec" Text="Edit" />
          <telerik:GridButtonColumn CommandName="DeleteRec" Text="Delete" ConfirmText="Delete this account?" />
        </Columns>
      </MasterTableView>
    </telerik:RadGrid>
    <asp:HyperLink ID="hlFile" runat="server" />
    <asp:Label ID="lblBankDetailsId" runat="server" />
    <div id="msg" runat="server"></div>
    <p><label>Account number <input type="text" id="txtAccNo" runat="server" /></label></p>
    <p><label>Bank address <textarea id="txtBankAddress" runat="server"></textarea></label></p>
    <p><label>Bank name <input type="text" id="txtBankName" runat="server" /></label></p>
    <p><label>IFSC code <input type="text" id="txtIFSCCode" runat="server" /></label></p>
    <p><label>Other account type <input type="text" id="txtOthersType" runat="server" /></label></p>
    <asp:Button ID="btnBack" runat="server" Text="btnBack" OnClick="btnBack_Click" />
    <asp:Button ID="btnGetAddress" runat="server" Text="Find the branch" OnClick="btnGetAddress_Click" />
</asp:Content>
