Imports DAL

''' <summary>Services, prices and quotes: the price and quote rules through BLL (on the seed: N24 and N48 in
''' Portugal, demo with its own table for N24, UPSX abroad), and the three quote pages through the site.</summary>
Public Class CotacoesTests

    ''' <summary>A client user of this test (password demo123, terms accepted, an own table for N24 when asked).</summary>
    Private NotInheritable Class Cliente
        Inherits ContaTeste

        ''' <summary>
        ''' The prefix and profile fields are passed to ContaTeste. With tabelaPropria, one N24
        ''' price row is added for this account: destination PT, up to 10 kg, value 7.
        ''' </summary>
        Public Sub New(Optional tabelaPropria As Boolean = False)
            MyBase.New("t7_", {"nome", "Cliente de teste", "pais", "PT", "codigo_postal", "1000-001", "localidade", "Lisboa"})
            If tabelaPropria Then Db.Executar("INSERT INTO precos (servico, cliente, pais_destino, peso_max, valor) VALUES ('N24', @p0, 'PT', 10, 7)", Nome)
        End Sub
    End Class

    ''' <summary>
    ''' Returns the first row for the service code, or Nothing when that service was not priced.
    ''' </summary>
    Private Shared Function Linha(dt As DataTable, servico As String) As DataRow
        Return dt.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) CStr(r("Servico")) = servico)
    End Function

    <Fact>
    Public Sub Ficha_e_servicos_da_rota()
        ' An empty code gives Nothing. Two lookups of the same service return different Pacotes
        ' lists, so changing one list does not touch the other.
        Assert.Null(bllServicos.Ficha(""))
        Dim a = bllServicos.Ficha("N24"), b = bllServicos.Ficha("N24")
        Assert.NotSame(a.Pacotes, b.Pacotes)
        Assert.Contains(a.Pacotes, Function(p) p.Pacote = "caixa" AndAlso p.PacoteNome <> "")
        Assert.Equal("UPS", bllServicos.Ficha("UPSX").Empresa)
        ' From PT to ES for demo, only UPSX is offered when the last argument is Nothing; passing
        ' "N24" there gives two services instead.
        Assert.Equal({"UPSX"}, bllServicos.ServicosPaisCodigoPostal("PT", "ES", "demo", "", "", Nothing).Select(Function(s) s.Servico))
        Assert.Equal(2, bllServicos.ServicosPaisCodigoPostal("PT", "ES", "demo", "", "", "N24").Count)
    End Sub

    <Fact>
    Public Sub Precos_usam_o_peso_volumetrico_a_tabela_propria_antes_da_geral_e_a_taxa_de_combustivel()
        ' 50 x 50 x 50 cm = 0.125 m3: 31.25 kg for N24 (250 kg/m3), 25 kg for N48 (200 kg/m3).
        Dim dt = bllServicos.ver_Precos("demo", "PT", "caixa", 2D, 0.5D, 0.5D, 0.5D, 1)
        ' Both PT services are priced for the 2 kg box, each with its own volumetric weight.
        Assert.Equal(2, dt.Rows.Count)
        Dim n24 = Linha(dt, "N24"), n48 = Linha(dt, "N48")
        ' The taxable weight is the larger of the real 2 kg and the volumetric 31.25 kg.
        Assert.Equal(31.25D, CDec(n24("PesoTaxavel")))
        Assert.Equal(40D, CDec(n24("Valor")))            ' demo's own table (the general one says 45)
        Assert.Equal(44D, CDec(n24("ValorFinal")))       ' + 10 % fuel
        Assert.Equal(12D, CDec(n48("Valor")))            ' general table, row up to 30 kg
        Assert.Equal(12.6D, CDec(n48("ValorFinal")))
        ' A client with no own table gets the general 45 for the same box, which shows the 40
        ' above came from demo's table.
        Assert.Equal(45D, CDec(Linha(bllServicos.ver_Precos("ninguem", "PT", "caixa", 2D, 0.5D, 0.5D, 0.5D, 1), "N24")("Valor")))
        ' Real weight above the volumetric one; N48 has no price above 30 kg and is left out.
        Dim pesado = bllServicos.ver_Precos("demo", "PT", "caixa", 50D, 0.1D, 0.1D, 0.1D, 1)
        ' 0.001 m3 is only 0.25 kg volumetric for N24, so the real 50 kg is charged.
        Assert.Equal({"N24"}, pesado.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Servico"))))
        ' With no price for the destination and package, the result is an empty table, not
        ' Nothing.
        Assert.Equal(0, bllServicos.ver_Precos("demo", "ES", "LTR", 1D, 0D, 0D, 0D, 1).Rows.Count)
    End Sub

    <Fact>
    Public Sub Cotacao_soma_extras_marca_a_tabela_geral_e_recusa_extras_nao_oferecidos()
        ' Two volumes of 1.5 kg make 3 kg. All four extras are asked for: COD on 100, insurance on
        ' 200, DAC and private delivery.
        Dim p As New Classes.PedidoCotacao With {.Cliente = "demo", .PaisOrigem = "PT", .PaisDestino = "PT", .TipoPacote = "caixa",
            .COD = True, .CODValor = 100, .Seguro = True, .SeguroValor = 200, .DAC = True, .EntregaParticulares = True}
        p.Volumes.Add(New PedidoCotacaoVolume With {.Volumes = 2, .Peso = 1.5D, .Comprimento = 10, .Largura = 10, .Altura = 10})
        Dim c = bllUtilizadores.PedirCotacao(p)
        ' Single also checks that each service is quoted once.
        Dim n24 = c.Single(Function(x) x.Servico = "N24"), n48 = c.Single(Function(x) x.Servico = "N48")
        ' N24, own table, 3 kg: 6 + 10 %; COD 2 % of 100, insurance 1 % of 200, DAC 3.50, private delivery 1.50.
        Assert.Equal("", n24.TabelaGeral)
        Assert.Equal(6.6D, n24.ValorFinal)
        Assert.Equal({"COD", "Seguro", "DAC", "Entrega a particulares"}, n24.Extras.Select(Function(x) x.Codigo))
        Assert.Equal(6.6D + 2D + 2D + 3.5D + 1.5D, n24.ValorTotal)
        Assert.Equal("", n24.Erros)
        ' The quote keeps a reference to the request's own Volumes list, not a copy.
        Assert.Same(p.Volumes, n24.Volumes)
        ' N48, general table: only private delivery is offered; the others go into Erros.
        Assert.Equal("*", n48.TabelaGeral)
        ' Only private delivery (1) is added to N48's 5.25. COD, insurance and DAC are listed in
        ' Erros instead.
        Assert.Equal(5.25D + 1D, n48.ValorTotal)
        Assert.Contains("COD", n48.Erros)
        Assert.Contains("DAC", n48.Erros)
        ' Two volumes of 500 kg are above every price row, so no service is quoted and the list is
        ' empty.
        p.Volumes(0).Peso = 500
        Assert.Empty(bllUtilizadores.PedirCotacao(p))
    End Sub

    <Fact>
    Public Sub Pagina_cotacao_lista_um_servico_por_linha_e_recusa_peso_invalido()
        Using c As New Cliente
            Dim s = c.Entrar()
            s.Get("cliente/cotacao.aspx")
            ' A weight of 2 lists each service on its own row. A non-numeric weight gets an error
            ' message, and a destination without prices gets the no-prices message.
            s.Post("btnGravar", New Dictionary(Of String, String) From {{"txtPeso", "2"}})
            Assert.Contains("Nacional 24 Horas", s.Html)
            Assert.Contains("48 Horas", s.Html)
            s.Post("btnGravar", New Dictionary(Of String, String) From {{"txtPeso", "abc"}})
            Assert.Contains("Peso inválido!", s.Html)
            s.Post("btnGravar", New Dictionary(Of String, String) From {{"txtPeso", "2"}, {"cboPais", "BR"}})
            Assert.Contains("Não existem preços para os parâmetros especificados.", s.Html)
        End Using
    End Sub

    <Fact>
    Public Sub Pagina_pedido_de_cotacao_separa_os_servicos_sem_tabela_e_mostra_o_escolhido()
        Using c As New Cliente(tabelaPropria:=True)
            Dim s = c.Entrar()
            s.Get("cliente/pedidocotacao.aspx")
            ' Calculating before any volume is added asks for the goods to be described.
            s.Post("btnCalcular")
            Assert.Contains("Tem de descrever a mercadoria a enviar.", s.Html)
            ' A negative number of volumes is refused. The weight uses a decimal comma, as the
            ' page's culture reads it.
            s.Post("btnAdicionar", New Dictionary(Of String, String) From {{"txtNVolumes", "-2"}, {"txtPeso$txt", "1,5"}})
            Assert.Contains("Nº de volumes inválio no mercado", s.Html)
            s.Post("btnAdicionar", New Dictionary(Of String, String) From {{"txtNVolumes", "2"}, {"txtPeso$txt", "1,5"}})
            s.Post("btnCalcular", New Dictionary(Of String, String) From {{"cbDAC", "on"}})
            ' Only N24, which has this client's own table, gets a link to the quote popup.
            Assert.Contains("opencotacao.aspx?Servico=N24", s.Html)
            ' The text from dgServicosNaoNegociados onwards is the grid of services priced from
            ' the general table: N48 is there and N24 is not.
            Dim semTabela = s.Html.Substring(s.Html.IndexOf("dgServicosNaoNegociados"))
            Assert.Contains("48 Horas", semTabela)
            Assert.DoesNotContain("Nacional 24 Horas", semTabela)
            ' Select$0 on dvCotacao picks the first quoted row. The page then shows N24 and its
            ' DAC of 3,50€.
            s.Post(Nothing, New Dictionary(Of String, String) From {{"__EVENTARGUMENT", "Select$0"}}, eventTarget:="ctl00$MainContent$dvCotacao")
            Assert.Matches("Serviço: <span[^>]*>Nacional 24 Horas</span>", s.Html)
            Assert.Contains("3,50€", s.Html)                       ' the DAC of N24
        End Using
    End Sub

    <Fact>
    Public Sub Popup_da_cotacao_mostra_pedido_extras_e_valores()
        Using c As New Cliente(tabelaPropria:=True)
            Dim s = c.Entrar()
            s.Get("cliente/pedidocotacao.aspx")
            ' One 2 kg volume with private delivery. The popup is then opened with the service
            ' code, as the quote's link does.
            s.Post("btnAdicionar", New Dictionary(Of String, String) From {{"txtNVolumes", "1"}, {"txtPeso$txt", "2"}})
            s.Post("btnCalcular", New Dictionary(Of String, String) From {{"cbEntregaParticulares", "on"}})
            s.Get("cliente/opencotacao.aspx?Servico=N24")
            Assert.Contains("Nacional 24 Horas - Caixa", s.Html)
            Assert.Contains("Entrega a particulares", s.Html)
            Assert.Contains("7,70€", s.Html)                       ' 7 + 10 % fuel
            Assert.Contains("9,20€", s.Html)                       ' + 1.50 private delivery
        End Using
    End Sub

End Class
