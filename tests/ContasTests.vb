''' <summary>
''' Checks site sign-in with the seeded account: the right password reaches the pending terms page
''' and sets the .PORTAL cookie, while a wrong one gets an error message and no cookie.
''' </summary>
Public Class EntradaTests

    <Fact>
    Public Sub A_conta_semeada_entra_e_segue_para_os_termos_pendentes()
        Dim s = Sitio.Entrar()
        Assert.Contains("/cliente/termos.aspx", s.Url)
        Assert.Contains(".PORTAL", s.Cookies.GetCookieHeader(New Uri(Sitio.Base)))
    End Sub

    <Fact>
    Public Sub Uma_password_errada_e_recusada_com_mensagem_e_sem_cookie()
        Dim s = Sitio.Entrar("demo", "errada")
        Assert.Contains("Utilizador ou password inválidos.", s.Html)
        Assert.DoesNotContain(".PORTAL", s.Cookies.GetCookieHeader(New Uri(Sitio.Base)))
    End Sub

End Class
