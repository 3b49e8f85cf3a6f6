' Lets a signed-in customer review and save the profile object kept in session under "User". The
' first load binds the country list and fills the fields from that object. Saving copies the
' fields back onto it, passes it to bllUtilizadores.ValidarFicha and stores it again, then
' redirects to ReturnUrl when IsLocalUrl accepts it. Typing a postal code looks up matches for the
' chosen country: a single match fills the city directly, while several are offered in rbCPs,
' where picking one commits code and locality through pceCP and pceLocalidade.
Option Strict On
Option Explicit On

Imports Classes
Imports BLL
Imports DAL
Imports System.Web
Imports System.Web.UI.WebControls


Partial Class cliente_atualizarficha
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Commits the picked code to pceCP and the item text without its " (code)" suffix to
    ''' pceLocalidade. For example, text "Lisboa (1000-001)" with value "1000-001" commits "Lisboa".
    ''' An empty selection cancels both instead.
    ''' </summary>
    Protected Sub rbCPs_SelectedIndexChanged(sender As Object, e As EventArgs)

        If Not String.IsNullOrEmpty(Me.rbCPs.SelectedValue) Then

            Me.pceCP.Commit(Me.rbCPs.SelectedValue)
            Me.pceLocalidade.Commit(Me.rbCPs.SelectedItem.Text.Replace(" (" + Me.rbCPs.SelectedValue + ")", ""))

        Else
            Me.pceLocalidade.Cancel()
            Me.pceCP.Cancel()
        End If

        ' Clearing the selection lets the same item raise SelectedIndexChanged again if it is
        ' picked after a later lookup.
        Me.rbCPs.ClearSelection()

    End Sub

    Protected Sub txtCP_TextChanged(sender As Object, e As EventArgs)

        ' Lookups start only with more than three characters, so "1000" queries but "100" does
        ' nothing.
        If Not String.IsNullOrEmpty(Me.txtCP.Text) AndAlso Me.txtCP.Text.Length > 3 Then

            rbCPs.DataTextField = "Descricao"
            rbCPs.DataValueField = "Codigo_Postal"
            rbCPs.DataSource = bllCodigos_Postais.Ver_Codigos_Postais(Me.txtPais.SelectedValue, txtCP.Text)

            If Not Me.rbCPs.DataSource Is Nothing Then
                ' Zero rows falls through and binds an empty list.
                If CType(Me.rbCPs.DataSource, DataTable).Rows.Count = 0 Then


                ElseIf CType(Me.rbCPs.DataSource, DataTable).Rows.Count = 1 Then

                    ' A single match needs no choice, so its Localidade goes straight into
                    ' txtCidade, with DBNull becoming "". The source is then dropped so the list
                    ' binds empty, and the typed postal code is left as it is.
                    Me.txtCidade.Text = CType(IIf(CType(Me.rbCPs.DataSource, DataTable).Rows(0)("Localidade") Is DBNull.Value, "", CType(Me.rbCPs.DataSource, DataTable).Rows(0)("Localidade")), String)

                    Me.rbCPs.DataSource = Nothing

                End If
            End If

            rbCPs.DataBind()

        End If

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs only on the first request, so postback values are not overwritten by the session
        ' copy.
        If Not Page.IsPostBack Then

            Dim lblTitulo As Label = DirectCast(Me.Master.FindControl("lblTitulo"), Label)
            lblTitulo.Text = "Ficha de Cliente"

            Me.txtPais.DataSource = bllPaises.Lista
            Me.txtPais.DataTextField = "Nome"
            Me.txtPais.DataValueField = "Pais"
            Me.txtPais.DataBind()

            ' PT is the default, replaced below by the user's own country when a session user
            ' exists.
            Me.txtPais.SelectedValue = "PT"

            Dim dataitem As clsUtilizadores

            dataitem = DirectCast(Session("User"), Classes.clsUtilizadores)
            ' Personalização do User (configurações default)
            If Not dataitem Is Nothing Then
                Me.txtPais.SelectedValue = dataitem.Pais
                Me.txtNome.Text = dataitem.Nome
                Me.txtContacto.Text = dataitem.Contacto
                Me.txtTelefone.Text = dataitem.Telefone
                Me.txtMorada1.Text = dataitem.Morada
                Me.txtCP.Text = dataitem.Codigo_Postal
                Me.txtCidade.Text = dataitem.Localidade
                Me.txtEmail.Text = dataitem.Email
                ' A null Particular maps to "0".
                Me.rbParticular.SelectedValue = CStr(If(dataitem.Particular.GetValueOrDefault(), 1, 0))
                Me.cbNotificacaoSMS.Checked = dataitem.NotificacaoSMS
                Me.cbNotificacaoEmail.Checked = dataitem.NotificacaoEmail
                Me.cbNotificacaoTelefone.Checked = dataitem.NotificacaoTelefone
            End If

        End If

    End Sub

    Protected Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click

        Try

            Dim clsItem As clsUtilizadores
            ' Reusing the session object keeps any properties the form does not edit.
            If Session("User") IsNot Nothing Then
                clsItem = CType(Session("User"), clsUtilizadores)
            Else
                clsItem = New clsUtilizadores
            End If

            clsItem.Username = System.Web.HttpContext.Current.User.Identity.Name

            clsItem.Nome = Me.txtNome.Text
            clsItem.Contacto = Me.txtContacto.Text
            clsItem.Telefone = Me.txtTelefone.Text
            clsItem.Morada = Me.txtMorada1.Text
            clsItem.Pais = Me.txtPais.SelectedValue
            clsItem.Codigo_Postal = Me.txtCP.Text
            clsItem.Localidade = Me.txtCidade.Text
            clsItem.Email = Me.txtEmail.Text
            ' Radio value "1" gives Particular = True, and any other integer value gives False.
            clsItem.Particular = If(CType(Me.rbParticular.SelectedValue, Integer) = 1, True, False)
            clsItem.NotificacaoSMS = Me.cbNotificacaoSMS.Checked
            clsItem.NotificacaoEmail = Me.cbNotificacaoEmail.Checked
            clsItem.NotificacaoTelefone = Me.cbNotificacaoTelefone.Checked
            ' An exception here skips the flag reset, the session store and the redirect, and its
            ' message is shown in lblResult.
            bllUtilizadores.ValidarFicha(clsItem) 'Necessário faltam campos!!!
            clsItem.AtualizarDados = False
            Session("User") = clsItem

            If IsLocalUrl(Me.Request.QueryString("ReturnUrl")) Then
                Me.Response.Redirect(Me.Request.QueryString("ReturnUrl"))
            Else
                Me.lblResult.Text = "Dados atualizados com sucesso!"
            End If
        Catch ex As Exception

            Me.lblResult.Text = ex.Message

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
