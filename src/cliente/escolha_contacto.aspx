<%@ Page Inherits="cliente_escolha_contacto" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <meta charset="utf-8" />
  <title>Escolha de Contacto</title>
  <link rel="stylesheet" href="~/Styles/site.css" />
</head>
<body>
  <form id="form1" runat="server">
    <h1>Escolha de Contacto</h1>
    <asp:GridView ID="dgListagem" runat="server" AutoGenerateColumns="false" DataKeyNames="ID_Endereco"
        AllowPaging="true" PageSize="15" EmptyDataText="Não tem endereços na agenda.">
      <Columns>
        <asp:BoundField HeaderText="Código" DataField="Codigo" />
        <asp:BoundField HeaderText="Nome" DataField="Nome" />
        <asp:BoundField HeaderText="Localidade" DataField="Cidade" />
        <asp:TemplateField HeaderText="Escolher">
          <ItemTemplate>
            <asp:ImageButton ID="btnSelecionar" runat="server" AlternateText="Escolher" ToolTip="Escolher este contacto"
                ImageUrl="data:image/svg+xml;utf8,&lt;svg xmlns='http://www.w3.org/2000/svg' width='16' height='16'&gt;&lt;path d='M2 8l4 4 8-8' stroke='green' stroke-width='3' fill='none'/&gt;&lt;/svg&gt;" />
          </ItemTemplate>
        </asp:TemplateField>
      </Columns>
    </asp:GridView>
  </form>
</body>
</html>
