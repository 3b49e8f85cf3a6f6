<%@ Page Inherits="cotacao" MasterPageFile="~/Site.master" Title="Cotação" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <asp:UpdatePanel ID="UpdatePanel1" runat="server">
    <ContentTemplate>
      <table>
        <tr><td>País de destino</td>
            <td><asp:DropDownList ID="cboPais" runat="server" />
                <asp:Label ID="lblUSA_Estado" runat="server" Visible="false" /></td></tr>
        <tr><td>Tipo de pacote</td><td><asp:DropDownList ID="cboTipo" runat="server" /></td></tr>
        <tr><td>N.º de volumes</td><td><asp:TextBox ID="txtNumeroVolumes" runat="server" Text="1" Width="60px" /></td></tr>
        <tr><td>Peso por volume (kg)</td><td><asp:TextBox ID="txtPeso" runat="server" Text="1" Width="80px" /></td></tr>
        <tr><td>Comprimento (cm)</td><td><asp:TextBox ID="txtComprimento" runat="server" Text="10" Width="60px" /></td></tr>
        <tr><td>Largura (cm)</td><td><asp:TextBox ID="txtLargura" runat="server" Text="10" Width="60px" /></td></tr>
        <tr><td>Altura (cm)</td><td><asp:TextBox ID="txtAltura" runat="server" Text="10" Width="60px" /></td></tr>
        <tr><td></td><td><asp:Button ID="btnGravar" runat="server" Text="Calcular" /></td></tr>
      </table>
      <p><asp:Label ID="lblResult" runat="server" CssClass="erro" /></p>
      <asp:GridView ID="dgListagem" runat="server" AutoGenerateColumns="false" ShowFooter="true" Visible="false">
        <Columns>
          <asp:BoundField DataField="Nome" HeaderText="Serviço" FooterText="Valores sem IVA. O peso taxável é o maior entre o peso real e o peso volumétrico." />
          <asp:BoundField DataField="PesoTaxavel" HeaderText="Peso taxável (kg)" DataFormatString="{0:0.00}" />
          <asp:BoundField DataField="Valor" HeaderText="Valor (€)" DataFormatString="{0:0.00}" />
          <asp:BoundField DataField="TaxaCombustivel" HeaderText="Taxa comb. (%)" DataFormatString="{0:0.##}" />
          <asp:BoundField DataField="ValorFinal" HeaderText="Valor final (€)" DataFormatString="{0:0.00}" />
        </Columns>
      </asp:GridView>
    </ContentTemplate>
  </asp:UpdatePanel>
  <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
    <ProgressTemplate>A calcular...</ProgressTemplate>
  </asp:UpdateProgress>
</asp:Content>
