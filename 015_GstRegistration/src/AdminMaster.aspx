<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="AdminMaster.cs" Inherits="GstRegistration.AdminMaster" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <h3>Admin</h3>
  <p><label>Name <input type="text" id="name" runat="server" /></label></p>
  <p><label>Designation <input type="text" id="desig" runat="server" /></label></p>
  <p><label>Login name <input type="text" id="logName" runat="server" /></label></p>
  <p><label>Password <input type="password" id="pwd" runat="server" /></label></p>
  <p><label>Confirm password <input type="password" id="confPass" runat="server" /></label>
     <asp:CompareValidator ID="cmp1" runat="server" ControlToValidate="confPass" ControlToCompare="pwd" ErrorMessage="The passwords differ" /></p>
  <p><label>E-mail <input type="text" id="emailid" runat="server" /></label></p>
  <p id="msg" runat="server"></p>
  <asp:Button ID="btnSave" runat="server" Text="Save" OnClick="btnSave_Click" />
  <asp:Button ID="btnBack" runat="server" Text="Back" PostBackUrl="AdminMasterList.aspx" CausesValidation="false" />
</asp:Content>
