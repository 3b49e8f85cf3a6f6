<%@ Control Inherits="UserControls_myTextbox" %>
<asp:TextBox ID="txt" runat="server" Width="80px" />
