<%@ Page Inherits="cliente_cp_abertas" MasterPageFile="~/Site.master" Title="Cartas de Porte abertas" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <asp:Panel ID="Panel2" runat="server">
    <asp:GridView ID="dgListagem" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="15"
        DataKeyNames="ID" EmptyDataText="Não tem cartas de porte abertas.">
      <Columns>
        <asp:TemplateField HeaderText="Carta de Porte">
          <ItemTemplate>
            <asp:HyperLink ID="hlCartaPorte" runat="server" Text='<%# Eval("CartaPorte") %>'
                NavigateUrl='<%# "CP_Estado_Pop.aspx?CP=" + Eval("CartaPorte") %>' Target="_blank"
                onclick="popup(this.href); return false;" ToolTip="Ver o estado da carta de porte" />
          </ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="Data" HeaderText="Data" DataFormatString="{0:dd-MM-yyyy HH:mm}" />
        <asp:BoundField DataField="Destinatario" HeaderText="Destinatário" />
        <asp:BoundField DataField="CidadeDestinatario" HeaderText="Localidade" />
        <asp:BoundField DataField="Servico" HeaderText="Serviço" />
        <asp:BoundField DataField="Pacotes" HeaderText="Volumes" />
        <asp:BoundField DataField="Peso" HeaderText="Peso (kg)" DataFormatString="{0:0.###}" />
        <asp:BoundField DataField="ReferenciaCliente" HeaderText="Referência" />
        <asp:TemplateField>
          <ItemTemplate>
            <asp:HyperLink ID="hlAlterar" runat="server" Text="Alterar" NavigateUrl='<%# "registo_envios.aspx?ID=" + Eval("ID") %>'
                Visible='<%# Ver_Se_Visivel2((string)Eval("Estado")) %>' />
            <asp:LinkButton ID="lbEtiquetas" runat="server" CommandName="Select" Text="Etiquetas" CausesValidation="false"
                Visible='<%# Ver_Se_Visivel2((string)Eval("Estado")) %>' />
            <asp:LinkButton ID="lbResumo" runat="server" CommandName="Update" Text="Etiqueta resumo" CausesValidation="false"
                Visible='<%# Ver_Se_Visivel2((string)Eval("Estado")) %>' />
            <asp:LinkButton ID="lbAnular" runat="server" CommandName="Delete" Text="Anular" CausesValidation="false"
                OnClientClick="return confirm('Anular esta carta de porte?');"
                Visible='<%# Ver_Se_Visivel2((string)Eval("Estado")) %>' />
          </ItemTemplate>
        </asp:TemplateField>
      </Columns>
    </asp:GridView>
    <asp:Panel ID="Panel1" runat="server">
      <table>
        <tr>
          <td>Formato da etiqueta</td>
          <td><asp:RadioButtonList ID="rbFormatoEtiqueta" runat="server" RepeatDirection="Horizontal">
                <asp:ListItem Value="1" Selected="True">Em fita contínua (90 mm)</asp:ListItem>
                <asp:ListItem Value="2">Em folha A4 (3 colunas, 70 x 33,8 mm)</asp:ListItem>
              </asp:RadioButtonList></td>
          <td>Posição inicial (folha A4)</td>
          <td><asp:DropDownList ID="cboPosicao" runat="server">
                <asp:ListItem Value="1" Selected="True">1</asp:ListItem><asp:ListItem Value="2">2</asp:ListItem>
                <asp:ListItem Value="3">3</asp:ListItem><asp:ListItem Value="4">4</asp:ListItem>
                <asp:ListItem Value="5">5</asp:ListItem><asp:ListItem Value="6">6</asp:ListItem>
                <asp:ListItem Value="7">7</asp:ListItem><asp:ListItem Value="8">8</asp:ListItem>
                <asp:ListItem Value="9">9</asp:ListItem><asp:ListItem Value="10">10</asp:ListItem>
                <asp:ListItem Value="11">11</asp:ListItem><asp:ListItem Value="12">12</asp:ListItem>
                <asp:ListItem Value="13">13</asp:ListItem><asp:ListItem Value="14">14</asp:ListItem>
                <asp:ListItem Value="15">15</asp:ListItem><asp:ListItem Value="16">16</asp:ListItem>
                <asp:ListItem Value="17">17</asp:ListItem><asp:ListItem Value="18">18</asp:ListItem>
                <asp:ListItem Value="19">19</asp:ListItem><asp:ListItem Value="20">20</asp:ListItem>
                <asp:ListItem Value="21">21</asp:ListItem><asp:ListItem Value="22">22</asp:ListItem>
                <asp:ListItem Value="23">23</asp:ListItem><asp:ListItem Value="24">24</asp:ListItem>
              </asp:DropDownList></td>
        </tr>
      </table>
    </asp:Panel>
    <p><asp:Button ID="Button1" runat="server" Text="Fechar o dia" CausesValidation="false"
        OnClientClick="return confirm('Fechar todas as cartas de porte abertas e imprimir a folha de fecho do dia?');" /></p>
  </asp:Panel>
  <asp:Panel ID="Panel3" runat="server" DefaultButton="btnImprimir">
    <table>
      <tr>
        <td><asp:Label ID="Label1" runat="server" AssociatedControlID="txtDia" Text="Reimprimir o fecho do dia" /></td>
        <td><asp:TextBox ID="txtDia" runat="server" Width="100px" />
          <ajaxToolkit:CalendarExtender ID="CalendarExtender1" runat="server" TargetControlID="txtDia" Format="dd-MM-yyyy" /></td>
        <td><asp:Button ID="btnImprimir" runat="server" Text="Imprimir" CausesValidation="false" /></td>
        <td><asp:Label ID="lblPrint" runat="server" CssClass="erro" /></td>
      </tr>
    </table>
  </asp:Panel>
</asp:Content>
