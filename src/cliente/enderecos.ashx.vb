Imports System.Web.Script.Serialization
Imports BLL

''' <summary>cliente/enderecos.ashx?q=text: the signed-in user's contacts whose name contains the text, as JSON
''' (for EnderecoAutoComplete in Scripts/autocomplete.js).</summary>
Public Class EnderecosHandler
    Implements IHttpHandler

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        ' A missing q becomes an empty string. IndexOf of an empty string is 0 for any name, so an
        ' empty query returns every contact.
        Dim q As String = If(context.Request.QueryString("q"), "").Trim()
        ' The filter runs in memory over the user's whole list and ignores case by the current
        ' culture, so q=mar matches Maria.
        Dim lista = bllEnderecos.Lista(context.User.Identity.Name).
            Where(Function(e) e.Nome.IndexOf(q, StringComparison.CurrentCultureIgnoreCase) >= 0).ToList()
        context.Response.ContentType = "application/json"
        context.Response.Write(New JavaScriptSerializer().Serialize(lista))
    End Sub

    ''' <summary>
    ''' True lets ASP.NET reuse one instance across requests. The handler keeps no fields, so
    ''' requests share no state.
    ''' </summary>
    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

End Class
