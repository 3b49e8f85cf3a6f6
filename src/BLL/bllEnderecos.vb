Imports Classes
Imports DAL

Namespace BLL

Public Class bllEnderecos

    Public Shared Function Lista(username As String) As List(Of clsEnderecos)
        Throw New NotImplementedException()
    End Function

    Public Shared Function Ficha(username As String, id As Guid) As clsEnderecos
        Throw New NotImplementedException()
    End Function

    Public Shared Sub Inserir(e As clsEnderecos)
        Throw New NotImplementedException()
    End Sub

    Public Shared Sub Alterar(e As clsEnderecos)
        Throw New NotImplementedException()
    End Sub

    Public Shared Sub Eliminar_Todos(username As String)
        Throw New NotImplementedException()
    End Sub

    Public Shared Function VerEnderecoID(codigo As String, username As String) As String
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
