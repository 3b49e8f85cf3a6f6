Imports Classes
Imports DAL

Namespace BLL

Public Class Entidades

    Public Shared Sub InserirRegisto(e As Entidade)
        Throw New NotImplementedException()
    End Sub

End Class

End Namespace
