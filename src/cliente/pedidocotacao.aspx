<%@ Page Inherits="PedidoCotacao" MasterPageFile="~/Site.master" Title="Cotações" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <asp:UpdatePanel ID="UpdatePanel1" runat="server">
    <ContentTemplate>
      <table>
        <tr><th></th><th>Origem</th><th>Destino</th></tr>
        <tr><td>País</td>
            <td><asp:DropDownList ID="cboPaisOrigem" runat="server" DataTextField="Nome" DataValueField="Pais" /></td>
            <td><asp:DropDownList ID="cboPaisDestino" runat="server" DataTextField="Nome" DataValueField="Pais" /></td></tr>
        <tr><td>Código postal</td>
            <td><asp:TextBox ID="txtCodigoPostalOrigem" runat="server" /></td>
            <td><asp:TextBox ID="txtCodigoPostalDestino" runat="server" /></td></tr>
        <tr><td>Localidade</td>
            <td><asp:TextBox ID="txtLocalidadeOrigem" runat="server" /></td>
            <td><asp:TextBox ID="txtLocalidadeDestino" runat="server" /></td></tr>
        <tr><td>Tipo de pacote</td>
            <td colspan="2"><asp:DropDownList ID="cboTipo" runat="server" DataTextField="Descricao" DataValueField="Pacote" /></td></tr>
      </table>

      <fieldset>
        <legend>Mercadoria</legend>
        <table>
          <tr><th>N.º volumes</th><th>Peso por volume (kg)</th><th>Comprimento (cm)</th><th>Largura (cm)</th><th>Altura (cm)</th><th></th></tr>
          <tr><td><asp:TextBox ID="txtNVolumes" runat="server" Text="1" Width="60px" /></td>
              <td><uc:myTextbox ID="txtPeso" runat="server" Text="1.0" /></td>
              <td><asp:TextBox ID="txtComprimento" runat="server" Text="10" Width="60px" /></td>
              <td><asp:TextBox ID="txtLargura" runat="server" Text="10" Width="60px" /></td>
              <td><asp:TextBox ID="txtAltura" runat="server" Text="10" Width="60px" /></td>
              <td><asp:Button ID="btnAdicionar" runat="server" Text="Adicionar" /></td></tr>
        </table>
        <asp:GridView ID="dgListagem" runat="server" AutoGenerateColumns="false" DataKeyNames="Peso,Comprimento,Altura,Largura"
                      EmptyDataText="Sem mercadoria.">
          <Columns>
            <asp:BoundField DataField="Volumes" HeaderText="Volumes" />
            <asp:BoundField DataField="Peso" HeaderText="Peso (kg)" />
            <asp:BoundField DataField="Comprimento" HeaderText="Comprimento (cm)" />
            <asp:BoundField DataField="Largura" HeaderText="Largura (cm)" />
            <asp:BoundField DataField="Altura" HeaderText="Altura (cm)" />
            <asp:CommandField ShowDeleteButton="true" DeleteText="Eliminar" />
          </Columns>
        </asp:GridView>
      </fieldset>

      <fieldset>
        <legend>Extras</legend>
        <table>
          <tr><td>Cobrança (COD), valor (€)</td><td><uc:myTextbox ID="txtCOD" runat="server" /></td></tr>
          <tr><td>Seguro, valor a segurar (€)</td><td><uc:myTextbox ID="txtSeguro" runat="server" /></td></tr>
          <tr style="display:none"><td>Valor da fatura (€)</td><td><uc:myTextbox ID="txtValorFatura" runat="server" /></td></tr>
          <tr><td colspan="2"><asp:CheckBox ID="cbDAC" runat="server" Text="DAC (documentos a devolver)" /></td></tr>
          <tr><td colspan="2"><asp:CheckBox ID="cbEntregaSabado" runat="server" Text="Entrega ao sábado" /></td></tr>
          <tr><td colspan="2"><asp:CheckBox ID="cbSaidaSabado" runat="server" Text="Saída (recolha) ao sábado" /></td></tr>
          <tr><td colspan="2"><asp:CheckBox ID="cbEntregaParticulares" runat="server" Text="Entrega a particulares" /></td></tr>
        </table>
      </fieldset>

      <p><asp:Button ID="btnCalcular" runat="server" Text="Calcular" />
         <asp:Button ID="btnCancelar" runat="server" Text="Limpar" /></p>

      <asp:Label ID="lblServicosIndisponiveis" runat="server" Visible="false" CssClass="erro"
                 Text="Não existem serviços com tabela negociada para os parâmetros indicados." />
      <asp:Label ID="lblAvisotabelaGeral" runat="server" Visible="false"
                 Text="Os valores seguem a tabela geral de preços." />
      <asp:GridView ID="dvCotacao" runat="server" AutoGenerateColumns="false" DataKeyNames="Servico,Nome">
        <Columns>
          <asp:BoundField DataField="Nome" HeaderText="Serviço" />
          <asp:BoundField DataField="Valor" HeaderText="Valor (€)" DataFormatString="{0:0.00}" />
          <asp:BoundField DataField="TaxaCombustivel" HeaderText="Taxa comb. (%)" DataFormatString="{0:0.##}" />
          <asp:BoundField DataField="ValorFinal" HeaderText="Valor c/ taxa (€)" DataFormatString="{0:0.00}" />
          <asp:BoundField DataField="ValorTotal" HeaderText="Total c/ extras (€)" DataFormatString="{0:0.00}" />
          <asp:BoundField DataField="Erros" HeaderText="Avisos" />
          <asp:CommandField ShowSelectButton="true" SelectText="Detalhes" />
          <asp:TemplateField>
            <ItemTemplate>
              <a href='<%# "opencotacao.aspx?Servico=" + HttpUtility.UrlEncode(Convert.ToString(Eval("Servico"))) %>'
                 onclick="popup(this.href); return false;">Ver cotação</a>
            </ItemTemplate>
          </asp:TemplateField>
        </Columns>
      </asp:GridView>

      <fieldset id="fdDetalhes" runat="server" visible="false">
        <legend>Serviço: <asp:Label ID="lblServicoSelecionado" runat="server" /></legend>
        <div id="gbPacotesDetalhes" runat="server">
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
        <div id="gbExtras" runat="server">
          <h3>Extras</h3>
          <asp:GridView ID="dgExtras" runat="server" AutoGenerateColumns="false">
            <Columns>
              <asp:BoundField DataField="Codigo" HeaderText="Extra" />
              <asp:BoundField DataField="Nome" HeaderText="Valor" />
            </Columns>
          </asp:GridView>
        </div>
      </fieldset>

      <fieldset id="fsServicosSemTable" runat="server" visible="false">
        <legend><asp:Label ID="lblServicosNaoNegociados" runat="server" Text="Serviços sem tabela negociada (tabela geral)" /></legend>
        <asp:GridView ID="dgServicosNaoNegociados" runat="server" AutoGenerateColumns="false">
          <Columns>
            <asp:BoundField DataField="Nome" HeaderText="Serviço" />
            <asp:BoundField DataField="Valor" HeaderText="Valor (€)" DataFormatString="{0:0.00}" />
            <asp:BoundField DataField="TaxaCombustivel" HeaderText="Taxa comb. (%)" DataFormatString="{0:0.##}" />
            <asp:BoundField DataField="ValorFinal" HeaderText="Valor c/ taxa (€)" DataFormatString="{0:0.00}" />
            <asp:BoundField DataField="ValorTotal" HeaderText="Total c/ extras (€)" DataFormatString="{0:0.00}" />
            <asp:BoundField DataField="Erros" HeaderText="Avisos" />
          </Columns>
        </asp:GridView>
      </fieldset>
    </ContentTemplate>
  </asp:UpdatePanel>
  <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
    <ProgressTemplate>A calcular...</ProgressTemplate>
  </asp:UpdateProgress>
</asp:Content>
