Namespace Classes

''' <summary>
''' One row of paises_estados, with a subdivision code and its name.
''' </summary>
<Serializable>
Public Class PaisEstado
    Public Property Estado As String = ""
    Public Property Nome As String = ""
End Class

End Namespace
