Imports Classes
Imports DAL

Namespace BLL

Public Class bllCP_Estados

    Public Shared Function Tracking(validacao As Integer, cartaPorte As String, serie As String) As DataTable
        Throw New NotImplementedException()
    End Function

    Public Shared Function Ver_Estados_ID(id As String) As DataTable
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
