Imports Classes
Imports DAL

Namespace BLL

Public Class bllFeriados

    Public Shared Function Lista() As List(Of Feriado)
        ' Returns every holiday ordered by dia, with one Feriado per row built from the dia and
        ' descricao columns.
        Return Db.Tabela("SELECT dia, descricao FROM feriados ORDER BY dia").Rows.Cast(Of DataRow).Select(
            Function(r) New Feriado With {.Dia = r("dia"), .Descricao = r("descricao")}).ToList()
    End Function

End Class

End Namespace
