<%@ Control Inherits="UserControls_ucContacto" %>
<table>
  <tr><td>Morada *</td><td><asp:TextBox ID="txtMorada1" runat="server" Width="300px" />
    <asp:RequiredFieldValidator ID="rfvMorada1" runat="server" ControlToValidate="txtMorada1" ErrorMessage="*" /></td></tr>
  <tr><td>Código Postal *</td><td><asp:TextBox ID="txtCodigoPostal" runat="server" />
    <asp:RequiredFieldValidator ID="rfvCodigoPostal" runat="server" ControlToValidate="txtCodigoPostal" ErrorMessage="*" /></td></tr>
  <tr><td>Localidade *</td><td><asp:TextBox ID="txtCidade" runat="server" />
    <asp:RequiredFieldValidator ID="rfvCidade" runat="server" ControlToValidate="txtCidade" ErrorMessage="*" /></td></tr>
  <tr><td>País</td><td><asp:DropDownList ID="txtPais" runat="server" /></td></tr>
  <tr><td>Telefone</td><td><asp:TextBox ID="txtTelefone" runat="server" /></td></tr>
  <tr><td>Email</td><td><asp:TextBox ID="txtEmail" runat="server" /></td></tr>
  <tr><td>Contacto</td><td><asp:TextBox ID="txtContacto" runat="server" /></td></tr>
</table>
