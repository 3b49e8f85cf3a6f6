<%@ Page Inherits="cliente_agenda" MasterPageFile="~/Site.master" Title="Lista de Endereços" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <p>
    <asp:Button ID="btnInserir" runat="server" Text="Novo Endereço" CausesValidation="false" />
    <asp:Button ID="btnImportar" runat="server" Text="Importar Endereços" CausesValidation="false" />
  </p>
  <asp:GridView ID="dgListagem" runat="server" AutoGenerateColumns="false" DataKeyNames="ID_Endereco"
      EmptyDataText="Não tem endereços na agenda.">
    <Columns>
      <asp:HyperLinkField HeaderText="Código" DataTextField="Codigo" DataNavigateUrlFields="ID_Endereco"
          DataNavigateUrlFormatString="agenda_detalhe.aspx?contacto={0}" />
      <asp:HyperLinkField HeaderText="Nome" DataTextField="Nome" DataNavigateUrlFields="ID_Endereco"
          DataNavigateUrlFormatString="agenda_detalhe.aspx?contacto={0}" />
      <asp:BoundField HeaderText="Localidade" DataField="Cidade" />
      <asp:BoundField HeaderText="País" DataField="Pais" />
    </Columns>
  </asp:GridView>
</asp:Content>
