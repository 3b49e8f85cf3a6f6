' Lists the session user's pickups between two dates typed into text boxes, which default to
' yesterday through today on the first load. Carregar_Dados binds the grid on every load, and the
' load button binds it again.
Imports System.Web.UI.WebControls

Public Class lstRecolhas
    Inherits System.Web.UI.Page

    Protected WithEvents CalendarExtender1 As Global.AjaxControlToolkit.CalendarExtender
    Protected WithEvents CalendarExtender2 As Global.AjaxControlToolkit.CalendarExtender
    Protected WithEvents dgListagem As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtData_Inicio As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtData_Fim As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnCarregar As Global.System.Web.UI.WebControls.Button
    Protected WithEvents Panel1 As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents btnInserir As Global.System.Web.UI.WebControls.Button

    Protected Sub dgListagem_PageIndexChanging(sender As Object, e As Web.UI.WebControls.GridViewPageEventArgs) Handles dgListagem.PageIndexChanging
        dgListagem.PageIndex = e.NewPageIndex
        ' This rebinds with the DataSource that Carregar_Dados set during Page_Load. Load runs
        ' before postback event handlers, so that source is already in place.
        dgListagem.DataBind()
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then
            Dim lbl As Label = Me.Master.FindControl("lblTitulo")
            lbl.Text = "Recolhas"

            ' Dates are written as dd-MM-yyyy and later read back with CDate under the current
            ' culture.
            txtData_Inicio.Text = Now.AddDays(-1).ToString("dd-MM-yyyy")
            txtData_Fim.Text = Now.ToString("dd-MM-yyyy")
        End If

        Carregar_Dados()
    End Sub

    Protected Sub btnCarregar_Click(sender As Object, e As EventArgs) Handles btnCarregar.Click
        Carregar_Dados()
    End Sub

    Private Sub Carregar_Dados()
        Try
            ' An unparsable date makes CDate throw. The error then goes only to the console, and
            ' the grid is not rebound.
            dgListagem.DataSource = BLL.Recolhas.Lista(CType(Session("User"), Classes.clsUtilizadores).Username, CDate(txtData_Inicio.Text), CDate(txtData_Fim.Text))
            dgListagem.DataBind()

        Catch ex As Exception
            Console.WriteLine(ex.Message)

        End Try

    End Sub

    Public Function Ver_Data(data As Date) As String
        ' Formats dates in the same dd-MM-yyyy pattern used by the date boxes.
        Return data.ToString("dd-MM-yyyy")
    End Function

    Protected Sub btnInserir_Click(sender As Object, e As EventArgs) Handles btnInserir.Click
        Response.Redirect("~/cliente/Recolhas.aspx")
    End Sub
End Class
