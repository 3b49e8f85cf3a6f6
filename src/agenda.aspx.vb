' Lists the signed-in user's address entries in a grid, and its two buttons send the user either
' to the page for adding an entry or to the import page.
Imports System.Web.UI.WebControls

Public Class cliente_agenda
    Inherits System.Web.UI.Page

    Protected WithEvents btnInserir As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnImportar As Global.System.Web.UI.WebControls.Button
    Protected WithEvents dgListagem As Global.System.Web.UI.WebControls.GridView

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Session("User") must hold a clsUtilizadores, and its Username filters the list. Binding
        ' happens before the postback check, so the grid is refilled on every request, including
        ' button postbacks.
        dgListagem.DataSource = BLL.bllEnderecos.Lista(CType(Session("User"), Classes.clsUtilizadores).Username)
        dgListagem.DataBind()

        If Not Page.IsPostBack Then
            Dim lbl As Label = Me.Master.FindControl("lblTitulo")
            lbl.Text = "Lista de Endereços"

        End If

    End Sub

    Protected Sub btnInserir_Click(sender As Object, e As EventArgs) Handles btnInserir.Click
        Response.Redirect("~/cliente/agenda_detalhe.aspx")
    End Sub

    Protected Sub btnImportar_Click(sender As Object, e As EventArgs) Handles btnImportar.Click
        Response.Redirect("~/cliente/importaragenda.aspx")
    End Sub
End Class
