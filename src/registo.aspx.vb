' Registration page that collects a person's or company's details and submits them for approval.
' On first load it sets the master page title and fills the country list from
' BLL.bllPaises.Lista(), preselecting "PT". On a valid click of the register button it copies the
' form into a new Classes.Entidade and passes it to BLL.Entidades.InserirRegisto. On success it
' writes an alert, clears the form and writes a redirect to ../default.aspx; if anything throws,
' it writes an alert with the error text instead.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class cliente_registo
    Inherits System.Web.UI.Page

    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub btnRegistar_Click(sender As Object, e As EventArgs) Handles btnRegistar.Click
        If Page.IsValid Then

            Try

                ' The nested address objects must be created before their fields are set, or the
                ' assignments below throw NullReferenceException.
                Dim objEntidade As New Classes.Entidade
                objEntidade.Morada = New Classes.EntidadeMorada
                objEntidade.Morada.Morada = New Classes.clsMorada
                objEntidade.Nome = txtNome.Text
                objEntidade.Morada.Morada.Morada1 = txtMorada.Text
                objEntidade.Morada.Morada.CodigoPostal = txtCodigoPostal.Text

                objEntidade.Morada.Morada.Cidade = txtLocalidade.Text

                ' Stores the country code from DataValueField "Pais", not the displayed name.
                objEntidade.Morada.Morada.Pais = txtPais.SelectedValue

                objEntidade.Morada.Morada.Telefone = txtTelefone.Text

                objEntidade.Morada.Morada.Email = txtEmail.Text
                objEntidade.Morada.Morada.Contacto = txtContacto.Text

                objEntidade.NIF = txtNif.Text

                ' Only the value "1" counts as particular; any other value, or no selection, gives
                ' False.
                objEntidade.Particular = (rbParticular.SelectedValue = "1")

                'Inserir na BD
                BLL.Entidades.InserirRegisto(objEntidade)

                Response.Write("<script language=javascript>" & _
                  "alert('O seu registo foi inserido com sucesso!\nEspere pela aprovação do seu registo.\nObrigado.')" & _
                  "</script>")

                'LIMPAR OS FORMS
                txtNome.Text = ""
                txtMorada.Text = ""
                txtLocalidade.Text = ""
                txtCodigoPostal.Text = ""
                ' "PT" must be one of the items bound in Page_Load, or setting SelectedValue
                ' throws.
                txtPais.SelectedValue = "PT"
                txtContacto.Text = ""
                txtTelefone.Text = ""
                txtEmail.Text = ""
                txtNif.Text = ""
                rbParticular.SelectedValue = Nothing

                ' Written after the alert script, so the browser shows the message before
                ' navigating away.
                Response.Write("<script>window.location.href='../default.aspx';</script>")

            Catch ex As Exception

                ' Encoding the message keeps quotes or line breaks in it from ending the
                ' JavaScript string early.
                Response.Write("<script language=javascript>" &
                    "alert(""Erro criar o registo!\n" & HttpUtility.JavaScriptStringEncode(ex.Message) & """)" &
                    "</script>")

            End Try

        End If

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Binding only on first load lets postbacks keep the list items and the user's selected
        ' country.
        If Not Page.IsPostBack Then

            Dim lblTitulo As Label
            ' The master page must contain a Label with this ID, or CType gives Nothing and the
            ' next line throws.
            lblTitulo = CType(Master.FindControl("lblTitulo"), Label)
            lblTitulo.Text = "Registo"


            'Preencher os campos
            txtPais.DataSource = BLL.bllPaises.Lista()
            txtPais.DataTextField = "Nome"
            txtPais.DataValueField = "Pais"
            txtPais.DataBind()

            'SET DEFAULT
            txtPais.SelectedValue = "PT"


        End If
    End Sub
End Class
