Imports Classes
Imports DAL

Namespace BLL

''' <summary>
''' Reads the tracking history of a note. Both methods share SqlEstados and differ only in how the
''' note is found.
''' </summary>
Public Class bllCP_Estados

    ''' <summary>
    ''' The join gives every state row its note's tracking code, built as
    ''' validacao-serie-carta_porte.
    ''' </summary>
    Private Const SqlEstados As String =
        "SELECT e.data AS ""Data"", e.estado AS ""Estado"", e.descricao AS ""Descricao"", " &
        "c.validacao || '-' || c.serie || '-' || c.carta_porte AS ""CartaPorte"" " &
        "FROM cp_estados e JOIN cartas_porte c ON c.id = e.cp_id "

    ''' <summary>The tracking history of the note with that code (validacao-serie-number), by date.</summary>
    Public Shared Function Tracking(validacao As Integer, cartaPorte As String, serie As String) As DataTable
        Dim numero As Integer
        ' A non-numeric cartaPorte leaves numero at 0.
        Integer.TryParse(cartaPorte, numero)
        ' validacao is compared as text, hence ToString, and e.id orders states that share the
        ' same date.
        Return Db.Tabela(SqlEstados & "WHERE c.validacao = @p0 AND c.serie = @p1 AND c.carta_porte = @p2 ORDER BY e.data, e.id",
                         validacao.ToString(), If(serie, ""), numero)
    End Function

    ''' <summary>The tracking history of the note with that id, by date.</summary>
    Public Shared Function Ver_Estados_ID(id As String) As DataTable
        Dim g As Guid
        ' A missing or malformed id returns the same columns with no rows instead of throwing.
        If id Is Nothing OrElse Not Guid.TryParse(id.Trim(), g) Then Return Db.Tabela(SqlEstados & "WHERE false")
        Return Db.Tabela(SqlEstados & "WHERE c.id = @p0 ORDER BY e.data, e.id", g)
    End Function

End Class

End Namespace
