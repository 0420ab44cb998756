<%@ Page Language="C#" AutoEventWireup="true" MasterPageFile="~/main.master" EnableEventValidation="false" CodeBehind="WebForm10.aspx.cs" Inherits="GstRegistration.WebForm10" %>
<%-- Event validation off: Mono refuses a RadioButton group posted unchanged (an "Invalid postback" error). --%>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <input type="hidden" id="hdn1" runat="server" />
    <telerik:RadPanelBar ID="RadPanelBar1" runat="server"><Items><telerik:RadPanelItem Text="" /></Items></telerik:RadPanelBar>
    <div id="div_Show" runat="server"></div>
    <div id="msgShow" runat="server"></div>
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
    <div id="div_Add" runat="server"></div>
    <div id="msg" runat="server"></div>
    <div id="div_image" runat="server"></div>
    <asp:Image ID="Image1" runat="server" />
    <p><label>Image <asp:FileUpload ID="FileUpload1" runat="server" /></label></p>
    <p><label>Primary authorized signatory <asp:CheckBox ID="chk_Primary" runat="server" /></label></p>
    <p><label>First name <input type="text" id="txt_FirstName" runat="server" /></label></p>
    <p><label>Middle name <input type="text" id="txt_MiddleName" runat="server" /></label></p>
    <p><label>Last name <input type="text" id="txt_LastName" runat="server" /></label></p>
    <p><label>Father first name <input type="text" id="txt_FH_FN" runat="server" /></label></p>
    <p><label>Father middle name <input type="text" id="txt_FH_MN" runat="server" /></label></p>
    <p><label>Father last name <input type="text" id="txt_FH_LN" runat="server" /></label></p>
    <p><label>Date of birth (dd-mm-yyyy) <input type="text" id="txt_DOB" runat="server" /></label></p>
    <p><label>Gender: male <asp:RadioButton ID="rdo_Male" GroupName="gender" runat="server" /></label></p>
    <p><label>Gender: female <asp:RadioButton ID="rdo_FeMale" GroupName="gender" runat="server" /></label></p>
    <p><label>Gender: other <asp:RadioButton ID="rdo_Other" GroupName="gender" runat="server" /></label></p>
    <p><label>Mobile number <input type="text" id="txt_Mobile" runat="server" /></label></p>
    <p><label>Email <input type="text" id="txt_Email" runat="server" /></label></p>
    <p><label>Telephone <input type="text" id="txt_Telephone" runat="server" /></label></p>
    <p><label>Designation <input type="text" id="txt_Designation" runat="server" /></label></p>
    <p><label>PAN number <input type="text" id="txt_PAN" runat="server" /></label></p>
    <p><label>DIN <input type="text" id="txt_DIN" runat="server" /></label></p>
    <p><label>Passport number <input type="text" id="txt_Passport" runat="server" /></label></p>
    <p><label>Citizen of India: yes <asp:RadioButton ID="rdo_Yes" GroupName="citizen" Checked="true" runat="server" /></label></p>
    <p><label>Citizen of India: no <asp:RadioButton ID="rdo_No" GroupName="citizen" runat="server" /></label></p>
    <p><label>Aadhar number <input type="text" id="txt_Aadhar" runat="server" /></label></p>
    <p><label>Building no. / flat no. <input type="text" id="txt_Flat" runat="server" /></label></p>
    <p><label>Floor no. <input type="text" id="txt_Floor" runat="server" /></label></p>
    <p><label>Premise name <input type="text" id="txt_Building" runat="server" /></label></p>
    <p><label>Road / street <input type="text" id="txt_Road" runat="server" /></label></p>
    <p><label>Locality / village <input type="text" id="txt_Village" runat="server" /></label></p>
    <p><label>PIN code <input type="text" id="txt_Pincode" runat="server" /></label></p>
    <p><label>State <select id="drp_state" runat="server" onchange="this.form.submit()"></select></label></p>
    <p><label>City / district <select id="drp_Dis" runat="server"></select></label></p>
    <div id="divpropmsg" runat="server"></div>
    <div id="divprop" runat="server"></div>
    <p><label>Document type <select id="drp_docType" runat="server"></select></label></p>
    <p><label>Document <asp:FileUpload ID="FileUpload2" runat="server" /></label></p>
    <div id="dvFile" runat="server"></div>
    <asp:HyperLink ID="hlFile" runat="server" />
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnShowList" runat="server" Text="Show list" OnClick="btnShowList_Click" />
    <asp:Button ID="btnAdd" runat="server" Text="Save and add another" OnClick="btnAdd_Click" />
    <asp:Button ID="btnNext" runat="server" Text="Save and continue" OnClick="btnNext_Click" />
    <asp:Label ID="lbl_KMPID" runat="server" />
    <asp:Label ID="lbl_ImagePath" runat="server" />
    <asp:Label ID="lbl_DocName" runat="server" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
    <asp:Button ID="btnBack" runat="server" Text="btnBack" OnClick="btnBack_Click" />
</asp:Content>
