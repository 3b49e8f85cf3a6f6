Namespace Classes

''' <summary>
''' A label file, with its name and PDF bytes; PDF starts as Nothing.
''' </summary>
<Serializable>
Public Class EtiquetaPDFReturn
    Public Property Nome As String = ""
    Public Property PDF As Byte()
End Class

End Namespace
