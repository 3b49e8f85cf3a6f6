<%@ Page Inherits="cliente_agenda_detalhe" MasterPageFile="~/Site.master" Title="Contacto" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
    <ProgressTemplate>A processar...</ProgressTemplate>
  </asp:UpdateProgress>
  <asp:UpdatePanel ID="UpdatePanel1" runat="server">
    <ContentTemplate>
      <table>
        <tr><td>Código</td><td><asp:TextBox ID="txtCodigo" runat="server" MaxLength="20" /></td></tr>
        <tr><td>Nome *</td><td><asp:TextBox ID="txtNome" runat="server" Columns="50" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtNome"
              ErrorMessage="Indique o nome." Display="Dynamic" /></td></tr>
        <tr><td>Contacto</td><td><asp:TextBox ID="txtContacto" runat="server" Columns="50" /></td></tr>
        <tr><td>Telefone</td><td><asp:TextBox ID="txtTelefone" runat="server" /></td></tr>
        <tr><td>Morada *</td><td><asp:TextBox ID="txtMorada1" runat="server" Columns="50" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtMorada1"
              ErrorMessage="Indique a morada." Display="Dynamic" /></td></tr>
        <tr><td></td><td><asp:TextBox ID="txtMorada2" runat="server" Columns="50" /></td></tr>
        <tr><td>País *</td><td><asp:DropDownList ID="txtPais" runat="server" AutoPostBack="true"
              OnSelectedIndexChanged="txtPais_SelectedIndexChanged" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator5" runat="server" ControlToValidate="txtPais"
              ErrorMessage="Indique o país." Display="Dynamic" />
          <asp:Label ID="lblUSA_Estado" runat="server" Text="Estado" Visible="false" />
          <asp:DropDownList ID="cboEstado" runat="server" Visible="false" /></td></tr>
        <tr><td>Código Postal *</td><td><asp:TextBox ID="txtCP" runat="server" AutoPostBack="true" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="txtCP"
              ErrorMessage="Indique o código postal." Display="Dynamic" />
          <ajaxToolkit:PopupControlExtender ID="pceCP" runat="server" TargetControlID="txtCP"
              PopupControlID="Panel2" Position="Bottom" /></td></tr>
        <tr><td>Localidade *</td><td><asp:TextBox ID="txtCidade" runat="server" Columns="50" />
          <asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="txtCidade"
              ErrorMessage="Indique a localidade." Display="Dynamic" />
          <ajaxToolkit:PopupControlExtender ID="pceLocalidade" runat="server" TargetControlID="txtCidade"
              PopupControlID="Panel2" Position="Bottom" /></td></tr>
        <tr><td></td><td>
          <asp:Panel ID="Panel2" runat="server">
            <asp:UpdatePanel ID="up2" runat="server">
              <ContentTemplate>
                <asp:RadioButtonList ID="rbCPs" runat="server" AutoPostBack="true"
                    OnSelectedIndexChanged="rbCPs_SelectedIndexChanged" />
              </ContentTemplate>
            </asp:UpdatePanel>
          </asp:Panel></td></tr>
        <tr><td>Email</td><td><asp:TextBox ID="txtEmail" runat="server" Columns="50" /></td></tr>
      </table>
      <asp:HiddenField ID="txtID" runat="server" />
      <asp:Button ID="btnGravar" runat="server" Text="Gravar" />
      <a href="agenda.aspx">Voltar à lista</a>
    </ContentTemplate>
  </asp:UpdatePanel>
</asp:Content>
