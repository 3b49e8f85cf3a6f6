Imports Classes

''' <summary>
''' Writes the label held in Session(ID) (an EtiquetaPDFReturn put there by the page that opened this window) as an
''' inline PDF. When the key holds no label (an old link, an expired session), the page's own markup says so, with
''' the status 404.
''' </summary>
Public Class Mapas_printetiqueta
    Inherits System.Web.UI.Page

    Private _enviado As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim chave As String = Request.QueryString("ID")
        Dim etiqueta As EtiquetaPDFReturn = Nothing
        If Not String.IsNullOrEmpty(chave) Then etiqueta = TryCast(Session(chave), EtiquetaPDFReturn)
        If etiqueta Is Nothing OrElse etiqueta.PDF Is Nothing OrElse etiqueta.PDF.Length = 0 Then
            Response.StatusCode = 404
            Response.TrySkipIisCustomErrors = True
            Return
        End If

        Response.Clear()
        Response.ContentType = "application/pdf"
        Response.AddHeader("Content-Disposition", "inline; filename=""" & NomeFicheiro(etiqueta.Nome) & ".pdf""")
        Response.Cache.SetCacheability(HttpCacheability.Private)
        Response.BinaryWrite(etiqueta.PDF)
        Response.Flush()
        _enviado = True
        Context.ApplicationInstance.CompleteRequest()
    End Sub

    ''' <summary>Nothing of the markup goes after the PDF.</summary>
    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        If Not _enviado Then MyBase.Render(writer)
    End Sub

    ''' <summary>A file name safe inside the header's quotes.</summary>
    Private Shared Function NomeFicheiro(nome As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In If(nome, "")
            sb.Append(If(Char.IsLetterOrDigit(c) AndAlso AscW(c) < 128 OrElse c = "-"c OrElse c = "_"c, c, "_"c))
        Next
        Return If(sb.Length = 0, "etiqueta", sb.ToString())
    End Function

End Class
