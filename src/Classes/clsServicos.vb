Namespace Classes

<Serializable>
Public Class clsServicos
    Public Property Servico As String = ""
    Public Property Nome As String = ""
    ''' <summary>
    ''' N_Volumes_MAX is 0 until it is set.
    ''' </summary>
    Public Property N_Volumes_MAX As Integer
    Public Property CobrancaDinheiro As Boolean
    ''' <summary>
    ''' Both lists start empty, so they can be filled without a null check.
    ''' </summary>
    Public Property Pacotes As New List(Of ServicoPacotesPesos)
    Public Property Recolha_Entrega As Boolean
    Public Property Cobranca As Boolean
    Public Property Entrega_Sabado As Boolean
    Public Property Empresa As String = ""
    Public Property AgendamentoEntrega As Boolean
    Public Property AgendamentoRecolha As Boolean
    Public Property DAC As Boolean
    Public Property Seguro As Boolean
    Public Property TipoVolumesExtras As New List(Of TipoVolumeExtra)
    ''' <summary>
    ''' Conversao and Taxa_Combustivel are strings defaulting to "0", so parsing a fresh instance
    ''' gives zero rather than failing on an empty string.
    ''' </summary>
    Public Property Conversao As String = "0"
    Public Property Taxa_Combustivel As String = "0"
End Class

End Namespace
