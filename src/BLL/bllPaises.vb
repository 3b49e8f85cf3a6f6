Imports Classes
Imports DAL

Namespace BLL

Public Class bllPaises

    ''' <summary>Every country, by name.</summary>
    Public Shared Function Lista() As List(Of clsPaises)
        Return Db.Tabela("SELECT pais, nome, ue FROM paises ORDER BY nome").Rows.Cast(Of DataRow).Select(
            Function(r) New clsPaises With {.Pais = r("pais"), .Nome = r("nome"), .UE = r("ue")}).ToList()
    End Function

    ''' <summary>The states (US) or provinces (CA) of a country, by name; empty for the others.</summary>
    Public Shared Function Estados(pais As String) As List(Of PaisEstado)
        Return Db.Tabela("SELECT estado, nome FROM paises_estados WHERE pais = @p0 ORDER BY nome", pais).Rows.Cast(Of DataRow).Select(
            Function(r) New PaisEstado With {.Estado = r("estado"), .Nome = r("nome")}).ToList()
    End Function

End Class

End Namespace
