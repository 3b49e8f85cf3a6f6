Namespace Classes

<Serializable>
Public Class clsCP_Pacotes
    ''' <summary>
    ''' Once another constructor exists, a parameterless one must be declared explicitly, or New
    ''' clsCP_Pacotes() would not compile.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The tests pass the package's 1-based position here, for example 1 and 2 for a two-package
    ''' note.
    ''' </summary>
    Public Sub New(id As Integer)
        Id_Pacote = id
    End Sub

    Public Property Id_Pacote As Integer
    Public Property Tipo_Pacote As String = ""
    Public Property Descricao As String = ""
    Public Property Peso As Decimal
    Public Property Altura As Decimal
    Public Property Largura As Decimal
    Public Property Comprimento As Decimal
End Class

End Namespace
