Namespace Classes

<Serializable>
Public Class ServicoPacotesPesos
    ''' <summary>
    ''' Both strings start empty rather than Nothing on a new instance.
    ''' </summary>
    Public Property Pacote As String = ""
    Public Property PacoteNome As String = ""
End Class

End Namespace
