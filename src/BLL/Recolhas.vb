Imports Classes
Imports DAL

Namespace BLL

Public Class Recolhas

    Public Shared Function Lista(username As String, desde As Date, ate As Date) As DataTable
        Throw New NotImplementedException()
    End Function

    Public Shared Sub Inserir(r As Recolha)
        Throw New NotImplementedException()
    End Sub

    Public Shared Function getTiposVolume() As List(Of RecolhaVolume)
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
