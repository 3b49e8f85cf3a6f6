<%@ Page Inherits="cliente_atualizarficha" MasterPageFile="~/Site.master" Title="Ficha de Cliente" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
    <ProgressTemplate>A processar...</ProgressTemplate>
  </asp:UpdateProgress>
  <asp:UpdatePanel ID="UpdatePanel1" runat="server">
    <ContentTemplate>
      <table>
        <tr><td>Tipo de cliente</td>
            <td><asp:RadioButtonList ID="rbParticular" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                  <asp:ListItem Value="1" Text="Particular" />
                  <asp:ListItem Value="0" Text="Empresa" />
                </asp:RadioButtonList></td></tr>
        <tr><td>Nome</td>
            <td><asp:TextBox ID="txtNome" runat="server" Columns="50" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtNome" EnableClientScript="false" CssClass="erro" Text="Obrigatório" /></td></tr>
        <tr><td>Contacto</td>
            <td><asp:TextBox ID="txtContacto" runat="server" /></td></tr>
        <tr><td>Morada</td>
            <td><asp:TextBox ID="txtMorada1" runat="server" Columns="50" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtMorada1" EnableClientScript="false" CssClass="erro" Text="Obrigatório" /></td></tr>
        <tr><td>País</td>
            <td><asp:DropDownList ID="txtPais" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator5" runat="server" ControlToValidate="txtPais" EnableClientScript="false" CssClass="erro" Text="Obrigatório" /></td></tr>
        <tr><td>Código Postal</td>
            <td><asp:TextBox ID="txtCP" runat="server" AutoPostBack="true" OnTextChanged="txtCP_TextChanged" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="txtCP" EnableClientScript="false" CssClass="erro" Text="Obrigatório" />
                <ajaxToolkit:PopupControlExtender ID="pceCP" runat="server" TargetControlID="txtCP" PopupControlID="pnlLocalidade" Position="Bottom" /></td></tr>
        <tr><td>Localidade</td>
            <td><asp:TextBox ID="txtCidade" runat="server" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="txtCidade" EnableClientScript="false" CssClass="erro" Text="Obrigatório" />
                <asp:Panel ID="pnlLocalidade" runat="server">
                  <asp:UpdatePanel ID="up2" runat="server">
                    <ContentTemplate>
                      <asp:RadioButtonList ID="rbCPs" runat="server" AutoPostBack="true" OnSelectedIndexChanged="rbCPs_SelectedIndexChanged" />
                    </ContentTemplate>
                  </asp:UpdatePanel>
                </asp:Panel>
                <ajaxToolkit:PopupControlExtender ID="pceLocalidade" runat="server" TargetControlID="txtCidade" PopupControlID="pnlLocalidade" Position="Bottom" /></td></tr>
        <tr><td>Telefone</td>
            <td><asp:TextBox ID="txtTelefone" runat="server" /></td></tr>
        <tr><td>E-mail</td>
            <td><asp:TextBox ID="txtEmail" runat="server" Columns="40" /></td></tr>
        <tr><td>Notificações</td>
            <td><asp:CheckBox ID="cbNotificacaoEmail" runat="server" Text="E-mail" />
                <asp:CheckBox ID="cbNotificacaoSMS" runat="server" Text="SMS" />
                <asp:CheckBox ID="cbNotificacaoTelefone" runat="server" Text="Telefone" /></td></tr>
        <tr><td></td><td><asp:Button ID="btnGravar" runat="server" Text="Gravar" /></td></tr>
      </table>
      <p><asp:Label ID="lblResult" runat="server" CssClass="erro" /></p>
    </ContentTemplate>
  </asp:UpdatePanel>
</asp:Content>
