Namespace Classes

''' <summary>
''' Marked Serializable, which binary serialization needs. The strings start empty rather than
''' Nothing, so readers can concatenate or compare them without null checks.
''' </summary>
<Serializable>
Public Class RecolhaVolume
    Public Property Tipo As Byte
    Public Property Tipo_Pacote As String = ""
    Public Property TipoPacoteDescricao As String = ""
    Public Property Descricao As String = ""
    Public Property Volumes As Short
    Public Property Peso As Decimal
    Public Property Comprimento As Decimal
    Public Property Largura As Decimal
    Public Property Altura As Decimal
End Class

End Namespace
