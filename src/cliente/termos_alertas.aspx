<%@ Page Inherits="termos_alertas" MasterPageFile="~/Site.master" Title="Documentação" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <asp:UpdatePanel ID="UpdatePanel1" runat="server">
    <ContentTemplate>
      <asp:ObjectDataSource ID="odsTermos" runat="server" TypeName="BLL.bllUtilizadores" SelectMethod="TermosEAlertas" />
      <asp:Repeater ID="rptTermos" runat="server" DataSourceID="odsTermos">
        <ItemTemplate>
          <h2><%# Eval("Titulo") %></h2>
          <div><%# Eval("Descricao") %></div>
        </ItemTemplate>
      </asp:Repeater>
    </ContentTemplate>
  </asp:UpdatePanel>
</asp:Content>
