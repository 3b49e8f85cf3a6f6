Imports Classes
Imports DAL

Namespace BLL

Partial Public Class bllUtilizadores

    ''' <summary>True when the pair matches an account (the password as Seguranca.Hash(text, "SHA")).</summary>
    Public Shared Function Login(username As String, hashPassword As String) As Boolean
        ' The caller passes the already hashed value, and this only checks that some row has both
        ' values, so an unknown user and a wrong password both give False.
        Return Db.Valor("SELECT 1 FROM utilizadores WHERE username = @p0 AND password = @p1", username, hashPassword) IsNot Nothing
    End Function

    ''' <summary>
    ''' Builds the whole profile of one account, or returns Nothing when the username has no row;
    ''' the third-party accounts come from a second query.
    ''' </summary>
    Public Shared Function FichaCompleta(username As String) As clsUtilizadores
        Dim dt = Db.Tabela("SELECT * FROM utilizadores WHERE username = @p0", username)
        If dt.Rows.Count = 0 Then Return Nothing
        Dim r = dt.Rows(0)
        ' Particular is the one field here that keeps a database null, as Nothing;
        ' hora_limite_recolha is a time of day placed on today's date, so 17:30 becomes today at
        ' 17:30.
        Dim u As New clsUtilizadores With {
            .Username = r("username"), .Nome = r("nome"), .Contacto = r("contacto"), .Telefone = r("telefone"),
            .Morada = r("morada"), .Codigo_Postal = r("codigo_postal"), .Localidade = r("localidade"), .Email = r("email"),
            .Pais = r("pais"), .Particular = If(r.IsNull("particular"), CType(Nothing, Boolean?), CBool(r("particular"))),
            .NotificacaoSMS = r("notificacao_sms"), .NotificacaoEmail = r("notificacao_email"),
            .NotificacaoTelefone = r("notificacao_telefone"), .AtualizarDados = r("atualizar_dados"),
            .HoraLimiteRecolha = Date.Today.Add(CType(r("hora_limite_recolha"), TimeSpan)),
            .PagamentoPortes = r("pagamento_portes"), .PagamentoDespesasAlfandegarias = r("pagamento_despesas_alfandegarias"),
            .ContaTerceiros = r("conta_terceiros"), .PagamentoDespesasAlfandegariasConta = r("pagamento_despesas_alfandegarias_conta"),
            .AgendamentoEntrega = r("agendamento_entrega"), .AgendamentoRecolha = r("agendamento_recolha"), .UPS_Conta = r("ups_conta")}
        ' Adds the user's third-party accounts in conta order; nothing here assigns
        ' u.ContasTerceiros, so it relies on clsUtilizadores creating that list itself.
        For Each c As DataRow In Db.Tabela("SELECT conta FROM contas_terceiros WHERE username = @p0 ORDER BY conta", username).Rows
            u.ContasTerceiros.Add(New ContaTerceiros With {.Conta = c("conta")})
        Next
        Return u
    End Function

    ''' <summary>True when the old hash matched and the row changed.</summary>
    Public Shared Function Alterar_Password(username As String, hashAntigo As String, hashNovo As String) As Boolean
        ' Because the WHERE needs both the username and the old hash, a wrong old password updates
        ' no row and gives False rather than an error; only exactly one changed row counts as
        ' success.
        Return Db.Executar("UPDATE utilizadores SET password = @p2 WHERE username = @p0 AND password = @p1",
                           username, hashAntigo, hashNovo) = 1
    End Function

    ''' <summary>Throws naming the missing required fields (those atualizarficha marks required); else saves
    ''' the profile and clears atualizar_dados.</summary>
    Public Shared Sub ValidarFicha(u As clsUtilizadores)
        ' Pairs each required field's label, as the user sees it, with its value; this order is
        ' the order of the names in the message.
        Dim obrigatorios = {Tuple.Create("Nome", u.Nome), Tuple.Create("Morada", u.Morada), Tuple.Create("País", u.Pais),
                            Tuple.Create("Código Postal", u.Codigo_Postal), Tuple.Create("Localidade", u.Localidade)}
        ' Whitespace-only counts as missing, so Morada " " and Localidade "" give the list Morada,
        ' Localidade.
        Dim faltam = obrigatorios.Where(Function(c) String.IsNullOrWhiteSpace(c.Item2)).Select(Function(c) c.Item1).ToList()
        ' Nothing is written when a field is missing, so the update below runs only on a complete
        ' profile.
        If faltam.Count > 0 Then Throw New Exception("Preencha os campos obrigatórios: " & String.Join(", ", faltam) & ".")
        ' Parameters go by position: @p0 is the username in the WHERE and @p1 to @p12 follow the
        ' column order, so reordering the arguments moves values into other columns; the pickup
        ' time, payment and scheduling fields are left as they are.
        Db.Executar("UPDATE utilizadores SET nome = @p1, contacto = @p2, telefone = @p3, morada = @p4, codigo_postal = @p5, " &
                    "localidade = @p6, email = @p7, pais = @p8, particular = @p9, notificacao_sms = @p10, " &
                    "notificacao_email = @p11, notificacao_telefone = @p12, atualizar_dados = false WHERE username = @p0",
                    u.Username, u.Nome, u.Contacto, u.Telefone, u.Morada, u.Codigo_Postal,
                    u.Localidade, u.Email, u.Pais, u.Particular, u.NotificacaoSMS, u.NotificacaoEmail, u.NotificacaoTelefone)
    End Sub

    ''' <summary>The terms the user has not accepted yet, by versao; Nothing when none.</summary>
    Public Shared Function TermosPendentes(username As String) As List(Of TermoEAlerta)
        ' Keeps the terms that have no termos_aceites row for this user at the same versao, so
        ' accepting one version still leaves a later versao pending.
        Dim lista = Termos(Db.Tabela("SELECT * FROM termos_alertas t WHERE NOT EXISTS (SELECT 1 FROM termos_aceites a " &
                                     "WHERE a.versao = t.versao AND a.username = @p0) ORDER BY versao", username))
        ' Callers get Nothing rather than an empty list when everything is accepted, so they must
        ' test for Nothing.
        Return If(lista.Count = 0, Nothing, lista)
    End Function

    ''' <summary>Every term and alert of the portal, by versao.</summary>
    Public Shared Function TermosEAlertas() As List(Of TermoEAlerta)
        ' Uses the same mapping as TermosPendentes, but without the per-user filter.
        Return Termos(Db.Tabela("SELECT * FROM termos_alertas ORDER BY versao"))
    End Function

    ''' <summary>
    ''' Row-to-object mapping shared by both term queries; it keeps the rows in the order the query
    ''' gave.
    ''' </summary>
    Private Shared Function Termos(dt As DataTable) As List(Of TermoEAlerta)
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) New TermoEAlerta With {
            .Versao = r("versao"), .Titulo = r("titulo"), .Descricao = r("descricao"),
            .TextoAceitacao = r("texto_aceitacao"), .ForcaAceitacao = r("forca_aceitacao")}).ToList()
    End Function

    ''' <summary>Records the acceptance; accepting the same term again changes nothing.</summary>
    Public Shared Sub AceitarTermoEAlerta(username As String, versao As Integer)
        ' No check for an existing row runs first; a repeat relies on ON CONFLICT DO NOTHING,
        ' which in PostgreSQL skips a row that clashes with a unique constraint.
        Db.Executar("INSERT INTO termos_aceites (username, versao) VALUES (@p0, @p1) ON CONFLICT DO NOTHING", username, versao)
    End Sub

End Class

End Namespace
