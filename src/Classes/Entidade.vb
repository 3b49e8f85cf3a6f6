Namespace Classes

''' <summary>
''' A named party with NIF and a Particular flag; Morada starts as Nothing.
''' </summary>
<Serializable>
Public Class Entidade
    Public Property Nome As String = ""
    Public Property NIF As String = ""
    Public Property Particular As Boolean
    Public Property Morada As EntidadeMorada
End Class

End Namespace
