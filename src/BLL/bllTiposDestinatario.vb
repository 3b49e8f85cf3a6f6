Imports Classes
Imports DAL

Namespace BLL

Public Class bllTiposDestinatario

    Public Shared Function Lista() As List(Of clsTiposDestinatario)
        ' Lists every recipient type in order of its code rather than its description, with one
        ' clsTiposDestinatario per row of tipos_destinatario.
        Return Db.Tabela("SELECT tipo_destinatario, descricao FROM tipos_destinatario ORDER BY tipo_destinatario").Rows.Cast(Of DataRow).Select(
            Function(r) New clsTiposDestinatario With {.TipoDestinatario = r("tipo_destinatario"), .Descricao = r("descricao")}).ToList()
    End Function

End Class

End Namespace
