<%@ Page Inherits="Mapas_print_fd" Title="Fecho do Dia" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <meta charset="utf-8" />
  <title>Fecho do Dia</title>
  <style type="text/css">
    body { font-family: sans-serif; font-size: 10pt; }
    table.folha { border-collapse: collapse; width: 100%; }
    table.folha th, table.folha td { border: 1px solid #000; padding: 2px 4px; }
    td.n { text-align: right; }
    @media print { .naoimprimir { display: none; } }
  </style>
</head>
<body>
  <form id="form1" runat="server">
    <p class="naoimprimir"><a href="javascript:window.print();">Imprimir</a></p>
    <h2>Folha de Fecho do Dia</h2>
    <table>
      <tr><td>Cliente:</td><td><asp:Label ID="lblCliente" runat="server" /></td></tr>
      <tr><td>Morada:</td><td><asp:Label ID="lblMorada" runat="server" /></td></tr>
      <tr><td>Dia:</td><td><asp:Label ID="lblData" runat="server" /></td></tr>
    </table>
    <br />
    <asp:GridView ID="dgListagem" runat="server" AutoGenerateColumns="false" CssClass="folha" ShowFooter="true"
        EmptyDataText="Não há cartas de porte fechadas neste dia.">
      <Columns>
        <asp:BoundField DataField="CartaPorte" HeaderText="Carta de Porte" FooterText="Total" />
        <asp:BoundField DataField="Data_Fecho" HeaderText="Fecho" DataFormatString="{0:HH:mm}" />
        <asp:BoundField DataField="Destinatario" HeaderText="Destinatário" />
        <asp:BoundField DataField="CidadeDestinatario" HeaderText="Localidade" />
        <asp:BoundField DataField="PaisDestinatario" HeaderText="País" />
        <asp:BoundField DataField="Servico" HeaderText="Serviço" />
        <asp:BoundField DataField="ReferenciaCliente" HeaderText="Referência" />
        <asp:BoundField DataField="Pacotes" HeaderText="Volumes" ItemStyle-CssClass="n" FooterStyle-CssClass="n" />
        <asp:BoundField DataField="Peso" HeaderText="Peso (kg)" DataFormatString="{0:0.000}" ItemStyle-CssClass="n" FooterStyle-CssClass="n" />
      </Columns>
    </asp:GridView>
    <p>Cartas de porte: <asp:Label ID="lblTotalCartas" runat="server" Text="0" /> &nbsp;
       Volumes: <asp:Label ID="lblTotalVolumes" runat="server" Text="0" /> &nbsp;
       Peso total: <asp:Label ID="lblTotalPeso" runat="server" Text="0" /> kg</p>
    <p><asp:Label ID="lblMensagem" runat="server" /></p>
    <br /><br />
    <table style="width: 100%">
      <tr><td>Assinatura do cliente: ______________________</td><td>Assinatura do estafeta: ______________________</td></tr>
    </table>
  </form>
</body>
</html>
