Imports System.Web.UI.WebControls
Imports BLL
Imports Classes

Partial Class cliente_alterar_pass
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs only on the first request and sets the master page's title label; the master must
    ''' contain a control named lblTitulo, because the lookup result is used without a Nothing
    ''' check.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Dim lbl As Label = Master.FindControl("lblTitulo")
            lbl.Text = "Alterar Password"
        End If
    End Sub


    Protected Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click
        Try
            ' Every outcome, success included, is reported by throwing an exception whose message
            ' the Catch writes to lblResult, so a mismatch stops here before any hashing or data
            ' call.
            If txtPassword_Nova.Text <> txtConfirmacao.Text Then
                Throw New Exception("A nova password não é igual à confirmação!")
            End If
            ' The old and new passwords are hashed with the same "SHA" option and sent with the
            ' username of the session user, so Session("User") must hold a clsUtilizadores.
            If bllUtilizadores.Alterar_Password(CType(Session("User"), clsUtilizadores).Username, DAL.Seguranca.Hash(txtPassword_Antiga.Text, "SHA"), DAL.Seguranca.Hash(txtPassword_Nova.Text, "SHA")) Then
                Throw New Exception("Password alterada com sucesso!")
            Else
                Throw New Exception("Erro ao alterar a password!")
            End If
        Catch ex As Exception
            lblResult.Text = ex.Message
        End Try
    End Sub
End Class
