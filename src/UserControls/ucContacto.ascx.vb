Imports Classes

''' <summary>The fields of an address; Morada gives them as a clsMorada.</summary>
Public Class UserControls_ucContacto
    Inherits UserControl

    Protected WithEvents txtMorada1 As TextBox
    Protected WithEvents txtCodigoPostal As TextBox
    Protected WithEvents txtCidade As TextBox
    Protected WithEvents txtPais As DropDownList
    Protected WithEvents txtTelefone As TextBox
    Protected WithEvents txtEmail As TextBox
    Protected WithEvents txtContacto As TextBox

    ''' <summary>
    ''' The countries are bound only on the first load. On postbacks the list and the user's choice
    ''' come back from view state, and rebinding would reset them to PT.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            txtPais.DataSource = BLL.bllPaises.Lista()
            txtPais.DataTextField = "Nome"
            txtPais.DataValueField = "Pais"
            txtPais.DataBind()
            ' If the bound list has no PT item, setting SelectedValue throws
            ' ArgumentOutOfRangeException.
            txtPais.SelectedValue = "PT"
        End If
    End Sub

    ''' <summary>
    ''' A new clsMorada is built on every read from the current, untrimmed field texts. Changing the
    ''' returned object does not write back to the fields.
    ''' </summary>
    Public ReadOnly Property Morada As clsMorada
        Get
            Return New clsMorada With {.Morada1 = txtMorada1.Text, .CodigoPostal = txtCodigoPostal.Text, .Cidade = txtCidade.Text,
                .Pais = txtPais.SelectedValue, .Telefone = txtTelefone.Text, .Email = txtEmail.Text, .Contacto = txtContacto.Text}
        End Get
    End Property

End Class
