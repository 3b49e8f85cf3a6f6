Namespace Classes

''' <summary>
''' Holds a type code and its description; both start empty on a new instance.
''' </summary>
<Serializable>
Public Class clsTiposDestinatario
    Public Property TipoDestinatario As String = ""
    Public Property Descricao As String = ""
End Class

End Namespace
