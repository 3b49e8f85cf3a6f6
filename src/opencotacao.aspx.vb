' On first load, this page shows the details of one quoted shipping service. It takes the quote
' list and the current order from session and picks the service named by the "Servico" request
' value. It then fills the origin and destination labels, shows the package and extras grids, and
' builds a price breakdown. Postbacks leave the page unchanged.
Imports System.Web.Profile
Imports Classes

Partial Class cliente_opencotacao
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then


            Dim lista = CType(Session("CotacaoAtual"), List(Of CotacaoValor))

            ' The first service whose name equals the request value wins. If none matches, only
            ' the address labels below get filled.
            Dim servico = lista.Where(Function(x) x.Servico = Request("Servico").ToString).FirstOrDefault
            Dim pedido = CType(Session("PedidoAtual"), Classes.PedidoCotacao)

            lblPaisOrigem.Text = pedido.PaisOrigemNome
            lblCodigoPostalOrigem.Text = pedido.CodigoPostalOrigem
            lblLocalidadeOrigem.Text = pedido.LocalidadeOrigem

            lblPaisDestino.Text = pedido.PaisDestinoNome
            lblCodigoPostalDestino.Text = pedido.CodigoPostalDestino
            lblLocalidadeDestino.Text = pedido.LocalidadeDestino


            If servico IsNot Nothing Then
                lblServicoSelecionado.Text = String.Format("{0} - {1}", servico.Nome, pedido.TipoPacoteNome)

                ' Each grid section becomes visible only when its list has at least one item.
                If servico.Volumes IsNot Nothing AndAlso servico.Volumes.Count > 0 Then
                    dgPacotes.DataSource = servico.Volumes
                    dgPacotes.DataBind()
                    gbPacotesDetalhes.Visible = True
                End If

                If servico.Extras IsNot Nothing AndAlso servico.Extras.Count > 0 Then
                    dgExtras.DataSource = servico.Extras
                    gbExtras.DataBind()
                    gbExtras.Visible = True
                End If

                ' Each row pairs a caption in Codigo with a formatted amount in Nome.
                Dim valores As New List(Of clsSimples)
                valores.Add(New clsSimples With {.Codigo = "Valor do Frete", .Nome = String.Format("{0}€", servico.Valor)})
                valores.Add(New clsSimples With {.Codigo = "Taxa Comb.", .Nome = String.Format("{0}%", servico.TaxaCombustivel)})
                valores.Add(New clsSimples With {.Codigo = "Valor com Taxa Comb.", .Nome = String.Format("{0}€", servico.ValorFinal)})
                ' The extras amount is derived: ValorTotal 30 and ValorFinal 25 show "5€".
                valores.Add(New clsSimples With {.Codigo = "Total Extas", .Nome = String.Format("{0}€", servico.ValorTotal - servico.ValorFinal)})
                valores.Add(New clsSimples With {.Codigo = "Valor Final", .Nome = String.Format("{0}€", servico.ValorTotal)})

                ' Any error text carried by the service is shown as the warning.
                lblAviso.Text = servico.Erros

                dgFinal.DataSource = valores
                dgFinal.DataBind()

            End If

        End If
    End Sub

End Class
