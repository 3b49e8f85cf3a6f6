Namespace Classes

''' <summary>
''' bllEnderecos.Lista returns these. enderecos.ashx filters them by Nome and serializes each public
''' property as a JSON field.
''' </summary>
<Serializable>
Public Class clsEnderecos
    Public Property ID_Endereco As String = ""
    Public Property Codigo As String = ""
    ''' <summary>
    ''' Nome must not be Nothing, because the handler calls Nome.IndexOf on every item.
    ''' </summary>
    Public Property Nome As String = ""
    Public Property Contacto As String = ""
    Public Property Telefone As String = ""
    Public Property Morada1 As String = ""
    Public Property Morada2 As String = ""
    Public Property CodigoPostal As String = ""
    Public Property Cidade As String = ""
    Public Property Pais As String = ""
    Public Property Email As String = ""
    Public Property USA_Estado As String = ""
    Public Property Cliente As String = ""
End Class

End Namespace
