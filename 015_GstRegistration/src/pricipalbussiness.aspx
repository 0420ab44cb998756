<%@ Page Language="C#" AutoEventWireup="true" MasterPageFile="~/main.master" CodeBehind="WebForm3.aspx.cs" Inherits="GstRegistration.WebForm3" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <div id="msg" runat="server"></div>
    <p><label>Building no. / flat no. <input type="text" id="txtBuilding" runat="server" /></label></p>
    <p><label>Floor no. <input type="text" id="txtFloor" runat="server" /></label></p>
    <p><label>Premise name <input type="text" id="txtPremise" runat="server" /></label></p>
    <p><label>Road / street <input type="text" id="txtRoad" runat="server" /></label></p>
    <p><label>Locality / village <input type="text" id="txtLocality" runat="server" /></label></p>
    <p><label>State <select id="drp_state" runat="server" onchange="this.form.submit()"></select></label></p>
    <p><label>City <select id="drp_Dis" runat="server"></select></label></p>
    <p><label>PIN code <input type="text" id="txtPin" runat="server" /></label></p>
    <p><label>Office email address <input type="text" id="txtOfficeEmail" runat="server" /></label></p>
    <p><label>Mobile number <input type="text" id="txtMobile" runat="server" /></label></p>
    <p><label>Office telephone <input type="text" id="txtOfficeTel" runat="server" /></label></p>
    <p><label>Office fax <input type="text" id="txtOfficeFax" runat="server" /></label></p>
    <p><label>Nature of possession of premises <select id="drp_Possession" runat="server"></select></label></p>
    <p><label>Type of document <select id="drp_DocType" runat="server"></select></label></p>
    <p><label>Document <asp:FileUpload ID="file_Proof" runat="server" /></label></p>
    <div id="dvFile" runat="server"></div>
    <asp:Label ID="lbl_DocName" runat="server" />
    <asp:HyperLink ID="hlFile" runat="server" />
    <p>Nature of business activity</p><asp:CheckBoxList ID="chkNature" runat="server" />
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnNext" runat="server" Text="Save and continue" OnClick="btnNext_Click" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
</asp:Content>
