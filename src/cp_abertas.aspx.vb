Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BLL
Imports Classes

Partial Class cliente_cp_abertas
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Re-binds the DataSource that Carregar_Dados already set in Page_Load, which runs on every
    ''' request before this event.
    ''' </summary>
    Protected Sub dgListagem_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles dgListagem.PageIndexChanging
        dgListagem.PageIndex = e.NewPageIndex
        dgListagem.DataBind()
    End Sub

    ''' <summary>
    ''' Binds the grid to bllCartas_Porte.Abertas for the session user's username. Panel2 is shown
    ''' only when the current page of the grid has at least one row.
    ''' </summary>
    Private Sub Carregar_Dados()
        dgListagem.DataSource = bllCartas_Porte.Abertas(CType(Session("User"), clsUtilizadores).Username)
        dgListagem.DataBind()
        Panel2.Visible = dgListagem.Rows.Count > 0
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The data is reloaded on every request, postbacks included, so the grid events below find
        ' their DataKeys and Rows filled.
        Carregar_Dados()


        If Not Page.IsPostBack Then
            Dim lbl As Label = Master.FindControl("lblTitulo")
            lbl.Text = "Lista de Cartas de Porte abertas"
            ' Defaults the day box to today in dd-MM-yyyy form. btnImprimir_Click later parses
            ' that text.
            txtDia.Text = Now.ToString("dd-MM-yyyy")
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when estado is exactly "Aberta".
    ''' </summary>
    Function Ver_Se_Visivel2(ByVal estado As String) As Boolean
        If estado = "Aberta" Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' A row with an empty data key is ignored. Otherwise the note number is read from the
    ''' hlCartaPorte link in the first cell and cancelled for the session user. The redirect then
    ''' ends the response and reloads the page with a fresh list.
    ''' </summary>
    Protected Sub dgListagem_RowDeleting(sender As Object, e As GridViewDeleteEventArgs) Handles dgListagem.RowDeleting
        If dgListagem.DataKeys(e.RowIndex).Value.ToString = "" Then Exit Sub
        Dim toDel As HyperLink = dgListagem.Rows(e.RowIndex).Cells(0).FindControl("hlCartaPorte")
        bllCartas_Porte.AnularCPCliente(Nothing, toDel.Text, CType(Session("User"), clsUtilizadores).Username)
        Response.Redirect("~/cliente/cp_abertas.aspx")
    End Sub

    ''' <summary>
    ''' If cboPosicao does not parse, TryParse leaves the position at 0. The continuous 90mm roll is
    ''' used only when that option is chosen, and any other choice gives the A4 sheet format.
    ''' </summary>
    Private Sub Imprimir_Etiqueta(ByVal ID As String)
        Dim formato As FormatoEtiqueta
        Dim intPosicao As Integer
        Integer.TryParse(cboPosicao.SelectedValue, intPosicao)
        If rbFormatoEtiqueta.SelectedValue = FormatoEtiqueta.Em_Fita_Contínua_90mm Then formato = FormatoEtiqueta.Em_Fita_Contínua_90mm Else formato = FormatoEtiqueta.Em_Folha_A4_3_3_graudeAdesivo_70mmx33_8mm
        Dim vPos As Integer = 0

        ' Each returned label is stored in session under a new GUID key that travels in the popup
        ' URL. Each window is shifted 50px to the right: the first opens at left 0, the second at
        ' 50 and the third at 100.
        For Each _Etiqueta As EtiquetaPDFReturn In bllCartas_Porte.Carta_Porte_Etiqueta_ID(ID, formato, CShort(intPosicao))
            Dim sessionName As String = System.Guid.NewGuid().ToString
            Session(sessionName) = _Etiqueta
            Response.Write("<script type=""text/javascript"" language=""javascript"">window.open('../Mapas/printetiqueta.aspx?ID=" & sessionName & "','" & _Etiqueta.Nome & "','toolbar=0,location=0,directories=0,width=520,height=350,left=" & vPos & ",top=0,scrollbars=0,status=0');</script>")
            vPos += 50
        Next

    End Sub

    ''' <summary>
    ''' Uses the same session-key popup mechanism for a single summary label, always at left 0.
    ''' </summary>
    Private Sub Imprimir_Etiqueta_Resumo(ByVal ID As String)
        Dim _Etiqueta As EtiquetaPDFReturn
        Dim sessionName As String = System.Guid.NewGuid().ToString
        _Etiqueta = bllCartas_Porte.Carta_Porte_Etiqueta_Resumo(ID)
        Session(sessionName) = _Etiqueta
        Response.Write("<script type=""text/javascript"" language=""javascript"">window.open('../Mapas/printetiqueta.aspx?ID=" & sessionName & "','" & _Etiqueta.Nome & "','toolbar=0,location=0,directories=0,width=520,height=350,left=0,top=0,scrollbars=0,status=0');</script>")
    End Sub

    ''' <summary>
    ''' The grid's Select command prints the row's labels, and its Update command (below) is reused
    ''' to print the summary label.
    ''' </summary>
    Protected Sub dgListagem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles dgListagem.SelectedIndexChanged
        If dgListagem.DataKeys(dgListagem.SelectedIndex).Value.ToString = "" Then Exit Sub
        Imprimir_Etiqueta(dgListagem.DataKeys(dgListagem.SelectedIndex).Value.ToString)
    End Sub
    Protected Sub dgListagem_RowUpdating(sender As Object, e As GridViewUpdateEventArgs) Handles dgListagem.RowUpdating
        If dgListagem.DataKeys(e.RowIndex).Value.ToString = "" Then Exit Sub
        Imprimir_Etiqueta_Resumo(dgListagem.DataKeys(e.RowIndex).Value.ToString)
    End Sub


    Protected Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The session username is passed as both arguments. The day-closing report for now is then
        ' opened, and the grid is reloaded.
        bllCartas_Porte.Fechar_Dia(CType(Session("User"), clsUtilizadores).Username, CType(Session("User"), clsUtilizadores).Username)
        Imprimir_Fecho(CType(Session("User"), Classes.clsUtilizadores).Username, Now)
        Carregar_Dados()
    End Sub

    Protected Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        lblPrint.Text = "   "
        Dim dataParse As DateTime = Now
        ' Parsing uses the server's current culture. On failure the entered text is kept and "Data
        ' Inválida" is shown.
        If DateTime.TryParse(txtDia.Text, dataParse) Then
            txtDia.Text = ""
            Imprimir_Fecho(CType(Session("User"), Classes.clsUtilizadores).Username, dataParse)
        Else : lblPrint.Text = "Data Inválida"
        End If
    End Sub

    ''' <summary>
    ''' Puts the client and date in session under "Cliente" and "Data" and opens print_fd.aspx with
    ''' no query parameters, in a window named Terra.
    ''' </summary>
    Private Sub Imprimir_Fecho(ByVal Cliente As String, Data As DateTime)
        Session("Cliente") = Cliente
        Session("Data") = Data
        Response.Write("<script>window.open('../Mapas/print_fd.aspx','Terra','toolbar=0,location=0,directories=0,width=520,height=350,scrollbars=0,status=');</script>")
    End Sub
End Class
