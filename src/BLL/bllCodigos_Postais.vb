Imports Classes
Imports DAL

Namespace BLL

Public Class bllCodigos_Postais

    Public Shared Function Ver_Codigos_Postais(pais As String, codigoPostal As String) As DataTable
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
