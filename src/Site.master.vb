Imports Classes

''' <summary>The master page of the client pages: title, menu, and the redirects to the pending
''' terms and to the profile that must be brought up to date.</summary>
Public Class SiteMaster
    Inherits System.Web.UI.MasterPage

    Protected WithEvents lblTitulo As Label

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Dim user = TryCast(Session("User"), clsUtilizadores)
        If user Is Nothing Then Return
        Dim pagina As String = IO.Path.GetFileName(Request.Path).ToLower()
        If pagina = "termos.aspx" OrElse pagina = "atualizarficha.aspx" Then Return
        Dim termos = TryCast(Session("Termos"), List(Of TermoEAlerta))
        Dim returnUrl As String = "?ReturnUrl=" & HttpUtility.UrlEncode(Request.RawUrl)
        If termos IsNot Nothing AndAlso termos.Count > 0 Then
            Response.Redirect("~/cliente/termos.aspx" & returnUrl)
        ElseIf user.AtualizarDados Then
            Response.Redirect("~/cliente/atualizarficha.aspx" & returnUrl)
        End If
    End Sub

End Class
