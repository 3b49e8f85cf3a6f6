Imports BLL
Imports Classes

''' <summary>The day-closing sheet of Session("Cliente") for the day of Session("Data"): the notes closed that day,
''' with their codes, recipients, packages and weights, and the totals (printable, no master page).</summary>
Partial Public Class Mapas_print_fd
    Inherits System.Web.UI.Page

    Protected WithEvents form1 As HtmlForm
    Protected WithEvents lblCliente As Label
    Protected WithEvents lblMorada As Label
    Protected WithEvents lblData As Label
    Protected WithEvents dgListagem As GridView
    Protected WithEvents lblTotalCartas As Label
    Protected WithEvents lblTotalVolumes As Label
    Protected WithEvents lblTotalPeso As Label
    Protected WithEvents lblMensagem As Label

    ''' <summary>
    ''' Needs Session("Cliente") as a non-empty string and Session("Data") as a Date. Otherwise the
    ''' page shows the message, hides the grid and stops.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim cliente As String = TryCast(Session("Cliente"), String)
        If String.IsNullOrEmpty(cliente) OrElse Not TypeOf Session("Data") Is Date Then
            lblMensagem.Text = "Não há fecho do dia para imprimir."
            dgListagem.Visible = False
            Exit Sub
        End If
        ' The time part is dropped, so only the day is passed on to Fecho_Dia.
        Dim dia As Date = CDate(Session("Data")).Date
        Dim ficha = bllUtilizadores.FichaCompleta(cliente)
        ' Without a profile, the label shows just the client code. The text is HTML-encoded either
        ' way because a Label writes its Text raw.
        lblCliente.Text = HttpUtility.HtmlEncode(If(ficha Is Nothing, cliente, ficha.Nome & " (" & cliente & ")"))
        If ficha IsNot Nothing Then lblMorada.Text = HttpUtility.HtmlEncode(ficha.Morada & ", " & ficha.Codigo_Postal & " " & ficha.Localidade)
        lblData.Text = dia.ToString("dd-MM-yyyy")

        Dim dt = bllCartas_Porte.Fecho_Dia(cliente, dia)
        dgListagem.DataSource = dt
        dgListagem.DataBind()

        ' The totals are summed over the returned rows. Pacotes must convert with CInt and Peso
        ' with CDec, so a NULL in either column throws. For example, two notes with 2 and 1
        ' packages give 3.
        Dim volumes = dt.Rows.Cast(Of DataRow).Sum(Function(r) CInt(r("Pacotes")))
        Dim peso = dt.Rows.Cast(Of DataRow).Sum(Function(r) CDec(r("Peso")))
        lblTotalCartas.Text = dt.Rows.Count.ToString()
        lblTotalVolumes.Text = volumes.ToString()
        ' The weight is shown with three decimals, so 3 is shown as 3.000, using the current
        ' culture's separator.
        lblTotalPeso.Text = peso.ToString("0.000")
        ' FooterRow is Nothing when the grid created no footer, and then the totals appear only in
        ' the labels. Cells 7 and 8 depend on the grid's column order in the markup.
        If dgListagem.FooterRow IsNot Nothing Then
            dgListagem.FooterRow.Cells(7).Text = volumes.ToString()
            dgListagem.FooterRow.Cells(8).Text = peso.ToString("0.000")
        End If
    End Sub

End Class
