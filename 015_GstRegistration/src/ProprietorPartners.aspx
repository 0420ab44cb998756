<%@ Page Language="C#" AutoEventWireup="true" MasterPageFile="~/main.master" CodeBehind="ProprietorPartners.aspx.cs" Inherits="GstRegistration.WebForm9" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <asp:FileUpload ID="FileUpload1" runat="server" />
    <asp:Image ID="Image1" runat="server" />
    <telerik:RadGrid ID="RadGrid1" runat="server" OnItemCommand="RadGrid1_ItemCommand" OnItemDataBound="RadGrid1_ItemDataBound">
      <MasterTableView DataKeyNames="ID">
        <Columns>
          <telerik:GridBoundColumn DataField="FirstName" HeaderText="First name" />
          <telerik:GridBoundColumn DataField="LastName" HeaderText="Last name" />
          <telerik:GridBoundColumn DataField="PAN" HeaderText="PAN" />
          <telerik:GridBoundColumn DataField="desig" HeaderText="Designation" />
          <telerik:GridButtonColumn CommandName="EditPartners" Text="Edit" />
          <telerik:GridButtonColumn CommandName="DeletePartners" Text="Delete" ConfirmText="Delete this person?" />
        </Columns>
      </MasterTableView>
    </telerik:RadGrid>
    <telerik:RadPanelBar ID="RadPanelBar1" runat="server"><Items><telerik:RadPanelItem Text="" /></Items></telerik:RadPanelBar>
    <asp:Button ID="btnAdd" runat="server" Text="Save and add another" OnClick="btnAdd_Click" />
    <asp:Button ID="btnNext" runat="server" Text="Save and continue" OnClick="btnNext_Click" />
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnShowList" runat="server" Text="Show list" OnClick="btnShowList_Click" />
    <div id="div_Add" runat="server"></div>
    <div id="div_image" runat="server"></div>
    <select id="drp_Dis" runat="server"></select>
    <select id="drp_state" runat="server" onchange="this.form.submit()"></select>
    <asp:Label ID="lbl_ImagePath" runat="server" />
    <asp:Label ID="lbl_KMPID" runat="server" />
    <div id="msg" runat="server"></div>
    <input type="radio" id="rdo_Authorized_No" name="authorized" checked="true" runat="server" />
    <input type="radio" id="rdo_Authorized_Yes" name="authorized" runat="server" />
    <input type="radio" id="rdo_FeMale" name="gender" runat="server" />
    <input type="radio" id="rdo_Male" name="gender" runat="server" />
    <input type="radio" id="rdo_No" name="citizen" runat="server" />
    <input type="radio" id="rdo_Other" name="gender" runat="server" />
    <input type="radio" id="rdo_Yes" name="citizen" checked="true" runat="server" />
    <input type="text" id="txt_Aadhar" runat="server" />
    <input type="text" id="txt_Building" runat="server" />
    <input type="text" id="txt_DIN" runat="server" />
    <input type="text" id="txt_DOB" runat="server" />
    <input type="text" id="txt_Designation" runat="server" />
    <input type="text" id="txt_Email" runat="server" />
    <input type="text" id="txt_FH_FN" runat="server" />
    <input type="text" id="txt_FH_LN" runat="server" />
    <input type="text" id="txt_FH_MN" runat="server" />
    <input type="text" id="txt_FirstName" runat="server" />
    <input type="text" id="txt_Flat" runat="server" />
    <input type="text" id="txt_Floor" runat="server" />
    <input type="text" id="txt_LastName" runat="server" />
    <input type="text" id="txt_MiddleName" runat="server" />
    <input type="text" id="txt_Mobile" runat="server" />
    <input type="text" id="txt_PAN" runat="server" />
    <input type="text" id="txt_Passport" runat="server" />
    <input type="text" id="txt_Pincode" runat="server" />
    <input type="text" id="txt_Road" runat="server" />
    <input type="text" id="txt_Telephone" runat="server" />
    <input type="text" id="txt_Village" runat="server" />
</asp:Content>
