Namespace ASP

    Public Class global_asax
        Inherits HttpApplication

        Protected Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
            ' Half hours "00:00" to "23:30"; "00:00" also stands for "no second window".
            Dim horas As New List(Of String)
            For m As Integer = 0 To 24 * 60 - 30 Step 30
                horas.Add(String.Format("{0:00}:{1:00}", m \ 60, m Mod 60))
            Next
            Application("HorasAgendaEntrega") = horas
            Application("ListaFeriados") = BLL.bllFeriados.Lista()
        End Sub

        ''' <summary>The forms cookie outlives the session (a restart of the site): reopen it as the sign-in does.</summary>
        Protected Sub Application_AcquireRequestState(ByVal sender As Object, ByVal e As EventArgs)
            If Context.Session Is Nothing OrElse Not Request.IsAuthenticated OrElse Session("User") IsNot Nothing Then Return
            Session("User") = BLL.bllUtilizadores.FichaCompleta(User.Identity.Name)
            Session("Termos") = BLL.bllUtilizadores.TermosPendentes(User.Identity.Name)
        End Sub

    End Class

End Namespace
