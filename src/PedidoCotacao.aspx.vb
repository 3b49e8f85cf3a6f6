' Builds a shipping quote request page: on first load it seeds session state and fills the country
' and package-type lists, then lets the user collect goods lines, submit them for a quote and
' inspect one quoted service. Goods lines live in Session("lstMercadoriaCotacao") across
' postbacks. btnAdicionar_Click merges into or appends to that list, dgListagem_RowDeleting
' removes from it, and btnCalcular_Click reads it into the request. The request and the resulting
' quote list are kept in Session("PedidoAtual") and Session("CotacaoAtual"), which
' dvCotacao_SelectedIndexChanged reads to show per-service details, so a quote must be calculated
' before a selection shows anything.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Classes
Imports BLL

Partial Class PedidoCotacao
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Initialisation runs only on the first request, because resetting on postbacks would drop
        ' goods already added and the current control selections.
        If Me.Page.IsPostBack = False Then
            Dim lbl As Label = CType(Master.FindControl("lblTitulo"), Label)

            lbl.Text = "Cotações"

            ' Session("User") is expected to be set, and its country, postal code and locality
            ' prefill the origin fields.
            Dim User As clsUtilizadores = Session("User")

            ' Each page visit gets a fresh empty list, and the other handlers cast and change this
            ' same instance.
            Session("lstMercadoriaCotacao") = New List(Of PedidoCotacaoVolume)
            Session("CotacaoAtual") = Nothing
            Session("PedidoAtual") = Nothing
            gbPacotesDetalhes.Visible = False
            gbExtras.Visible = False

            cboPaisOrigem.DataSource = bllPaises.Lista
            cboPaisOrigem.DataBind()
            cboPaisOrigem.SelectedValue = User.Pais

            txtCodigoPostalOrigem.Text = User.Codigo_Postal
            txtLocalidadeOrigem.Text = User.Localidade
            cboPaisDestino.DataSource = bllPaises.Lista
            cboPaisDestino.DataBind()
            ' Destination defaults to Portugal, which satisfies the rule in btnCalcular_Click that
            ' at least one end must be "PT".
            cboPaisDestino.SelectedValue = "PT"

            cboTipo.DataSource = getTiposPacote()
            cboTipo.DataBind()
        End If

    End Sub

    Protected Sub btnCalcular_Click(sender As Object, e As EventArgs) Handles btnCalcular.Click

        Try

            ' Result panels are cleared first, so a failed calculation leaves no stale details on
            ' screen.
            lblServicoSelecionado.Text = ""
            fdDetalhes.Visible = False
            fsServicosSemTable.Visible = False
            gbPacotesDetalhes.Visible = False
            gbExtras.Visible = False

            Dim pedido As New Classes.PedidoCotacao
            Dim u As clsUtilizadores = Session("User")

            pedido.Cliente = u.Username

            pedido.PaisOrigem = cboPaisOrigem.SelectedValue
            pedido.PaisOrigemNome = cboPaisOrigem.SelectedItem.Text
            pedido.CodigoPostalOrigem = txtCodigoPostalOrigem.Text
            pedido.LocalidadeOrigem = txtLocalidadeOrigem.Text
            pedido.PaisDestino = cboPaisDestino.SelectedValue
            pedido.PaisDestinoNome = cboPaisDestino.SelectedItem.Text
            pedido.CodigoPostalDestino = txtCodigoPostalDestino.Text
            pedido.LocalidadeDestino = txtLocalidadeDestino.Text
            pedido.TipoPacote = cboTipo.SelectedValue
            pedido.TipoPacoteNome = cboTipo.SelectedItem.Text

            Decimal.TryParse(txtCOD.ToString, pedido.CODValor)

            ' The COD and insurance flags come from the amounts, so a value that fails to parse
            ' stays 0 and turns the option off.
            pedido.COD = pedido.CODValor > 0

            Decimal.TryParse(txtSeguro.ToString, pedido.SeguroValor)

            pedido.Seguro = pedido.SeguroValor > 0

            pedido.DAC = cbDAC.Checked

            pedido.EntregaParticulares = cbEntregaParticulares.Checked
            pedido.EntregaSabado = cbEntregaSabado.Checked
            pedido.SaidaSabado = cbSaidaSabado.Checked

            ' The session list is shared by reference, so the request sees every line added so
            ' far.
            pedido.Volumes = Session("lstMercadoriaCotacao")


            ' For example, origin "ES" with destination "FR" is rejected, while "pt" with "FR"
            ' passes because both sides are upper-cased before comparing.
            If (pedido.PaisDestino.ToUpper <> "PT" AndAlso pedido.PaisOrigem.ToUpper <> "PT") Then
                Throw New Exception("Pelo menos um dos países tem de ser Portugal. Para serviços especiais contacte o nosso serviço de apoio ao cliente.")
            End If

            If (pedido.Volumes Is Nothing OrElse pedido.Volumes.Count = 0) Then
                Throw New Exception("Tem de descrever a mercadoria a enviar.")
            End If

            ' The request is stored before the quote call, and the catch block clears it again if
            ' anything fails.
            Session("PedidoAtual") = pedido

            Dim cotacao As List(Of CotacaoValor) = bllUtilizadores.PedirCotacao(pedido)

            ' Services whose TabelaGeral is "*" go to a separate grid and are removed from the
            ' main list, while all other services stay in dvCotacao.
            Dim lista = cotacao.Where(Function(x) x.TabelaGeral = "*").ToList

            If Not lista Is Nothing AndAlso lista.Count > 0 Then

                dgServicosNaoNegociados.DataSource = lista
                dgServicosNaoNegociados.DataBind()
                fsServicosSemTable.Visible = True

                cotacao = cotacao.Where(Function(x) x.TabelaGeral <> "*").ToList

            End If

            lblAvisotabelaGeral.Visible = False

            ' This label appears when no services remain after that split, even if the "*" grid
            ' has rows.
            lblServicosIndisponiveis.Visible = (cotacao Is Nothing OrElse cotacao.Count = 0)

            dvCotacao.DataSource = cotacao
            dvCotacao.DataBind()

            ' The quote is cached so the selection handler can read Volumes and Extras without
            ' calling the quote service again.
            Session("CotacaoAtual") = cotacao

        Catch ex As Exception

            ' Both session entries are reset so a later selection cannot show details of an
            ' earlier quote.
            Session("CotacaoAtual") = Nothing
            Session("PedidoAtual") = Nothing

            clsFuncoes_Auxiliares.UserMsgBox(Me, String.Format("Erro ao gravar os dados!{0}{1}", Environment.NewLine, ex.Message))

        End Try

    End Sub

    ''' <summary>
    ''' The list is filled lazily into the application Cache, which all users share, so only the
    ''' first caller loads it from bllTipos_Pacote.
    ''' </summary>
    Public Function getTiposPacote() As List(Of clsTipos_Pacote)

        If Cache("TiposPacote") Is Nothing Then

            Cache("TiposPacote") = bllTipos_Pacote.Lista

        End If

        Return Cache("TiposPacote")

    End Function

    Public Function getTiposVolume() As List(Of RecolhaVolume)

        If Cache("TiposVolume") Is Nothing Then

            Cache("TiposVolume") = BLL.Recolhas.getTiposVolume

        End If

        Return Cache("TiposVolume")

    End Function

    Private Sub btnAdicionar_Click(sender As Object, e As EventArgs) Handles btnAdicionar.Click

        Try

            Dim lstMercadoria As List(Of PedidoCotacaoVolume) = Session("lstMercadoriaCotacao")

            Dim Mercadoria As New PedidoCotacaoVolume

            ' A non-numeric count leaves Volumes at 0, which the next check rejects.
            Int16.TryParse(txtNVolumes.Text, Mercadoria.Volumes)

            If (Mercadoria.Volumes <= 0) Then
                Throw New Exception("Nº de volumes inválio no mercado")
            End If

            If Mercadoria.Volumes > 0 Then

                Decimal.TryParse(txtPeso.ToString, Mercadoria.Peso)

                If (Mercadoria.Peso = 0) Then
                    Throw New Exception("Peso inválio no mercado")
                End If

                Decimal.TryParse(txtComprimento.Text, Mercadoria.Comprimento)
                Decimal.TryParse(txtLargura.Text, Mercadoria.Largura)
                Decimal.TryParse(txtAltura.Text, Mercadoria.Altura)

            End If

            ' Lines are matched on weight and all three dimensions. For example, adding 2 volumes
            ' of 1.0 kg at 10x10x10 when a 3-volume line with those values already exists gives
            ' one line of 5 instead of a new row.
            Dim volume = lstMercadoria.Where(Function(x) x.Peso = Mercadoria.Peso _
                                             AndAlso x.Comprimento = Mercadoria.Comprimento _
                                        AndAlso x.Largura = Mercadoria.Largura _
                                             AndAlso x.Altura = Mercadoria.Altura).FirstOrDefault

            If Not volume Is Nothing Then
                volume.Volumes += Mercadoria.Volumes
            Else
                lstMercadoria.Add(Mercadoria)
            End If

            Session("lstMercadoriaCotacao") = lstMercadoria
            dgListagem.DataSource = lstMercadoria
            dgListagem.DataBind()

            ' Inputs go back to 1 volume, 10x10x10 and weight 1.0, ready for the next entry.
            txtNVolumes.Text = 1
            txtComprimento.Text = 10
            txtLargura.Text = 10
            txtAltura.Text = 10
            txtPeso.Text = "1.0"

        Catch ex As Exception
            clsFuncoes_Auxiliares.UserMsgBox(Me, String.Format("Erro ao gravar os dados!{0}{1}", Environment.NewLine, ex.Message))
        End Try

    End Sub


    Protected Sub dgListagem_RowDeleting(sender As Object, e As GridViewDeleteEventArgs) Handles dgListagem.RowDeleting

        Dim lstMercadoria As List(Of PedidoCotacaoVolume) = Session("lstMercadoriaCotacao")
        ' The row is found by the grid's key values for weight and dimensions, the same fields
        ' used for merging on add, so at most one line matches and is removed.
        lstMercadoria.Remove(lstMercadoria.Where(Function(x) x.Peso = e.Keys("Peso") AndAlso x.Comprimento = e.Keys("Comprimento") AndAlso x.Altura = e.Keys("Altura") AndAlso x.Largura = e.Keys("Largura")).FirstOrDefault)
        Session("lstMercadoriaCotacao") = lstMercadoria
        dgListagem.DataSource = lstMercadoria
        dgListagem.DataBind()

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' The redirect reloads the page without a postback, so Page_Load resets the goods list and
        ' the quote state.
        Me.Response.Redirect("~/cliente/pedidocotacao.aspx")
    End Sub

    Protected Sub dvCotacao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles dvCotacao.SelectedIndexChanged
        Dim opcao As String = dvCotacao.SelectedValue.ToString

        'atualizar os gbs

        dgPacotes.DataSource = Nothing
        gbPacotesDetalhes.Visible = False
        gbExtras.Visible = False
        lblServicoSelecionado.Text = ""
        fdDetalhes.Visible = False

        If (Not String.IsNullOrEmpty(opcao)) Then
            If (Session("CotacaoAtual") IsNot Nothing) Then
                ' The selected key is matched to a cached service by name, ignoring case.
                Dim CotacaoNegociada = CType(Session("CotacaoAtual"), List(Of CotacaoValor)).FirstOrDefault(Function(x) x.Servico.ToLower = opcao.ToLower)
                If (CotacaoNegociada IsNot Nothing) Then
                    If (CotacaoNegociada.Volumes IsNot Nothing AndAlso CotacaoNegociada.Volumes.Count > 0) Then
                        dgPacotes.DataSource = CotacaoNegociada.Volumes
                        gbPacotesDetalhes.Visible = True
                    End If

                    If (CotacaoNegociada.Extras IsNot Nothing AndAlso CotacaoNegociada.Extras.Count > 0) Then
                        dgExtras.DataSource = CotacaoNegociada.Extras
                        gbExtras.Visible = True
                    End If

                    fdDetalhes.Visible = True

                    ' The selected row's "Nome" data key becomes the title of the details panel.
                    lblServicoSelecionado.Text = dvCotacao.SelectedDataKey("Nome")

                End If
            End If
        End If

        ' Both grids are bound on every path, so when nothing matches, dgPacotes is bound to
        ' Nothing and shows empty.
        dgPacotes.DataBind()
        dgExtras.DataBind()
    End Sub


End Class
