<%@ Page Inherits="Recolhas" MasterPageFile="~/Site.master" Title="Recolhas" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <fieldset id="fsInicial" runat="server">
    <legend>Recolha inicial</legend>
    Marque a recolha da mercadoria a enviar. Depois de gravar, segue para a criação da carta de porte.
  </fieldset>
  <fieldset id="fsRecorrente" runat="server">
    <legend>Nova recolha</legend>
    Indique onde e quando recolher a mercadoria. Não há recolhas ao sábado, ao domingo nem nos feriados.
  </fieldset>

  <fieldset>
    <legend>Morada da recolha</legend>
    <uc:ucContacto ID="ucMoradaRecolha" runat="server" />
  </fieldset>

  <fieldset>
    <legend>Data e horário</legend>
    <table>
      <tr>
        <td>Data *</td>
        <td><asp:TextBox ID="txtAgendarRecolhaData" runat="server" Width="100px" />
          <ajaxToolkit:CalendarExtender ID="CalendarExtender1" runat="server" TargetControlID="txtAgendarRecolhaData" Format="dd-MM-yyyy" />
          <asp:RangeValidator ID="rvDataRecolha" runat="server" ControlToValidate="txtAgendarRecolhaData" Type="Date" Display="Dynamic" /></td>
      </tr>
      <tr>
        <td>Horário</td>
        <td>das <asp:DropDownList ID="cboAgendarRecolhaDataInicial" runat="server" />
          às <asp:DropDownList ID="cboAgendarRecolhaDataFinal" runat="server" /></td>
      </tr>
      <tr>
        <td>Segundo horário</td>
        <td>das <asp:DropDownList ID="cboAgendarRecolhaDataInicial2" runat="server" />
          às <asp:DropDownList ID="cboAgendarRecolhaDataFinal2" runat="server" /> (00:00 - 00:00: sem segundo horário)</td>
      </tr>
      <tr>
        <td>Observações</td>
        <td><asp:TextBox ID="txtObservacoes" runat="server" TextMode="MultiLine" Rows="3" Width="400px" /></td>
      </tr>
    </table>
  </fieldset>

  <fieldset>
    <legend>Mercadoria</legend>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
      <ContentTemplate>
        <table>
          <tr><th>Mercadoria</th><th>Embalagem</th><th>Volumes</th><th>Peso (kg)</th><th>Comprimento (cm)</th><th>Largura (cm)</th><th>Altura (cm)</th><th></th></tr>
          <tr>
            <td><asp:DropDownList ID="cboMercado" runat="server" DataTextField="Descricao" DataValueField="Tipo" /></td>
            <td><asp:DropDownList ID="cboTipo" runat="server" DataTextField="Descricao" DataValueField="Pacote" /></td>
            <td><asp:TextBox ID="txtNVolumes" runat="server" Text="1" Width="50px" /></td>
            <td><uc:myTextbox ID="txtPeso" runat="server" /></td>
            <td><asp:TextBox ID="txtComprimento" runat="server" Text="1" Width="60px" /></td>
            <td><asp:TextBox ID="txtLargura" runat="server" Text="1" Width="60px" /></td>
            <td><asp:TextBox ID="txtAltura" runat="server" Text="1" Width="60px" /></td>
            <td><asp:Button ID="btnAdicionar" runat="server" Text="Adicionar" ValidationGroup="Mercadoria" /></td>
          </tr>
        </table>
        <asp:GridView ID="dgListagem" runat="server" AutoGenerateColumns="false" DataKeyNames="Tipo,Tipo_Pacote"
            EmptyDataText="Ainda não indicou mercadoria.">
          <Columns>
            <asp:BoundField DataField="Descricao" HeaderText="Mercadoria" />
            <asp:BoundField DataField="TipoPacoteDescricao" HeaderText="Embalagem" />
            <asp:BoundField DataField="Volumes" HeaderText="Volumes" />
            <asp:BoundField DataField="Peso" HeaderText="Peso (kg)" DataFormatString="{0:0.###}" />
            <asp:BoundField DataField="Comprimento" HeaderText="Comprimento (m)" DataFormatString="{0:0.##}" />
            <asp:BoundField DataField="Largura" HeaderText="Largura (m)" DataFormatString="{0:0.##}" />
            <asp:BoundField DataField="Altura" HeaderText="Altura (m)" DataFormatString="{0:0.##}" />
            <asp:CommandField ShowDeleteButton="true" DeleteText="Remover" CausesValidation="false" />
          </Columns>
        </asp:GridView>
      </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
      <ProgressTemplate>A processar...</ProgressTemplate>
    </asp:UpdateProgress>
  </fieldset>

  <asp:Button ID="btnGravar" runat="server" Text="Gravar" />
  <asp:Button ID="btnCancelar" runat="server" Text="Cancelar" CausesValidation="false" />
</asp:Content>
