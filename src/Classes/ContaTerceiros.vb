Namespace Classes

''' <summary>
''' One third-party account of a user, as FichaCompleta fills it from contas_terceiros.
''' </summary>
<Serializable>
Public Class ContaTerceiros
    Public Property Conta As String = ""
End Class

End Namespace
