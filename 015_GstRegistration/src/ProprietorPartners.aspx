<%@ Page Language="C#" AutoEventWireup="true" MasterPageFile="~/main.master" CodeBehind="ProprietorPartners.aspx.cs" Inherits="GstRegistration.WebForm9" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <p><label>Image <asp:FileUpload ID="FileUpload1" runat="server" /></label></p>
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
    <p><label>City / district <select id="drp_Dis" runat="server"></select></label></p>
    <p><label>State <select id="drp_state" runat="server" onchange="this.form.submit()"></select></label></p>
    <asp:Label ID="lbl_ImagePath" runat="server" />
    <asp:Label ID="lbl_KMPID" runat="server" />
    <div id="msg" runat="server"></div>
    <p><label>Authorized signatory: no <input type="radio" id="rdo_Authorized_No" name="authorized" checked="true" runat="server" /></label></p>
    <p><label>Authorized signatory: yes <input type="radio" id="rdo_Authorized_Yes" name="authorized" runat="server" /></label></p>
    <p><label>Gender: female <input type="radio" id="rdo_FeMale" name="gender" runat="server" /></label></p>
    <p><label>Gender: male <input type="radio" id="rdo_Male" name="gender" runat="server" /></label></p>
    <p><label>Citizen of India: no <input type="radio" id="rdo_No" name="citizen" runat="server" /></label></p>
    <p><label>Gender: other <input type="radio" id="rdo_Other" name="gender" runat="server" /></label></p>
    <p><label>Citizen of India: yes <input type="radio" id="rdo_Yes" name="citizen" checked="true" runat="server" /></label></p>
    <p><label>Aadhar number <input type="text" id="txt_Aadhar" runat="server" /></label></p>
    <p><label>Premise name <input type="text" id="txt_Building" runat="server" /></label></p>
    <p><label>DIN <input type="text" id="txt_DIN" runat="server" /></label></p>
    <p><label>Date of birth (dd-mm-yyyy) <input type="text" id="txt_DOB" runat="server" /></label></p>
    <p><label>Designation <input type="text" id="txt_Designation" runat="server" /></label></p>
    <p><label>Email <input type="text" id="txt_Email" runat="server" /></label></p>
    <p><label>Father first name <input type="text" id="txt_FH_FN" runat="server" /></label></p>
    <p><label>Father last name <input type="text" id="txt_FH_LN" runat="server" /></label></p>
    <p><label>Father middle name <input type="text" id="txt_FH_MN" runat="server" /></label></p>
    <p><label>First name <input type="text" id="txt_FirstName" runat="server" /></label></p>
    <p><label>Building no. / flat no. <input type="text" id="txt_Flat" runat="server" /></label></p>
    <p><label>Floor no. <input type="text" id="txt_Floor" runat="server" /></label></p>
    <p><label>Last name <input type="text" id="txt_LastName" runat="server" /></label></p>
    <p><label>Middle name <input type="text" id="txt_MiddleName" runat="server" /></label></p>
    <p><label>Mobile number <input type="text" id="txt_Mobile" runat="server" /></label></p>
    <p><label>PAN number <input type="text" id="txt_PAN" runat="server" /></label></p>
    <p><label>Passport number <input type="text" id="txt_Passport" runat="server" /></label></p>
    <p><label>PIN code <input type="text" id="txt_Pincode" runat="server" /></label></p>
    <p><label>Road / street <input type="text" id="txt_Road" runat="server" /></label></p>
    <p><label>Telephone <input type="text" id="txt_Telephone" runat="server" /></label></p>
    <p><label>Locality / village <input type="text" id="txt_Village" runat="server" /></label></p>
</asp:Content>
