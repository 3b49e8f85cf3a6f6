Namespace Classes

''' <summary>
''' ucContacto.Morada builds this from its fields. Pais takes the drop-down's selected value, a code
''' such as PT.
''' </summary>
<Serializable>
Public Class clsMorada
    Public Property Morada1 As String = ""
    Public Property CodigoPostal As String = ""
    Public Property Cidade As String = ""
    Public Property Pais As String = ""
    Public Property Telefone As String = ""
    Public Property Email As String = ""
    Public Property Contacto As String = ""
End Class

End Namespace
