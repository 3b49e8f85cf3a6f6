Namespace Classes

''' <summary>
''' One holiday, as bllFeriados.Lista reads it from the feriados table.
''' </summary>
<Serializable>
Public Class Feriado
    Public Property Dia As Date
    Public Property Descricao As String = ""
End Class

End Namespace
