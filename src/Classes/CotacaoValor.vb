Namespace Classes

''' <summary>
''' One service's quote: the service and its name, its volumes and extras, amounts from base value
''' through fuel surcharge to total, and Erros text.
''' </summary>
<Serializable>
Public Class CotacaoValor
    Public Property Servico As String = ""
    Public Property Nome As String = ""
    Public Property TabelaGeral As String = ""
    Public Property Volumes As New List(Of PedidoCotacaoVolume)
    Public Property Extras As New List(Of clsSimples)
    Public Property Valor As Decimal
    Public Property TaxaCombustivel As Decimal
    Public Property ValorFinal As Decimal
    Public Property ValorTotal As Decimal
    Public Property Erros As String = ""
End Class

End Namespace
