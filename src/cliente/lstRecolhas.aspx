<%@ Page Inherits="lstRecolhas" MasterPageFile="~/Site.master" Title="Recolhas" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
  <asp:Panel ID="Panel1" runat="server" DefaultButton="btnCarregar">
    <table>
      <tr>
        <td><asp:Label ID="Label1" runat="server" AssociatedControlID="txtData_Inicio" Text="De" /></td>
        <td><asp:TextBox ID="txtData_Inicio" runat="server" Width="100px" />
          <ajaxToolkit:CalendarExtender ID="CalendarExtender1" runat="server" TargetControlID="txtData_Inicio" Format="dd-MM-yyyy" /></td>
        <td><asp:Label ID="Label2" runat="server" AssociatedControlID="txtData_Fim" Text="Até" /></td>
        <td><asp:TextBox ID="txtData_Fim" runat="server" Width="100px" />
          <ajaxToolkit:CalendarExtender ID="CalendarExtender2" runat="server" TargetControlID="txtData_Fim" Format="dd-MM-yyyy" /></td>
        <td><asp:Button ID="btnCarregar" runat="server" Text="Pesquisar" /></td>
        <td><asp:Button ID="btnInserir" runat="server" Text="Marcar Recolha" /></td>
      </tr>
    </table>
  </asp:Panel>
  <asp:GridView ID="dgListagem" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="10"
      DataKeyNames="ID" EmptyDataText="Não há recolhas pedidas nestes dias.">
    <Columns>
      <asp:BoundField DataField="ID" HeaderText="Nº" />
      <asp:TemplateField HeaderText="Pedida em">
        <ItemTemplate><%# Ver_Data((DateTime)Eval("Data")) %></ItemTemplate>
      </asp:TemplateField>
      <asp:TemplateField HeaderText="Dia da recolha">
        <ItemTemplate><%# Eval("DataRecolha") is DateTime ? Ver_Data((DateTime)Eval("DataRecolha")) : "" %></ItemTemplate>
      </asp:TemplateField>
      <asp:BoundField DataField="Janela" HeaderText="Horário" />
      <asp:BoundField DataField="Morada" HeaderText="Morada" />
      <asp:BoundField DataField="Volumes" HeaderText="Volumes" />
      <asp:BoundField DataField="Peso" HeaderText="Peso (kg)" DataFormatString="{0:0.###}" />
      <asp:BoundField DataField="Observacoes" HeaderText="Observações" />
    </Columns>
  </asp:GridView>
</asp:Content>
