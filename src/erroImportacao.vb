''' <summary>One line of the address book import that was not loaded, with the reason.</summary>
Public Class erroImportacao
    Public Property Linha As String
    Public Property Erro As String
End Class
