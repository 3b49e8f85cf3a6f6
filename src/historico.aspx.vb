' Shows the session user's records from BLL.bllCartas_Porte.Historico between two typed dates in
' the paged grid dgListagem, and turns grid row commands into label printing or annulment.
' Carregar_Dados reads the user and both date boxes and rebinds the grid. Page_Load calls it on
' every request, so paging and row commands find bound rows. Select prints a row's labels, Update
' prints its summary label, and Delete annuls the row and redirects to reload the page. Each label
' reaches the popup page through Session, stored under a fresh GUID key that is passed as the ID
' query value.
Imports System.Web.UI.WebControls

Partial Class cliente_historico
    Inherits System.Web.UI.Page

    Public Function Ver_Se_Visivel(estado As String) As Boolean
        ' Exact, case-sensitive match, so "anulada" or "Anulada " returns False.
        If estado = "Anulada" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Ver_Se_Visivel2(estado As String) As Boolean
        If estado = "Aberta" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Verificação se deverá permitir o click a 
    ''' </summary>
    Public Function Ver_Se_Visivel_Prova_Entrega(Prova_Entrega As String) As Boolean
        Return If(String.IsNullOrEmpty(Prova_Entrega), False, Prova_Entrega.ToLower.StartsWith("http"))
    End Function
    ''' <summary>
    ''' Verificação se deverá permitir o click a 
    ''' </summary>
    Public Function Ver_Se_Visivel_DAC(DAC As String) As Boolean
        Return If(String.IsNullOrEmpty(DAC), False, DAC.ToLower.StartsWith("http"))
    End Function
    ''' <summary>
    ''' Click da Prova de Entrega
    ''' </summary>
    ''' <param name="Prova_Entrega">URL da Prova de Entrega</param>
    Public Function Prova_Entrega_Click(Prova_Entrega As String) As String
        ' JavaScriptStringEncode escapes quotes and backslashes so the URL fits inside the
        ' single-quoted popup argument. Any value not starting with "http" yields an empty string.
        Return IIf(Prova_Entrega.ToLower.StartsWith("http"), "javascript:popup('" & HttpUtility.JavaScriptStringEncode(Prova_Entrega) & "');", "")
    End Function
    ''' <summary>
    ''' Click do DAC
    ''' </summary>
    ''' <param name="DAC">URL do DAC</param>
    Public Function DAC_Click(DAC As String) As String
        Return IIf(DAC.ToLower.StartsWith("http"), "javascript:popup('" & HttpUtility.JavaScriptStringEncode(DAC) & "');", "")
    End Function
    ''' <summary>
    ''' Devolve uma Data formatada
    ''' </summary>
    Public Function Ver_Data(data As Date) As String
        ' Day first, with a dash separator; the page fills the date boxes in this same pattern.
        Return data.ToString("dd-MM-yyyy")
    End Function

    Protected Sub dgListagem_PageIndexChanging(sender As Object, ByVal e As GridViewPageEventArgs) Handles dgListagem.PageIndexChanging
        dgListagem.PageIndex = e.NewPageIndex
        ' Rebinding uses the DataSource that Page_Load's Carregar_Dados set earlier in this
        ' request.
        dgListagem.DataBind()
    End Sub


    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' This runs on every request, before any grid event, so paging and the row commands act on
        ' the rows bound here. On the first request the date boxes are still empty, so the
        ' exception is swallowed and the second call below does the binding.
        Carregar_Dados()
        If Not Page.IsPostBack Then
            Dim lbltitulo As Label = Master.FindControl("lblTitulo")
            lbltitulo.Text = "Histórico"
            txtData_Inicio.Text = Now.AddDays(-2).ToString("dd-MM-yyyy")
            txtData_Fim.Text = Now.ToString("dd-MM-yyyy")

            Carregar_Dados()
        End If
    End Sub

    Protected Sub btnCarregar_Click(sender As Object, e As EventArgs) Handles btnCarregar.Click
        Carregar_Dados()
    End Sub

    Private Sub Carregar_Dados()
        Try
            ' If the session user is missing or either box does not convert through CDate, the
            ' exception is caught below and the grid is not rebound.
            dgListagem.DataSource = BLL.bllCartas_Porte.Historico(CType(Session("User"), Classes.clsUtilizadores).Username, CDate(txtData_Inicio.Text), CDate(txtData_Fim.Text))
            dgListagem.DataBind()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    Private Sub Imprimir_Etiqueta(ID As String)
        Dim posicao As Integer
        Dim formatoetiqueta As Classes.FormatoEtiqueta
        ' An unparsable position leaves posicao at 0.
        Integer.TryParse(cboPosicao.SelectedValue, posicao)

        ' Format option 1 selects SoENCOMENDA; any other number selects GrandeGT.
        formatoetiqueta = IIf(CDbl(rbFormatoEtiqueta.SelectedValue) = 1, Classes.FormatoEtiqueta.SoENCOMENDA, Classes.FormatoEtiqueta.GrandeGT)
        Dim colunaX As Integer = 0
        For Each etiqueta As Classes.EtiquetaPDFReturn In BLL.bllCartas_Porte.Carta_Porte_Etiqueta_ID(ID, formatoetiqueta, posicao)
            Dim sessionName As String = Guid.NewGuid().ToString()
            ' The GUID key keeps each label's session entry apart, so several popups can load
            ' their own labels.
            Session(sessionName) = etiqueta
            Response.Write("<script type=""text/javascript"" language=""javascript"">window.open('../Mapas/printetiqueta.aspx?ID=" & sessionName & "','" & etiqueta.Nome & "','toolbar=0,location=0,directories=0,width=520,height=350,left=" & colunaX & ",top=0,scrollbars=0,status=0');</script>")
            ' The popups cascade horizontally: left=0, then 50, then 100 for three labels.
            colunaX += 50
        Next
    End Sub

    Private Sub Imprimir_Etiqueta_Resumo(ID As String)
        Dim sessionName As String = Guid.NewGuid().ToString()
        Dim etiqueta As Classes.EtiquetaPDFReturn = BLL.bllCartas_Porte.Carta_Porte_Etiqueta_Resumo(ID)
        Session(sessionName) = etiqueta
        Response.Write("<script type=""text/javascript"" language=""javascript"">window.open('../Mapas/printetiqueta.aspx?ID=" & sessionName & "','" & etiqueta.Nome & "','toolbar=0,location=0,directories=0,width=520,height=350,left=0,top=0,scrollbars=0,status=0');</script>")
    End Sub

    Protected Sub dgListagem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles dgListagem.SelectedIndexChanged
        ' Rows with an empty data key are ignored.
        If dgListagem.DataKeys(dgListagem.SelectedIndex).Value.ToString <> "" Then
            Imprimir_Etiqueta(dgListagem.DataKeys(dgListagem.SelectedIndex).Value.ToString)
        End If
    End Sub

    Protected Sub dgListagem_RowUpdating(sender As Object, e As GridViewUpdateEventArgs) Handles dgListagem.RowUpdating
        If dgListagem.DataKeys(e.RowIndex).Value.ToString <> "" Then
            Imprimir_Etiqueta_Resumo(dgListagem.DataKeys(e.RowIndex).Value.ToString)
        End If
    End Sub

    Protected Sub dgListagem_RowDeleting(sender As Object, e As GridViewDeleteEventArgs) Handles dgListagem.RowDeleting
        Dim Contratante_ID As Guid?
        If dgListagem.DataKeys(e.RowIndex).Value.ToString <> "" Then
            BLL.bllCartas_Porte.AnularCPCliente(Contratante_ID, DirectCast(dgListagem.Rows(e.RowIndex).Cells(0).FindControl("hlCartaPorte"), HyperLink).Text, CType(Session("User"), Classes.clsUtilizadores).Username)
            ' Redirecting reloads the page, so the grid is rebound without the old row state.
            Response.Redirect("~/cliente/historico.aspx")
        End If
    End Sub
End Class
