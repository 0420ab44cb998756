<%@ Page Language="C#" AutoEventWireup="true" MasterPageFile="~/main.master" CodeBehind="Taxpayer.aspx.cs" Inherits="GstRegistration.WebForm1" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <p><label>Legal name of business (as per PAN) <input type="text" id="txt_legalname" runat="server" /></label></p>
    <p><label>Legal name of business (as per current tax Act) <input type="text" id="txt_legalname1" runat="server" /></label></p>
    <p><label>Trade name <input type="text" id="txt_tradename" runat="server" /></label></p>
    <p><label>PAN of the business <input type="text" id="txt_pan" runat="server" /></label></p>
    <p><label>Constitution of business <select id="drp_constitution" runat="server" onchange="this.form.submit()"></select></label></p>
    <p><label>Other constitution <input type="text" id="txt_otherConst" runat="server" /></label></p>
    <p><label>State <select id="drp_state" runat="server" onchange="this.form.submit()"></select></label></p>
    <div id="dvWard" runat="server"></div>
    <p><label>Ward name <select id="drp_Ward" runat="server"></select></label></p>
    <p><label>Center jurisdiction <input type="text" id="txt_jurisdiction" runat="server" /></label></p>
    <div id="dvJuris" runat="server"></div>
    <p><label>Commissionerate code <select id="drp_CommCode" runat="server" onchange="this.form.submit()"></select></label></p>
    <p><label>Division code <select id="drp_Division" runat="server" onchange="this.form.submit()"></select></label></p>
    <p><label>Range code <select id="drp_Range" runat="server"></select></label></p>
    <div id="dvRow1" runat="server">
      <label>Registration type <select name="ddlRegType"><option value="Select">Select</option><option value="svat">TIN under Value Added Tax</option><option value="cst">Central Sales Tax Registration Number</option>
        <option value="et">Entry Tax Registration Number</option><option value="ent">Entertainment Tax Registration Number</option><option value="hlt">Hotel and Luxury Tax Registration Number</option>
        <option value="ce">Central Excise Registration Number</option><option value="svtax">Service Tax Registration Number</option><option value="cin">Corporate Identity Number/Foreign Company Registration Number</option>
        <option value="llp">Limited Liability Partnership Identification Number</option><option value="iec">Importer/Exporter Code Number</option><option value="mnt">Registration under Duty of Excise on Medicinal and Toilet Preparation Act</option></select></label>
      <label>Registration number <input type="text" name="regno" placeholder="Registration Number" /></label> <label>Registration date <input type="text" name="dtReg" placeholder="Date of Registration (dd-mm-yyyy)" /></label>
    </div>
    <div id="dvRow" runat="server"></div>
    <p><label>Type of document <select id="drp_Proof" runat="server"></select></label></p>
    <p><label>Document <asp:FileUpload ID="file_Proof" runat="server" /></label></p>
    <div id="dvFile" runat="server"></div>
    <asp:Label ID="lbl_DocName" runat="server" />
    <asp:HyperLink ID="hlFile" runat="server" />
    <div id="msg" runat="server"></div>
    <asp:Button ID="btnNext" runat="server" Text="Save and continue" OnClick="btnNext_Click" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
</asp:Content>
