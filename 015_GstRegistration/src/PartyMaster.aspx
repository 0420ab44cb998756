<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="WebForm14.aspx.cs" Inherits="GstRegistration.WebForm14" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
  <h3>Party</h3>
  <p><label>Party name <input type="text" id="pname" runat="server" /></label></p>
  <p><label>Legal name as per state <input type="text" id="legalname2" runat="server" /></label></p>
  <p><label>E-mail <input type="text" id="email" runat="server" /></label></p>
  <p><label>Mobile <input type="text" id="mobile" runat="server" /></label></p>
  <p><label>Constitution <select id="drp_constitution" runat="server"></select></label></p>
  <p><label>Proprietor name <input type="text" id="propname" runat="server" /></label></p>
  <p><label>Trade name <input type="text" id="tradename" runat="server" /></label></p>
  <p><label>State <select id="drp_state" runat="server" onchange="this.form.submit()"></select></label></p>
  <p><label>Ward / circle <select id="drp_Ward" runat="server"></select></label></p>
  <p><label>Provisional number <input type="text" id="Pnumber" runat="server" /></label></p>
  <p><label>PAN <input type="text" id="PAN" runat="server" /></label></p>
  <p><label>Centre jurisdiction <input type="text" id="centerj" runat="server" /></label>
     <asp:CheckBox ID="chkIsCenter" runat="server" Text="Under centre jurisdiction" /></p>
  <p><label>Reason <select id="reason" runat="server"><option>Migration</option><option>New registration</option></select></label></p>
  <p><label>GST portal login <input type="text" id="logName" runat="server" /></label></p>
  <p><label>GST portal password <input type="password" id="pwd" runat="server" /></label></p>
  <p id="msg" runat="server"></p>
  <asp:Button ID="btnSave" runat="server" Text="Save" OnClick="btnSave_Click" />
  <asp:Button ID="btnadd" runat="server" Text="New premises" PostBackUrl="PartyPremises.aspx" />
  <telerik:RadWindowManager ID="RadWindowManager1" runat="server" />
  <telerik:RadWindow ID="RadWindow1" runat="server" />
  <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
</asp:Content>
