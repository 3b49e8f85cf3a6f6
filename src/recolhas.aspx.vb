' Lets the signed-in client request a pickup of goods and save it. Page_Load sets the earliest
' allowed date, the hour lists and the goods lists, and puts an empty goods list in
' Session("lstMercadoraRecolha"). btnAdicionar_Click and dgListagem_RowDeleting edit that list.
' btnGravar_Click checks the date and times, reads the list, saves through BLL.Recolhas.Inserir
' and clears the list. The "Inicial" query key picks which fieldset shows and where saving or
' cancelling redirects.
Imports System.Web.UI.WebControls
Imports DAL, BLL, Classes

Partial Class Recolhas
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            DirectCast(Master.FindControl("lblTitulo"), Label).Text = "Recolhas"
            ' The two fieldsets are exclusive: one shows only when the "Inicial" key is present,
            ' the other only when it is absent.
            Me.fsInicial.Visible = (Not Request.QueryString("Inicial") Is Nothing)
            Me.fsRecorrente.Visible = (Request.QueryString("Inicial") Is Nothing)
            ' n is the day offset for the earliest date. It is 0 for today and becomes 1 once
            ' today's cut-off hour has passed; the validator minimum and the default date both use
            ' it.
            Dim n As Integer = 0
            ' The upper bound is Date.MaxValue, so in effect only the lower bound limits the date.
            Me.rvDataRecolha.MinimumValue = Now.ToString("yyyy-MM-dd")
            Me.rvDataRecolha.ErrorMessage = "Só pode marcar recolhas a partir de hoje"
            Me.rvDataRecolha.MaximumValue = Date.MaxValue.ToString("yyyy-MM-dd")
            ' Session("User") must hold a clsUtilizadores, or the cast fails. Only the hour and
            ' minute of its cut-off are used.
            Dim HoraLimiteRecolha As Date = DirectCast(Session("User"), clsUtilizadores).HoraLimiteRecolha
            '
            ' Caso já tenha passado a hora limite, só pode marcar a partir de amanhã
            '
            If Now > New Date(Now.Year, Now.Month, Now.Day, HoraLimiteRecolha.Hour, HoraLimiteRecolha.Minute, 0) Then
                ' With a cut-off of 16:30 and a page loaded at 17:05, n becomes 1 and the earliest
                ' date is tomorrow.
                n = 1
                Me.rvDataRecolha.MinimumValue = Now.AddDays(n).ToString("yyyy-MM-dd")
                Me.rvDataRecolha.ErrorMessage = "Só pode marcar recolhas a partir de amanhã"
            End If
            ' The list is replaced on every first load, so goods from an earlier visit are
            ' dropped. The add and delete handlers assume it exists.
            Session("lstMercadoraRecolha") = New List(Of RecolhaVolume)
            ' All four hour dropdowns bind to the same application-wide list of hours.
            Me.cboAgendarRecolhaDataInicial.DataSource = Application.Get("HorasAgendaEntrega")
            Me.cboAgendarRecolhaDataInicial.DataBind()
            Me.cboAgendarRecolhaDataFinal.DataSource = Application.Get("HorasAgendaEntrega")
            Me.cboAgendarRecolhaDataFinal.DataBind()
            '
            ' Horas de disponibilidade do destinatário
            '
            Me.cboAgendarRecolhaDataInicial2.DataSource = Application.Get("HorasAgendaEntrega")
            Me.cboAgendarRecolhaDataInicial2.DataBind()
            Me.cboAgendarRecolhaDataFinal2.DataSource = Application.Get("HorasAgendaEntrega")
            Me.cboAgendarRecolhaDataFinal2.DataBind()

            Me.txtAgendarRecolhaData.Text = Date.Now.AddDays(n).ToString("dd-MM-yyyy")
            ' The format strings hold no date specifiers, so these yield the fixed text 09:00 and
            ' 18:00 (with the culture's time separator) as the default window.
            Me.cboAgendarRecolhaDataInicial.SelectedValue = Date.Now.AddDays(n).ToString("09:00")
            Me.cboAgendarRecolhaDataFinal.SelectedValue = Date.Now.AddDays(n).ToString("18:00")

            Me.cboTipo.DataSource = getTiposPacote()
            Me.cboTipo.DataBind()

            Me.cboMercado.DataSource = getTiposVolume()
            Me.cboMercado.DataBind()
        End If
    End Sub

    Protected Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click
        ' When any validator fails, nothing is saved.
        If Not Page.IsValid Then Exit Sub
        Try
            Dim oRecolha As New Classes.Recolha
            ' The client and the operator are both set to the authenticated user's name. The type
            ' is always Recorrente, even when "Inicial" is present.
            oRecolha.Cliente = System.Web.HttpContext.Current.User.Identity.Name
            oRecolha.Operador = oRecolha.Cliente
            oRecolha.Tipo = RecolhaTipos.Recorrente
            oRecolha.Observacoes = Me.txtObservacoes.Text

            ' The text was written as dd-MM-yyyy on load but is parsed with the current culture.
            Dim DataRecolha As Date = Convert.ToDateTime(Me.txtAgendarRecolhaData.Text)

            ' Each hour value is split on ":", so "09:30" gives 9 hours and 30 minutes.
            Dim tempo() As String = Me.cboAgendarRecolhaDataInicial.SelectedValue.ToString.Split(":"c)
            Dim Horas As Integer = CInt(tempo(0))
            Dim Minutos As Integer = CInt(tempo(1))

            oRecolha.DataRecolhaPedida = New Date(DataRecolha.Year, DataRecolha.Month, DataRecolha.Day, Horas, Minutos, 0)

            '
            ' verificar se é feriado
            '
            Dim Feriados As List(Of Feriado) = DirectCast(Application.Get("ListaFeriados"), List(Of Feriado))
            ' When the application holds no holiday list, the holiday check is skipped. A holiday
            ' matches on calendar day alone, whatever the time.
            If Not Feriados Is Nothing Then
                '
                ' valida se a data é feriado
                '
                Dim oFeriado As Classes.Feriado = Feriados.Where(Function(x) x.Dia.Year = oRecolha.DataRecolhaPedida.Year _
                            AndAlso x.Dia.Month = oRecolha.DataRecolhaPedida.Month _
                            AndAlso x.Dia.Day = oRecolha.DataRecolhaPedida.Day).FirstOrDefault
                If Not oFeriado Is Nothing Then Throw New Exception(String.Format("Não pode marcar recolha para o dia {0} porque é feriado: {1}", oRecolha.DataRecolhaPedida.ToString("yyyy-MM-dd"), oFeriado.Descricao))
            End If

            ' The holiday check runs first, so a holiday that falls on a Saturday reports the
            ' holiday message.
            If oRecolha.DataRecolhaPedida.DayOfWeek = DayOfWeek.Saturday Then
                Throw New Exception("Não pode marcar recolha para sábado")
            End If
            If oRecolha.DataRecolhaPedida.DayOfWeek = DayOfWeek.Sunday Then
                Throw New Exception("Não pode marcar recolha para domingo")
            End If
            '
            ' já não é possivel marcar recolha para o proprio dia após a hora limite
            '
            Dim HoraLimiteRecolha As Date = DirectCast(Session("User"), clsUtilizadores).HoraLimiteRecolha
            ' This repeats the cut-off rule on the server, because the validator minimum was fixed
            ' when the page loaded. For example, a page loaded at 16:00 with a 16:30 cut-off and
            ' saved at 16:45 for today is rejected here.
            If oRecolha.DataRecolhaPedida.Date = Now.Date Then
                If Now > New Date(Now.Year, Now.Month, Now.Day, HoraLimiteRecolha.Hour, HoraLimiteRecolha.Minute, 0) Then
                    Throw New Exception("Já não é possivel marcar recolhas para hoje!")
                End If
            End If

            ' The end time and the second window use the same date as the start; nothing compares
            ' their order.
            tempo = Me.cboAgendarRecolhaDataFinal.SelectedValue.ToString.Split(":"c)
            Horas = CInt(tempo(0))
            Minutos = CInt(tempo(1))
            oRecolha.DataRecolhaPedidaFinal = New Date(DataRecolha.Year, DataRecolha.Month, DataRecolha.Day, Horas, Minutos, 0)

            tempo = Me.cboAgendarRecolhaDataInicial2.SelectedValue.ToString.Split(":"c)
            Horas = CInt(tempo(0))
            Minutos = CInt(tempo(1))
            oRecolha.DataRecolhaPedidaInicial2 = New Date(DataRecolha.Year, DataRecolha.Month, DataRecolha.Day, Horas, Minutos, 0)

            tempo = Me.cboAgendarRecolhaDataFinal2.SelectedValue.ToString.Split(":"c)
            Horas = CInt(tempo(0))
            Minutos = CInt(tempo(1))
            oRecolha.DataRecolhaPedidaFinal2 = New Date(DataRecolha.Year, DataRecolha.Month, DataRecolha.Day, Horas, Minutos, 0)

            oRecolha.MoradaRecolha = Me.ucMoradaRecolha.Morada
            ' The session list itself is attached to the pickup, not a copy of it.
            oRecolha.Volumes = DirectCast(Session("lstMercadoraRecolha"), List(Of RecolhaVolume))

            ' A pickup needs at least one goods line.
            If oRecolha.Volumes Is Nothing OrElse oRecolha.Volumes.Count = 0 Then Throw New Exception("Tem de descrever a mercadoria a carregar.")

            BLL.Recolhas.Inserir(oRecolha)

            ' A new empty list is stored only after a successful insert; when the save fails, the
            ' goods stay for a retry.
            Session("lstMercadoraRecolha") = New List(Of RecolhaVolume)


            If Not Request.QueryString("Inicial") Is Nothing Then
                Response.Redirect("~/cliente/registo_envios.aspx")
            Else
                Response.Redirect("~/cliente/lstRecolhas.aspx")
            End If

        Catch ex As Exception
            ' Every thrown check message reaches the user through this box, prefixed by a generic
            ' error line.
            clsFuncoes_Auxiliares.UserMsgBox(Me, String.Format("Erro ao gravar os dados!{0}{1}", Environment.NewLine, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Page.Cache is shared by all users, so the list is loaded once and reused until the cache
    ''' drops it.
    ''' </summary>
    Function getTiposPacote() As List(Of clsTipos_Pacote)
        If Me.Cache("TiposPacote") Is Nothing Then
            Me.Cache("TiposPacote") = BLL.bllTipos_Pacote.Lista
        End If
        Return DirectCast(Me.Cache("TiposPacote"), List(Of clsTipos_Pacote))
    End Function

    ''' <summary>
    ''' Loaded and shared the same way as the package types, under the key "TiposVolume".
    ''' </summary>
    Function getTiposVolume() As List(Of RecolhaVolume)
        If Me.Cache("TiposVolume") Is Nothing Then
            Me.Cache("TiposVolume") = BLL.Recolhas.getTiposVolume
        End If
        Return DirectCast(Me.Cache("TiposVolume"), List(Of RecolhaVolume))
    End Function

    Private Sub btnAdicionar_Click(sender As Object, e As EventArgs) Handles btnAdicionar.Click
        Try
            Dim lstMercadoras As List(Of Classes.RecolhaVolume) = DirectCast(Session("lstMercadoraRecolha"), List(Of Classes.RecolhaVolume))
            Dim oMercadora As New Classes.RecolhaVolume
            Dim Mercadoria As String = Me.cboMercado.SelectedItem.ToString
            ' The selected value of the goods dropdown must convert to a Byte.
            oMercadora.Tipo = CByte(Me.cboMercado.SelectedValue)
            oMercadora.Tipo_Pacote = Me.cboTipo.SelectedValue
            oMercadora.TipoPacoteDescricao = Me.cboTipo.SelectedItem.ToString
            oMercadora.Descricao = Mercadoria
            ' When TryParse fails it leaves 0, which the next check rejects.
            Integer.TryParse(Me.txtNVolumes.Text, oMercadora.Volumes)
            If oMercadora.Volumes <= 0 Then
                Throw New Exception(String.Format("Nº de volumes inválio no mercado {0}", Mercadoria))
            End If
            If oMercadora.Volumes > 0 Then
                ' Weight text that does not parse also gives 0 and is rejected.
                Decimal.TryParse(Me.txtPeso.Text, oMercadora.Peso)
                If oMercadora.Peso = 0 Then
                    Throw New Exception(String.Format("Peso inválio no mercado {0}", Mercadoria))
                End If
                Decimal.TryParse(Me.txtComprimento.Text, oMercadora.Comprimento)
                Decimal.TryParse(Me.txtLargura.Text, oMercadora.Largura)
                Decimal.TryParse(Me.txtAltura.Text, oMercadora.Altura)
                ' Each dimension is divided by 100, so 120 becomes 1.2.
                oMercadora.Comprimento = oMercadora.Comprimento / 100
                oMercadora.Largura = oMercadora.Largura / 100
                oMercadora.Altura = oMercadora.Altura / 100
            End If
            '
            ' Já existe? se existir adiciona aos existentes
            '
            Dim oEncontrado As Classes.RecolhaVolume = lstMercadoras.Where(Function(x) x.Tipo = oMercadora.Tipo AndAlso x.Tipo_Pacote = oMercadora.Tipo_Pacote).FirstOrDefault
            If Not oEncontrado Is Nothing Then
                oEncontrado.Peso = oEncontrado.Peso + oMercadora.Peso
                ' When the total passes the Short range, CShort throws and the message box shows
                ' the error.
                oEncontrado.Volumes = CShort(oEncontrado.Volumes + oMercadora.Volumes)
                oEncontrado.Comprimento = oEncontrado.Comprimento + oMercadora.Comprimento
                oEncontrado.Largura = oEncontrado.Largura + oMercadora.Largura
                oEncontrado.Altura = oEncontrado.Altura + oMercadora.Altura
            Else
                lstMercadoras.Add(oMercadora)
            End If
            Session("lstMercadoraRecolha") = lstMercadoras
            dgListagem.DataSource = lstMercadoras
            dgListagem.DataBind()

            ' The inputs are reset to 1 for the next line.
            Me.txtNVolumes.Text = "1"
            Me.txtComprimento.Text = "1"
            Me.txtLargura.Text = "1"
            Me.txtAltura.Text = "1"
            Me.txtPeso.Text = "1"

        Catch ex As Exception
            clsFuncoes_Auxiliares.UserMsgBox(Me, String.Format("Erro ao gravar os dados!{0}{1}", Environment.NewLine, ex.Message))
        End Try
    End Sub

    Protected Sub dgListagem_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles dgListagem.RowDeleting
        Dim lstMercadoras As List(Of Classes.RecolhaVolume) = DirectCast(Session("lstMercadoraRecolha"), List(Of Classes.RecolhaVolume))
        ' The grid's e.Keys must carry Tipo and Tipo_Pacote. When no line matches, Remove receives
        ' Nothing and the list stays unchanged.
        lstMercadoras.Remove(lstMercadoras.Where(Function(x) x.Tipo = e.Keys("Tipo") AndAlso x.Tipo_Pacote = e.Keys("Tipo_Pacote")).FirstOrDefault)
        Session("lstMercadoraRecolha") = lstMercadoras
        dgListagem.DataSource = lstMercadoras
        dgListagem.DataBind()
    End Sub

    ''' <summary>
    ''' Cancelling leaves the session list as it is; the next first load replaces it.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        If Not Request.QueryString("Inicial") Is Nothing Then
            Response.Redirect("~/cliente/registo_envios.aspx")
        Else
            Response.Redirect("~/cliente/lstRecolhas.aspx")
        End If
    End Sub

End Class
