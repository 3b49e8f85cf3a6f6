Imports Classes
Imports DAL

Namespace BLL

Public Class bllPaises

    Public Shared Function Lista() As List(Of clsPaises)
        Throw New NotImplementedException()
    End Function

    Public Shared Function Estados(pais As String) As List(Of PaisEstado)
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
