<%@ Page Language="C#" AutoEventWireup="true" CodeBehind="webform7.aspx.cs" Inherits="GstRegistration.WebForm7" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <div id="div_Goods" runat="server"></div>
    <div id="dvGoodsHeader" runat="server"></div>
    <div id="dvGoods" runat="server"></div>
    <asp:TextBox ID="txtSearch" runat="server" placeholder="Search goods by name or HSN" /> <div id="hsnList"></div>
    <input type="text" id="sacCode" placeholder="SAC code" /> <input type="text" id="sacName" placeholder="Description of service" />
    <button type="button" onclick="addRow('<%= dvService.ClientID %>', 'hdnCode', 'hdnName', sacCode.value, sacName.value)">Add service</button>
    <script>
      // Looks goods up through the page's methods (GetData: products, GetHSNCode: their HSN codes) and adds each chosen
      // code, or a service typed in, as the hidden row fields the page saves.
      function call(method, args, done) {
        var x = new XMLHttpRequest(); x.open('POST', 'GoodsServicessupplied.aspx/' + method); x.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
        x.onload = function () { done(JSON.parse(JSON.parse(x.responseText).d)); }; x.send(JSON.stringify(args));
      }
      function addRow(list, codeName, textName, code, text) {
        var row = document.createElement('div'); row.textContent = code + ' ' + text + ' ';
        [[codeName, code], [textName, text.replace(/,/g, '^^^')]].forEach(function (f) { var i = document.createElement('input'); i.type = 'hidden'; i.name = f[0]; i.value = f[1]; row.appendChild(i); });
        document.getElementById(list).appendChild(row);
      }
      document.getElementById('<%= txtSearch.ClientID %>').onchange = function () {
        var list = document.getElementById('hsnList'); list.innerHTML = '';
        call('GetData', { hsn: this.value }, function (products) { products.forEach(function (p) { call('GetHSNCode', { hsnCode: p.ProductCode }, function (codes) { codes.forEach(function (c) {
          var b = document.createElement('button'); b.type = 'button'; b.textContent = c.HSN_Code + ' ' + c.Description;
          b.onclick = function () { addRow('<%= dvGoods.ClientID %>', 'hdnGoodsCode', 'hdnGoodsName', c.HSN_Code, c.Description); }; list.appendChild(b); }); }); }); });
      };
    </script>
    <div id="dvServiceHeader" runat="server"></div>
    <div id="dvService" runat="server"></div>
    <div id="msg" runat="server"></div>
    <asp:Button ID="btnPrevious" runat="server" Text="Previous" OnClick="btnPrevious_Click" />
    <asp:Button ID="btnSaveContinue" runat="server" Text="Save and continue" OnClick="btnSave_Click" />
    <telerik:RadWindowManager ID="RadWindowManager2" runat="server" />
</asp:Content>
