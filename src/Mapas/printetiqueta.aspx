<%@ Page Inherits="Mapas_printetiqueta" Title="Etiqueta" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <meta charset="utf-8" />
  <title>Etiqueta</title>
  <link rel="stylesheet" href="../Styles/site.css" />
</head>
<body>
  <div class="login">
    <h1>Etiqueta não encontrada</h1>
    <p>A etiqueta pedida já não está disponível (a sessão pode ter expirado). Volte à lista e imprima-a de novo.</p>
  </div>
</body>
</html>
