Imports Classes
Imports DAL

Namespace BLL

Public Class bllCodigos_Postais

    ''' <summary>
    ''' The country's postal codes that start with the typed text, with Codigo_Postal, Localidade,
    ''' Descricao = "Localidade (Codigo_Postal)" and ID = "Codigo_Postal*##*Localidade".
    ''' </summary>
    Public Shared Function Ver_Codigos_Postais(pais As String, codigoPostal As String) As DataTable
        Return Db.Tabela("SELECT codigo_postal AS ""Codigo_Postal"", localidade AS ""Localidade"", " &
                         "localidade || ' (' || codigo_postal || ')' AS ""Descricao"", " &
                         "codigo_postal || '*##*' || localidade AS ""ID"" " &
                         "FROM codigos_postais WHERE pais = @p0 AND starts_with(codigo_postal, @p1) " &
                         "ORDER BY codigo_postal, localidade", If(pais, ""), If(codigoPostal, "").Trim())
    End Function

End Class

End Namespace
