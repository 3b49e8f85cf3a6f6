<%@ Page Inherits="cliente_registo_envios" MasterPageFile="~/Site.master" Title="Registo de envio de encomendas" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
<script type="text/javascript" src="../Scripts/autocomplete.js"></script>
<script type="text/javascript">
  // Opens the contact picker; it calls SetControlValue on this window with the id box's client id.
  function abrirContactos(idCampo) {
    var id = $('input[id$="' + idCampo + '"]').attr('id');
    window.open('escolha_contacto.aspx?controlID=' + id + '&isPostBack=true', 'contactos',
      'toolbar=0,location=0,width=800,height=600,scrollbars=1,resizable=1');
  }
</script>
<asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
  <ProgressTemplate><span class="progresso">A processar...</span></ProgressTemplate>
</asp:UpdateProgress>
<asp:UpdatePanel ID="UpdatePanel1" runat="server">
<ContentTemplate>
<asp:Wizard ID="Wizard1" runat="server" DisplaySideBar="false" ActiveStepIndex="0"
    OnFinishButtonClick="Wizard1_FinishButtonClick"
    StartNextButtonText="Seguinte" StepNextButtonText="Seguinte" StepPreviousButtonText="Anterior">
<FinishNavigationTemplate>
  Formato da etiqueta:
  <asp:RadioButtonList ID="rbFormatoEtiqueta" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
    <asp:ListItem Value="1" Selected="True">Médio (rolo de 90 mm)</asp:ListItem>
    <asp:ListItem Value="2">Mini (folha A4, 70 x 33,8 mm)</asp:ListItem>
  </asp:RadioButtonList>
  Posição inicial:
  <asp:DropDownList ID="cboPosicao" runat="server">
    <asp:ListItem>1</asp:ListItem><asp:ListItem>2</asp:ListItem><asp:ListItem>3</asp:ListItem><asp:ListItem>4</asp:ListItem>
    <asp:ListItem>5</asp:ListItem><asp:ListItem>6</asp:ListItem><asp:ListItem>7</asp:ListItem><asp:ListItem>8</asp:ListItem>
    <asp:ListItem>9</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>11</asp:ListItem><asp:ListItem>12</asp:ListItem>
    <asp:ListItem>13</asp:ListItem><asp:ListItem>14</asp:ListItem><asp:ListItem>15</asp:ListItem><asp:ListItem>16</asp:ListItem>
    <asp:ListItem>17</asp:ListItem><asp:ListItem>18</asp:ListItem><asp:ListItem>19</asp:ListItem><asp:ListItem>20</asp:ListItem>
    <asp:ListItem>21</asp:ListItem><asp:ListItem>22</asp:ListItem><asp:ListItem>23</asp:ListItem><asp:ListItem>24</asp:ListItem>
  </asp:DropDownList>
  <asp:Button ID="FinishPreviousButton" runat="server" CommandName="MovePrevious" Text="Anterior" CausesValidation="false" />
  <asp:Button ID="FinishButton" runat="server" CommandName="MoveComplete" Text="Gravar e imprimir" />
</FinishNavigationTemplate>
<WizardSteps>

<asp:WizardStep ID="wsOrigem" runat="server" Title="Remetente">
<fieldset><legend>Remetente</legend>
<table>
  <tr><td>Código do contacto</td>
      <td><asp:TextBox ID="txtRemetenteCodigo" runat="server" AutoPostBack="true" Width="80px" />
          <a href="#" onclick="abrirContactos('txtIDOrigem'); return false;">Escolher dos contactos</a>
          <asp:ImageButton ID="btnOrigem_Importar" runat="server" ImageUrl="~/Images/utilizador.svg" AlternateText="Os meus dados"
              ToolTip="Os meus dados" CausesValidation="false" OnClick="btnOrigem_Importar_Click" />
          <asp:ImageButton ID="btnOrigem_Limpar" runat="server" ImageUrl="~/Images/limpar.svg" AlternateText="Limpar"
              ToolTip="Limpar" CausesValidation="false" OnClick="btnOrigem_Limpar_Click" />
          <asp:TextBox ID="txtIDOrigem" runat="server" AutoPostBack="true" style="display:none" /></td></tr>
  <tr><td>Nome *</td>
      <td><asp:TextBox ID="txtRemetenteNome" runat="server" Width="300px" autocomplete="off" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtRemetenteNome"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher o remetente." /></td></tr>
  <tr><td>Contacto</td><td><asp:TextBox ID="txtDe" runat="server" Width="300px" /></td></tr>
  <tr><td>Telefone</td><td><asp:TextBox ID="txtRemetenteTelefone" runat="server" /></td></tr>
  <tr><td>Morada *</td>
      <td><asp:TextBox ID="txtRemetenteMorada1" runat="server" Width="300px" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtRemetenteMorada1"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher a morada na origem." /></td></tr>
  <tr><td></td><td><asp:TextBox ID="txtRemetenteMorada2" runat="server" Width="300px" /></td></tr>
  <tr><td>País *</td>
      <td><asp:DropDownList ID="txtRemetentePais" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cboRemetentePais_SelectedIndexChanged" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator5" runat="server" ControlToValidate="txtRemetentePais"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher o país na origem." />
          <asp:Label ID="lblUSA_EstadoRemetente" runat="server" Text="Estado" Visible="false" />
          <asp:DropDownList ID="txtUSA_EstadoRemetente" runat="server" Visible="false" /></td></tr>
  <tr><td>Código postal *</td>
      <td><asp:TextBox ID="txtRemetenteCP" runat="server" AutoPostBack="true" OnTextChanged="txtRemetenteCP_TextChanged" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="txtRemetenteCP"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher o código postal na origem." />
          <ajaxToolkit:PopupControlExtender ID="pceRemetenteCP" runat="server" TargetControlID="txtRemetenteCP"
              PopupControlID="pnlCPRemetente" Position="Bottom" /></td></tr>
  <tr><td>Localidade *</td>
      <td><asp:TextBox ID="txtRemetenteCidade" runat="server" Width="300px" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="txtRemetenteCidade"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher a cidade na origem." />
          <asp:Panel ID="pnlCPRemetente" runat="server">
            <asp:UpdatePanel ID="up2" runat="server" UpdateMode="Conditional">
              <ContentTemplate>
                <asp:RadioButtonList ID="rbCPsRemetente" runat="server" AutoPostBack="true"
                    OnSelectedIndexChanged="rbCPsRemetente_SelectedIndexChanged" />
              </ContentTemplate>
            </asp:UpdatePanel>
          </asp:Panel>
          <ajaxToolkit:PopupControlExtender ID="pceRemetenteLocalidade" runat="server" TargetControlID="txtRemetenteCidade"
              PopupControlID="pnlCPRemetente" Position="Bottom" /></td></tr>
  <tr><td>Email</td><td><asp:TextBox ID="txtEmailRemetente" runat="server" Width="300px" /></td></tr>
</table>
</fieldset>
</asp:WizardStep>

<asp:WizardStep ID="wsDestino" runat="server" Title="Destinatário">
<fieldset><legend>Destinatário</legend>
<table>
  <tr><td>Código do contacto</td>
      <td><asp:TextBox ID="txtDestinatarioCodigo" runat="server" AutoPostBack="true" Width="80px" />
          <a href="#" onclick="abrirContactos('txtIDDestino'); return false;">Escolher dos contactos</a>
          <asp:TextBox ID="txtIDDestino" runat="server" AutoPostBack="true" style="display:none" />
          <asp:ImageButton ID="btnDestino_Importar" runat="server" ImageUrl="~/Images/utilizador.svg" AlternateText="Os meus dados"
              ToolTip="Os meus dados" CausesValidation="false" OnClick="btnDestino_Importar_Click" />
          <asp:ImageButton ID="btnDestino_Limpar" runat="server" ImageUrl="~/Images/limpar.svg" AlternateText="Limpar"
              ToolTip="Limpar" CausesValidation="false" OnClick="btnDestino_Limpar_Click" /></td></tr>
  <tr><td>Nome *</td>
      <td><asp:TextBox ID="txtDestinatarioNome" runat="server" Width="300px" autocomplete="off" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator6" runat="server" ControlToValidate="txtDestinatarioNome"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher o destinatário." /></td></tr>
  <tr><td>Ao cuidado de</td><td><asp:TextBox ID="txtPara" runat="server" Width="300px" /></td></tr>
  <tr><td>Telefone</td><td><asp:TextBox ID="txtDestinatarioTelefone" runat="server" /></td></tr>
  <tr><td>Morada *</td>
      <td><asp:TextBox ID="txtDestinatarioMorada1" runat="server" Width="300px" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator7" runat="server" ControlToValidate="txtDestinatarioMorada1"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher a morada no destino." /></td></tr>
  <tr><td></td><td><asp:TextBox ID="txtDestinatarioMorada2" runat="server" Width="300px" /></td></tr>
  <tr><td>País *</td>
      <td><asp:DropDownList ID="txtDestinatarioPais" runat="server" AutoPostBack="true" OnSelectedIndexChanged="txtDestinatarioPais_SelectedIndexChanged" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator10" runat="server" ControlToValidate="txtDestinatarioPais"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher o país no destino." />
          <span id="lblNaoUEAviso" runat="server" class="erro" visible="false">País fora da União Europeia: o envio leva documentos alfandegários.</span>
          <asp:Label ID="lblUSA_EstadoDestinatario" runat="server" Text="Estado" Visible="false" />
          <asp:DropDownList ID="cboUSA_EstadoDestinatario" runat="server" Visible="false" /></td></tr>
  <tr><td>Código postal *</td>
      <td><asp:TextBox ID="txtDestinatarioCP" runat="server" AutoPostBack="true" OnTextChanged="txtDestinatarioCP_TextChanged" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator8" runat="server" ControlToValidate="txtDestinatarioCP"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher o código postal no destino." />
          <ajaxToolkit:PopupControlExtender ID="pceDestinatarioCP" runat="server" TargetControlID="txtDestinatarioCP"
              PopupControlID="pnlCPDestinatario" Position="Bottom" /></td></tr>
  <tr><td>Localidade *</td>
      <td><asp:TextBox ID="txtDestinatarioCidade" runat="server" Width="300px" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator9" runat="server" ControlToValidate="txtDestinatarioCidade"
              Display="Dynamic" CssClass="erro" ErrorMessage="Tem de preencher a cidade no destino." />
          <asp:Panel ID="pnlCPDestinatario" runat="server">
            <asp:UpdatePanel ID="up3" runat="server" UpdateMode="Conditional">
              <ContentTemplate>
                <asp:RadioButtonList ID="rbCPsDestinatario" runat="server" AutoPostBack="true"
                    OnSelectedIndexChanged="rbCPsDestinatario_SelectedIndexChanged" />
              </ContentTemplate>
            </asp:UpdatePanel>
          </asp:Panel>
          <ajaxToolkit:PopupControlExtender ID="pceDestinatarioLocalidade" runat="server" TargetControlID="txtDestinatarioCidade"
              PopupControlID="pnlCPDestinatario" Position="Bottom" /></td></tr>
  <tr><td>Email</td><td><asp:TextBox ID="txtEmailDestinatario" runat="server" Width="300px" /></td></tr>
</table>
</fieldset>
</asp:WizardStep>

<asp:WizardStep ID="wsServico" runat="server" Title="Serviço">
<fieldset><legend>Serviço</legend>
<table>
  <tr><td>Serviço *</td>
      <td><asp:DropDownList ID="cboServicos" runat="server" AutoPostBack="true" AppendDataBoundItems="true" />
          <br /><asp:Label ID="lblAvisoExtras" runat="server" CssClass="erro" /></td></tr>
  <tr><td>Tipo de destinatário</td>
      <td><asp:RadioButtonList ID="rbTipoDestinatario" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow" /></td></tr>
  <tr><td>Tipo de volume</td>
      <td><asp:DropDownList ID="cboTipo" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cboTipo_SelectedIndexChanged" /></td></tr>
  <tr><td>Número de volumes *</td>
      <td><asp:TextBox ID="txtN_Pacotes" runat="server" Width="50px" />
          <asp:CheckBox ID="chbIguais" runat="server" Text="Todos os volumes iguais" />
          <asp:CheckBox ID="cbIrregulares" runat="server" Text="Forma irregular" /></td></tr>
  <tr><td>Cobrança</td>
      <td><asp:CheckBox ID="cbContraReembolso" runat="server" Text="Contra reembolso" AutoPostBack="true" OnCheckedChanged="cbContraReembolso_CheckedChanged" />
          <asp:Panel ID="pnlValor" runat="server" Visible="false">
            Valor a cobrar (€) <uc:myTextbox ID="txtValor" runat="server" />
            <asp:CheckBox ID="cbCobrancaDinheiro" runat="server" Text="Cobrança em dinheiro" />
          </asp:Panel></td></tr>
  <tr><td><asp:Label ID="lblCobranca" runat="server" Text="Pagamento dos portes" Visible="false" /></td>
      <td><asp:DropDownList ID="cboPagamentoPortes" runat="server" AutoPostBack="true" Visible="false" />
          <asp:DropDownList ID="cboContaPagamentoPortes" runat="server" Visible="false" /></td></tr>
  <tr><td><asp:Label ID="lblDespesasAlfandegarias" runat="server" Text="Despesas alfandegárias" Visible="false" /></td>
      <td><asp:DropDownList ID="cboPagamentoDespesasAlfandegarias" runat="server" AutoPostBack="true" Visible="false"
              OnSelectedIndexChanged="cboPagamentoDespesasAlfandegarias_SelectedIndexChanged" />
          <asp:DropDownList ID="cboPagamentoDespesasAlfandegariasConta" runat="server" Visible="false" /></td></tr>
  <tr><td>Documentos</td>
      <td><asp:CheckBox ID="cbPedido_Documentos" runat="server" Text="Devolução de documentos assinados (DAC)" />
          <br /><asp:Label ID="lblAvisoExtras2" runat="server" CssClass="erro" /></td></tr>
  <tr><td>Referência</td><td><asp:TextBox ID="txtReferenciaCliente" runat="server" Width="200px" /></td></tr>
  <tr><td>Observações</td><td><asp:TextBox ID="txtObservacoes" runat="server" TextMode="MultiLine" Rows="2" Width="300px" /></td></tr>
  <tr><td>Seguro</td>
      <td><asp:CheckBox ID="cbSeguro" runat="server" Text="Com seguro" AutoPostBack="true" OnCheckedChanged="cbSeguro_CheckedChanged" />
          <asp:Panel ID="pnlSeguro" runat="server" Visible="false">
            Valor da mercadoria (€) <uc:myTextbox ID="txtValor_Mercadoria" runat="server" />
          </asp:Panel></td></tr>
  <tr><td>Sábado</td>
      <td><asp:CheckBox ID="cbEntrega_Sabado" runat="server" Text="Entrega ao sábado" />
          <asp:Label ID="lblEntrega_Sabado_Info" runat="server" Text="(com custo adicional)" /></td></tr>
  <tr><td>Recolha na entrega</td>
      <td><asp:CheckBox ID="cbRecolha_Entrega" runat="server" Text="Recolher volumes na entrega" AutoPostBack="true" OnCheckedChanged="cbRecolha_Entrega_CheckedChanged" />
          <asp:Panel ID="pnlRecolha" runat="server" Visible="false">
            Volumes a recolher <asp:TextBox ID="txtRecolha_Pacotes" runat="server" Width="50px" />
          </asp:Panel></td></tr>
  <tr><td><asp:Label ID="lblAgendaEntrega" runat="server" Text="Agendar entrega" Visible="false" /></td>
      <td><asp:Panel ID="pnlAgendarEntrega" runat="server" Visible="false">
            <asp:CheckBox ID="cbAgendarEntrega" runat="server" Text="Entregar no dia" />
            <asp:TextBox ID="txtAgendarEntregaDia" runat="server" Width="90px" />
            entre <asp:DropDownList ID="cboAgendarEntregaDataInicial" runat="server" />
            e <asp:DropDownList ID="cboAgendarEntregaDataFinal" runat="server" />
            <ajaxToolkit:CalendarExtender ID="CalendarExtender1" runat="server" TargetControlID="txtAgendarEntregaDia" Format="dd-MM-yyyy" />
          </asp:Panel></td></tr>
  <tr><td><asp:Label ID="lblAgendaRecolha" runat="server" Text="Agendar recolha" Visible="false" /></td>
      <td><asp:CheckBox ID="cbAgendarRecolha" runat="server" Text="Recolher no dia" Visible="false" AutoPostBack="true" OnCheckedChanged="cbAgendarRecolha_CheckedChanged" />
          <asp:Panel ID="pnlAgendarRecolha" runat="server" Visible="false">
            <asp:TextBox ID="txtAgendarRecolhaDia" runat="server" Width="90px" />
            entre <asp:DropDownList ID="cboAgendarRecolhaDataInicial" runat="server" />
            e <asp:DropDownList ID="cboAgendarRecolhaDataFinal" runat="server" />;
            segundo período entre <asp:DropDownList ID="cboAgendarRecolhaDataInicial2" runat="server" />
            e <asp:DropDownList ID="cboAgendarRecolhaDataFinal2" runat="server" />
            <ajaxToolkit:CalendarExtender ID="CalendarExtender2" runat="server" TargetControlID="txtAgendarRecolhaDia" Format="dd-MM-yyyy" />
          </asp:Panel></td></tr>
  <tr><td>Código AT</td><td><asp:TextBox ID="txtCodigoAT" runat="server" /></td></tr>
</table>
</fieldset>
</asp:WizardStep>

<asp:WizardStep ID="wsPacotes" runat="server" Title="Pacotes">
<fieldset><legend>Volumes</legend>
<asp:GridView ID="gvPacotes" runat="server" AutoGenerateColumns="false" CssClass="grelha" OnRowDataBound="gvPacotes_RowDataBound">
  <Columns>
    <asp:TemplateField HeaderText="Volume">
      <ItemTemplate>Nº <asp:Label ID="lblN_Pacote" runat="server" Text='<%# Eval("Id_Pacote") %>' />
        Descrição <asp:TextBox ID="txtDescricao" runat="server" Text='<%# Eval("Descricao") %>' />
        Peso (kg) <uc:myTextbox ID="txtPeso" runat="server" Text='<%# Eval("Peso") %>' />
        Comprimento <asp:TextBox ID="txtComprimento" runat="server" Width="50px" Text='<%# Eval("Comprimento") %>' />
        Largura <asp:TextBox ID="txtLargura" runat="server" Width="50px" Text='<%# Eval("Largura") %>' />
        Altura <asp:TextBox ID="txtAltura" runat="server" Width="50px" Text='<%# Eval("Altura") %>' /> (cm)
      </ItemTemplate>
    </asp:TemplateField>
    <asp:TemplateField>
      <ItemTemplate>&nbsp;<asp:HiddenField ID="txtTipo_Pacote" runat="server" Value='<%# Eval("Tipo_Pacote") %>' /></ItemTemplate>
    </asp:TemplateField>
  </Columns>
</asp:GridView>
</fieldset>
</asp:WizardStep>

<asp:WizardStep ID="wsResumo" runat="server" Title="Resumo">
<fieldset><legend>Resumo</legend>
<table>
  <tr><td colspan="2"><b><asp:Label ID="lblResumoNumeroVolumes" runat="server" /></b> &middot; <b><asp:Label ID="lblResumoPesoTotal" runat="server" /></b></td></tr>
  <tr><th colspan="2">Remetente</th></tr>
  <tr><td>Nome</td><td><asp:Label ID="lblRemetente" runat="server" /></td></tr>
  <tr><td>Contacto</td><td><asp:Label ID="lblRemetende_DE" runat="server" /></td></tr>
  <tr><td>Telefone</td><td><asp:Label ID="lblRemetente_Telefone" runat="server" /></td></tr>
  <tr><td>Morada</td><td><asp:Label ID="lblRemetente_Morada1" runat="server" /> <asp:Label ID="lblRemetente_Morada2" runat="server" /></td></tr>
  <tr><td>Código postal</td><td><asp:Label ID="lblRemetente_Codigo_Postal" runat="server" /> <asp:Label ID="lblRemetente_Cidade" runat="server" /></td></tr>
  <tr><td>País</td><td><asp:Label ID="lblRemetente_Pais" runat="server" />
      <asp:Label ID="lblRemetente_Estado_DE" runat="server" Text=" - Estado: " /><asp:Label ID="lblRemetente_Estado" runat="server" /></td></tr>
  <tr><td>Email</td><td><asp:Label ID="lblEmailRemetente" runat="server" /></td></tr>
  <tr><th colspan="2">Destinatário</th></tr>
  <tr><td>Nome</td><td><asp:Label ID="lblDestinatario" runat="server" /></td></tr>
  <tr><td>Ao cuidado de</td><td><asp:Label ID="lblDestinatario_Para" runat="server" /></td></tr>
  <tr><td>Telefone</td><td><asp:Label ID="lblDestino_Telefone" runat="server" /></td></tr>
  <tr><td>Morada</td><td><asp:Label ID="lblDestino_Morada1" runat="server" /> <asp:Label ID="lblDestino_Morada2" runat="server" /></td></tr>
  <tr><td>Código postal</td><td><asp:Label ID="lblDestino_Codigo_Postal" runat="server" /> <asp:Label ID="lblDestino_Cidade" runat="server" /></td></tr>
  <tr><td>País</td><td><asp:Label ID="lblDestino_Pais" runat="server" />
      <asp:Label ID="lblDestinatario_Estado_DE" runat="server" Text=" - Estado: " /><asp:Label ID="lblDestinatario_Estado" runat="server" /></td></tr>
  <tr><td>Email</td><td><asp:Label ID="lblEmailDestinatario" runat="server" /></td></tr>
  <tr><th colspan="2">Serviço</th></tr>
  <tr><td>Serviço</td><td><asp:Label ID="lblServico" runat="server" /> (<asp:Label ID="lblServico_N_Pacotes" runat="server" /> volumes)</td></tr>
  <tr><td>Tipo de destinatário</td><td><asp:Label ID="lblTipo_Destinatario" runat="server" /></td></tr>
  <tr><td>Pagamento dos portes</td><td><asp:Label ID="lblPagamentoPortesResumo" runat="server" /> <asp:Label ID="lblContaTerceirosResumo" runat="server" /></td></tr>
  <tr><td>Despesas alfandegárias</td><td><asp:Label ID="lblPagamentoDespesasAlfandegariasResumo" runat="server" /> <asp:Label ID="lblPagamentoDespesasAlfandegariasContaResumo" runat="server" /></td></tr>
  <tr><td>Contra reembolso</td><td><asp:Label ID="lblContra_Reembolso" runat="server" /> (<asp:Label ID="lblValor" runat="server" /> €)</td></tr>
  <tr><td>Seguro</td><td><asp:Label ID="lblSeguro" runat="server" /> (<asp:Label ID="lblValor_Mercadoria" runat="server" /> €)</td></tr>
  <tr><td>Documentos assinados</td><td><asp:Label ID="lblAssinatura_Doc" runat="server" /></td></tr>
  <tr><td>Referência</td><td><asp:Label ID="lblReferenciaCliente" runat="server" /></td></tr>
  <tr><td>Recolha agendada</td><td><asp:Label ID="lblMarcacaoRecolha" runat="server" /> <asp:Label ID="lblMarcacaoRecolha2" runat="server" /></td></tr>
  <tr><td>Entrega ao sábado</td><td><asp:Label ID="lblEntrega_Sabado" runat="server" /></td></tr>
  <tr><td>Recolha na entrega</td><td><asp:Label ID="lblRecolha_Entrega" runat="server" /> (<asp:Label ID="lblRecolha_Pacotes" runat="server" /> volumes)</td></tr>
  <tr><td>Forma irregular</td><td><asp:Label ID="lblForma_Irregular" runat="server" /></td></tr>
  <tr><td>Observações</td><td><asp:Label ID="lblObservacoes" runat="server" /></td></tr>
  <tr><td>Código AT</td><td><asp:Label ID="lblCodigoAT" runat="server" /></td></tr>
</table>
<asp:GridView ID="gvPacotes_Resumo" runat="server" AutoGenerateColumns="false" CssClass="grelha">
  <Columns>
    <asp:BoundField DataField="Id_Pacote" HeaderText="Nº" />
    <asp:BoundField DataField="Descricao" HeaderText="Descrição" />
    <asp:BoundField DataField="Peso" HeaderText="Peso (kg)" />
    <asp:TemplateField HeaderText="Altura * Largura * Comprimento (m)">
      <ItemTemplate><%# Mostra_Medidas(Eval("Altura").ToString(), Eval("Largura").ToString(), Eval("Comprimento").ToString()) %></ItemTemplate>
    </asp:TemplateField>
  </Columns>
</asp:GridView>
</fieldset>
</asp:WizardStep>

</WizardSteps>
</asp:Wizard>
<asp:HiddenField ID="txtData" runat="server" />
<asp:HiddenField ID="txtEstado" runat="server" />
<asp:HiddenField ID="txtID" runat="server" />
<asp:HiddenField ID="txtEmpresa_Externa" runat="server" />
<asp:HiddenField ID="txtNum_Carta_Porte_Ext" runat="server" />
<asp:HiddenField ID="txtServico_Ext" runat="server" />
<asp:HiddenField ID="txtCarta_Porte" runat="server" />
<asp:HiddenField ID="txtSerie" runat="server" />
<asp:HiddenField ID="lblErros" runat="server" />
</ContentTemplate>
</asp:UpdatePanel>
<% if (Pode_Imprimir) Imprimir_Etiqueta(); %>
</asp:Content>
