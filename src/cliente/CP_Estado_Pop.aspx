<%@ Page Inherits="CP_Estado_Pop" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <meta charset="utf-8" />
  <title>Estado da Carta de Porte</title>
  <link rel="stylesheet" href="~/Styles/site.css" />
</head>
<body>
  <form id="form1" runat="server">
    <h1>Estado da Carta de Porte <%: Request["CP"] ?? "" %></h1>
    <asp:GridView ID="dgListagem" runat="server" AutoGenerateColumns="false">
      <Columns>
        <asp:BoundField DataField="Data" HeaderText="Data" DataFormatString="{0:dd-MM-yyyy HH:mm}" />
        <asp:BoundField DataField="Estado" HeaderText="Estado" />
        <asp:BoundField DataField="Descricao" HeaderText="Descrição" />
      </Columns>
    </asp:GridView>
    <p><asp:Label ID="Label2" runat="server" CssClass="erro" /></p>
    <p><a href="javascript:window.close();">Fechar</a></p>
  </form>
</body>
</html>
