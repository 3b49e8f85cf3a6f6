Option Strict On
Option Explicit On


Partial Public Class cliente_registo_envios

    '''<summary>
    '''Controlo UpdateProgress1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''Controlo txtRemetenteCodigo.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtRemetenteCodigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtRemetenteNome.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtRemetenteNome As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo RequiredFieldValidator1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo txtDe.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtDe As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtRemetenteTelefone.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtRemetenteTelefone As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtRemetenteMorada1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtRemetenteMorada1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo RequiredFieldValidator2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator2 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo txtRemetenteMorada2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtRemetenteMorada2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtRemetentePais.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtRemetentePais As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo RequiredFieldValidator5.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator5 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo lblUSA_EstadoRemetente.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblUSA_EstadoRemetente As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo txtUSA_EstadoRemetente.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtUSA_EstadoRemetente As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo txtRemetenteCP.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtRemetenteCP As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo RequiredFieldValidator3.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator3 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo pceRemetenteCP.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pceRemetenteCP As Global.AjaxControlToolkit.PopupControlExtender

    '''<summary>
    '''Controlo txtRemetenteCidade.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtRemetenteCidade As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo RequiredFieldValidator4.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator4 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo rbCPsRemetente.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents rbCPsRemetente As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Controlo up2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents up2 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''Controlo pnlCPRemetente.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pnlCPRemetente As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Controlo pceRemetenteLocalidade.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pceRemetenteLocalidade As Global.AjaxControlToolkit.PopupControlExtender

    '''<summary>
    '''Controlo txtEmailRemetente.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtEmailRemetente As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtIDOrigem.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtIDOrigem As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo btnOrigem_Importar.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents btnOrigem_Importar As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''Controlo btnOrigem_Limpar.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents btnOrigem_Limpar As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''Controlo wsOrigem.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents wsOrigem As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''Controlo txtDestinatarioCodigo.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtDestinatarioCodigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtDestinatarioNome.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtDestinatarioNome As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo RequiredFieldValidator6.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator6 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo txtPara.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtPara As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtDestinatarioTelefone.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtDestinatarioTelefone As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtDestinatarioMorada1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtDestinatarioMorada1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo RequiredFieldValidator7.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator7 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo txtDestinatarioMorada2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtDestinatarioMorada2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtDestinatarioPais.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtDestinatarioPais As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo RequiredFieldValidator10.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator10 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo lblNaoUEAviso.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblNaoUEAviso As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Controlo lblUSA_EstadoDestinatario.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblUSA_EstadoDestinatario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo cboUSA_EstadoDestinatario.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboUSA_EstadoDestinatario As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo txtDestinatarioCP.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtDestinatarioCP As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo RequiredFieldValidator8.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator8 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo pceDestinatarioCP.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pceDestinatarioCP As Global.AjaxControlToolkit.PopupControlExtender

    '''<summary>
    '''Controlo txtDestinatarioCidade.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtDestinatarioCidade As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo RequiredFieldValidator9.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator9 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Controlo rbCPsDestinatario.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents rbCPsDestinatario As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Controlo up3.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents up3 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''Controlo pnlCPDestinatario.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pnlCPDestinatario As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Controlo pceDestinatarioLocalidade.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pceDestinatarioLocalidade As Global.AjaxControlToolkit.PopupControlExtender

    '''<summary>
    '''Controlo txtEmailDestinatario.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtEmailDestinatario As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtIDDestino.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtIDDestino As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo btnDestino_Importar.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents btnDestino_Importar As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''Controlo btnDestino_Limpar.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents btnDestino_Limpar As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''Controlo wsDestino.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents wsDestino As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''Controlo cboServicos.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboServicos As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo lblAvisoExtras.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblAvisoExtras As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo rbTipoDestinatario.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents rbTipoDestinatario As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''Controlo cbContraReembolso.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cbContraReembolso As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo txtValor.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtValor As Global.UserControls_myTextbox

    '''<summary>
    '''Controlo cbCobrancaDinheiro.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cbCobrancaDinheiro As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo pnlValor.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pnlValor As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Controlo lblCobranca.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblCobranca As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo cboPagamentoPortes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboPagamentoPortes As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo cboContaPagamentoPortes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboContaPagamentoPortes As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo lblDespesasAlfandegarias.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDespesasAlfandegarias As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo cboPagamentoDespesasAlfandegarias.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboPagamentoDespesasAlfandegarias As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo cboPagamentoDespesasAlfandegariasConta.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboPagamentoDespesasAlfandegariasConta As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo cbPedido_Documentos.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cbPedido_Documentos As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo lblAvisoExtras2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblAvisoExtras2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo txtReferenciaCliente.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtReferenciaCliente As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo txtObservacoes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtObservacoes As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo cbSeguro.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cbSeguro As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo txtValor_Mercadoria.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtValor_Mercadoria As Global.UserControls_myTextbox

    '''<summary>
    '''Controlo pnlSeguro.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pnlSeguro As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Controlo cbEntrega_Sabado.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cbEntrega_Sabado As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo lblEntrega_Sabado_Info.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblEntrega_Sabado_Info As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo cbRecolha_Entrega.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cbRecolha_Entrega As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo txtRecolha_Pacotes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtRecolha_Pacotes As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo pnlRecolha.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pnlRecolha As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Controlo lblAgendaEntrega.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblAgendaEntrega As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo cbAgendarEntrega.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cbAgendarEntrega As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo txtAgendarEntregaDia.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtAgendarEntregaDia As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo cboAgendarEntregaDataInicial.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboAgendarEntregaDataInicial As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo cboAgendarEntregaDataFinal.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboAgendarEntregaDataFinal As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo CalendarExtender1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents CalendarExtender1 As Global.AjaxControlToolkit.CalendarExtender

    '''<summary>
    '''Controlo pnlAgendarEntrega.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pnlAgendarEntrega As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Controlo lblAgendaRecolha.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblAgendaRecolha As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo cbAgendarRecolha.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cbAgendarRecolha As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo txtAgendarRecolhaDia.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtAgendarRecolhaDia As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo cboAgendarRecolhaDataInicial.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboAgendarRecolhaDataInicial As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo cboAgendarRecolhaDataFinal.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboAgendarRecolhaDataFinal As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo cboAgendarRecolhaDataInicial2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboAgendarRecolhaDataInicial2 As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo cboAgendarRecolhaDataFinal2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboAgendarRecolhaDataFinal2 As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo CalendarExtender2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents CalendarExtender2 As Global.AjaxControlToolkit.CalendarExtender

    '''<summary>
    '''Controlo pnlAgendarRecolha.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents pnlAgendarRecolha As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Controlo txtCodigoAT.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtCodigoAT As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo cboTipo.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cboTipo As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Controlo txtN_Pacotes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtN_Pacotes As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Controlo chbIguais.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents chbIguais As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo cbIrregulares.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents cbIrregulares As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Controlo wsServico.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents wsServico As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''Controlo gvPacotes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents gvPacotes As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Controlo wsPacotes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents wsPacotes As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''Controlo lblResumoNumeroVolumes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblResumoNumeroVolumes As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblResumoPesoTotal.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblResumoPesoTotal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetente.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetente As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetende_DE.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetende_DE As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetente_Telefone.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetente_Telefone As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetente_Morada1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetente_Morada1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetente_Morada2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetente_Morada2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetente_Codigo_Postal.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetente_Codigo_Postal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetente_Cidade.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetente_Cidade As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetente_Pais.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetente_Pais As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetente_Estado_DE.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetente_Estado_DE As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRemetente_Estado.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRemetente_Estado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblEmailRemetente.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblEmailRemetente As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestinatario.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestinatario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestinatario_Para.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestinatario_Para As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestino_Telefone.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestino_Telefone As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestino_Morada1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestino_Morada1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestino_Morada2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestino_Morada2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestino_Codigo_Postal.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestino_Codigo_Postal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestino_Cidade.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestino_Cidade As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestino_Pais.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestino_Pais As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestinatario_Estado_DE.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestinatario_Estado_DE As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblDestinatario_Estado.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblDestinatario_Estado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblEmailDestinatario.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblEmailDestinatario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblServico.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblServico As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblTipo_Destinatario.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblTipo_Destinatario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblPagamentoPortesResumo.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblPagamentoPortesResumo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblContaTerceirosResumo.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblContaTerceirosResumo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblPagamentoDespesasAlfandegariasResumo.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblPagamentoDespesasAlfandegariasResumo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblPagamentoDespesasAlfandegariasContaResumo.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblPagamentoDespesasAlfandegariasContaResumo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblContra_Reembolso.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblContra_Reembolso As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblValor.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblValor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblSeguro.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblSeguro As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblValor_Mercadoria.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblValor_Mercadoria As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblAssinatura_Doc.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblAssinatura_Doc As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblReferenciaCliente.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblReferenciaCliente As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblMarcacaoRecolha.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblMarcacaoRecolha As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblMarcacaoRecolha2.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblMarcacaoRecolha2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblEntrega_Sabado.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblEntrega_Sabado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRecolha_Entrega.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRecolha_Entrega As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblRecolha_Pacotes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblRecolha_Pacotes As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblObservacoes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblObservacoes As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblCodigoAT.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblCodigoAT As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblServico_N_Pacotes.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblServico_N_Pacotes As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo lblForma_Irregular.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblForma_Irregular As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Controlo gvPacotes_Resumo.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents gvPacotes_Resumo As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Controlo wsResumo.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents wsResumo As Global.System.Web.UI.WebControls.WizardStep

    '''<summary>
    '''Controlo Wizard1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents Wizard1 As Global.System.Web.UI.WebControls.Wizard

    '''<summary>
    '''Controlo txtData.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtData As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Controlo txtEstado.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtEstado As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Controlo txtID.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Controlo txtEmpresa_Externa.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtEmpresa_Externa As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Controlo txtNum_Carta_Porte_Ext.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtNum_Carta_Porte_Ext As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Controlo txtServico_Ext.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtServico_Ext As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Controlo txtCarta_Porte.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtCarta_Porte As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Controlo txtSerie.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents txtSerie As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Controlo lblErros.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents lblErros As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Controlo UpdatePanel1.
    '''</summary>
    '''<remarks>
    '''Campo gerado automaticamente.
    '''Para modificar, mova a declaração de campo do arquivo de designer a um arquivo code-behind.
    '''</remarks>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''Uma propriedade de tipo robusto para o objeto do Perfil, conforme declarado
    '''em ASP.global_asax
    '''</summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''Uma propriedade de tipo robusto para o objeto Application em ASP.global_asax
    '''</summary>
    Protected Shadows ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property
End Class
