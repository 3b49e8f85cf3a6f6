Imports Classes
Imports DAL

Namespace BLL

''' <summary>
''' Stored pickups of a client: Lista reads them with totals summed from recolhas_volumes, Inserir
''' writes a pickup and its goods lines together, and getTiposVolume lists the kinds of goods.
''' </summary>
Public Class Recolhas

    ''' <summary>The user's pickups requested (data_pedido) from the first day to the last, whole days: ID, Data
    ''' (when it was requested), DataRecolha (the day asked for, or DBNull), Janela, Morada, Volumes and Peso.</summary>
    Public Shared Function Lista(username As String, desde As Date, ate As Date) As DataTable
        ' The upper bound is the day after ate and is exclusive, so requests made at any hour of
        ' the last day count: desde on day D and ate on day D+2 give data_pedido >= D 00:00 and <
        ' D+3 00:00. Volumes and Peso come from correlated subqueries and fall back to 0 for a
        ' pickup with no lines. Morada wraps each empty part in NULLIF so concat_ws skips it
        ' instead of leaving ", , ".
        Return Db.Tabela(
            "SELECT r.id AS ""ID"", r.data_pedido AS ""Data"", r.data_recolha_pedida AS ""DataRecolha"", " &
            "  to_char(r.data_recolha_pedida, 'HH24:MI') || ' - ' || to_char(r.data_recolha_pedida_final, 'HH24:MI') || " &
            "  CASE WHEN r.data_recolha_pedida_inicial2 IS NULL THEN '' ELSE ' / ' || " &
            "    to_char(r.data_recolha_pedida_inicial2, 'HH24:MI') || ' - ' || to_char(r.data_recolha_pedida_final2, 'HH24:MI') END AS ""Janela"", " &
            "  concat_ws(', ', NULLIF(r.morada1, ''), NULLIF(trim(r.codigo_postal || ' ' || r.cidade), ''), NULLIF(r.pais, '')) AS ""Morada"", " &
            "  r.observacoes AS ""Observacoes"", " &
            "  COALESCE((SELECT SUM(v.volumes) FROM recolhas_volumes v WHERE v.recolha = r.id), 0)::integer AS ""Volumes"", " &
            "  COALESCE((SELECT SUM(v.peso) FROM recolhas_volumes v WHERE v.recolha = r.id), 0) AS ""Peso"" " &
            "FROM recolhas r WHERE r.cliente = @p0 AND r.data_pedido >= @p1 AND r.data_pedido < @p2 " &
            "ORDER BY r.data_pedido DESC, r.id DESC",
            username, desde.Date, ate.Date.AddDays(1))
    End Function

    ''' <summary>Stores the pickup, its window(s), address and goods lines in one transaction. A second window
    ''' with "00:00" at either end is no second window. Throws with a message for the user.</summary>
    Public Shared Sub Inserir(r As Recolha)
        ' A missing address becomes an empty clsMorada so the address fields below are read from
        ' an object rather than from Nothing.
        Dim m As clsMorada = If(r.MoradaRecolha, New clsMorada)

        ' Only the time of day is checked, not the date: 14:00–16:00 is kept, while 14:00–00:00 or
        ' 00:00–16:00 leaves both ends Nothing, and the whole second window is dropped.
        Dim inicial2 As Object = Nothing, final2 As Object = Nothing
        If r.DataRecolhaPedidaInicial2.TimeOfDay <> TimeSpan.Zero AndAlso r.DataRecolhaPedidaFinal2.TimeOfDay <> TimeSpan.Zero Then
            inicial2 = r.DataRecolhaPedidaInicial2
            final2 = r.DataRecolhaPedidaFinal2
        End If

        ' Any failure, whether opening, either insert or the commit, is rethrown with a message
        ' for the user, keeping the original as the inner exception.
        Try
            ' The transaction is disposed with the connection, so leaving before Commit writes
            ' nothing and no pickup stays stored without its goods lines.
            Using con = Db.Abrir(), tr = con.BeginTransaction()
                ' Data() turns an unset requested time (Date.MinValue) into Nothing, and text
                ' fields that are Nothing are sent as "".
                Dim cmd = Db.Comando(con,
                    "INSERT INTO recolhas (cliente, operador, tipo, observacoes, data_recolha_pedida, data_recolha_pedida_final, " &
                    "data_recolha_pedida_inicial2, data_recolha_pedida_final2, morada1, codigo_postal, cidade, pais, telefone, email, contacto) " &
                    "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14) RETURNING id",
                    r.Cliente, If(r.Operador, ""), CShort(r.Tipo), If(r.Observacoes, ""), Data(r.DataRecolhaPedida),
                    Data(r.DataRecolhaPedidaFinal), inicial2, final2, m.Morada1.Trim(), m.CodigoPostal.Trim(), m.Cidade.Trim(),
                    If(m.Pais, ""), If(m.Telefone, ""), If(m.Email, ""), If(m.Contacto, ""))
                ' Set before execution so this insert belongs to tr and is undone with it.
                cmd.Transaction = tr
                ' RETURNING id makes ExecuteScalar yield the new pickup's key, which every goods
                ' line below refers to.
                Dim id As Integer = CInt(cmd.ExecuteScalar())
                ' An empty Volumes list stores a pickup with no lines, and Lista then shows 0
                ' volumes and 0 weight for it.
                For Each v In r.Volumes
                    Dim cv = Db.Comando(con,
                        "INSERT INTO recolhas_volumes (recolha, tipo, tipo_pacote, descricao, volumes, peso, comprimento, largura, altura) " &
                        "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
                        id, CShort(v.Tipo), If(v.Tipo_Pacote, ""), If(v.Descricao, ""), v.Volumes, v.Peso, v.Comprimento, v.Largura, v.Altura)
                    cv.Transaction = tr
                    cv.ExecuteNonQuery()
                Next
                ' Reached only after every goods line was inserted.
                tr.Commit()
            End Using
        Catch ex As Exception
            Throw New Exception("Não foi possível gravar a recolha: " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>The kinds of goods (Tipo, Descricao), by Tipo; an empty list when there are none.</summary>
    Public Shared Function getTiposVolume() As List(Of RecolhaVolume)
        ' Each row becomes a RecolhaVolume with only Tipo and Descricao filled, in tipo order.
        Return Db.Tabela("SELECT tipo, descricao FROM tipos_volume ORDER BY tipo").Rows.Cast(Of DataRow).Select(
            Function(x) New RecolhaVolume With {.Tipo = CByte(x("tipo")), .Descricao = CStr(x("descricao"))}).ToList()
    End Function

    ''' <summary>
    ''' Date.MinValue marks a date that was never set and is passed on as Nothing; any other date is
    ''' passed on boxed.
    ''' </summary>
    Private Shared Function Data(d As Date) As Object
        Return If(d = Date.MinValue, Nothing, CObj(d))
    End Function

End Class

End Namespace
