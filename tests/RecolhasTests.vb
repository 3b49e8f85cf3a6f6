''' <summary>Pickups: booking one on Recolhas.aspx, the list, and the days the page refuses. Each test has its own
''' user (cut-off hour 00:00, terms accepted), removed with its pickups afterwards.</summary>
Public Class RecolhasTests
    Implements IDisposable

    ''' <summary>
    ''' Fields initialise in declaration order, so Conta already exists when Utilizador reads its
    ''' name; the pair is passed to ContaTeste as a column of the new utilizadores row.
    ''' </summary>
    Private ReadOnly Conta As New ContaTeste("rec_", {"hora_limite_recolha", TimeSpan.Zero}), Utilizador As String = Conta.Nome

    ''' <summary>
    ''' Deletes the user's recolhas along with the user, so the counts in Guardadas and the joins
    ''' below only ever see this test's pickups.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Conta.Dispose()
    End Sub

    ''' <summary>
    ''' Each call signs in afresh and returns a new Sitio with its own cookies.
    ''' </summary>
    Private Function Abrir() As Sitio
        Dim s = Conta.Entrar()
        s.Get("cliente/Recolhas.aspx")
        Return s
    End Function

    Private Shared Sub Adicionar(s As Sitio, mercado As String, tipo As String, volumes As String, peso As String)
        ' The weight box's full name is taken from the fields the page currently posts, so the
        ' value replaces that key; First throws if the page has no such box.
        Dim campoPeso = s.Campos().Keys.First(Function(k) k.EndsWith("$txtPeso$txt"))
        ' Post resolves the other short ids to full names; the 40/30/20 sides are fixed, and the
        ' weight stays a string so both "3,5" and "0.5" reach the page.
        s.Post("btnAdicionar", New Dictionary(Of String, String) From {{"cboMercado", mercado}, {"cboTipo", tipo},
               {"txtNVolumes", volumes}, {campoPeso, peso}, {"txtComprimento", "40"}, {"txtLargura", "30"}, {"txtAltura", "20"}})
    End Sub

    Private Shared Sub Gravar(s As Sitio, dia As Date, morada As String)
        ' The first window is not posted, so the page's own selection is sent unchanged; the list
        ' later shows it before the posted 14:00 - 16:00.
        s.Post("btnGravar", New Dictionary(Of String, String) From {{"txtAgendarRecolhaData", dia.ToString("dd-MM-yyyy")},
               {"txtMorada1", morada}, {"txtCodigoPostal", "1000-001"}, {"txtCidade", "Lisboa"},
               {"cboAgendarRecolhaDataInicial2", "14:00"}, {"cboAgendarRecolhaDataFinal2", "16:00"}})
    End Sub

    Private Function Guardadas() As Integer
        ' The user is new, so zero means the save stored nothing.
        Return CInt(DAL.Db.Valor("SELECT count(*) FROM recolhas WHERE cliente = @p0", Utilizador))
    End Function

    Private Shared Function Feriado(d As Date) As Boolean
        ' d.Date drops the time, and a missing row comes back as Nothing.
        Return DAL.Db.Valor("SELECT 1 FROM feriados WHERE dia = @p0", d.Date) IsNot Nothing
    End Function

    ''' <summary>The first day after today that passes the test and is not a holiday.</summary>
    Private Shared Function Proximo(teste As Func(Of Date, Boolean)) As Date
        ' For example, with Util on a Friday: Saturday and Sunday fail, so Monday is returned
        ' unless it is a holiday.
        Dim d = Date.Today.AddDays(1)
        While Not teste(d) OrElse Feriado(d)
            d = d.AddDays(1)
        End While
        Return d
    End Function

    Private Shared Function Util(d As Date) As Boolean
        Return d.DayOfWeek <> DayOfWeek.Saturday AndAlso d.DayOfWeek <> DayOfWeek.Sunday
    End Function

    <Fact>
    Public Sub Marcar_uma_recolha_com_duas_linhas_e_ve_la_na_lista()
        ' The address carries the unique user name, so finding it in the list can only match this
        ' pickup.
        Dim s = Abrir(), dia = Proximo(AddressOf Util), morada = "Rua " & Utilizador
        Adicionar(s, "1", "caixa", "2", "3,5")
        Adicionar(s, "2", "ENV", "1", "0.5")
        Gravar(s, dia, morada)
        ' Redirects are followed, so Url is the page reached after saving.
        Assert.Contains("/cliente/lstRecolhas.aspx", s.Url)
        Assert.Contains(morada, s.Html)
        Assert.Contains(dia.ToString("dd-MM-yyyy"), s.Html)
        Assert.Contains("09:00 - 18:00 / 14:00 - 16:00", s.Html)
        ' Ordering by tipo (the market number) puts the market 1 line in row 0.
        Dim linhas = DAL.Db.Tabela("SELECT v.tipo, v.volumes, v.peso, v.comprimento FROM recolhas r JOIN recolhas_volumes v " &
                                   "ON v.recolha = r.id WHERE r.cliente = @p0 ORDER BY v.tipo", Utilizador)
        Assert.Equal(2, linhas.Rows.Count)
        Assert.Equal(3.5D, CDec(linhas.Rows(0)("peso")))
        ' The 40 cm posted as length is stored as 0.4.
        Assert.Equal(0.4D, CDec(linhas.Rows(0)("comprimento")))
        Assert.Equal(0.5D, CDec(linhas.Rows(1)("peso")))
    End Sub

    <Fact>
    Public Sub Linhas_do_mesmo_tipo_juntam_se_e_uma_linha_removida_ou_negativa_nao_se_grava()
        Dim s = Abrir()
        ' The two lines that follow merge into one: 2 + 1 = 3 volumes and 3 + 1,5 = 4,5 kg.
        Adicionar(s, "1", "caixa", "2", "3")
        Adicionar(s, "1", "caixa", "1", "1,5")
        Adicionar(s, "1", "caixa", "-2", "1")
        Assert.Contains("Nº de volumes inválio no mercado", s.Html)
        ' This line sits in grid row 1 behind the merged line, so Delete$1 removes it; the grid's
        ' full name is given literally as the event target.
        Adicionar(s, "3", "caixa", "1", "1")
        s.Post(Nothing, New Dictionary(Of String, String) From {{"__EVENTARGUMENT", "Delete$1"}},
               eventTarget:="ctl00$MainContent$dgListagem")
        Gravar(s, Proximo(AddressOf Util), "Rua " & Utilizador)
        Dim linhas = DAL.Db.Tabela("SELECT v.tipo, v.volumes, v.peso FROM recolhas r JOIN recolhas_volumes v " &
                                   "ON v.recolha = r.id WHERE r.cliente = @p0", Utilizador)
        Assert.Equal(1, linhas.Rows.Count)
        Assert.Equal(3, CInt(linhas.Rows(0)("volumes")))
        Assert.Equal(4.5D, CDec(linhas.Rows(0)("peso")))
    End Sub

    ''' <summary>
    ''' A refusal keeps the browser on the booking page, shows the message and stores nothing;
    ''' without goods the line list stays empty.
    ''' </summary>
    Private Sub Recusa(dia As Date, mensagem As String, Optional comMercadoria As Boolean = True)
        Dim s = Abrir()
        If comMercadoria Then Adicionar(s, "1", "caixa", "1", "2")
        Gravar(s, dia, "Rua " & Utilizador)
        Assert.Contains("/cliente/Recolhas.aspx", s.Url)
        Assert.Contains(mensagem, s.Html)
        Assert.Equal(0, Guardadas())
    End Sub

    <Fact>
    Public Sub Sabado_e_recusado()
        ' Proximo also skips holidays, so only the day of the week can cause the refusal.
        Recusa(Proximo(Function(d) d.DayOfWeek = DayOfWeek.Saturday), "Não pode marcar recolha para sábado")
    End Sub

    <Fact>
    Public Sub Domingo_e_recusado()
        Recusa(Proximo(Function(d) d.DayOfWeek = DayOfWeek.Sunday), "Não pode marcar recolha para domingo")
    End Sub

    <Fact>
    Public Sub Feriado_e_recusado()
        ' Needs a future holiday in feriados.
        Dim dia = DAL.Db.Valor("SELECT min(dia) FROM feriados WHERE dia > current_date")
        Assert.NotNull(dia)
        Recusa(CDate(dia), "porque é feriado")
    End Sub

    <Fact>
    Public Sub Sem_mercadoria_e_recusado()
        Recusa(Proximo(AddressOf Util), "Tem de descrever a mercadoria a carregar.", comMercadoria:=False)
    End Sub

    <Fact>
    Public Sub Hoje_depois_da_hora_limite_ou_um_dia_passado_e_recusado()
        ' The date's validator holds on the server too (a post without the browser's script): after the cut-off
        ' hour the first day is tomorrow. The past day is a working one, which nothing else would refuse.
        Recusa(Date.Today, "Só pode marcar recolhas a partir de amanhã")
        ' For example, on a Monday: Sunday and Saturday are skipped and Friday is used unless it
        ' is a holiday.
        Dim d = Date.Today.AddDays(-1)
        While Not Util(d) OrElse Feriado(d)
            d = d.AddDays(-1)
        End While
        Recusa(d, "Só pode marcar recolhas a partir de amanhã")
    End Sub

    <Fact>
    Public Sub A_lista_conta_dias_inteiros_e_so_uma_janela_sem_segunda()
        ' The second window starts and ends at the same midnight, which the list treats as no
        ' window, so only 09:00 - 18:00 shows.
        Dim r As New Recolha With {.Cliente = Utilizador, .Operador = Utilizador, .Tipo = RecolhaTipos.Recorrente,
            .DataRecolhaPedida = Date.Today.AddDays(1).AddHours(9), .DataRecolhaPedidaFinal = Date.Today.AddDays(1).AddHours(18),
            .DataRecolhaPedidaInicial2 = Date.Today.AddDays(1), .DataRecolhaPedidaFinal2 = Date.Today.AddDays(1)}
        r.Volumes.Add(New RecolhaVolume With {.Tipo = 1, .Tipo_Pacote = "caixa", .Volumes = 1, .Peso = 2})
        r.MoradaRecolha = New clsMorada With {.Morada1 = "Rua A", .CodigoPostal = "1000-001", .Cidade = "Lisboa", .Pais = "PT"}
        BLL.Recolhas.Inserir(r)
        ' A today-to-today range finds this pickup although both bounds are midnight, while the
        ' tomorrow-only range finds none, so Lista does not select by the requested pickup day.
        Dim hoje = BLL.Recolhas.Lista(Utilizador, Date.Today, Date.Today)
        Assert.Equal(1, hoje.Rows.Count)
        Assert.Equal("09:00 - 18:00", hoje.Rows(0)("Janela"))
        Assert.Equal(0, BLL.Recolhas.Lista(Utilizador, Date.Today.AddDays(1), Date.Today.AddDays(1)).Rows.Count)
    End Sub

End Class
