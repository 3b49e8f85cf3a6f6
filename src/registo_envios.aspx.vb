Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Globalization
Imports Classes
Imports BLL

Partial Class cliente_registo_envios
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Set to False at the start of every load and raised to True only on a first load that finds
    ''' both label keys (Session "CartaPorte" and "Serie") left by a finished waybill. It is public,
    ''' so the page markup can read it.
    ''' </summary>
    Public Pode_Imprimir As Boolean = False
    ''' <summary>
    ''' Decimal separator of the current culture, read in the constructor. textboxGetValue uses it
    ''' so that "12,5" and "12.5" both parse as the same number.
    ''' </summary>
    Dim separador As String
    Private aux_servico As New clsServicos
    ''' <summary>
    ''' Waybill being edited. It is restored from Session("umaCarta_Porte") on every load and
    ''' written back there after each change, so it outlives the postbacks between wizard steps.
    ''' </summary>
    Private umaCarta_Porte As clsCartas_Porte
    ''' <summary>
    ''' Copied from the selected service's Recolha_Entrega flag each time the service changes. It
    ''' drives whether the pickup-on-delivery checkbox is shown.
    ''' </summary>
    Private Pode_Recolher As Boolean

    Sub New()
        separador = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    End Sub

    ''' <summary>
    ''' Starts a blank waybill: one package, destination country "PT". It goes into the session
    ''' before the fields are loaded. txtID is cleared so that the finish step inserts instead of
    ''' updating. IniciaDadosUtilizador runs last so the logged-in user's data overwrites the empty
    ''' sender fields.
    ''' </summary>
    Private Sub Iniciar_Carta_Porte()
        umaCarta_Porte = New clsCartas_Porte
        umaCarta_Porte.Total_Pacotes = 1
        umaCarta_Porte.PaisDestinatario = "PT"
        Session("umaCarta_Porte") = umaCarta_Porte
        txtID.Value = ""
        Carregar_Campos()
        IniciaDadosUtilizador()
    End Sub

    ''' <summary>
    ''' Page-level error hook. It shows the message of the last server error to the user, then lets
    ''' the base class carry on with normal error handling.
    ''' </summary>
    Protected Overrides Sub OnError(ByVal e As EventArgs)
        clsFuncoes_Auxiliares.UserMsgBox(Me, "Ocorreu um erro durante a criação da carta de porte." & vbCrLf & Server.GetLastError().Message)
        MyBase.OnError(e)
    End Sub

    Protected Sub Page_Error(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Error
    End Sub

    ''' <summary>
    ''' The waybill is taken from the session before anything else, because every handler below
    ''' reads umaCarta_Porte. All control binding happens only on the first request; postbacks keep
    ''' their values through view state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Pode_Imprimir = False

        umaCarta_Porte = Session("umaCarta_Porte")

        If Not Page.IsPostBack Then
            Dim umLabel As Label = Master.FindControl("lblTitulo")
            umLabel.Text = "Registo de envio de encomendas"
            ' Clears any agenda left in the session by an earlier waybill.
            Session("Agenda") = Nothing

            cboAgendarEntregaDataInicial.DataSource = Application("HorasAgendaEntrega")
            cboAgendarEntregaDataInicial.DataBind()
            cboAgendarEntregaDataFinal.DataSource = Application("HorasAgendaEntrega")
            cboAgendarEntregaDataFinal.DataBind()

            ' Defaults delivery scheduling to tomorrow. The start is tomorrow at the current whole
            ' hour and the end is four hours later. For example, at 14:37 the start is "14:00" and
            ' the end "18:00". At 22:10 the end wraps to "02:00".
            txtAgendarEntregaDia.Text = Date.Now.AddDays(1).ToString("dd-MM-yyyy")
            cboAgendarEntregaDataInicial.SelectedValue = Date.Now.AddDays(1).ToString("HH:00")
            cboAgendarEntregaDataFinal.SelectedValue = Date.Now.AddDays(1).AddHours(4).ToString("HH:00")

            cboAgendarRecolhaDataInicial.DataSource = Application("HorasAgendaEntrega")
            cboAgendarRecolhaDataInicial.DataBind()

            cboAgendarRecolhaDataFinal.DataSource = Application("HorasAgendaEntrega")
            cboAgendarRecolhaDataFinal.DataBind()

            cboAgendarRecolhaDataInicial2.DataSource = Application("HorasAgendaEntrega")
            cboAgendarRecolhaDataInicial2.DataBind()

            cboAgendarRecolhaDataFinal2.DataSource = Application("HorasAgendaEntrega")
            cboAgendarRecolhaDataFinal2.DataBind()

            ' Pickup scheduling defaults to tomorrow from 09:00 to 18:00. The second pickup window
            ' is left unselected here; Carregar_Campos later sets it to "00:00", meaning no second
            ' window.
            txtAgendarRecolhaDia.Text = Date.Now.AddDays(1).ToString("dd-MM-yyyy")
            cboAgendarRecolhaDataInicial.SelectedValue = "09:00"
            cboAgendarRecolhaDataFinal.SelectedValue = "18:00"

            ' Only the field names are set here. cboTipo is filled later by
            ' cboServicos_SelectedIndexChanged, because the package types depend on the chosen
            ' service.
            cboTipo.DataTextField = "PacoteNome"
            cboTipo.DataValueField = "Pacote"

            rbTipoDestinatario.DataTextField = "Descricao"
            rbTipoDestinatario.DataValueField = "TipoDestinatario"
            rbTipoDestinatario.DataSource = bllTiposDestinatario.Lista
            rbTipoDestinatario.DataBind()
            rbTipoDestinatario.SelectedIndex = 0

            txtRemetentePais.DataSource = getPaises()
            txtRemetentePais.DataTextField = "Nome"
            txtRemetentePais.DataValueField = "Pais"
            txtRemetentePais.DataBind()
            txtRemetentePais.SelectedValue = "PT"

            txtDestinatarioPais.DataSource = getPaises()
            txtDestinatarioPais.DataTextField = "Nome"
            txtDestinatarioPais.DataValueField = "Pais"
            txtDestinatarioPais.DataBind()
            txtDestinatarioPais.SelectedValue = "PT"

            ' Shared source for both payment combos. Value 1 is sender, 2 is recipient and 3 is
            ' third party. Copiar_Valores and the visibility handlers compare against these
            ' numbers.
            Dim _Fonte As New List(Of Tuple(Of Integer, String))

            _Fonte.Add(New Tuple(Of Integer, String)(1, "Remetente"))
            _Fonte.Add(New Tuple(Of Integer, String)(2, "Destinatário"))
            _Fonte.Add(New Tuple(Of Integer, String)(3, "Terceiro"))

            cboPagamentoPortes.DataTextField = "Item2"
            cboPagamentoPortes.DataValueField = "Item1"
            cboPagamentoPortes.DataSource = _Fonte.ToArray
            cboPagamentoPortes.DataBind()
            ' Each payment combo starts at the default stored on the logged-in user.
            cboPagamentoPortes.SelectedValue = CType(Session("User"), clsUtilizadores).PagamentoPortes

            cboPagamentoDespesasAlfandegarias.DataTextField = "Item2"
            cboPagamentoDespesasAlfandegarias.DataValueField = "Item1"
            cboPagamentoDespesasAlfandegarias.DataSource = _Fonte.ToArray
            cboPagamentoDespesasAlfandegarias.DataBind()
            cboPagamentoDespesasAlfandegarias.SelectedValue = CType(Session("User"), clsUtilizadores).PagamentoDespesasAlfandegarias


            cboContaPagamentoPortes.DataValueField = "Conta"
            cboContaPagamentoPortes.DataTextField = "Conta"
            cboContaPagamentoPortes.DataSource = CType(Session("User"), clsUtilizadores).ContasTerceiros
            cboContaPagamentoPortes.DataBind()
            cboContaPagamentoPortes.SelectedValue = CType(Session("User"), clsUtilizadores).ContaTerceiros

            cboPagamentoDespesasAlfandegariasConta.DataValueField = "Conta"
            cboPagamentoDespesasAlfandegariasConta.DataTextField = "Conta"
            ' Guarded against a user with no third-party accounts: Nothing is bound instead of
            ' calling ToArray on a null list.
            cboPagamentoDespesasAlfandegariasConta.DataSource = If(CType(Session("User"), clsUtilizadores).ContasTerceiros Is Nothing, Nothing, CType(Session("User"), clsUtilizadores).ContasTerceiros.ToArray)
            cboPagamentoDespesasAlfandegariasConta.DataBind()
            cboPagamentoDespesasAlfandegariasConta.SelectedValue = CType(Session("User"), clsUtilizadores).PagamentoDespesasAlfandegariasConta

            ' As with cboTipo, only the field names are set here. The state lists are bound when a
            ' US or CA country is selected.
            cboUSA_EstadoDestinatario.DataTextField = "Nome"
            cboUSA_EstadoDestinatario.DataValueField = "Estado"

            txtUSA_EstadoRemetente.DataTextField = "Nome"
            txtUSA_EstadoRemetente.DataValueField = "Estado"

            ' Runs the destination-country handler once. It sets the non-EU warning and the state
            ' list for the default "PT", and it loads the services.
            txtDestinatarioPais_SelectedIndexChanged(Nothing, Nothing)

            IniciaDadosUtilizador()

            ' Chooses how the waybill starts. "ID" in the query string edits a stored waybill.
            ' Label keys in the session mean a waybill was just saved and its labels should print.
            ' "IDD" loads a stored waybill and duplicates it. Otherwise a blank one is started.
            ' The order matters: an ID in the query string wins over pending labels.
            If Request.QueryString("ID") IsNot Nothing Then
                umaCarta_Porte = bllCartas_Porte.Ficha(Request.QueryString("ID"))
                Session("umaCarta_Porte") = umaCarta_Porte
                Carregar_Campos()
            ElseIf (Session("CartaPorte") IsNot Nothing) AndAlso (Session("Serie") IsNot Nothing) Then
                Pode_Imprimir = True
            ElseIf Request.QueryString("IDD") IsNot Nothing Then
                umaCarta_Porte = bllCartas_Porte.Duplicar(bllCartas_Porte.Ficha(Request.QueryString("IDD")))
                Session("umaCarta_Porte") = umaCarta_Porte
                Carregar_Campos()
            Else
                Iniciar_Carta_Porte()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies every waybill property into the form. The order of steps matters because several
    ''' handlers rebuild lists and may overwrite fields. Does nothing when there is no waybill in
    ''' the session.
    ''' </summary>
    Private Sub Carregar_Campos()
        If umaCarta_Porte IsNot Nothing Then
            txtDe.Text = umaCarta_Porte.De
            txtRemetenteNome.Text = umaCarta_Porte.NomeRemetente
            txtRemetenteTelefone.Text = umaCarta_Porte.TelefoneRemetente
            txtRemetenteMorada1.Text = umaCarta_Porte.Morada1Remetente
            txtRemetenteMorada2.Text = umaCarta_Porte.Morada2Remetente


            ' The sender country must be set before the postal code handler runs, because that
            ' handler looks up postal codes for the selected country and reloads services.
            txtRemetentePais.Text = umaCarta_Porte.PaisRemetente
            txtRemetenteCP.Text = umaCarta_Porte.CodigoPostalRemetente

            txtRemetenteCP_TextChanged(Nothing, Nothing)
            ' The city is assigned after the postal code lookup. If the lookup finds a single
            ' match it writes its own city, and the stored city must end up on top.
            txtRemetenteCidade.Text = umaCarta_Porte.CidadeRemetente
            txtEmailRemetente.Text = umaCarta_Porte.EmailRemetente
            txtPara.Text = umaCarta_Porte.Para
            txtDestinatarioNome.Text = umaCarta_Porte.NomeDestinatario
            txtDestinatarioTelefone.Text = umaCarta_Porte.TelefoneDestinatario
            txtDestinatarioMorada1.Text = umaCarta_Porte.Morada1Destinatario
            txtDestinatarioMorada2.Text = umaCarta_Porte.Morada2Destinatario
            ' The destination country is set and its handler run before the postal code. The
            ' handler binds the state list and reloads services for the new route.
            txtDestinatarioPais.Text = umaCarta_Porte.PaisDestinatario
            txtDestinatarioPais_SelectedIndexChanged(Nothing, Nothing)
            txtDestinatarioCP.Text = umaCarta_Porte.CodigoPostalDestinatario

            txtDestinatarioCidade.Text = umaCarta_Porte.CidadeDestinatario
            txtEmailDestinatario.Text = umaCarta_Porte.EmailDestinatario
            ' Selecting the stored service and replaying its handler sets the service-dependent
            ' visibility and rebuilds cboTipo. That must happen before cboTipo.SelectedValue is
            ' restored further down.
            cboServicos.SelectedValue = umaCarta_Porte.Servico
            cboServicos_SelectedIndexChanged(Nothing, Nothing)


            rbTipoDestinatario.SelectedValue = umaCarta_Porte.Tipo_Destinatario


            cbContraReembolso.Checked = umaCarta_Porte.Contra_Reembolso
            pnlValor.Visible = cbContraReembolso.Checked
            txtValor.Text = umaCarta_Porte.Valor

            txtN_Pacotes.Text = umaCarta_Porte.Total_Pacotes
            txtReferenciaCliente.Text = umaCarta_Porte.ReferenciaCliente
            txtData.Value = umaCarta_Porte.Data
            txtEstado.Value = umaCarta_Porte.Estado
            ' Only a waybill opened through the "ID" query string keeps its id. A duplicated one
            ' ("IDD") gets an empty id, so finishing inserts a new record.
            txtID.Value = Request.QueryString("ID")
            txtEmpresa_Externa.Value = umaCarta_Porte.Empresa_Externa
            txtNum_Carta_Porte_Ext.Value = umaCarta_Porte.Num_Carta_Porte_Ext
            txtServico_Ext.Value = umaCarta_Porte.Servico_Ext
            txtCarta_Porte.Value = umaCarta_Porte.Carta_Porte
            txtSerie.Value = umaCarta_Porte.Serie
            cboTipo.SelectedValue = umaCarta_Porte.Tipo_Pacote
            txtObservacoes.Text = umaCarta_Porte.Pedido_Documento_Observacoes
            cbPedido_Documentos.Checked = umaCarta_Porte.Pedido_Documento
            cbSeguro.Checked = umaCarta_Porte.Seguro
            pnlSeguro.Visible = cbSeguro.Checked
            txtValor_Mercadoria.Text = umaCarta_Porte.Valor_Mercadoria
            cbIrregulares.Checked = umaCarta_Porte.Forma_Irregular
            txtUSA_EstadoRemetente.SelectedValue = umaCarta_Porte.USA_EstadoRemetente
            cboUSA_EstadoDestinatario.SelectedValue = umaCarta_Porte.USA_EstadoDestinatario
            cbRecolha_Entrega.Checked = umaCarta_Porte.Recolha_Entrega


            txtRecolha_Pacotes.Text = umaCarta_Porte.Recolha_Pacotes
            cbEntrega_Sabado.Checked = umaCarta_Porte.EntregaSabado

            cboPagamentoPortes.SelectedValue = umaCarta_Porte.PagamentoPortes
            cboContaPagamentoPortes.Text = umaCarta_Porte.ContaTerceiros
            cboPagamentoDespesasAlfandegarias.SelectedValue = umaCarta_Porte.PagamentoDespesasAlfandegarias
            cboPagamentoDespesasAlfandegariasConta.Text = umaCarta_Porte.PagamentoDespesasAlfandegariasConta


            ' Replays the change handlers now that all values are loaded. This syncs the panels,
            ' state lists and account boxes with the restored selections.
            txtDestinatarioPais_SelectedIndexChanged(Nothing, Nothing)
            cboRemetentePais_SelectedIndexChanged(Nothing, Nothing)
            cbRecolha_Entrega_CheckedChanged(Nothing, Nothing)
            cboServicos_SelectedIndexChanged(Nothing, Nothing)
            cboPagamentoPortes_SelectedIndexChanged(Nothing, Nothing)

            ' A stored delivery start time means delivery scheduling was used. Without one, the
            ' day falls back to tomorrow and the times to 09:00–18:00.
            cbAgendarEntrega.Checked = umaCarta_Porte.DataEntregaInicial IsNot Nothing
            txtAgendarEntregaDia.Text = If(umaCarta_Porte.DataEntregaInicial, Date.Now.AddDays(1)).ToString("dd-MM-yyyy")

            cboAgendarEntregaDataInicial.SelectedValue = If(umaCarta_Porte.DataEntregaInicial Is Nothing, "09:00", umaCarta_Porte.DataEntregaInicial.Value.ToString("HH:mm"))
            cboAgendarEntregaDataFinal.SelectedValue = If(umaCarta_Porte.DataEntregaFinal Is Nothing, "18:00", umaCarta_Porte.DataEntregaFinal.Value.ToString("HH:mm"))

            cbAgendarRecolha.Checked = umaCarta_Porte.CartaPorteRecolha
            txtAgendarRecolhaDia.Text = If(umaCarta_Porte.Data_Recolha, Date.Now.AddDays(1)).ToString("dd-MM-yyyy")

            cboAgendarRecolhaDataInicial.SelectedValue = If(umaCarta_Porte.Data_Recolha Is Nothing, "09:00", umaCarta_Porte.Data_Recolha.Value.ToString("HH:mm"))
            cboAgendarRecolhaDataFinal.SelectedValue = If(umaCarta_Porte.DataRecolhaFinal Is Nothing, "18:00", umaCarta_Porte.DataRecolhaFinal.Value.ToString("HH:mm"))
            ' "00:00" in both second-window combos stands for "no second pickup window".
            ' Copiar_Valores saves the second window only when neither value is "00:00".
            cboAgendarRecolhaDataInicial2.SelectedValue = If(umaCarta_Porte.DataRecolhaInicial2 Is Nothing, "00:00", umaCarta_Porte.DataRecolhaInicial2.Value.ToString("HH:mm"))
            cboAgendarRecolhaDataFinal2.SelectedValue = If(umaCarta_Porte.DataRecolhaFinal2 Is Nothing, "00:00", umaCarta_Porte.DataRecolhaFinal2.Value.ToString("HH:mm"))

            cbAgendarRecolha_CheckedChanged(Nothing, Nothing)

            cbCobrancaDinheiro.Checked = umaCarta_Porte.CobrancaDinheiro
            txtCodigoAT.Text = umaCarta_Porte.CodigoAT

            ' The package grid is rebuilt last, from the waybill's package list.
            Carregar_Pacotes_Carta_Porte()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the service list for the current route. It passes both countries, both postal
    ''' codes, the username and the currently stored service to the business layer. Afterwards it
    ''' runs the service change handler, so the rest of the form follows the new list.
    ''' </summary>
    Private Sub Carregar_Servico(ByVal sender As Object, ByVal e As EventArgs)
        cboServicos.Items.Clear()
        cboServicos.DataTextField = "Nome"
        cboServicos.DataValueField = "Servico"

        ' The previously chosen service comes from the page field if present, otherwise from the
        ' session copy. It is sent so the lookup can take the current choice into account.
        Dim lstrServicoSelecionado As String = Nothing
        If umaCarta_Porte IsNot Nothing Then
            lstrServicoSelecionado = umaCarta_Porte.Servico
        ElseIf Session("umaCarta_Porte") IsNot Nothing Then
            lstrServicoSelecionado = CType(Session("umaCarta_Porte"), clsCartas_Porte).Servico
        End If

        Dim lista As List(Of clsServicos) = bllServicos.ServicosPaisCodigoPostal(txtRemetentePais.SelectedValue, txtDestinatarioPais.SelectedValue, CType(Session("User"), clsUtilizadores).Username, txtRemetenteCP.Text, txtDestinatarioCP.Text, lstrServicoSelecionado)
        If lista IsNot Nothing Then
            ' Placeholder with an empty value. Validar_Servico treats an empty value as "no
            ' service chosen".
            Dim item As New ListItem("Escolha um serviço", "")
            cboServicos.Items.Insert(0, item)
            cboServicos.DataSource = lista

            ' DataBind can throw when the selected value is not in the new list, for example after
            ' a country change removes the service. In that case the selection falls back to the
            ' empty placeholder.
            Try
                cboServicos.DataBind()
            Catch ex As Exception
                cboServicos.SelectedValue = ""
            End Try
            cboServicos_SelectedIndexChanged(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Handles a change of destination country. It shows the non-EU warning when the country is
    ''' outside the EU. For "US" or "CA" it binds that country's states to the destination state
    ''' combo and shows it; any other country hides it. It always ends by reloading services.
    ''' </summary>
    Protected Sub txtDestinatarioPais_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim umPais As clsPaises = getPaises.Where(Function(i) i.Pais = txtDestinatarioPais.SelectedValue).FirstOrDefault
        If umPais IsNot Nothing Then
            lblNaoUEAviso.Visible = Not umPais.UE
        End If

        If txtDestinatarioPais.SelectedValue = "US" Then
            txtUSA_EstadoRemetente.DataSource = Nothing
            cboUSA_EstadoDestinatario.DataSource = getUSEstados()

            cboUSA_EstadoDestinatario.DataBind()
            cboUSA_EstadoDestinatario.Visible = True
        ElseIf txtDestinatarioPais.SelectedValue = "CA" Then
            txtUSA_EstadoRemetente.DataSource = Nothing
            cboUSA_EstadoDestinatario.DataSource = getCAEstados()

            cboUSA_EstadoDestinatario.DataBind()
            cboUSA_EstadoDestinatario.Visible = True
        Else
            cboUSA_EstadoDestinatario.Visible = False
        End If
        ' The state caption follows the combo's visibility, so both appear and disappear together.
        lblUSA_EstadoDestinatario.Visible = cboUSA_EstadoDestinatario.Visible

        Carregar_Servico(sender, e)
    End Sub

    ''' <summary>
    ''' Same as the destination handler, but for the sender state combo. It does not reload
    ''' services.
    ''' </summary>
    Protected Sub cboRemetentePais_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If txtRemetentePais.SelectedValue = "US" Then
            txtUSA_EstadoRemetente.DataSource = Nothing
            txtUSA_EstadoRemetente.DataSource = getUSEstados()
            txtUSA_EstadoRemetente.DataBind()
            txtUSA_EstadoRemetente.Visible = True
        ElseIf txtRemetentePais.SelectedValue = "CA" Then
            txtUSA_EstadoRemetente.DataSource = Nothing
            txtUSA_EstadoRemetente.DataSource = getCAEstados()
            txtUSA_EstadoRemetente.DataBind()
            txtUSA_EstadoRemetente.Visible = True
        Else
            txtUSA_EstadoRemetente.Visible = False
        End If
        lblUSA_EstadoRemetente.Visible = txtUSA_EstadoRemetente.Visible
    End Sub

    ''' <summary>
    ''' Binds the waybill's packages to the grid. Each dimension box is then converted to the
    ''' whole-number form the user edits in (see AcertarTXTValor). Requires umaCarta_Porte to be
    ''' set.
    ''' </summary>
    Private Sub Carregar_Pacotes_Carta_Porte()
        gvPacotes.DataSource = umaCarta_Porte.Pacotes
        gvPacotes.DataBind()

        For I As Integer = 0 To gvPacotes.Rows.Count - 1
            AcertarTXTValor(gvPacotes.Rows(I).Cells(0).FindControl("txtComprimento"))
            AcertarTXTValor(gvPacotes.Rows(I).Cells(0).FindControl("txtLargura"))
            AcertarTXTValor(gvPacotes.Rows(I).Cells(0).FindControl("txtAltura"))
        Next
    End Sub

    ''' <summary>
    ''' Turns a stored dimension into the displayed value by multiplying by 100 and dropping the
    ''' fraction. For example, 0.35 shows as "35" and 0.357 also shows as "35". Text that does not
    ''' parse becomes "0". textboxGetValue reverses this when saving.
    ''' </summary>
    Private Sub AcertarTXTValor(ByRef umaTextBox As TextBox)
        If umaTextBox IsNot Nothing Then
            Dim valTemp As Decimal
            Decimal.TryParse(umaTextBox.Text, valTemp)
            umaTextBox.Text = Int(valTemp * 100)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the extra notices in the first notices label for the current service, route and
    ''' package type. For types ENV and LTR the count is forced to 1, and both the count box and the
    ''' "all packages equal" option are locked.
    ''' </summary>
    Protected Sub cboTipo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        CarregarCartaPorteAvisosExtras(bllCartas_Porte.getCartasPorteAvisosExtras(CType(Session("User"), clsUtilizadores).Username, Me.cboServicos.SelectedValue, Me.txtRemetenteCP.Text, Me.txtRemetenteCidade.Text, Me.txtRemetentePais.SelectedValue, Me.txtDestinatarioCP.Text, Me.txtDestinatarioCidade.Text, Me.txtDestinatarioPais.SelectedValue, Me.cboTipo.SelectedValue))
        Dim pacotesUnicos As New List(Of String)(New String() {
            "ENV",
            "LTR"
         })


        ' Matched after upper-casing, so "env" and "Env" also lock the count.
        If pacotesUnicos.Contains(cboTipo.SelectedValue.ToString.ToUpper) Then
            txtN_Pacotes.Text = 1
            chbIguais.Checked = False
            txtN_Pacotes.Enabled = False
            chbIguais.Enabled = False
        Else
            txtN_Pacotes.Enabled = True
            chbIguais.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Same as cboTipo_SelectedIndexChanged, except the notices go to the second label
    ''' (lblAvisoExtras2).
    ''' </summary>
    Protected Sub cboTipo_SelectedIndexChanged2(ByVal sender As Object, ByVal e As EventArgs)

        CarregarCartaPorteAvisosExtras2(bllCartas_Porte.getCartasPorteAvisosExtras(CType(Session("User"), clsUtilizadores).Username, Me.cboServicos.SelectedValue, Me.txtRemetenteCP.Text, Me.txtRemetenteCidade.Text, Me.txtRemetentePais.SelectedValue, Me.txtDestinatarioCP.Text, Me.txtDestinatarioCidade.Text, Me.txtDestinatarioPais.SelectedValue, Me.cboTipo.SelectedValue))


        Dim pacotesUnicos As New List(Of String)(New String() {
            "ENV",
            "LTR"
         })
        If pacotesUnicos.Contains(cboTipo.SelectedValue.ToString.ToUpper) Then
            txtN_Pacotes.Text = 1
            chbIguais.Checked = False
            txtN_Pacotes.Enabled = False
            chbIguais.Enabled = False
        Else
            txtN_Pacotes.Enabled = True
            chbIguais.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Resizes the waybill's package list to the number typed in txtN_Pacotes, then rebinds the
    ''' grid. Packages added get consecutive ids. For example, going from 2 to 4 adds packages 3 and
    ''' 4; going from 4 to 2 runs the removal loop for I = 4 and 3, removing the last two. Text that
    ''' does not parse counts as 0 and removes every package.
    ''' </summary>
    Sub Carregar_Linhas()
        Dim total_Packages As Integer = 0

        Integer.TryParse(txtN_Pacotes.Text, total_Packages)

        If total_Packages > umaCarta_Porte.Pacotes.Count Then
            For I = umaCarta_Porte.Pacotes.Count To total_Packages - 1
                umaCarta_Porte.Pacotes.Add(New clsCP_Pacotes(umaCarta_Porte.Pacotes.Count + 1))
            Next
        ElseIf total_Packages < umaCarta_Porte.Pacotes.Count Then
            For I = umaCarta_Porte.Pacotes.Count To total_Packages + 1 Step -1
                umaCarta_Porte.Pacotes.RemoveAt(umaCarta_Porte.Pacotes.Count - 1)
            Next
        End If

        Carregar_Pacotes_Carta_Porte()
    End Sub

    ''' <summary>
    ''' When "all packages equal" is checked, only the first grid row stays visible. Copiar_Valores
    ''' then copies that row's values into every package.
    ''' </summary>
    Private Sub Ocultar_Linhas()
        For I As Integer = 1 To gvPacotes.Rows.Count - 1
            gvPacotes.Rows(I).Visible = Not chbIguais.Checked
        Next
    End Sub

    ''' <summary>
    ''' Each data row keeps the stored package value in a hidden field (second cell). That value is
    ''' selected in the row's drop-down list, found by position in the first cell. The exception is
    ''' swallowed when the value is not among the items, because FindByValue then returns Nothing
    ''' and the row keeps its default selection.
    ''' </summary>
    Protected Sub gvPacotes_RowDataBound(ByVal sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs)
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim txtHiddenP As HiddenField = e.Row.Cells(1).Controls(1)
            Try
                CType(e.Row.Cells(0).Controls(5), DropDownList).Items.FindByValue(txtHiddenP.Value).Selected = True
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Formats the three dimensions for display. For example, 10, 20 and 30 give "10 * 20 * 30".
    ''' </summary>
    Public Function Mostra_Medidas(ByVal Altura As String, ByVal Largura As String, ByVal Comprimento As String) As String
        Return Altura & " * " & Largura & " * " & Comprimento
    End Function

    ''' <summary>
    ''' Keeps only the integer part of a measure written with a dot or a comma. For example, "12.5"
    ''' gives "12" and "3,7" gives "3". Text without either is returned as it is.
    ''' </summary>
    Private Function Remove_Ponto(ByVal Medida As String) As String
        If Medida.IndexOf(".") <> -1 Then
            Medida = Medida.Substring(0, Medida.IndexOf("."))
        End If
        If Medida.IndexOf(",") <> -1 Then
            Medida = Medida.Substring(0, Medida.IndexOf(","))
        End If
        Return Medida
    End Function

    ''' <summary>
    ''' Copies the whole form into the session waybill, creating one if needed. It runs when the
    ''' summary step opens, and its result is what the finish button saves.
    ''' </summary>
    Private Sub Copiar_Valores()
        Dim user As clsUtilizadores = Session("user")

        If umaCarta_Porte Is Nothing Then
            umaCarta_Porte = New clsCartas_Porte
        End If
        umaCarta_Porte.NomeRemetente = txtRemetenteNome.Text
        umaCarta_Porte.De = txtDe.Text
        umaCarta_Porte.TelefoneRemetente = txtRemetenteTelefone.Text
        umaCarta_Porte.Morada1Remetente = txtRemetenteMorada1.Text
        umaCarta_Porte.Morada2Remetente = txtRemetenteMorada2.Text

        umaCarta_Porte.CodigoPostalRemetente = txtRemetenteCP.Text
        umaCarta_Porte.CidadeRemetente = txtRemetenteCidade.Text
        If txtRemetentePais.SelectedItem IsNot Nothing Then
            umaCarta_Porte.PaisRemetente = txtRemetentePais.SelectedItem.Value
        End If

        umaCarta_Porte.EmailRemetente = txtEmailRemetente.Text

        umaCarta_Porte.NomeDestinatario = txtDestinatarioNome.Text

        umaCarta_Porte.Para = txtPara.Text

        umaCarta_Porte.TelefoneDestinatario = txtDestinatarioTelefone.Text
        umaCarta_Porte.Morada1Destinatario = txtDestinatarioMorada1.Text
        umaCarta_Porte.Morada2Destinatario = txtDestinatarioMorada2.Text

        umaCarta_Porte.CodigoPostalDestinatario = txtDestinatarioCP.Text
        umaCarta_Porte.CidadeDestinatario = txtDestinatarioCidade.Text

        If txtDestinatarioPais.SelectedItem IsNot Nothing Then
            umaCarta_Porte.PaisDestinatario = txtDestinatarioPais.SelectedItem.Value
        End If

        umaCarta_Porte.EmailDestinatario = txtEmailDestinatario.Text

        If cboServicos.SelectedItem IsNot Nothing Then
            umaCarta_Porte.Servico = cboServicos.SelectedItem.Value
        End If

        If cboTipo.SelectedItem IsNot Nothing Then
            umaCarta_Porte.Tipo_Pacote = cboTipo.SelectedValue
        End If

        ' Exchange rate and fuel surcharge come from the service stored in the session by
        ' cboServicos_SelectedIndexChanged. When no service is stored, the waybill keeps its
        ' current values.
        Dim aux_servico As clsServicos = Session("Servico")

        If aux_servico IsNot Nothing Then
            Decimal.TryParse(aux_servico.Conversao, umaCarta_Porte.Relacao)
            Decimal.TryParse(aux_servico.Taxa_Combustivel, umaCarta_Porte.Taxa_Combustivel)
        End If

        'cambios

        If txtID.Value = "" Then
            ' Owner and client are set only for a new waybill (empty id). Editing an existing one
            ' keeps whoever created it.
            umaCarta_Porte.Utilizador = CType(Session("User"), clsUtilizadores).Username
            umaCarta_Porte.Cliente = CType(Session("User"), clsUtilizadores).Username
        End If


        umaCarta_Porte.PagamentoPortes = cboPagamentoPortes.SelectedValue
        ' With freight paid by the sender (1), the user's full record is checked. If that record
        ' has third-party payment (3) with one specific account, that account and mode 3 are saved
        ' in place of the form choice. In every other case the account selected in the form is
        ' saved.
        If cboPagamentoPortes.SelectedValue = 1 Then
            If (bllUtilizadores.FichaCompleta(user.Username).PagamentoPortes = 3) And (bllUtilizadores.FichaCompleta(user.Username).ContaTerceiros.ToString() = "Y6W565") Then
                umaCarta_Porte.ContaTerceiros = "Y6W565"
                umaCarta_Porte.PagamentoPortes = 3
            Else
                umaCarta_Porte.ContaTerceiros = cboContaPagamentoPortes.SelectedValue
            End If
        Else
            umaCarta_Porte.ContaTerceiros = cboContaPagamentoPortes.SelectedValue
        End If

        umaCarta_Porte.PagamentoDespesasAlfandegarias = cboPagamentoDespesasAlfandegarias.SelectedValue
        ' The customs account depends on who pays customs. Third party (3) uses the account chosen
        ' in the form. Sender (1) uses the user's UPS account from the full record. Recipient (2)
        ' stores an empty string.
        If cboPagamentoDespesasAlfandegarias.SelectedValue = 3 Then
            umaCarta_Porte.PagamentoDespesasAlfandegariasConta = cboPagamentoDespesasAlfandegariasConta.SelectedValue
        ElseIf cboPagamentoDespesasAlfandegarias.SelectedValue = 1 Then
            umaCarta_Porte.PagamentoDespesasAlfandegariasConta = bllUtilizadores.FichaCompleta(user.Username).UPS_Conta.ToString()

        Else
            umaCarta_Porte.PagamentoDespesasAlfandegariasConta = ""
        End If

        'END cambios
        umaCarta_Porte.ReferenciaCliente = txtReferenciaCliente.Text
        umaCarta_Porte.Total_Pacotes = txtN_Pacotes.Text
        umaCarta_Porte.Tipo_Destinatario = rbTipoDestinatario.SelectedValue

        umaCarta_Porte.Contra_Reembolso = cbContraReembolso.Checked

        ' The cash-on-delivery amount is kept only when the option is checked; otherwise the value
        ' is forced to 0.
        If cbContraReembolso.Checked Then
            umaCarta_Porte.paga_observacoes = ""
            umaCarta_Porte.Valor = txtValor.Text
        Else
            umaCarta_Porte.paga_observacoes = ""
            umaCarta_Porte.Valor = 0
        End If

        umaCarta_Porte.USA_EstadoRemetente = txtUSA_EstadoRemetente.SelectedValue
        umaCarta_Porte.USA_EstadoDestinatario = cboUSA_EstadoDestinatario.SelectedValue

        umaCarta_Porte.Recolha_Entrega = cbRecolha_Entrega.Checked

        umaCarta_Porte.EntregaSabado = cbEntrega_Sabado.Checked


        ' The pickup package count is parsed only when pickup-on-delivery is checked. Otherwise it
        ' is stored as 0.
        If cbRecolha_Entrega.Checked Then
            Short.TryParse(txtRecolha_Pacotes.Text, umaCarta_Porte.Recolha_Pacotes)
        Else
            umaCarta_Porte.Recolha_Pacotes = 0
        End If

        umaCarta_Porte.Pedido_Documento = cbPedido_Documentos.Checked
        umaCarta_Porte.Pedido_Documento_Observacoes = txtObservacoes.Text


        umaCarta_Porte.Seguro = cbSeguro.Checked
        Decimal.TryParse(txtValor_Mercadoria.Text, umaCarta_Porte.Valor_Mercadoria)
        umaCarta_Porte.Forma_Irregular = cbIrregulares.Checked

        ' Every pickup field is cleared first, so unchecking pickup scheduling removes times saved
        ' earlier.
        umaCarta_Porte.CartaPorteRecolha = False
        umaCarta_Porte.Data_Recolha = Nothing
        umaCarta_Porte.DataRecolhaFinal = Nothing
        umaCarta_Porte.DataRecolhaInicial2 = Nothing
        umaCarta_Porte.DataRecolhaFinal2 = Nothing

        umaCarta_Porte.CodigoAT = txtCodigoAT.Text

        If cbAgendarRecolha.Checked Then
            umaCarta_Porte.CartaPorteRecolha = cbAgendarRecolha.Checked
            umaCarta_Porte.DataRecolhaInicial2 = Nothing
            umaCarta_Porte.DataRecolhaFinal2 = Nothing

            ' The day text is parsed with the current culture. Each "HH:mm" combo value is split
            ' on ":" and joined to that day. For example, "09:30" gives hour 9 and minute 30.
            Dim Data As DateTime = Convert.ToDateTime(txtAgendarRecolhaDia.Text)
            Dim _Dados As String() = cboAgendarRecolhaDataInicial.SelectedValue.ToString.Split(":")
            Dim HH = Val(_Dados(0))
            Dim MM = Val(_Dados(1))
            umaCarta_Porte.Data_Recolha = New Date(Data.Year, Data.Month, Data.Day, HH, MM, 0)
            _Dados = cboAgendarRecolhaDataFinal.SelectedValue.ToString.Split(":")
            HH = Val(_Dados(0))
            MM = Val(_Dados(1))
            umaCarta_Porte.DataRecolhaFinal = New Date(Data.Year, Data.Month, Data.Day, HH, MM, 0)
            ' The second pickup window is saved only when both of its combos are set to something
            ' other than "00:00".
            If (cboAgendarRecolhaDataInicial2.SelectedValue.ToString <> "00:00") And (cboAgendarRecolhaDataFinal2.SelectedValue.ToString <> "00:00") Then
                _Dados = cboAgendarRecolhaDataInicial2.SelectedValue.ToString.Split(":")
                HH = Val(_Dados(0))
                MM = Val(_Dados(1))
                umaCarta_Porte.DataRecolhaInicial2 = New Date(Data.Year, Data.Month, Data.Day, HH, MM, 0)
                _Dados = cboAgendarRecolhaDataFinal2.SelectedValue.ToString.Split(":")
                HH = Val(_Dados(0))
                MM = Val(_Dados(1))
                umaCarta_Porte.DataRecolhaFinal2 = New Date(Data.Year, Data.Month, Data.Day, HH, MM, 0)
            End If

        End If

        ' Delivery times are cleared first too, so the saved waybill has them only when delivery
        ' scheduling is checked.
        umaCarta_Porte.DataEntregaInicial = Nothing
        umaCarta_Porte.DataEntregaFinal = Nothing

        If cbAgendarEntrega.Checked Then
            Dim Data As DateTime = Convert.ToDateTime(txtAgendarEntregaDia.Text)
            Dim _DadosI As String() = cboAgendarEntregaDataInicial.SelectedValue.ToString.Split(":")

            Dim _DadosF As String() = cboAgendarEntregaDataFinal.SelectedValue.ToString.Split(":")

            Dim hhI = Val(_DadosI(0))
            Dim MMI = Val(_DadosI(1))

            Dim hhF = Val(_DadosF(0))
            Dim MMF = Val(_DadosF(1))

            umaCarta_Porte.DataEntregaInicial = New Date(Data.Year, Data.Month, Data.Day, hhI, MMI, 0)
            umaCarta_Porte.DataEntregaFinal = New Date(Data.Year, Data.Month, Data.Day, hhF, MMF, 0)
        End If

        umaCarta_Porte.CobrancaDinheiro = cbCobrancaDinheiro.Checked

        ' Packages are rebuilt from the grid, not updated in place. Each grid row becomes a fresh
        ' package numbered from 1.
        umaCarta_Porte.Pacotes.Clear()


        Dim totalKgs As Decimal = 0

        Try

            For j As Integer = 0 To gvPacotes.Rows.Count - 1
                ' With "all packages equal" checked every package reads row 0, so three rows give
                ' three packages with ids 1–3 and row 0's description and measures.
                Dim aux_J As Integer = CInt(IIf(chbIguais.Checked, 0, j))

                Dim umPacote As New clsCP_Pacotes
                umPacote.Id_Pacote = j + 1
                umPacote.Tipo_Pacote = cboTipo.SelectedValue

                umPacote.Descricao = CType(gvPacotes.Rows(aux_J).Cells(0).FindControl("txtDescricao"), TextBox).Text
                Decimal.TryParse(gvPacotes.Rows(aux_J).Cells(0).FindControl("txtPeso").ToString, umPacote.Peso)
                totalKgs += umPacote.Peso
                ' Each dimension is parsed and rounded by textboxGetValue, then divided by 100 to
                ' return to the stored form. For example, "35" is saved as 0.35.
                umPacote.Altura = Me.textboxGetValue(gvPacotes.Rows(aux_J).Cells(0).FindControl("txtAltura"))
                umPacote.Altura /= 100
                umPacote.Largura = Me.textboxGetValue(gvPacotes.Rows(aux_J).Cells(0).FindControl("txtLargura"))
                umPacote.Largura /= 100
                umPacote.Comprimento = Me.textboxGetValue(gvPacotes.Rows(aux_J).Cells(0).FindControl("txtComprimento"))
                umPacote.Comprimento /= 100

                umaCarta_Porte.Pacotes.Add(umPacote)
            Next
            ' Total weight is the sum of every package weight read above. An exception in the loop
            ' shows a message and skips this assignment, but the session is still updated below.
            umaCarta_Porte.Total_Kgs = totalKgs
        Catch ex As Exception
            clsFuncoes_Auxiliares.UserMsgBox(Me, "Os dados dos pacotes estão errados!")
        End Try
        Session("umaCarta_Porte") = umaCarta_Porte
    End Sub

    ''' <summary>
    ''' Parses a grid text box as a whole number. Both "," and "." are first replaced with the
    ''' culture's decimal separator, then the result is rounded half away from zero. For example,
    ''' "12,5" and "12.5" both give 13. A missing box or unparseable text gives 0.
    ''' </summary>
    Private Function textboxGetValue(ByRef umaTextBox As TextBox) As Decimal

        Dim ReturnValue As Decimal
        If umaTextBox IsNot Nothing Then
            Decimal.TryParse(umaTextBox.Text.Replace(",", separador).Replace(".", separador), ReturnValue)
            ReturnValue = Math.Round(ReturnValue, 0, MidpointRounding.AwayFromZero)
        End If
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Resets every field to the state of a new waybill, with "PT" for both countries and recipient
    ''' type "E". It returns the wizard to its first step.
    ''' </summary>
    Private Sub Limpar_Campos()
        txtDe.Text = ""
        txtRemetenteNome.Text = ""
        txtRemetenteTelefone.Text = ""
        txtRemetenteMorada1.Text = ""
        txtRemetenteMorada2.Text = ""
        txtRemetenteCP.Text = ""
        txtRemetenteCidade.Text = ""
        txtRemetentePais.Text = "PT"

        txtEmailRemetente.Text = ""

        txtPara.Text = ""
        txtDestinatarioNome.Text = ""
        txtDestinatarioTelefone.Text = ""
        txtDestinatarioMorada1.Text = ""
        txtDestinatarioMorada2.Text = ""
        txtDestinatarioCP.Text = ""
        txtDestinatarioCidade.Text = ""
        txtDestinatarioPais.Text = "PT"

        txtEmailDestinatario.Text = ""

        rbTipoDestinatario.SelectedValue = "E"

        cbContraReembolso.Checked = False
        pnlValor.Visible = cbContraReembolso.Checked
        txtValor.Text = 0

        txtN_Pacotes.Text = "1"
        txtReferenciaCliente.Text = ""
        txtData.Value = ""
        txtEstado.Value = ""
        txtID.Value = ""
        txtEmpresa_Externa.Value = ""
        txtNum_Carta_Porte_Ext.Value = ""
        txtCarta_Porte.Value = "0"
        txtSerie.Value = ""
        txtCodigoAT.Text = ""
        lblErros.Value = ""
        Wizard1.ActiveStepIndex = 0
    End Sub

    Private Function Validar_Tipo() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Collects one message per empty required sender field, shows them all in a single box, and
    ''' returns False if any were found. Blank-only text counts as empty because of Trim.
    ''' </summary>
    Private Function Validar_Origem() As Boolean
        Dim Erros As String = ""

        If txtRemetenteNome.Text.Trim = "" Then
            Erros &= "Tem de preencher o remetente." & vbCrLf
        End If
        If txtRemetenteMorada1.Text.Trim = "" Then
            Erros &= "Tem de preencher a morada na origem." & vbCrLf
        End If
        If txtRemetenteCP.Text.Trim = "" Then
            Erros &= "Tem de preencher o código postal na origem." & vbCrLf
        End If
        If txtRemetenteCidade.Text.Trim = "" Then
            Erros &= "Tem de preencher a cidade na origem." & vbCrLf
        End If
        If txtRemetentePais.SelectedItem Is Nothing Then
            Erros &= "Tem de preencher o país na origem." & vbCrLf
        End If

        If Erros <> "" Then
            clsFuncoes_Auxiliares.UserMsgBox(Me, Erros)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as Validar_Origem, for the recipient fields.
    ''' </summary>
    Private Function Validar_Destino() As Boolean
        Dim Erros As String = ""

        If txtDestinatarioNome.Text.Trim = "" Then
            Erros &= "Tem de preencher o destinatário." & vbCrLf
        End If
        If txtDestinatarioMorada1.Text.Trim = "" Then
            Erros &= "Tem de preencher a morada no destino." & vbCrLf
        End If
        If txtDestinatarioCP.Text.Trim = "" Then
            Erros &= "Tem de preencher o código postal no destino." & vbCrLf
        End If
        If txtDestinatarioCidade.Text.Trim = "" Then
            Erros &= "Tem de preencher a cidade no destino." & vbCrLf
        End If
        If txtDestinatarioPais.Text.Trim Is Nothing Then
            Erros &= "Tem de preencher o país no destino." & vbCrLf
        End If

        If Erros <> "" Then
            clsFuncoes_Auxiliares.UserMsgBox(Me, Erros)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks that a service is chosen, that the cash-on-delivery amount parses, and that the
    ''' package count is a number between 1 and the service maximum. The maximum comes from the
    ''' session service. With no service stored it stays 0, so any count of 1 or more also reports
    ''' the volume limit.
    ''' </summary>
    Private Function Validar_Servico() As Boolean
        Dim Erros As String = "", Max_Volumes As Integer
        Dim Pode_Avancar As Boolean
        Dim Valor As Decimal = 0, N_Pacotes As Integer = 0

        Max_Volumes = 0
        If Session("Servico") IsNot Nothing Then
            Max_Volumes = CType(Session("Servico"), clsServicos).N_Volumes_MAX
        End If

        If cboServicos.SelectedItem Is Nothing OrElse cboServicos.SelectedValue = "" Then
            Erros &= "Tem de escolher o serviço." & vbCrLf
        End If

        If cbContraReembolso.Checked AndAlso Not Decimal.TryParse(txtValor.Text, Valor) Then
            Erros &= "Tem de definir o valor a cobrar em €." & vbCrLf
        End If

        If Not Integer.TryParse(txtN_Pacotes.Text, N_Pacotes) Then
            Erros &= "Tem de definir o número de pacotes." & vbCrLf
        End If

        If N_Pacotes < 1 Then
            Erros &= "Tem de ter pelo menos um pacote." & vbCrLf
        End If

        If N_Pacotes > Max_Volumes Then
            Erros &= "Só pode ter até " & Max_Volumes & " volumes para este serviço." & vbCrLf
        End If

        If Erros <> "" Then
            clsFuncoes_Auxiliares.UserMsgBox(Me, Erros)
            Pode_Avancar = False
        Else
            Pode_Avancar = True
        End If
        Return Pode_Avancar
    End Function

    ''' <summary>
    ''' Rejects more grid rows than the service allows. Otherwise it walks the rows reading
    ''' dimensions, with a cap of about 700 characters on the collected messages. With "all packages
    ''' equal" it scales by the row count and stops after the first row. Any exception becomes a
    ''' message instead of propagating. With no service in the session it passes.
    ''' </summary>
    Private Function Validar_Pacotes() As Boolean
        Dim Erros As String = ""
        Dim aux_servico As clsServicos = Session("Servico")

        If aux_servico IsNot Nothing Then
            Try
                Dim aux_Textbox As TextBox = Nothing
                Dim aux_label As Label = Nothing

                ' Check max volumes
                If gvPacotes.Rows.Count > aux_servico.N_Volumes_MAX Then
                    Erros += "Este serviço não permite ter mais de " & aux_servico.N_Volumes_MAX & " volumes " & vbCrLf
                Else

                    Dim Peso_Padrao As Decimal = 0
                    Dim Peso_Alternativo As Decimal = 0
                    Dim Altura As Decimal = 0
                    Dim Largura As Decimal = 0
                    Dim Comprimento As Decimal = 0
                    Dim auxpeso As Decimal = 0


                    ' Verify if the volumes have compatible dimensions
                    For Each itm As GridViewRow In gvPacotes.Rows

                        aux_label = itm.Cells(0).FindControl("lblN_Pacote")

                        Dim N_Pacote As String = "0"

                        If aux_label IsNot Nothing Then
                            N_Pacote = aux_label.Text
                        End If

                        aux_Textbox = itm.Cells(0).FindControl("txtAltura")
                        If aux_Textbox IsNot Nothing Then
                            Decimal.TryParse(aux_Textbox.Text, Altura)
                        End If

                        aux_Textbox = itm.Cells(0).FindControl("txtLargura")
                        If aux_Textbox IsNot Nothing Then
                            Decimal.TryParse(aux_Textbox.Text, Largura)
                        End If

                        aux_Textbox = itm.Cells(0).FindControl("txtComprimento")
                        If aux_Textbox IsNot Nothing Then
                            Decimal.TryParse(aux_Textbox.Text, Comprimento)
                        End If

                        Decimal.TryParse(itm.Cells(0).Controls(5).ToString, auxpeso)
                        Peso_Alternativo += auxpeso

                        ' Dimensions here are the whole-number form from the grid, so dividing
                        ' each by 100 gives the stored units. For example, 50, 40 and 30 add 0.5 *
                        ' 0.4 * 0.3 = 0.06.
                        Peso_Padrao += Altura / 100 * (Largura / 100) * (Comprimento / 100)

                        If chbIguais.Checked Then
                            Peso_Alternativo *= gvPacotes.Rows.Count
                            Peso_Padrao *= gvPacotes.Rows.Count
                            Exit For
                        End If

                        If Erros.Length > 700 Then
                            Erros &= "..."
                            Exit For
                        End If

                    Next

                End If

                aux_Textbox = Nothing
                aux_label = Nothing


            Catch Ex As Exception
                Erros += String.Format("Erro ao validar volumes! {0}{1}", Ex.Message, Environment.NewLine)
            End Try
        End If


        If Erros <> "" Then
            clsFuncoes_Auxiliares.UserMsgBox(Me, Erros)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Uses And, not AndAlso, so all four checks always run and every failing step shows its own
    ''' message box.
    ''' </summary>
    Private Function Validar_Dados() As Boolean
        Return Validar_Origem() And Validar_Destino() And Validar_Servico() And Validar_Pacotes()
    End Function

    ''' <summary>
    ''' When the "Pacotes" step opens, the grid is resized if its row count differs from the typed
    ''' count, and rows are then hidden for identical packages. When the "Resumo" step opens, the
    ''' form is copied into the waybill and every summary label is filled from the controls and the
    ''' copied waybill.
    ''' </summary>
    Protected Sub Wizard1_ActiveStepChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Wizard1.ActiveStepChanged
        If Wizard1.ActiveStep.Title = "Pacotes" Then
            ' txtN_Pacotes.Text is compared with the integer row count by implicit conversion. The
            ' null check keeps Carregar_Linhas from running without a waybill.
            If (txtN_Pacotes.Text <> gvPacotes.Rows.Count) AndAlso (Not umaCarta_Porte Is Nothing) Then
                Carregar_Linhas()
            End If
            Ocultar_Linhas()
        ElseIf Wizard1.ActiveStep.Title = "Resumo" Then
            If lblErros.Value <> "" Then
                clsFuncoes_Auxiliares.UserMsgBox(Me, lblErros.Value)
            End If
            ' Must run before the summary labels below, which read totals and pickup times from
            ' the copied waybill.
            Copiar_Valores()
            lblResumoPesoTotal.Text = umaCarta_Porte.Total_Kgs & " Kgs"
            lblResumoNumeroVolumes.Text = umaCarta_Porte.Total_Pacotes & " Vol."

            lblRemetente.Text = txtRemetenteNome.Text
            lblRemetende_DE.Text = txtDe.Text
            lblRemetente_Telefone.Text = txtRemetenteTelefone.Text
            lblRemetente_Morada1.Text = txtRemetenteMorada1.Text
            lblRemetente_Morada2.Text = txtRemetenteMorada2.Text
            lblRemetente_Codigo_Postal.Text = txtRemetenteCP.Text
            lblRemetente_Cidade.Text = txtRemetenteCidade.Text
            lblEmailRemetente.Text = txtEmailRemetente.Text
            If txtRemetentePais.SelectedItem IsNot Nothing Then
                lblRemetente_Pais.Text = txtRemetentePais.SelectedItem.Text
            End If

            lblDestinatario.Text = txtDestinatarioNome.Text
            lblDestinatario_Para.Text = txtPara.Text
            lblDestino_Telefone.Text = txtDestinatarioTelefone.Text
            lblDestino_Morada1.Text = txtDestinatarioMorada1.Text
            lblDestino_Morada2.Text = txtDestinatarioMorada2.Text
            lblDestino_Codigo_Postal.Text = txtDestinatarioCP.Text
            lblDestino_Cidade.Text = txtDestinatarioCidade.Text
            lblEmailDestinatario.Text = txtEmailDestinatario.Text
            If txtDestinatarioPais.SelectedItem IsNot Nothing Then
                lblDestino_Pais.Text = txtDestinatarioPais.SelectedItem.Text
            End If

            If cboServicos.SelectedItem IsNot Nothing Then
                lblServico.Text = cboServicos.SelectedItem.Text
            End If


            lblServico_N_Pacotes.Text = txtN_Pacotes.Text
            lblTipo_Destinatario.Text = rbTipoDestinatario.SelectedItem.ToString

            lblContra_Reembolso.Text = IIf(cbContraReembolso.Checked, "Sim", "Não")
            If cbContraReembolso.Checked Then
                lblValor.Text = txtValor.Text
            Else
                lblValor.Text = 0
            End If

            Dim ultima_marcacao As String = "-"
            Dim ultima_marcacao2 As String = ""

            ' The pickup summary shows "-" unless scheduling is checked. Otherwise it gives the
            ' first window as day, start and end, such as "… 09:00 - 18:00", and the second window
            ' on its own line, such as "13:00 - 15:00".
            If cbAgendarRecolha.Checked Then

                If umaCarta_Porte.Data_Recolha IsNot Nothing Then
                    ultima_marcacao = CType(umaCarta_Porte.Data_Recolha, Date).ToString("dd-MM-yyyy HH:mm")
                    ultima_marcacao &= If(umaCarta_Porte.DataRecolhaFinal Is Nothing, "", " - " & CType(umaCarta_Porte.DataRecolhaFinal, Date).ToString("HH:mm"))

                    ultima_marcacao2 &= If(umaCarta_Porte.DataRecolhaInicial2 Is Nothing, "", CType(umaCarta_Porte.DataRecolhaInicial2, Date).ToString("HH:mm"))
                    ultima_marcacao2 &= If(umaCarta_Porte.DataRecolhaFinal2 Is Nothing, "", " - " & CType(umaCarta_Porte.DataRecolhaFinal2, Date).ToString("HH:mm"))
                End If

            End If

            lblMarcacaoRecolha.Text = ultima_marcacao
            lblMarcacaoRecolha2.Text = ultima_marcacao2

            lblReferenciaCliente.Text = txtReferenciaCliente.Text
            lblAssinatura_Doc.Text = IIf(cbPedido_Documentos.Checked, "Sim", "Não")
            lblObservacoes.Text = txtObservacoes.Text

            lblPagamentoPortesResumo.Text = cboPagamentoPortes.SelectedItem.Text
            lblContaTerceirosResumo.Text = cboContaPagamentoPortes.SelectedValue
            lblPagamentoDespesasAlfandegariasResumo.Text = cboPagamentoDespesasAlfandegarias.SelectedItem.Text
            lblPagamentoDespesasAlfandegariasContaResumo.Text = cboPagamentoDespesasAlfandegariasConta.SelectedValue

            lblRecolha_Entrega.Text = IIf(cbRecolha_Entrega.Checked, "Sim", "Não")

            ' Shows 0 by default. When pickup-on-delivery is checked, the parsed count overwrites
            ' it just below; text that does not parse also writes 0.
            lblRecolha_Pacotes.Text = 0


            lblEntrega_Sabado.Text = IIf(cbEntrega_Sabado.Checked, "Sim", "Não")

            lblCodigoAT.Text = txtCodigoAT.Text

            If cbRecolha_Entrega.Checked Then
                Short.TryParse(txtRecolha_Pacotes.Text, lblRecolha_Pacotes.Text)
            End If
            lblSeguro.Text = IIf(cbSeguro.Checked, "Sim", "Não")
            lblValor_Mercadoria.Text = txtValor_Mercadoria.Text
            lblForma_Irregular.Text = IIf(cbIrregulares.Checked, "Sim", "Não")

            ' The summary grid shows the packages just rebuilt by Copiar_Valores, not the editable
            ' grid.
            gvPacotes_Resumo.DataSource = umaCarta_Porte.Pacotes
            gvPacotes_Resumo.DataBind()

            If txtDestinatarioPais.SelectedValue = "US" OrElse txtDestinatarioPais.SelectedValue = "CA" Then
                lblDestinatario_Estado_DE.Visible = True
                lblDestinatario_Estado.Visible = True
                If cboUSA_EstadoDestinatario.SelectedItem IsNot Nothing Then
                    lblDestinatario_Estado.Text = cboUSA_EstadoDestinatario.SelectedItem.Text
                End If
            Else
                lblDestinatario_Estado_DE.Visible = False
                lblDestinatario_Estado.Visible = False
            End If

            If txtRemetentePais.SelectedValue = "US" OrElse txtRemetentePais.SelectedValue = "CA" Then
                lblRemetente_Estado_DE.Visible = True
                lblRemetente_Estado.Visible = True
                If txtUSA_EstadoRemetente.SelectedItem IsNot Nothing Then
                    lblRemetente_Estado.Text = txtUSA_EstadoRemetente.SelectedItem.Text
                End If
            Else
                lblRemetente_Estado_DE.Visible = False
                lblRemetente_Estado.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the waybill only when page validation and all wizard checks pass, and only while its
    ''' state is "Aberta" or empty. An existing id updates the record. No id inserts one, and the
    ''' number and series assigned by the insert are read back. The label position and format chosen
    ''' in the finish template go into the session, a blank waybill replaces the current one, and
    ''' the page redirects to itself.
    ''' </summary>
    Protected Sub Wizard1_FinishButtonClick(ByVal sender As Object, ByVal e As WizardNavigationEventArgs)
        If Page.IsValid And Validar_Dados() Then
            Dim Acabou As Boolean = False
            Dim Numero_Carta_Porte As Integer = 0
            Dim Serie As String = txtSerie.Value

            Integer.TryParse(txtCarta_Porte.Value, Numero_Carta_Porte)

            Try
                If txtEstado.Value = "Aberta" Or txtEstado.Value = "" Then


                    If txtID.Value <> "" Then
                        bllCartas_Porte.Alterar(umaCarta_Porte, HttpContext.Current.User.Identity.Name, TipoEtiqueta.EtiquetaOficialUPS, False)

                    Else
                        bllCartas_Porte.Inserir(umaCarta_Porte, TipoEtiqueta.EtiquetaOficialUPS)
                        Numero_Carta_Porte = umaCarta_Porte.Carta_Porte
                        Serie = umaCarta_Porte.Serie

                    End If
                End If

                Session("Agenda") = Nothing
                ' These two keys are what Page_Load looks for on the next first load to raise
                ' Pode_Imprimir.
                Session("CartaPorte") = Numero_Carta_Porte
                Session("Serie") = Serie

                ' The finish template's controls are reached by their naming-container path inside
                ' the wizard.
                Dim _Posicao As String = CType(Wizard1.FindControl("FinishNavigationTemplateContainerID$cboPosicao"), DropDownList).SelectedValue
                Integer.TryParse(_Posicao, Session("Posicao"))
                ' Medium is the default label format; Mini replaces it only when selected.
                Session("FormatoEtiqueta") = FormatoEtiqueta.Medio
                If CType(Wizard1.FindControl("FinishNavigationTemplateContainerID$rbFormatoEtiqueta"), RadioButtonList).SelectedValue = FormatoEtiqueta.Mini Then
                    Session("FormatoEtiqueta") = FormatoEtiqueta.Mini
                End If
                umaCarta_Porte = New clsCartas_Porte
                umaCarta_Porte.Pacotes = New List(Of clsCP_Pacotes)
                Session("umaCarta_Porte") = umaCarta_Porte
                Response.Redirect("registo_envios.aspx")
            Catch ex As Exception
                clsFuncoes_Auxiliares.UserMsgBox(Me, "Erro ao tentar gravar os dados" & vbCrLf & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs the validator for the step being left: 0 sender, 1 recipient, 2 service, 3 packages.
    ''' Cancelling keeps the wizard on the same step and leaves its error box showing. Later steps
    ''' move on without checks.
    ''' </summary>
    Protected Sub Wizard1_NextButtonClick(ByVal sender As Object, ByVal e As WizardNavigationEventArgs) Handles Wizard1.NextButtonClick
        Select Case e.CurrentStepIndex
            Case 0
                If Not Validar_Origem() Then
                    e.Cancel = True
                End If

            Case 1
                If Not Validar_Destino() Then
                    e.Cancel = True
                End If

            Case 2
                If Not Validar_Servico() Then
                    e.Cancel = True
                End If

            Case 3
                If Not Validar_Pacotes() Then
                    e.Cancel = True
                End If

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Prints the labels of the waybill saved last. It reads the number, series, position and
    ''' format left in the session by the finish button, and clears each one so the labels print
    ''' only once. Every label returned is stored in the session under a new GUID. A popup opens on
    ''' the print page with that GUID, shifted 50 pixels right of the previous one. For example,
    ''' three labels open at left 0, 50 and 100.
    ''' </summary>
    Sub Imprimir_Etiqueta()
        Try
            Dim Carta_Porte As Integer = 0
            Dim Serie As String
            Integer.TryParse(Session("CartaPorte"), Carta_Porte)
            Serie = Session("Serie")
            Session("CartaPorte") = Nothing
            Session("Serie") = Nothing
            Dim posicao As Integer
            Integer.TryParse(Session("Posicao"), posicao)
            ' With no format in the session the medium format is used.
            Dim formatEtiqueta As FormatoEtiqueta = If(Session("FormatoEtiqueta"), FormatoEtiqueta.Medio)
            Session("FormatoEtiqueta") = Nothing
            Session("Posicao") = Nothing
            Dim offset = 0
            For Each _Etiqueta In bllCartas_Porte.Carta_Porte_Etiqueta(Carta_Porte, Serie, formatEtiqueta, posicao)
                Dim sessionName As String = Guid.NewGuid.ToString
                Session(sessionName) = _Etiqueta

                Response.Write("<script type=""text/javascript"" language=""javascript"">window.open('../Mapas/printetiqueta.aspx?ID=" & sessionName & "','" & _Etiqueta.Nome & "','toolbar=0,location=0,directories=0,width=520,height=350,left=" & offset & ",top=0,scrollbars=0,status=0'); </script>")
                offset += 50
            Next


        Catch ex As Exception
            clsFuncoes_Auxiliares.UserMsgBox(Me, "Erro ao tentar gravar os dados" & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the sender fields from the logged-in user, using "PT" when the user has no country. It
    ''' resets the state choice and refreshes the sender state list. It then runs the destination
    ''' handler so services are reloaded for the new origin.
    ''' </summary>
    Protected Sub btnOrigem_Importar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim umUser As clsUtilizadores = Session("user")
        If umUser IsNot Nothing Then

            txtRemetenteNome.Text = umUser.Nome
            txtDe.Text = umUser.Contacto

            txtRemetenteTelefone.Text = umUser.Telefone
            txtRemetenteMorada1.Text = umUser.Morada
            txtRemetenteMorada2.Text = ""
            txtRemetenteCP.Text = umUser.Codigo_Postal
            txtRemetenteCidade.Text = umUser.Localidade
            txtRemetentePais.SelectedValue = IIf(umUser.Pais = "", "PT", umUser.Pais)

            ' Only resets the state selection when the list was already bound, because
            ' SelectedIndex on an empty list would fail.
            If txtUSA_EstadoRemetente.Items.Count > 0 Then
                txtUSA_EstadoRemetente.SelectedIndex = 0
            End If
            txtEmailRemetente.Text = umUser.Email

            cboRemetentePais_SelectedIndexChanged(Nothing, Nothing)

            txtDestinatarioPais_SelectedIndexChanged(sender, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Clears the sender fields back to "PT" defaults. It then refreshes the state list and
    ''' services the same way as the import button.
    ''' </summary>
    Protected Sub btnOrigem_Limpar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        txtRemetenteNome.Text = ""
        txtRemetenteTelefone.Text = ""
        txtRemetenteMorada1.Text = ""
        txtRemetenteMorada2.Text = ""

        txtRemetenteCP.Text = ""
        txtRemetenteCidade.Text = ""
        txtDe.Text = ""
        txtRemetentePais.SelectedValue = "PT"
        If txtUSA_EstadoRemetente.Items.Count > 0 Then
            txtUSA_EstadoRemetente.SelectedIndex = 0
        End If
        txtEmailRemetente.Text = ""

        cboRemetentePais_SelectedIndexChanged(Nothing, Nothing)

        txtDestinatarioPais_SelectedIndexChanged(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Loads a saved address as the sender when its id (a GUID as text) is placed in this box. The
    ''' box is then cleared so the same id can be chosen again. A text that is not a GUID, or any
    ''' lookup error, is reported in a message box.
    ''' </summary>
    Protected Sub txtIDOrigem_TextChanged(sender As Object, e As EventArgs) Handles txtIDOrigem.TextChanged
        Try
            If txtIDOrigem.Text IsNot Nothing AndAlso txtIDOrigem.Text <> "" Then
                Dim Username As String = CType(Session("User"), clsUtilizadores).Username
                Dim EnderecoID As Guid = New Guid(txtIDOrigem.Text)
                Dim endereco As clsEnderecos = bllEnderecos.Ficha(Username, EnderecoID)
                If endereco IsNot Nothing Then
                    txtRemetenteNome.Text = endereco.Nome
                    txtDe.Text = endereco.Contacto
                    txtRemetenteTelefone.Text = endereco.Telefone
                    txtRemetenteMorada1.Text = endereco.Morada1
                    txtRemetenteMorada2.Text = endereco.Morada2
                    txtRemetenteCP.Text = endereco.CodigoPostal
                    txtRemetenteCidade.Text = endereco.Cidade
                    txtRemetentePais.SelectedValue = endereco.Pais
                    ' An address without a state sets no state instead of an empty value.
                    txtUSA_EstadoRemetente.SelectedValue = If(String.IsNullOrEmpty(endereco.USA_Estado), Nothing, endereco.USA_Estado)
                    txtEmailRemetente.Text = endereco.Email

                    cboRemetentePais_SelectedIndexChanged(Nothing, Nothing)

                    txtDestinatarioPais_SelectedIndexChanged(sender, Nothing)
                End If
                txtIDOrigem.Text = ""
            End If
        Catch ex As Exception
            clsFuncoes_Auxiliares.UserMsgBox(Me, String.Format("Erro ao carregar do dados do remetente.{0}{1}", Environment.NewLine, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Fills the recipient fields from the logged-in user, using "PT" when the user has no country.
    ''' It then runs the destination handler to refresh the states and services.
    ''' </summary>
    Protected Sub btnDestino_Importar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim umUser As clsUtilizadores = Session("user")
        If umUser IsNot Nothing Then

            txtDestinatarioNome.Text = umUser.Nome
            txtPara.Text = umUser.Contacto
            txtDestinatarioTelefone.Text = umUser.Telefone
            txtDestinatarioMorada1.Text = umUser.Morada
            txtDestinatarioMorada2.Text = ""
            txtDestinatarioCP.Text = umUser.Codigo_Postal
            txtDestinatarioCidade.Text = umUser.Localidade
            txtDestinatarioPais.SelectedValue = IIf(umUser.Pais = "", "PT", umUser.Pais)

            txtEmailDestinatario.Text = umUser.Email
            If cboUSA_EstadoDestinatario.Items.Count > 0 Then
                cboUSA_EstadoDestinatario.SelectedIndex = 0
            End If

            txtDestinatarioPais_SelectedIndexChanged(sender, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Clears the recipient fields back to "PT" defaults and refreshes the states and services.
    ''' </summary>
    Protected Sub btnDestino_Limpar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        txtDestinatarioNome.Text = ""
        txtDestinatarioTelefone.Text = ""
        txtDestinatarioMorada1.Text = ""
        txtDestinatarioMorada2.Text = ""
        txtDestinatarioCP.Text = ""
        txtDestinatarioCidade.Text = ""
        txtPara.Text = ""
        txtDestinatarioPais.SelectedValue = "PT"
        txtEmailDestinatario.Text = ""
        If cboUSA_EstadoDestinatario.Items.Count > 0 Then
            cboUSA_EstadoDestinatario.SelectedIndex = 0
        End If
        txtDestinatarioPais_SelectedIndexChanged(sender, Nothing)
    End Sub

    ''' <summary>
    ''' Recipient counterpart of txtIDOrigem_TextChanged. It loads the saved address by GUID, runs
    ''' the destination handler, and clears the box.
    ''' </summary>
    Protected Sub txtIDDestino_TextChanged(sender As Object, e As EventArgs) Handles txtIDDestino.TextChanged
        Try
            If txtIDDestino.Text IsNot Nothing AndAlso txtIDDestino.Text <> "" Then
                Dim Username As String = CType(Session("User"), clsUtilizadores).Username
                Dim EnderecoID As Guid = New Guid(txtIDDestino.Text)
                Dim endereco As clsEnderecos = bllEnderecos.Ficha(Username, EnderecoID)
                If endereco IsNot Nothing Then
                    txtDestinatarioNome.Text = endereco.Nome
                    txtPara.Text = endereco.Contacto

                    txtDestinatarioTelefone.Text = endereco.Telefone
                    txtDestinatarioMorada1.Text = endereco.Morada1
                    txtDestinatarioMorada2.Text = endereco.Morada2
                    txtDestinatarioCP.Text = endereco.CodigoPostal
                    txtDestinatarioCidade.Text = endereco.Cidade
                    txtDestinatarioPais.SelectedValue = endereco.Pais
                    cboUSA_EstadoDestinatario.SelectedValue = If(String.IsNullOrEmpty(endereco.USA_Estado), Nothing, endereco.USA_Estado)
                    txtEmailDestinatario.Text = endereco.Email

                    txtDestinatarioPais_SelectedIndexChanged(sender, Nothing)
                End If
                txtIDDestino.Text = ""
            End If
        Catch ex As Exception
            clsFuncoes_Auxiliares.UserMsgBox(Me, String.Format("Erro ao carregar do dados do destinatário.{0}{1}", Environment.NewLine, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Copies the logged-in user's contact data into the sender fields, using "PT" when no country
    ''' is set. It refreshes the sender state list. Unlike the import button, it does not reload
    ''' services.
    ''' </summary>
    Sub IniciaDadosUtilizador()
        Dim umUser As clsUtilizadores = Session("user")
        If umUser IsNot Nothing Then

            txtRemetenteNome.Text = umUser.Nome
            txtDe.Text = umUser.Contacto

            txtRemetenteTelefone.Text = umUser.Telefone
            txtRemetenteMorada1.Text = umUser.Morada
            txtRemetenteMorada2.Text = ""
            txtRemetenteCP.Text = umUser.Codigo_Postal
            txtRemetenteCidade.Text = umUser.Localidade
            txtRemetentePais.SelectedValue = IIf(umUser.Pais = "", "PT", umUser.Pais)
            txtEmailRemetente.Text = umUser.Email

            cboRemetentePais_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Applies the chosen service to the rest of the form. It stores the service in the session,
    ''' where validation and Copiar_Valores read it, and refreshes the extra notices. It locks the
    ''' package count when at most one volume is allowed. It shows or hides each option (cash on
    ''' delivery, Saturday delivery, UPS payment fields, scheduling, documents, insurance) from the
    ''' service flags. It rebuilds the package types while keeping the earlier type if the new
    ''' service still offers it. Any error is shown in a message box.
    ''' </summary>
    Protected Sub cboServicos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboServicos.SelectedIndexChanged
        Try
            Dim umServico As clsServicos = bllServicos.Ficha(cboServicos.SelectedValue)
            lblAvisoExtras.Text = ""
            If umServico IsNot Nothing Then
                Session("Servico") = umServico
                CarregarCartaPorteAvisosExtras(bllCartas_Porte.getCartasPorteAvisosExtras(CType(Session("User"), clsUtilizadores).Username, Me.cboServicos.SelectedValue, Me.txtRemetenteCP.Text, Me.txtRemetenteCidade.Text, Me.txtRemetentePais.SelectedValue, Me.txtDestinatarioCP.Text, Me.txtDestinatarioCidade.Text, Me.txtDestinatarioPais.SelectedValue, Me.cboTipo.SelectedValue))

                cbCobrancaDinheiro.Visible = umServico.CobrancaDinheiro


                If umServico.N_Volumes_MAX = 1 Then
                    txtN_Pacotes.Text = 1
                    txtN_Pacotes.Enabled = False

                Else
                    txtN_Pacotes.Enabled = True
                End If

                Dim Pacotes As List(Of ServicoPacotesPesos) = umServico.Pacotes


                Pode_Recolher = umServico.Recolha_Entrega
                cbRecolha_Entrega.Visible = Pode_Recolher
                If Not Pode_Recolher Then
                    pnlRecolha.Visible = False
                End If
                ' Cash on delivery stays checked only when the service allows it and it was
                ' already checked.
                cbContraReembolso.Checked = umServico.Cobranca And cbContraReembolso.Checked
                cbContraReembolso.Visible = umServico.Cobranca
                cbEntrega_Sabado.Visible = umServico.Entrega_Sabado
                lblEntrega_Sabado_Info.Visible = umServico.Entrega_Sabado

                lblCobranca.Visible = umServico.Empresa.ToUpper = "UPS"
                cboPagamentoPortes.Visible = umServico.Empresa.ToUpper = "UPS"
                ' The freight account box needs a UPS service and a payer other than the sender
                ' (value 1).
                cboContaPagamentoPortes.Visible = (umServico.Empresa.ToUpper = "UPS") And cboPagamentoPortes.SelectedValue <> 1
                cboContaPagamentoPortes.Text = CType(Session("User"), clsUtilizadores).ContaTerceiros
                lblDespesasAlfandegarias.Visible = umServico.Empresa.ToUpper = "UPS"
                cboPagamentoDespesasAlfandegarias.Visible = umServico.Empresa.ToUpper = "UPS"

                cboPagamentoDespesasAlfandegariasConta.Visible = (umServico.Empresa.ToUpper = "UPS") And cboPagamentoDespesasAlfandegarias.SelectedValue = 3
                If String.IsNullOrEmpty(CType(Session("User"), clsUtilizadores).PagamentoDespesasAlfandegariasConta) Then
                    cboPagamentoDespesasAlfandegariasConta.SelectedIndex = -1
                Else
                    cboPagamentoDespesasAlfandegariasConta.Text = If(String.IsNullOrEmpty(CType(Session("User"), clsUtilizadores).PagamentoDespesasAlfandegariasConta), "", CType(Session("User"), clsUtilizadores).PagamentoDespesasAlfandegariasConta)
                End If

                ' Each scheduling option needs the service flag and the user flag together. The
                ' session check comes first, so the cast never runs on a missing user.
                lblAgendaEntrega.Visible = umServico.AgendamentoEntrega AndAlso Session("User") IsNot Nothing AndAlso CType(Session("User"), clsUtilizadores).AgendamentoEntrega
                pnlAgendarEntrega.Visible = umServico.AgendamentoEntrega AndAlso Session("User") IsNot Nothing AndAlso CType(Session("User"), clsUtilizadores).AgendamentoEntrega
                lblAgendaRecolha.Visible = umServico.AgendamentoRecolha AndAlso Session("User") IsNot Nothing AndAlso CType(Session("User"), clsUtilizadores).AgendamentoRecolha
                cbAgendarRecolha.Visible = umServico.AgendamentoRecolha AndAlso Session("User") IsNot Nothing AndAlso CType(Session("User"), clsUtilizadores).AgendamentoRecolha

                cbPedido_Documentos.Visible = umServico.DAC
                If Not umServico.DAC Then
                    cbPedido_Documentos.Checked = False
                End If
                CarregarCartaPorteAvisosExtras(bllCartas_Porte.getCartasPorteAvisosExtras(CType(Session("User"), clsUtilizadores).Username, Me.cboServicos.SelectedValue, Me.txtRemetenteCP.Text, Me.txtRemetenteCidade.Text, Me.txtRemetentePais.SelectedValue, Me.txtDestinatarioCP.Text, Me.txtDestinatarioCidade.Text, Me.txtDestinatarioPais.SelectedValue, Me.cboTipo.SelectedValue))
                cbSeguro.Visible = umServico.Seguro
                If Not umServico.Seguro Then
                    cbSeguro.Checked = False
                End If
                ' The current package type is saved before the list is cleared, so it can be
                ' restored after the rebind.
                Dim aux_TipoSel As String = cboTipo.SelectedValue

                cboTipo.Items.Clear()
                cboTipo.SelectedIndex = -1
                cboTipo.SelectedValue = Nothing
                cboTipo.ClearSelection()



                ' Extra volume types of the service are appended to its package list as name/value
                ' pairs, so they appear in the same combo.
                If (Pacotes IsNot Nothing) AndAlso (umServico.TipoVolumesExtras IsNot Nothing) Then
                    Pacotes.AddRange(umServico.TipoVolumesExtras.Select(Function(x)
                                                                             Return New ServicoPacotesPesos With
                                                                             {
                                                                                 .Pacote = x.TipoVolume,
                                                                                 .PacoteNome = x.TipoVolumeNome
                                                                             }
                                                                         End Function).ToList)
                End If
                If (Pacotes IsNot Nothing) AndAlso (Pacotes.Count > 0) Then
                    cboTipo.DataSource = Pacotes
                    cboTipo.DataTextField = "PacoteNome"
                    cboTipo.DataValueField = "Pacote"
                    cboTipo.DataBind()
                    ' The type is matched without regard to case. When the new service no longer
                    ' offers it, the combo is left without a selection.
                    If Not String.IsNullOrEmpty(aux_TipoSel) Then
                        If (Pacotes Is Nothing) OrElse (Pacotes.Where(Function(x) x.Pacote.ToLower = aux_TipoSel.ToLower).FirstOrDefault Is Nothing) Then
                            cboTipo.SelectedIndex = -1
                        Else
                            cboTipo.SelectedValue = aux_TipoSel
                        End If
                    End If
                End If
                Definir_Margens()
            End If
        Catch ex As Exception
            clsFuncoes_Auxiliares.UserMsgBox(Me, String.Format("Erro ao carregar os dados do serviço!{0}{1}", Environment.NewLine, ex.Message))
        End Try


    End Sub

    ''' <summary>
    ''' Shows the amount panel only while cash on delivery is checked. The amount is reset to 0 on
    ''' every change.
    ''' </summary>
    Protected Sub cbContraReembolso_CheckedChanged(sender As Object, e As EventArgs)
        pnlValor.Visible = cbContraReembolso.Checked
        txtValor.Text = 0
    End Sub

    Protected Sub cbSeguro_CheckedChanged(sender As Object, e As EventArgs)
        pnlSeguro.Visible = cbSeguro.Checked
    End Sub

    Protected Sub cbRecolha_Entrega_CheckedChanged(sender As Object, e As EventArgs)
        pnlRecolha.Visible = cbRecolha_Entrega.Checked
    End Sub

    Private Sub Definir_Margens()

    End Sub

    ''' <summary>
    ''' Turns a typed address code into its id by asking the business layer. The code box is
    ''' cleared, and the id handler is called directly so the address loads in the same request.
    ''' </summary>
    Protected Sub txtDestinatarioCodigo_TextChanged(sender As Object, e As EventArgs) Handles txtDestinatarioCodigo.TextChanged
        Try
            Dim umUser As clsUtilizadores = Session("user")
            txtIDDestino.Text = bllEnderecos.VerEnderecoID(txtDestinatarioCodigo.Text, umUser.Username)
            txtDestinatarioCodigo.Text = ""
            txtIDDestino_TextChanged(txtIDDestino, e)
        Catch ex As Exception
            clsFuncoes_Auxiliares.UserMsgBox(Me, String.Format("Erro ao carregar os dados do contacto!{0}{1}", Environment.NewLine, ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Sender counterpart of txtDestinatarioCodigo_TextChanged.
    ''' </summary>
    Protected Sub txtRemetenteCodigo_TextChanged(sender As Object, e As EventArgs) Handles txtRemetenteCodigo.TextChanged
        Try
            Dim umUser As clsUtilizadores = Session("user")
            txtIDOrigem.Text = bllEnderecos.VerEnderecoID(txtRemetenteCodigo.Text, umUser.Username)
            txtRemetenteCodigo.Text = ""
            txtIDOrigem_TextChanged(txtIDOrigem, e)
        Catch ex As Exception
            clsFuncoes_Auxiliares.UserMsgBox(Me, String.Format("Erro ao carregar os dados do contacto!{0}{1}", Environment.NewLine, ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Looks up postal codes for the sender country once more than three characters are typed. One
    ''' match fills the city and leaves the option list empty. Several matches are bound as options
    ''' for the user to pick from. No match binds an empty list. Services are reloaded in each of
    ''' these cases.
    ''' </summary>
    Protected Sub txtRemetenteCP_TextChanged(sender As Object, e As EventArgs)
        If Not String.IsNullOrEmpty(txtRemetenteCP.Text) AndAlso (txtRemetenteCP.Text.Length > 3) Then
            rbCPsRemetente.DataTextField = "Descricao"
            rbCPsRemetente.DataValueField = "ID"

            rbCPsRemetente.DataSource = bllCodigos_Postais.Ver_Codigos_Postais(txtRemetentePais.SelectedValue, txtRemetenteCP.Text)

            If rbCPsRemetente.DataSource IsNot Nothing Then
                If CType(rbCPsRemetente.DataSource, Data.DataTable).Rows.Count = 0 Then
                ElseIf CType(rbCPsRemetente.DataSource, Data.DataTable).Rows.Count = 1 Then
                    txtRemetenteCidade.Text = IIf(CType(rbCPsRemetente.DataSource, Data.DataTable).Rows(0).Item("Localidade") Is DBNull.Value, "", CType(rbCPsRemetente.DataSource, Data.DataTable).Rows(0).Item("Localidade"))
                    rbCPsRemetente.DataSource = Nothing
                End If
            End If

            rbCPsRemetente.DataBind()
            Carregar_Servico(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Each option value holds the postal code and the locality joined by "*##*". The two parts are
    ''' committed through the popup extenders into their boxes, and services are then reloaded. An
    ''' empty choice cancels both popups. The selection is cleared so the same option can be picked
    ''' again.
    ''' </summary>
    Protected Sub rbCPsRemetente_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not String.IsNullOrEmpty(rbCPsRemetente.SelectedValue) Then
            Dim separar As String() = rbCPsRemetente.SelectedValue.Split(New String() {"*##*"}, StringSplitOptions.RemoveEmptyEntries)


            pceRemetenteCP.Commit(separar(0))
            pceRemetenteLocalidade.Commit(separar(1))
            Carregar_Servico(Nothing, Nothing)
        Else
            pceRemetenteLocalidade.Cancel()
            pceRemetenteCP.Cancel()
        End If
        rbCPsRemetente.ClearSelection()
    End Sub

    ''' <summary>
    ''' Recipient counterpart of txtRemetenteCP_TextChanged, using the destination country.
    ''' </summary>
    Protected Sub txtDestinatarioCP_TextChanged(sender As Object, e As EventArgs)
        If Not String.IsNullOrEmpty(txtDestinatarioCP.Text) AndAlso (txtDestinatarioCP.Text.Length > 3) Then

            rbCPsDestinatario.DataTextField = "Descricao"
            rbCPsDestinatario.DataValueField = "ID"

            rbCPsDestinatario.DataSource = bllCodigos_Postais.Ver_Codigos_Postais(txtDestinatarioPais.SelectedValue, txtDestinatarioCP.Text)

            If rbCPsDestinatario.DataSource IsNot Nothing Then
                If CType(rbCPsDestinatario.DataSource, Data.DataTable).Rows.Count = 0 Then
                ElseIf CType(rbCPsDestinatario.DataSource, Data.DataTable).Rows.Count = 1 Then
                    txtDestinatarioCidade.Text = IIf(CType(rbCPsDestinatario.DataSource, Data.DataTable).Rows(0).Item("Localidade") Is DBNull.Value, "", CType(rbCPsDestinatario.DataSource, Data.DataTable).Rows(0).Item("Localidade"))
                    rbCPsDestinatario.DataSource = Nothing
                End If
            End If

            rbCPsDestinatario.DataBind()
            Carregar_Servico(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Recipient counterpart of rbCPsRemetente_SelectedIndexChanged.
    ''' </summary>
    Protected Sub rbCPsDestinatario_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not String.IsNullOrEmpty(rbCPsDestinatario.SelectedValue) Then
            Dim separar As String() = rbCPsDestinatario.SelectedValue.Split(New String() {"*##*"}, StringSplitOptions.RemoveEmptyEntries)


            pceDestinatarioCP.Commit(separar(0))
            pceDestinatarioLocalidade.Commit(separar(1))
            Carregar_Servico(Nothing, Nothing)
        Else
            pceDestinatarioLocalidade.Cancel()
            pceDestinatarioCP.Cancel()
        End If
        rbCPsDestinatario.ClearSelection()
    End Sub

    ''' <summary>
    ''' The freight account box is hidden only when the sender (1) pays.
    ''' </summary>
    Private Sub cboPagamentoPortes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPagamentoPortes.SelectedIndexChanged
        cboContaPagamentoPortes.Visible = cboPagamentoPortes.SelectedValue <> 1
    End Sub

    ''' <summary>
    ''' The customs account box is shown only when a third party (3) pays.
    ''' </summary>
    Protected Sub cboPagamentoDespesasAlfandegarias_SelectedIndexChanged(sender As Object, e As EventArgs)
        cboPagamentoDespesasAlfandegariasConta.Visible = cboPagamentoDespesasAlfandegarias.SelectedValue = 3
    End Sub

    ''' <summary>
    ''' Starts the address autocomplete script for the visible address step. The script receives the
    ''' name box and the hidden id box, so choosing an entry sets the id and triggers the matching
    ''' TextChanged handler. Both steps use the same script key, and only one of them registers per
    ''' request.
    ''' </summary>
    Private Sub cliente_registo_envios_LoadComplete(sender As Object, e As EventArgs) Handles Me.LoadComplete
        If Wizard1.ActiveStep.ID = "wsOrigem" Then
            ScriptManager.RegisterStartupScript(Me.Page, GetType(String), "Javascript", "javascript:$(function() {EnderecoAutoComplete('#" & txtRemetenteNome.ClientID & "', '#" & txtIDOrigem.ClientID & "');});", True)
        ElseIf Wizard1.ActiveStep.ID = "wsDestino" Then
            ScriptManager.RegisterStartupScript(Me.Page, GetType(String), "Javascript", "javascript:$(function() {EnderecoAutoComplete('#" & txtDestinatarioNome.ClientID & "', '#" & txtIDDestino.ClientID & "');});", True)
        End If
    End Sub

    ''' <summary>
    ''' Loads the country list once into the application cache, which every user shares. It loads
    ''' again only if the entry is missing or has been evicted.
    ''' </summary>
    Public Function getPaises() As List(Of clsPaises)
        If Cache("Paises") Is Nothing Then
            Cache("Paises") = bllPaises.Lista()
        End If
        Return CType(Cache("Paises"), List(Of clsPaises))
    End Function

    Public Function getTiposPacote() As List(Of clsTipos_Pacote)
        If Cache("TiposPacote") Is Nothing Then
            Cache("TiposPacote") = bllTipos_Pacote.Lista()
        End If
        Return CType(Cache("TiposPacote"), List(Of clsTipos_Pacote))
    End Function

    ''' <summary>
    ''' Same lazy caching, for the US state list.
    ''' </summary>
    Public Function getUSEstados() As List(Of PaisEstado)
        If Cache("USEstados") Is Nothing Then
            Cache("USEstados") = bllPaises.Estados("US")
        End If
        Return CType(Cache("USEstados"), List(Of PaisEstado))
    End Function

    ''' <summary>
    ''' Same lazy caching, for the Canadian province list.
    ''' </summary>
    Public Function getCAEstados() As List(Of PaisEstado)
        If Cache("CAEstados") Is Nothing Then
            Cache("CAEstados") = bllPaises.Estados("CA")
        End If
        Return CType(Cache("CAEstados"), List(Of PaisEstado))
    End Function

    Protected Sub cbAgendarRecolha_CheckedChanged(sender As Object, e As EventArgs)
        pnlAgendarRecolha.Visible = cbAgendarRecolha.Checked
    End Sub

    ''' <summary>
    ''' Writes each notice followed by "&lt;br&gt;" into the first notices label. For example, "A"
    ''' and "B" give "A&lt;br&gt;B&lt;br&gt;". A null or empty list leaves the label empty.
    ''' </summary>
    Protected Sub CarregarCartaPorteAvisosExtras(extras As List(Of String))
        lblAvisoExtras.Text = ""
        If extras IsNot Nothing AndAlso extras.Count > 0 Then
            extras.ForEach(Sub(extra)
                               lblAvisoExtras.Text &= extra & "<br>"
                           End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Same as CarregarCartaPorteAvisosExtras, for the second notices label.
    ''' </summary>
    Protected Sub CarregarCartaPorteAvisosExtras2(extras As List(Of String))
        lblAvisoExtras2.Text = ""
        If extras IsNot Nothing AndAlso extras.Count > 0 Then
            extras.ForEach(Sub(extra)
                               lblAvisoExtras2.Text &= extra & "<br>"
                           End Sub)
        End If
    End Sub
End Class
