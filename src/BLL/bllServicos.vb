Imports Classes
Imports DAL

Namespace BLL

Public Class bllServicos

    Public Shared Function ver_Precos(username As String, pais As String, tipoPacote As String, peso As Decimal, comprimento As Decimal, largura As Decimal, altura As Decimal, nVolumes As Integer) As DataTable
        Throw New NotImplementedException()
    End Function

    Public Shared Function ServicosPaisCodigoPostal(paisOrigem As String, paisDestino As String, username As String, cpOrigem As String, cpDestino As String, servicoSelecionado As String) As List(Of clsServicos)
        Throw New NotImplementedException()
    End Function

    Public Shared Function Ficha(servico As String) As clsServicos
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
