<%@ Page Inherits="cliente_termos" MasterPageFile="~/Site.master" Title="Termos" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <div id="divTermo" runat="server"></div>
  <p><asp:CheckBox ID="cbConfirmo" runat="server" /></p>
  <p><asp:Button ID="btnAceitar" runat="server" /></p>
  <p><asp:Label ID="lblErro" runat="server" CssClass="erro" /></p>
  <script type="text/javascript">
    (function () {
      var cb = document.getElementById('<%= cbConfirmo.ClientID %>');
      if (cb) cb.onclick = function () { document.getElementById('<%= btnAceitar.ClientID %>').disabled = !cb.checked; };
    })();
  </script>
</asp:Content>
