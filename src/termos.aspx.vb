' Shows the first pending term or alert from the session list "Termos" and records the user's
' response to it. Page_Load keeps the shown item in "TermoAtual", and the button handler reads it
' back. The handler requires the confirmation box when acceptance is forced, passes the version to
' bllUtilizadores.AceitarTermoEAlerta, removes the item from the list and redirects, so each visit
' works through the next remaining item.
Option Strict On
Option Explicit On
Imports Classes
Imports BLL
Imports System.Web
Imports System.Web.UI.WebControls

Partial Class cliente_termos
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then

            Dim lblTitulo As Label = DirectCast(Me.Master.FindControl("lblTitulo"), Label)

            Dim listaTermos As List(Of TermoEAlerta) = CType(Session("Termos"), List(Of TermoEAlerta))
            ' With nothing pending, the user is sent to registo_envios.aspx, and Redirect ends the
            ' response so the Item(0) read below is not reached.
            If listaTermos Is Nothing OrElse listaTermos.Count = 0 Then
                Response.Redirect("registo_envios.aspx")
            End If
            Dim termo As TermoEAlerta = listaTermos.Item(0)

            lblTitulo.Text = termo.Titulo
            divTermo.InnerHtml = termo.Descricao
            cbConfirmo.Text = termo.TextoAceitacao
            ' When acceptance is forced, the checkbox shows and the button starts disabled and
            ' reads "Aceitar". Otherwise the page shows a plain "Fechar" button with no checkbox.
            cbConfirmo.Visible = termo.ForcaAceitacao
            btnAceitar.Enabled = Not termo.ForcaAceitacao
            btnAceitar.Text = If(termo.ForcaAceitacao, "Aceitar", "Fechar")

            ' Kept in session so the click handler knows which item and version this page showed.
            Session("TermoAtual") = termo

        End If

    End Sub

    Protected Sub btnAceitar_Click(sender As Object, e As EventArgs) Handles btnAceitar.Click
        Try
            Dim termoAtual As TermoEAlerta = CType(Session("TermoAtual"), TermoEAlerta)
            If termoAtual Is Nothing Then
                Throw New Exception("Termo Inválido")
            End If


            ' The checkbox is checked again on the server, so a forced term cannot be recorded
            ' without it.
            If termoAtual.ForcaAceitacao AndAlso Not Me.cbConfirmo.Checked Then
                Throw New Exception("Não aceitou as condições!")
            End If

            ' Items that do not force acceptance reach this call too, so closing an alert also
            ' passes its version to AceitarTermoEAlerta.
            Call bllUtilizadores.AceitarTermoEAlerta(System.Web.HttpContext.Current.User.Identity.Name,
                                                     termoAtual.Versao)

            Dim listaTermos As List(Of TermoEAlerta) = CType(Session("Termos"), List(Of TermoEAlerta))
            If Not listaTermos Is Nothing Then
                listaTermos.Remove(termoAtual)
            End If

            ' An emptied list is stored as Nothing, which Page_Load treats the same as having no
            ' pending items.
            Session("Termos") = If(listaTermos Is Nothing OrElse listaTermos.Count = 0, Nothing, listaTermos)

            If IsLocalUrl(Me.Request.QueryString("ReturnUrl")) Then
                Me.Response.Redirect(Me.Request.QueryString("ReturnUrl"))
            Else
                Me.Response.Redirect("registo_envios.aspx")
            End If
        Catch ex As Exception
            Me.lblErro.Text = "Erro ao registar os dados!" + System.Environment.NewLine + ex.Message
        End Try

    End Sub

    Private Shared Function IsLocalUrl(url As String) As Boolean
        If String.IsNullOrEmpty(url) Then Return False
        For Each c As Char In url
            If Char.IsControl(c) Then Return False
        Next
        If url.StartsWith("\") Then Return False
        If url.StartsWith("/") Then
            Return url.Length = 1 OrElse (url(1) <> "/"c AndAlso url(1) <> "\"c)
        End If
        If url.StartsWith("~/") Then
            Return url.Length = 2 OrElse (url(2) <> "/"c AndAlso url(2) <> "\"c)
        End If
        Dim absolute As Uri = Nothing
        Return Not Uri.TryCreate(url, UriKind.Absolute, absolute) AndAlso Not url.Contains(":")
    End Function

End Class
