<%@ Page Inherits="cliente_alterar_pass" MasterPageFile="~/Site.master" Title="Alterar Password" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <table>
    <tr><td>Password atual</td>
        <td><asp:TextBox ID="txtPassword_Antiga" runat="server" TextMode="Password" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtPassword_Antiga" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td>Nova password</td>
        <td><asp:TextBox ID="txtPassword_Nova" runat="server" TextMode="Password" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtPassword_Nova" CssClass="erro" Text="Obrigatório" /></td></tr>
    <tr><td>Confirmação</td>
        <td><asp:TextBox ID="txtConfirmacao" runat="server" TextMode="Password" />
            <asp:CompareValidator ID="CompareValidator1" runat="server" ControlToValidate="txtConfirmacao" ControlToCompare="txtPassword_Nova"
                CssClass="erro" Text="A confirmação não é igual à nova password" /></td></tr>
    <tr><td></td><td><asp:Button ID="btnGravar" runat="server" Text="Gravar" /></td></tr>
  </table>
  <p><asp:Label ID="lblResult" runat="server" CssClass="erro" /></p>
</asp:Content>
