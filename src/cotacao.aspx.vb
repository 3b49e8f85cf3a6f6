' Quotes shipping prices for the session user. On the first load the page fills the country and
' package-type lists and selects defaults. The button then reads and checks the form and asks
' BLL.bllServicos.ver_Precos for matching prices. Results appear in the grid, while a validation
' error, a lookup error or an empty result appears in lblResult instead. As the grid creates its
' footer row, that row is merged into one cell spanning the whole width.
Imports System.Web.UI.WebControls

Public Class cotacao
    Inherits System.Web.UI.Page

    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents cboPais As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblUSA_Estado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents cboTipo As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtNumeroVolumes As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPeso As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtComprimento As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtLargura As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtAltura As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnGravar As Global.System.Web.UI.WebControls.Button
    Protected WithEvents dgListagem As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents lblResult As Global.System.Web.UI.WebControls.Label
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Dim lbl As Label = Me.Master.FindControl("lblTitulo")
            lbl.Text = "Cotação"
            cboPais.DataSource = BLL.bllPaises.Lista()
            cboPais.DataTextField = "Nome"
            cboPais.DataValueField = "Pais"
            cboPais.DataBind()
            ' "PT" and "caixa" must be among the bound values, or setting SelectedValue throws.
            cboPais.SelectedValue = "PT"

            cboTipo.DataTextField = "Descricao"
            cboTipo.DataValueField = "Pacote"
            cboTipo.DataSource = BLL.bllTipos_Pacote.Lista()
            cboTipo.DataBind()
            cboTipo.SelectedValue = "caixa"
        End If
    End Sub

    Protected Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click
        Try
            ' Clears the previous outcome first, so a failed attempt never leaves an old price
            ' list or message showing.
            lblResult.Text = ""
            dgListagem.Visible = False

            Dim _peso As Decimal
            Dim _comprimento As Decimal
            Dim _largura As Decimal
            Dim _altura As Decimal
            Dim _numerovolumes As Integer
            Dim _pais As String
            Dim _tipo As String
            ' If parsing fails, the weight is 0, which the check below rejects. Parsing uses the
            ' current culture.
            Decimal.TryParse(txtPeso.Text, _peso)
            ' Writes the parsed value back to the box, so text such as "abc" is shown as "0".
            txtPeso.Text = _peso
            ' Dimensions and the volume count that fail to parse become 0. That passes the
            ' non-negative checks below, so these fields may be left blank.
            Decimal.TryParse(txtComprimento.Text, _comprimento)
            Decimal.TryParse(txtLargura.Text, _largura)
            Decimal.TryParse(txtAltura.Text, _altura)
            Integer.TryParse(txtNumeroVolumes.Text, _numerovolumes)
            ' Each dimension is scaled by 1/100 before the lookup. For example, 45 becomes 0.45.
            _comprimento = _comprimento / 100
            _largura = _largura / 100
            _altura = _altura / 100
            _pais = cboPais.SelectedValue
            _tipo = cboTipo.SelectedValue
            ' Only the weight must be strictly positive. The other numbers just must not be
            ' negative.
            If _peso <= 0 Then
                Throw New Exception("Peso inválido!")
            End If
            If _comprimento < 0 Then
                Throw New Exception("Compriento inválido!")
            End If
            If _largura < 0 Then
                Throw New Exception("Largura inválida!")
            End If
            If _altura < 0 Then
                Throw New Exception("Altura inválida!")
            End If
            If _numerovolumes < 0 Then
                Throw New Exception("N.º volumes inválido!")
            End If

            If String.IsNullOrEmpty(_pais) Then
                Throw New Exception("País inválido!")
            End If
            If String.IsNullOrEmpty(_tipo) Then
                Throw New Exception("Tipo de pacote inválido!")
            End If

            ' This needs a logged-in clsUtilizadores in Session("User"). A missing user throws,
            ' and the catch below shows the message.
            Dim precos = BLL.bllServicos.ver_Precos(CType(Session("User"), Classes.clsUtilizadores).Username, _pais, _tipo, _peso, _comprimento, _largura, _altura, _numerovolumes)
            ' A null result and an empty table are treated the same way and produce the "no
            ' prices" message.
            If precos IsNot Nothing AndAlso precos.Rows.Count > 0 Then
                dgListagem.DataSource = precos
                dgListagem.DataBind()
                dgListagem.Visible = True
            Else
                lblResult.Text = "Não existem preços para os parâmetros especificados."
            End If


        Catch ex As Exception
            ' Shows the validation messages thrown above, as well as any error raised by the price
            ' lookup.
            lblResult.Text = ex.Message

        End Try

    End Sub

    Protected Sub dgListagem_RowCreated(sender As Object, e As Web.UI.WebControls.GridViewRowEventArgs) Handles dgListagem.RowCreated
        'Span the footer's first cell across the row and remove the other cells
        If e.Row.RowType = DataControlRowType.Footer Then
            ' The cast to Int16 caps the count at 32767 cells.
            Dim iCellCount As Int16 = 0
            iCellCount = CType(e.Row.Cells.Count, Int16)
            e.Row.Cells(0).ColumnSpan = iCellCount
            ' Cells are removed from the last one down to index 1, so the remaining indexes stay
            ' valid. With 4 cells, cell 0 gets ColumnSpan 4, then cells 3, 2 and 1 are removed.
            For i As Int16 = iCellCount - 1 To 1 Step -1
                e.Row.Cells.RemoveAt(i)
            Next
        End If
    End Sub
End Class
