<%@ Page Inherits="cliente_opencotacao" Title="Cotação" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <meta charset="utf-8" />
  <title>Cotação</title>
  <link rel="stylesheet" href="../Styles/site.css" />
</head>
<body>
  <form id="form1" runat="server">
    <h1>Cotação</h1>
    <fieldset id="Fieldset1" runat="server">
      <legend>Pedido</legend>
      <table>
        <tr><th></th><th>Origem</th><th>Destino</th></tr>
        <tr><td>País</td><td><asp:Label ID="lblPaisOrigem" runat="server" /></td><td><asp:Label ID="lblPaisDestino" runat="server" /></td></tr>
        <tr><td>Código postal</td><td><asp:Label ID="lblCodigoPostalOrigem" runat="server" /></td><td><asp:Label ID="lblCodigoPostalDestino" runat="server" /></td></tr>
        <tr><td>Localidade</td><td><asp:Label ID="lblLocalidadeOrigem" runat="server" /></td><td><asp:Label ID="lblLocalidadeDestino" runat="server" /></td></tr>
      </table>
      <p>Serviço: <asp:Label ID="lblServicoSelecionado" runat="server" /></p>
    </fieldset>

    <div id="gbPacotesDetalhes" runat="server" visible="false">
      <h3>Volumes</h3>
      <asp:GridView ID="dgPacotes" runat="server" AutoGenerateColumns="false">
        <Columns>
          <asp:BoundField DataField="Volumes" HeaderText="Volumes" />
          <asp:BoundField DataField="Peso" HeaderText="Peso (kg)" />
          <asp:BoundField DataField="Comprimento" HeaderText="Comprimento (cm)" />
          <asp:BoundField DataField="Largura" HeaderText="Largura (cm)" />
          <asp:BoundField DataField="Altura" HeaderText="Altura (cm)" />
        </Columns>
      </asp:GridView>
    </div>

    <div id="gbExtras" runat="server" visible="false">
      <h3>Extras</h3>
      <asp:GridView ID="dgExtras" runat="server" AutoGenerateColumns="false">
        <Columns>
          <asp:BoundField DataField="Codigo" HeaderText="Extra" />
          <asp:BoundField DataField="Nome" HeaderText="Valor" />
        </Columns>
      </asp:GridView>
    </div>

    <h3>Valores</h3>
    <asp:GridView ID="dgFinal" runat="server" AutoGenerateColumns="false" ShowHeader="false">
      <Columns>
        <asp:BoundField DataField="Codigo" />
        <asp:BoundField DataField="Nome" />
      </Columns>
    </asp:GridView>
    <p><asp:Label ID="lblAviso" runat="server" CssClass="erro" /></p>
    <p><a href="#" onclick="window.print(); return false;">Imprimir</a> | <a href="#" onclick="window.close(); return false;">Fechar</a></p>
  </form>
</body>
</html>
