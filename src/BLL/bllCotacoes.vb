Imports Classes
Imports DAL

Namespace BLL

Partial Public Class bllUtilizadores

    ''' <summary>A quote per service on the request's route that takes its package type and has a price for
    ''' its taxable weight. Volume lines in centimetres, the weight of each volume in kg. Never Nothing.</summary>
    Public Shared Function PedirCotacao(p As Classes.PedidoCotacao) As List(Of CotacaoValor)
        ' Services with no price for the weight are skipped, so the list can be empty but is never
        ' Nothing.
        Dim lista As New List(Of CotacaoValor)
        Dim linhas = If(p.Volumes, New List(Of PedidoCotacaoVolume))
        Dim peso As Decimal = linhas.Sum(Function(v) v.Volumes * v.Peso)
        ' Weight sums Volumes × Peso, and the cm³ volume is divided by 1,000,000 to give m³. For
        ' two boxes of 50×40×30 cm at 5 kg each, peso = 10 and volume = 2 × 60000 / 1000000 =
        ' 0.12.
        Dim volume As Decimal = linhas.Sum(Function(v) v.Volumes * v.Comprimento * v.Largura * v.Altura) / 1000000D
        For Each r As DataRow In bllServicos.ServicosDaRota(p.PaisOrigem, p.PaisDestino, p.TipoPacote).Rows
            Dim servico As String = r("servico")
            ' The taxable weight uses this service's conversao factor. Preco returning Nothing
            ' drops the service; when its Item2 is true, the quote is marked "*" in TabelaGeral.
            Dim tabela = bllServicos.Preco(servico, p.Cliente, p.PaisDestino, bllServicos.PesoTaxavel(peso, volume, CDec(r("conversao"))))
            If tabela Is Nothing Then Continue For
            Dim c As New CotacaoValor With {
                .Servico = servico, .Nome = r("nome"), .TabelaGeral = If(tabela.Item2, "*", ""), .Volumes = linhas,
                .Valor = tabela.Item1, .TaxaCombustivel = CDec(r("taxa_combustivel"))}
            c.ValorFinal = bllServicos.ComCombustivel(c.Valor, c.TaxaCombustivel)
            ' The extras this service offers, keyed by extra code; ToDictionary throws if a code
            ' appears twice for one service.
            Dim oferecidos = Db.Tabela("SELECT extra, valor, percentagem FROM servicos_extras WHERE servico = @p0", servico) _
                .Rows.Cast(Of DataRow).ToDictionary(Function(x) CStr(x("extra")), Function(x) x)
            ' Only COD and Seguro carry a base amount; the others pass 0, so a percentage extra
            ' for them comes to 0.
            Dim pedidos As New List(Of Tuple(Of String, String, Decimal)) ' code, name, base of a percentage
            If p.COD Then pedidos.Add(Tuple.Create("COD", "COD", p.CODValor))
            If p.Seguro Then pedidos.Add(Tuple.Create("Seguro", "Seguro", p.SeguroValor))
            If p.DAC Then pedidos.Add(Tuple.Create("DAC", "DAC", 0D))
            If p.EntregaSabado Then pedidos.Add(Tuple.Create("EntregaSabado", "Entrega ao sábado", 0D))
            If p.SaidaSabado Then pedidos.Add(Tuple.Create("SaidaSabado", "Saída ao sábado", 0D))
            If p.EntregaParticulares Then pedidos.Add(Tuple.Create("EntregaParticulares", "Entrega a particulares", 0D))
            Dim extras As Decimal = 0
            For Each x In pedidos
                ' An extra the service lacks keeps the quote but adds a sentence to Erros,
                ' separated by a space.
                If Not oferecidos.ContainsKey(x.Item1) Then
                    c.Erros &= If(c.Erros = "", "", " ") & "O serviço não disponibiliza " & x.Item2 & "."
                    Continue For
                End If
                Dim e = oferecidos(x.Item1)
                ' A percentage extra is base × valor / 100, rounded to 2 decimals: a COD of 250 at
                ' 2 gives 5.00. A fixed extra adds valor as it is.
                Dim v As Decimal = If(CBool(e("percentagem")), Math.Round(x.Item3 * CDec(e("valor")) / 100D, 2), CDec(e("valor")))
                extras += v
                ' The extra's name goes in Codigo and its amount, formatted with the current
                ' culture, in Nome.
                c.Extras.Add(New clsSimples With {.Codigo = x.Item2, .Nome = String.Format("{0}€", v)})
            Next
            ' The total is the value with fuel surcharge plus every extra the service offers.
            c.ValorTotal = c.ValorFinal + extras
            lista.Add(c)
        Next
        Return lista
    End Function

End Class

End Namespace
