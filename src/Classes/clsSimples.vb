Namespace Classes

''' <summary>
''' Holds a code and name pair; both strings start empty on a new instance.
''' </summary>
<Serializable>
Public Class clsSimples
    Public Property Codigo As String = ""
    Public Property Nome As String = ""
End Class

End Namespace
