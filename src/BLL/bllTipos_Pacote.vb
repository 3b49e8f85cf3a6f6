Imports Classes
Imports DAL

Namespace BLL

Public Class bllTipos_Pacote

    Public Shared Function Lista() As List(Of clsTipos_Pacote)
        ' Lists package types sorted by description, unlike recipient types, which sort by code;
        ' each row gives one clsTipos_Pacote.
        Return Db.Tabela("SELECT pacote, descricao FROM tipos_pacote ORDER BY descricao").Rows.Cast(Of DataRow).Select(
            Function(r) New clsTipos_Pacote With {.Pacote = r("pacote"), .Descricao = r("descricao")}).ToList()
    End Function

End Class

End Namespace
