<%@ Page Inherits="cliente_registo" MasterPageFile="~/Site.master" Title="Registo" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <table>
    <tr><td><asp:Label ID="Label1" runat="server" AssociatedControlID="txtNome" Text="Nome" /></td>
        <td><asp:TextBox ID="txtNome" runat="server" MaxLength="100" Columns="50" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtNome" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td><asp:Label ID="Label2" runat="server" AssociatedControlID="txtMorada" Text="Morada" /></td>
        <td><asp:TextBox ID="txtMorada" runat="server" MaxLength="150" Columns="50" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator6" runat="server" ControlToValidate="txtMorada" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td><asp:Label ID="Label3" runat="server" AssociatedControlID="txtCodigoPostal" Text="Código Postal" /></td>
        <td><asp:TextBox ID="txtCodigoPostal" runat="server" MaxLength="20" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator7" runat="server" ControlToValidate="txtCodigoPostal" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td><asp:Label ID="Label4" runat="server" AssociatedControlID="txtLocalidade" Text="Localidade" /></td>
        <td><asp:TextBox ID="txtLocalidade" runat="server" MaxLength="100" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator8" runat="server" ControlToValidate="txtLocalidade" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td><asp:Label ID="Label7" runat="server" AssociatedControlID="txtPais" Text="País" /></td>
        <td><asp:DropDownList ID="txtPais" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label5" runat="server" AssociatedControlID="txtTelefone" Text="Telefone" /></td>
        <td><asp:TextBox ID="txtTelefone" runat="server" MaxLength="30" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="txtTelefone" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td><asp:Label ID="Label6" runat="server" AssociatedControlID="txtEmail" Text="E-mail" /></td>
        <td><asp:TextBox ID="txtEmail" runat="server" MaxLength="100" Columns="40" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtEmail" CssClass="erro" Display="Dynamic" Text="Obrigatório" />
            <asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="txtEmail" CssClass="erro" Display="Dynamic"
                ValidationExpression="[^@\s]+@[^@\s]+\.[^@\s]+" Text="E-mail inválido" /></td></tr>
    <tr><td><asp:Label ID="Label8" runat="server" AssociatedControlID="txtContacto" Text="Pessoa de contacto" /></td>
        <td><asp:TextBox ID="txtContacto" runat="server" MaxLength="100" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="txtContacto" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td><asp:Label ID="Label9" runat="server" AssociatedControlID="txtNif" Text="NIF" /></td>
        <td><asp:TextBox ID="txtNif" runat="server" MaxLength="20" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator5" runat="server" ControlToValidate="txtNif" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td>Tipo de cliente</td>
        <td><asp:RadioButtonList ID="rbParticular" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
              <asp:ListItem Value="1" Text="Particular" />
              <asp:ListItem Value="0" Text="Empresa" />
            </asp:RadioButtonList>
            <asp:RequiredFieldValidator ID="RequiredFieldValidator9" runat="server" ControlToValidate="rbParticular" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td></td><td><asp:Button ID="btnRegistar" runat="server" Text="Registar" /></td></tr>
  </table>
</asp:Content>
