' Sets the master page's title label to the FEMA documentation heading on the first load. The page
' has no other server-side behaviour.
Imports System.Web.UI.WebControls

Public Class termos_alertas
    Inherits System.Web.UI.Page

    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Dim lbl As Label = Me.Master.FindControl("lblTitulo")
            lbl.Text = "Documentação FEMA"
        End If
    End Sub

End Class
