Imports Classes
Imports DAL

Namespace BLL

Partial Public Class bllCartas_Porte

    Public Shared Function Abertas(username As String) As DataTable
        Throw New NotImplementedException()
    End Function

    Public Shared Function Historico(username As String, desde As Date, ate As Date) As DataTable
        Throw New NotImplementedException()
    End Function

    Public Shared Sub AnularCPCliente(contratante As Guid?, cartaPorte As String, username As String)
        Throw New NotImplementedException()
    End Sub

    Public Shared Sub Fechar_Dia(cliente As String, utilizador As String)
        Throw New NotImplementedException()
    End Sub

    Public Shared Function Ficha(id As String) As clsCartas_Porte
        Throw New NotImplementedException()
    End Function

    Public Shared Function Duplicar(cp As clsCartas_Porte) As clsCartas_Porte
        Throw New NotImplementedException()
    End Function

    Public Shared Sub Inserir(cp As clsCartas_Porte, tipo As TipoEtiqueta)
        Throw New NotImplementedException()
    End Sub

    Public Shared Sub Alterar(cp As clsCartas_Porte, username As String, tipo As TipoEtiqueta, flag As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Shared Function getCartasPorteAvisosExtras(username As String, servico As String, cpOrigem As String, cidadeOrigem As String, paisOrigem As String, cpDestino As String, cidadeDestino As String, paisDestino As String, tipoPacote As String) As List(Of String)
        Throw New NotImplementedException()
    End Function

    ''' <summary>The notes closed on that day, for the day-closing sheet.</summary>
    Public Shared Function Fecho_Dia(cliente As String, dia As Date) As DataTable
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
