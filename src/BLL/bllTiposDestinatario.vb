Imports Classes
Imports DAL

Namespace BLL

Public Class bllTiposDestinatario

    Public Shared Function Lista() As List(Of clsTiposDestinatario)
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
