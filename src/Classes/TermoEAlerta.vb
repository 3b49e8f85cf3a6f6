Namespace Classes

''' <summary>
''' Instances fill the Session("Termos") list; a non-empty list makes SiteMaster redirect to the
''' terms page.
''' </summary>
<Serializable>
Public Class TermoEAlerta
    Public Property Versao As Integer
    Public Property Titulo As String = ""
    Public Property Descricao As String = ""
    Public Property TextoAceitacao As String = ""
    Public Property ForcaAceitacao As Boolean
End Class

End Namespace
