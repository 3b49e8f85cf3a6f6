Namespace Classes

''' <summary>
''' One line of volumes: a Short count plus a weight and three dimensions.
''' </summary>
<Serializable>
Public Class PedidoCotacaoVolume
    Public Property Volumes As Short
    Public Property Peso As Decimal
    Public Property Comprimento As Decimal
    Public Property Largura As Decimal
    Public Property Altura As Decimal
End Class

End Namespace
