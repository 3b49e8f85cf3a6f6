Imports Classes
Imports DAL

Namespace BLL

Partial Public Class bllUtilizadores

    Public Shared Function PedirCotacao(p As Classes.PedidoCotacao) As List(Of CotacaoValor)
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
