Namespace Classes

''' <summary>
''' A pickup for a client: its type, notes, a requested date with a final date, a second start and
''' end pair, the pickup address and its volumes; MoradaRecolha and Volumes start as new objects.
''' </summary>
<Serializable>
Public Class Recolha
    Public Property Cliente As String = ""
    Public Property Operador As String = ""
    Public Property Tipo As RecolhaTipos
    Public Property Observacoes As String = ""
    Public Property DataRecolhaPedida As Date
    Public Property DataRecolhaPedidaFinal As Date
    Public Property DataRecolhaPedidaInicial2 As Date
    Public Property DataRecolhaPedidaFinal2 As Date
    Public Property MoradaRecolha As New clsMorada
    Public Property Volumes As New List(Of RecolhaVolume)
End Class

End Namespace
