Imports Classes
Imports DAL

Namespace BLL

Partial Public Class bllCartas_Porte

    Public Shared Function Carta_Porte_Etiqueta(cartaPorte As Integer, serie As String, formato As FormatoEtiqueta, posicao As Integer) As IEnumerable(Of EtiquetaPDFReturn)
        Throw New NotImplementedException()
    End Function

    Public Shared Function Carta_Porte_Etiqueta_ID(id As String, formato As FormatoEtiqueta, posicao As Integer) As IEnumerable(Of EtiquetaPDFReturn)
        Throw New NotImplementedException()
    End Function

    Public Shared Function Carta_Porte_Etiqueta_Resumo(id As String) As EtiquetaPDFReturn
        Throw New NotImplementedException()
    End Function

End Class

End Namespace
