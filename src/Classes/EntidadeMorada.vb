Namespace Classes

''' <summary>
''' Wraps a single clsMorada, which stays Nothing until it is assigned.
''' </summary>
<Serializable>
Public Class EntidadeMorada
    Public Property Morada As clsMorada
End Class

End Namespace
