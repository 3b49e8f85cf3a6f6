<%@ Page Inherits="importaragenda" MasterPageFile="~/Site.master" Title="Importação de Endereços" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <p>Cole os contactos, um por linha, com 11 campos separados por ';':<br />
    Código;Nome;Contacto;Morada1;Morada2;Código Postal;Localidade;País;Telefone;Email;Estado (EUA/Canadá)</p>
  <asp:TextBox ID="txtContactos" runat="server" TextMode="MultiLine" Rows="12" Columns="120" />
  <p>
    <asp:CheckBox ID="cbEliminar" runat="server" Text="Eliminar todos os endereços atuais antes de importar" /><br />
    <asp:Button ID="btnImportar" runat="server" Text="Importar" />
    <a href="agenda.aspx">Voltar à lista</a>
  </p>
  <asp:Label ID="lblErrosGerais" runat="server" CssClass="erro" />
  <asp:Panel ID="pnlResult" runat="server" Visible="false">
    <p><asp:Label ID="lblSucesso" runat="server" /></p>
    <asp:Panel ID="pnlListaErro" runat="server">
      <asp:DataGrid ID="dgErros" runat="server" AutoGenerateColumns="false" Visible="false">
        <Columns>
          <asp:BoundColumn HeaderText="Linha" DataField="Linha" />
          <asp:BoundColumn HeaderText="Erro" DataField="Erro" />
        </Columns>
      </asp:DataGrid>
    </asp:Panel>
  </asp:Panel>
</asp:Content>
