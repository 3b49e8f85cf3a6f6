Imports BLL

''' <summary>The sign-in: checks the pair against the accounts and opens the session.</summary>
Public Class _Default
    Inherits System.Web.UI.Page

    Protected WithEvents txtUtilizador As TextBox
    Protected WithEvents txtPassword As TextBox
    Protected WithEvents btnEntrar As Button
    Protected WithEvents lblMensagem As Label

    ''' <summary>
    ''' Login receives the password's SHA-1 hash in Base64, not the typed text.
    ''' </summary>
    Protected Sub btnEntrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEntrar.Click
        Dim utilizador As String = txtUtilizador.Text.Trim()
        If Not bllUtilizadores.Login(utilizador, DAL.Seguranca.Hash(txtPassword.Text, "SHA")) Then
            lblMensagem.Text = "Utilizador ou password inválidos."
            Return
        End If
        ' The profile and pending terms go into the session before the cookie is set.
        ' Application_AcquireRequestState fills the same keys when a later request has the cookie
        ' but no session.
        Session("User") = bllUtilizadores.FichaCompleta(utilizador)
        Session("Termos") = bllUtilizadores.TermosPendentes(utilizador)
        ' Passing False makes the cookie non-persistent.
        FormsAuthentication.SetAuthCookie(utilizador, False)
        Dim destino As String = Request.QueryString("ReturnUrl")
        ' Only a ReturnUrl starting with / is followed, such as /cliente/historico.aspx. Any other
        ' value, or none, goes to registo_envios.aspx.
        If String.IsNullOrEmpty(destino) OrElse Not destino.StartsWith("/") Then destino = "~/cliente/registo_envios.aspx"
        Response.Redirect(destino)
    End Sub

End Class
