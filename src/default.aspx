<%@ Page Inherits="_Default" Title="Portal de Clientes" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <meta charset="utf-8" />
  <title>Portal de Clientes</title>
  <link rel="stylesheet" href="Styles/site.css" />
</head>
<body>
  <form id="form1" runat="server" defaultbutton="btnEntrar">
    <div class="login">
      <h1>Portal de Clientes</h1>
      <p><asp:Label ID="lblUtilizador" runat="server" AssociatedControlID="txtUtilizador" Text="Utilizador" /><br />
         <asp:TextBox ID="txtUtilizador" runat="server" /></p>
      <p><asp:Label ID="lblPassword" runat="server" AssociatedControlID="txtPassword" Text="Password" /><br />
         <asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></p>
      <p><asp:Button ID="btnEntrar" runat="server" Text="Entrar" /></p>
      <p><asp:Label ID="lblMensagem" runat="server" CssClass="erro" /></p>
      <p><a href="cliente/registo.aspx">Registar-se como cliente</a></p>
    </div>
  </form>
</body>
</html>
