Imports System.Reflection
Imports Classes
Imports DAL

Namespace BLL

Partial Public Class bllCartas_Porte

    ' The columns of cartas_porte that hold the fields of clsCartas_Porte are named as the property in lower case.
    ' These properties have columns of their own meaning, written apart (or not at all, for Pacotes).
    Private Shared ReadOnly Proprias As String() = {"ID", "Pacotes", "Carta_Porte", "Serie", "Validacao", "Estado", "Data"}

    ''' <summary>
    ''' These are the writable properties outside Proprias, each mapped to the column of its
    ''' lower-case name. Ficha, Duplicar, Inserir and Alterar all build on this list, so a new
    ''' writable property on clsCartas_Porte is read and written by all four. Within one call the
    ''' same list yields both the column names and the values, so the two stay paired.
    ''' </summary>
    Private Shared Function Campos() As List(Of PropertyInfo)
        Return GetType(clsCartas_Porte).GetProperties().Where(Function(p) Not Proprias.Contains(p.Name) AndAlso p.CanWrite).ToList()
    End Function

    ''' <summary>The two-digit check number of a note (10 to 99).</summary>
    Public Shared Function Validacao(numero As Integer, serie As String) As String
        Dim ano As Integer = 0
        Integer.TryParse(serie, ano)
        ' A non-numeric serie counts as 0, and 7L keeps the product in Long. The result is 10 plus
        ' (7 × number + year) mod 90, so it lies in 10..99. For example, number 12 with serie "X"
        ' gives 84 mod 90 = 84, so 94, and number 20 gives 140 mod 90 = 50, so 60.
        Return (10 + ((numero * 7L + ano) Mod 90)).ToString()
    End Function

    ''' <summary>The tracking code of a note: validacao-serie-number.</summary>
    Public Shared Function Codigo(validacao As String, serie As String, numero As Integer) As String
        ' Codigo("94", "X", 12) gives "94-X-12", the same form SqlLista builds in SQL and
        ' AnularCPCliente splits apart.
        Return validacao & "-" & serie & "-" & numero
    End Function

    ''' <summary>
    ''' Returns Nothing for a null or non-GUID text, so callers can return before querying.
    ''' </summary>
    Private Shared Function ParaGuid(id As String) As Guid?
        Dim g As Guid
        If id IsNot Nothing AndAlso Guid.TryParse(id.Trim(), g) Then Return g
        Return Nothing
    End Function

    ' The list of the grids: one row per note, with the tracking code, the recipient, packages and weight.
    Private Const SqlLista As String =
        "SELECT c.id::text AS ""ID"", c.validacao || '-' || c.serie || '-' || c.carta_porte AS ""CartaPorte"", " &
        "c.carta_porte AS ""Carta_Porte"", c.serie AS ""Serie"", c.validacao AS ""Validacao"", c.data AS ""Data"", " &
        "c.data_fecho AS ""Data_Fecho"", c.nomedestinatario AS ""Destinatario"", " &
        "c.cidadedestinatario AS ""CidadeDestinatario"", c.paisdestinatario AS ""PaisDestinatario"", " &
        "c.servico AS ""Servico"", c.referenciacliente AS ""ReferenciaCliente"", " &
        "COALESCE(NULLIF(p.n, 0), c.total_pacotes)::integer AS ""Pacotes"", " &
        "COALESCE(p.peso, c.total_kgs)::numeric AS ""Peso"", c.estado AS ""Estado"", " &
        "c.prova_entrega AS ""Prova_Entrega"", c.dac AS ""DAC"" " &
        "FROM cartas_porte c LEFT JOIN (SELECT cp_id, count(*) AS n, sum(peso) AS peso FROM cp_pacotes GROUP BY cp_id) p " &
        "ON p.cp_id = c.id "

    Public Shared Function Abertas(username As String) As DataTable
        ' Lists the open notes the user created or is the client of, newest first.
        Return Db.Tabela(SqlLista & "WHERE (c.utilizador = @p0 OR c.cliente = @p0) AND c.estado = 'Aberta' " &
                         "ORDER BY c.data DESC, c.carta_porte DESC", username)
    End Function

    Public Shared Function Historico(username As String, desde As Date, ate As Date) As DataTable
        ' The upper bound is the day after ate and is exclusive, so notes created at any hour of
        ' the last day are included.
        Return Db.Tabela(SqlLista & "WHERE (c.utilizador = @p0 OR c.cliente = @p0) AND c.data >= @p1 AND c.data < @p2 " &
                         "ORDER BY c.data DESC, c.carta_porte DESC", username, desde.Date, ate.Date.AddDays(1))
    End Function

    ''' <summary>Annuls the user's open note with that tracking code; a note in any other state stays as it is.</summary>
    Public Shared Sub AnularCPCliente(contratante As Guid?, cartaPorte As String, username As String)
        ' Part 0 is matched as validacao and part 1 as serie, both as text, and part 2 must parse
        ' as the number. A code with fewer than three parts, or a non-numeric number, returns with
        ' nothing changed.
        Dim partes = If(cartaPorte, "").Trim().Split("-"c)
        If partes.Length < 3 Then Exit Sub
        Dim numero As Integer
        If Not Integer.TryParse(partes(2), numero) Then Exit Sub
        Using con = Db.Abrir(), tr = con.BeginTransaction()
            ' Only an open note of this user is updated. RETURNING id yields Nothing when no row
            ' matched, for example a note already closed or annulled, and then no state row is
            ' written.
            Dim id = Db.Comando(con, "UPDATE cartas_porte SET estado = 'Anulada' WHERE validacao = @p0 AND serie = @p1 " &
                "AND carta_porte = @p2 AND (utilizador = @p3 OR cliente = @p3) AND estado = 'Aberta' RETURNING id",
                partes(0), partes(1), numero, username).ExecuteScalar()
            If id IsNot Nothing Then
                Db.Comando(con, "INSERT INTO cp_estados (cp_id, estado, descricao) VALUES (@p0, 'Anulada', @p1)",
                           id, "Anulada pelo cliente (" & username & ")").ExecuteNonQuery()
            End If
            ' Commit runs either way; with no match it commits an empty transaction.
            tr.Commit()
        End Using
    End Sub

    ''' <summary>Closes the day: every open note of the client becomes "Fechada", with data_fecho = now.</summary>
    Public Shared Sub Fechar_Dia(cliente As String, utilizador As String)
        Using con = Db.Abrir(), tr = con.BeginTransaction()
            ' The CTE closes every open note of this client (matched on cliente only) and passes
            ' their ids to the insert. Each note closed gets one "Fechada" history row in the same
            ' statement, and data_fecho is what Fecho_Dia later filters on.
            Db.Comando(con, "WITH f AS (UPDATE cartas_porte SET estado = 'Fechada', data_fecho = now() " &
                "WHERE cliente = @p0 AND estado = 'Aberta' RETURNING id) " &
                "INSERT INTO cp_estados (cp_id, estado, descricao) SELECT id, 'Fechada', @p1 FROM f",
                cliente, "Fecho do dia (" & utilizador & ")").ExecuteNonQuery()
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Returns Nothing for a malformed id or a missing row. The Proprias fields are assigned by
    ''' hand and every other field by reflection on the column names.
    ''' </summary>
    Public Shared Function Ficha(id As String) As clsCartas_Porte
        Dim g = ParaGuid(id)
        If g Is Nothing Then Return Nothing
        Dim dt = Db.Tabela("SELECT * FROM cartas_porte WHERE id = @p0", g.Value)
        If dt.Rows.Count = 0 Then Return Nothing
        Dim r = dt.Rows(0)
        Dim cp As New clsCartas_Porte With {
            .ID = r("id").ToString(), .Carta_Porte = r("carta_porte"), .Serie = r("serie"), .Validacao = r("validacao"),
            .Estado = r("estado"), .Data = r("data")}
        For Each p In Campos()
            Dim coluna = p.Name.ToLowerInvariant()
            ' A property without a matching column keeps its default value.
            If Not dt.Columns.Contains(coluna) Then Continue For
            Dim v = r(coluna)
            ' NULL sets string properties to "" and leaves properties of other types at their
            ' defaults.
            If v Is DBNull.Value Then
                If p.PropertyType Is GetType(String) Then p.SetValue(cp, "")
                Continue For
            End If
            ' A nullable property is converted to its underlying type, so a Decimal? property gets
            ' Convert.ChangeType(v, Decimal). A value that cannot convert makes ChangeType throw.
            Dim tipo = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
            p.SetValue(cp, Convert.ChangeType(v, tipo))
        Next
        ' Packages are appended in id_pacote order, with id ordering ties.
        For Each pr As DataRow In Db.Tabela("SELECT * FROM cp_pacotes WHERE cp_id = @p0 ORDER BY id_pacote, id", g.Value).Rows
            cp.Pacotes.Add(New clsCP_Pacotes(CInt(pr("id_pacote"))) With {
                .Tipo_Pacote = pr("tipo_pacote"), .Descricao = pr("descricao"), .Peso = pr("peso"),
                .Altura = pr("altura"), .Largura = pr("largura"), .Comprimento = pr("comprimento")})
        Next
        Return cp
    End Function

    ''' <summary>A copy to be saved as a new note: no id, number, series, check number, state or date.</summary>
    Public Shared Function Duplicar(cp As clsCartas_Porte) As clsCartas_Porte
        ' Only the Campos fields are copied, so ID, number, series, check number, state and date
        ' keep the new object's defaults until Inserir sets them. Each package is copied into a
        ' new object that keeps its Id_Pacote, so changing the copy leaves the original's packages
        ' as they are.
        If cp Is Nothing Then Return Nothing
        Dim novo As New clsCartas_Porte
        For Each p In Campos()
            p.SetValue(novo, p.GetValue(cp))
        Next
        For Each pc In cp.Pacotes
            novo.Pacotes.Add(New clsCP_Pacotes(pc.Id_Pacote) With {
                .Tipo_Pacote = pc.Tipo_Pacote, .Descricao = pc.Descricao, .Peso = pc.Peso,
                .Altura = pc.Altura, .Largura = pc.Largura, .Comprimento = pc.Comprimento})
        Next
        Return novo
    End Function

    ''' <summary>
    ''' Cliente and Utilizador each take the other's value when empty (Nothing counts as ""). Totals
    ''' are derived only when there are packages and the total is 0. For example, packages of 1.5, 2
    ''' and 0.5 kg with both totals at 0 give Total_Pacotes 3 and Total_Kgs 4.
    ''' </summary>
    Private Shared Sub Completar(cp As clsCartas_Porte)
        If cp.Pacotes Is Nothing Then cp.Pacotes = New List(Of clsCP_Pacotes)
        If cp.Cliente = "" Then cp.Cliente = cp.Utilizador
        If cp.Utilizador = "" Then cp.Utilizador = cp.Cliente
        If cp.Pacotes.Count > 0 Then
            If cp.Total_Pacotes = 0 Then cp.Total_Pacotes = cp.Pacotes.Count
            If cp.Total_Kgs = 0 Then cp.Total_Kgs = cp.Pacotes.Sum(Function(p) p.Peso)
        End If
    End Sub

    ''' <summary>
    ''' Every package row of the note is deleted and the current list is inserted again, so an empty
    ''' list leaves the note without packages. Both callers run this inside their open transaction
    ''' on con, so the delete and the inserts commit together.
    ''' </summary>
    Private Shared Sub GravarPacotes(con As Npgsql.NpgsqlConnection, id As Guid, cp As clsCartas_Porte)
        Db.Comando(con, "DELETE FROM cp_pacotes WHERE cp_id = @p0", id).ExecuteNonQuery()
        For Each p In cp.Pacotes
            Db.Comando(con, "INSERT INTO cp_pacotes (cp_id, id_pacote, tipo_pacote, descricao, peso, altura, largura, comprimento) " &
                       "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                       id, p.Id_Pacote, If(p.Tipo_Pacote, ""), If(p.Descricao, ""), p.Peso, p.Altura, p.Largura, p.Comprimento).ExecuteNonQuery()
        Next
    End Sub

    ''' <summary>
    ''' The values keep the order of campos, so the i-th value meets the i-th column the callers
    ''' generate. Nothing becomes "" only for strings; Nothing of other types stays Nothing.
    ''' </summary>
    Private Shared Function Valores(cp As clsCartas_Porte, campos As List(Of PropertyInfo)) As List(Of Object)
        Return campos.Select(Function(p)
                                 Dim v = p.GetValue(cp)
                                 If v Is Nothing AndAlso p.PropertyType Is GetType(String) Then Return CObj("")
                                 Return v
                             End Function).ToList()
    End Function

    ''' <summary>Numbers and stores a new note ("Aberta", in the series of this year) with its packages and first tracking state.</summary>
    Public Shared Sub Inserir(cp As clsCartas_Porte, tipo As TipoEtiqueta)
        ' Completar runs before the values are read, so the derived totals and owner are the ones
        ' written.
        Completar(cp)
        Dim cs = Campos()
        Dim serie = Date.Now.Year.ToString()
        Using con = Db.Abrir(), tr = con.BeginTransaction()
            ' This transaction-scoped advisory lock on the series makes concurrent inserts in the
            ' same series wait until commit or rollback. Without it, two calls could read the same
            ' max and take the same number.
            Db.Comando(con, "SELECT pg_advisory_xact_lock(hashtext('cartas_porte:' || @p0))", serie).ExecuteNonQuery()
            ' The new number is the highest in the series plus 1, or 1 for a series with no notes
            ' yet.
            Dim numero = CInt(Db.Comando(con, "SELECT COALESCE(max(carta_porte), 0) + 1 FROM cartas_porte WHERE serie = @p0", serie).ExecuteScalar())
            Dim valid = Validacao(numero, serie)
            Dim vals = Valores(cp, cs)
            ' Number, series and check number take @p0..@p2, so the Campos values start at @p3.
            vals.InsertRange(0, {CObj(numero), serie, valid})
            ' For N fields, Range(3, N) yields @p3..@p(N+2), index for index with vals, while
            ' estado and data are literals in the SQL. With N = 2 the text ends "col1, col2)
            ' VALUES (@p0, @p1, @p2, 'Aberta', now(), @p3, @p4)".
            Dim sql = "INSERT INTO cartas_porte (carta_porte, serie, validacao, estado, data, " &
                      String.Join(", ", cs.Select(Function(p) p.Name.ToLowerInvariant())) & ") VALUES (@p0, @p1, @p2, 'Aberta', now(), " &
                      String.Join(", ", Enumerable.Range(3, cs.Count).Select(Function(i) "@p" & i)) & ") RETURNING id, data"
            Dim id As Guid, data As Date
            ' The reader is closed before the next command on the same connection.
            Using rd = Db.Comando(con, sql, vals.ToArray()).ExecuteReader()
                rd.Read()
                id = rd.GetGuid(0)
                data = rd.GetDateTime(1)
            End Using
            GravarPacotes(con, id, cp)
            ' The first history row takes the data returned by the insert, so it carries the
            ' note's own timestamp.
            Db.Comando(con, "INSERT INTO cp_estados (cp_id, data, estado, descricao) VALUES (@p0, @p1, 'Aberta', 'Carta de porte criada')",
                       id, data).ExecuteNonQuery()
            tr.Commit()
            ' cp is updated only after Commit, so a failed insert leaves the caller's object
            ' without id or number.
            cp.ID = id.ToString()
            cp.Carta_Porte = numero
            cp.Serie = serie
            cp.Validacao = valid
            cp.Estado = "Aberta"
            cp.Data = data
        End Using
    End Sub

    ''' <summary>Rewrites an open note of the user (its packages replaced); any other note is refused.</summary>
    Public Shared Sub Alterar(cp As clsCartas_Porte, username As String, tipo As TipoEtiqueta, flag As Boolean)
        ' A malformed id fails before anything is written.
        Dim g = ParaGuid(cp.ID)
        If g Is Nothing Then Throw New Exception("A carta de porte não existe.")
        Completar(cp)
        ' Utilizador and Cliente are left out of SET, so an edit cannot change a note's owner;
        ' username is checked in WHERE instead.
        Dim cs = Campos().Where(Function(p) p.Name <> "Utilizador" AndAlso p.Name <> "Cliente").ToList()
        Dim vals = Valores(cp, cs)
        ' The id and username take @p0 and @p1, so the field at index i in cs gets @p(i+2).
        vals.InsertRange(0, {CObj(g.Value), username})
        Dim sql = "UPDATE cartas_porte SET " &
                  String.Join(", ", cs.Select(Function(p, i) p.Name.ToLowerInvariant() & " = @p" & (i + 2))) &
                  " WHERE id = @p0 AND (utilizador = @p1 OR cliente = @p1) AND estado = 'Aberta'"
        Using con = Db.Abrir(), tr = con.BeginTransaction()
            ' Zero rows means the note is missing, belongs to someone else or is no longer open.
            ' The throw leaves before Commit, so the packages stay as they were.
            If Db.Comando(con, sql, vals.ToArray()).ExecuteNonQuery() = 0 Then
                Throw New Exception("Só pode alterar as suas cartas de porte abertas.")
            End If
            ' Packages are replaced only after the row update matched.
            GravarPacotes(con, g.Value, cp)
            tr.Commit()
        End Using
    End Sub

    ''' <summary>The texts of the warnings whose service, countries, destination postal-code prefix and package type match (empty matches anything).</summary>
    Public Shared Function getCartasPorteAvisosExtras(username As String, servico As String, cpOrigem As String, cidadeOrigem As String, paisOrigem As String, cpDestino As String, cidadeDestino As String, paisDestino As String, tipoPacote As String) As List(Of String)
        ' An empty condition column matches anything, and the destination postal code matches when
        ' it starts with cp_prefixo: "40" matches "4000-123" but not "1400".
        Dim dt = Db.Tabela("SELECT texto FROM avisos_extras WHERE (servico = '' OR servico = @p0) " &
                           "AND (pais_origem = '' OR pais_origem = @p1) AND (pais_destino = '' OR pais_destino = @p2) " &
                           "AND (cp_prefixo = '' OR @p3 LIKE cp_prefixo || '%') AND (tipo_pacote = '' OR tipo_pacote = @p4) ORDER BY id",
                           If(servico, ""), If(paisOrigem, ""), If(paisDestino, ""), If(cpDestino, "").Trim(), If(tipoPacote, ""))
        ' One text per matching row, in id order.
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("texto"))).ToList()
    End Function

    ''' <summary>The notes closed on that day, for the day-closing sheet.</summary>
    Public Shared Function Fecho_Dia(cliente As String, dia As Date) As DataTable
        ' Filters on the closing time, not the creation time, from midnight of dia to midnight of
        ' the next day. A note created earlier but closed on that day is included.
        Return Db.Tabela(SqlLista & "WHERE c.cliente = @p0 AND c.estado = 'Fechada' AND c.data_fecho >= @p1 AND c.data_fecho < @p2 " &
                         "ORDER BY c.data_fecho, c.carta_porte", cliente, dia.Date, dia.Date.AddDays(1))
    End Function

End Class

End Namespace
