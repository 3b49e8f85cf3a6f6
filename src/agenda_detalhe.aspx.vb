' Edits one address-book contact for the user in the session, or creates a new one. On first load
' it binds the country list and defaults it to "PT". If a "contacto" query value is given, it
' loads that record and fills the form. Choosing a country shows a cached state list only for "US"
' or "CA". Typing a postal code looks up localities, and a radio-list pick commits the code and
' locality through the popups. Saving inserts the record when the hidden ID is empty and updates
' it otherwise, then redirects to the agenda list.
Imports System.Web.UI.WebControls

Public Class cliente_agenda_detalhe
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents txtCodigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtNome As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtContacto As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtTelefone As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtMorada1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator2 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtMorada2 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPais As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents RequiredFieldValidator5 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lblUSA_Estado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents cboEstado As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtCP As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator3 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents pceCP As Global.AjaxControlToolkit.PopupControlExtender
    Protected WithEvents txtCidade As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator4 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rbCPs As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents up2 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents Panel2 As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents pceLocalidade As Global.AjaxControlToolkit.PopupControlExtender
    Protected WithEvents txtEmail As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnGravar As Global.System.Web.UI.WebControls.Button
    Protected WithEvents txtID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As Global.ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, Global.ASP.global_asax)
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Page.IsPostBack = False Then

            'Alterar o titulo da página
            CType(Master.FindControl("lblTitulo"), Label).Text = "Contacto"

            'Popular a lista de paises
            txtPais.DataSource = BLL.bllPaises.Lista()
            txtPais.DataTextField = "Nome"
            txtPais.DataValueField = "Pais"
            txtPais.DataBind()

            'Definir o pais predeterminado
            txtPais.SelectedValue = "PT"

            ' Only the field names are set here; the state list gets its data later in
            ' txtPais_SelectedIndexChanged, and only for "US" or "CA".
            cboEstado.DataTextField = "Nome"
            cboEstado.DataValueField = "Estado"

            'Verificar se esta a editar
            If Request.QueryString("contacto") IsNot Nothing Then

                'Popular os dados do contacto para edicao
                Dim cliente As String = CType(Session("User"), Classes.clsUtilizadores).Username

                Dim Endereco As Classes.clsEnderecos
                ' A query value that is not a GUID makes this constructor throw before any lookup
                ' runs.
                Dim idcontacto As Guid = New Guid(Request.QueryString("contacto"))

                ' The lookup is scoped by the session username as well as the ID. When it returns
                ' Nothing, the form stays blank and txtID stays empty, so a later save inserts a
                ' new record.
                Endereco = BLL.bllEnderecos.Ficha(cliente, idcontacto)

                If Endereco IsNot Nothing Then
                    txtID.Value = Request.QueryString("contacto")
                    txtCodigo.Text = Endereco.Codigo
                    txtNome.Text = Endereco.Nome
                    txtContacto.Text = Endereco.Contacto
                    txtTelefone.Text = Endereco.Telefone
                    txtMorada1.Text = Endereco.Morada1
                    txtMorada2.Text = Endereco.Morada2
                    txtCP.Text = Endereco.CodigoPostal
                    txtCidade.Text = Endereco.Cidade

                    txtPais.SelectedValue = Endereco.Pais

                    ' cboEstado has no items yet. The DropDownList keeps this value pending and
                    ' applies it when the call below binds the US or CA list.
                    cboEstado.SelectedValue = If(String.IsNullOrEmpty(Endereco.USA_Estado), Nothing, Endereco.USA_Estado)

                    txtEmail.Text = Endereco.Email

                    ' The handler is called directly so the state list is bound and shown for the
                    ' loaded country. e is passed as Nothing because the handler never reads it.
                    Call txtPais_SelectedIndexChanged(sender, Nothing)

                End If


            End If

        End If

    End Sub

    Protected Sub txtCP_TextChanged(sender As Object, e As EventArgs) Handles txtCP.TextChanged

        'Validar se o textbox esta preenchido
        If Not String.IsNullOrEmpty(txtCP.Text) Then
            'Testar se tem mais de 3 digitos
            If txtCP.Text.Length > 3 Then

                'Obter a listagem de localidades
                rbCPs.DataTextField = "Descricao"
                rbCPs.DataValueField = "Codigo_Postal"

                'Testar se Tens só 1
                rbCPs.DataSource = BLL.bllCodigos_Postais.Ver_Codigos_Postais(txtPais.SelectedValue, txtCP.Text)
                ' With zero rows, the empty table is bound, which clears the list. With one row,
                ' Localidade goes straight into the city and nothing is offered. With more rows,
                ' they stay bound for the user to pick.
                If rbCPs.DataSource IsNot Nothing Then
                    If CType(rbCPs.DataSource, DataTable).Rows.Count = 0 Then

                    ElseIf CType(rbCPs.DataSource, DataTable).Rows.Count = 1 Then

                        'A cidade recebe o texto
                        txtCidade.Text = IIf(CType(rbCPs.DataSource, DataTable).Rows(0).Item("Localidade") Is DBNull.Value, "", CType(rbCPs.DataSource, DataTable).Rows(0).Item("Localidade"))

                        ' Unbinding here makes the DataBind below empty the radio list, because
                        ' the single match was already applied.
                        rbCPs.DataSource = Nothing

                    End If
                End If


                ' Binds whichever source remains, including Nothing, so an earlier list of choices
                ' never lingers.
                rbCPs.DataBind()

            End If
        End If

    End Sub

    Protected Sub rbCPs_SelectedIndexChanged(sender As Object, e As EventArgs)

        If Not String.IsNullOrEmpty(rbCPs.SelectedValue) Then
            ' The chosen postal code is written back into txtCP through its popup extender.
            pceCP.Commit(rbCPs.SelectedValue)
            ' The code suffix is stripped from the item text to get the locality: "Lisboa
            ' (1000-001)" with value "1000-001" commits "Lisboa".
            pceLocalidade.Commit(rbCPs.SelectedItem.Text.Replace(" (" & rbCPs.SelectedValue & ")", ""))
        Else
            pceLocalidade.Cancel()
            pceCP.Cancel()
        End If

        ' Clearing the selection lets the same entry be picked again and still raise a change.
        rbCPs.ClearSelection()

    End Sub

    Protected Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click

        Try
            'Limpar variavel de sessao
            Context.Session("Agenda") = Nothing

            Dim endereco As New Classes.clsEnderecos

            ' The hidden ID is empty for a new contact and holds the query GUID when editing.
            endereco.ID_Endereco = txtID.Value

            endereco.Codigo = txtCodigo.Text
            endereco.Nome = txtNome.Text
            endereco.Contacto = txtContacto.Text
            endereco.Telefone = txtTelefone.Text

            endereco.Morada1 = txtMorada1.Text
            endereco.Morada2 = txtMorada2.Text
            endereco.CodigoPostal = txtCP.Text
            endereco.Cidade = txtCidade.Text
            endereco.Pais = txtPais.SelectedValue
            endereco.Email = txtEmail.Text
            ' SelectedValue is read even when the state list is hidden, so the record takes
            ' whatever the list currently holds.
            endereco.USA_Estado = cboEstado.SelectedValue
            ' The owner always comes from the session user, never from the form.
            endereco.Cliente = CType(Session("User"), Classes.clsUtilizadores).Username

            ' An empty hidden ID selects insert; any other value selects update of that record.
            If txtID.Value = "" Then
                Call BLL.bllEnderecos.Inserir(endereco)
                Response.Redirect("~/cliente/agenda.aspx")
            Else
                Call BLL.bllEnderecos.Alterar(endereco)
                Response.Redirect("~/cliente/agenda.aspx")
            End If

        Catch ex As Exception
            ' The exception text is appended to the message, and the user stays on the form with
            ' the entered values.
            Call clsFuncoes_Auxiliares.UserMsgBox(Me, "Erro ao gravar os dados!" & ex.Message)
        End Try

    End Sub

    Protected Sub txtPais_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' Each branch resets and rebinds the list, so switching between "US" and "CA" replaces the
        ' items.
        If txtPais.SelectedValue = "US" Then

            cboEstado.DataSource = Nothing
            cboEstado.DataSource = getUSEstados()
            cboEstado.DataBind()
            cboEstado.Visible = True

        ElseIf txtPais.SelectedValue = "CA" Then

            cboEstado.DataSource = Nothing
            cboEstado.DataSource = getCAEstados()
            cboEstado.DataBind()
            cboEstado.Visible = True

        Else
            cboEstado.Visible = False
        End If

        ' The label simply follows the list's visibility.
        lblUSA_Estado.Visible = cboEstado.Visible

    End Sub

    Public Function getUSEstados() As List(Of Classes.PaisEstado)

        ' Cache is shared across all users and requests. The first request loads the states from
        ' BLL, and later requests reuse them until the cache evicts the entry.
        If Cache("USEstados") Is Nothing Then
            Cache("USEstados") = BLL.bllPaises.Estados("US")
        End If

        Return Cache("USEstados")

    End Function

    Public Function getCAEstados() As List(Of Classes.PaisEstado)

        ' Same pattern as getUSEstados, under its own cache key so the two countries never mix.
        If Cache("CAEstados") Is Nothing Then
            Cache("CAEstados") = BLL.bllPaises.Estados("CA")
        End If

        Return Cache("CAEstados")

    End Function

End Class
