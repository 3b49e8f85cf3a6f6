Imports Classes
Imports DAL

Namespace BLL

Public Class bllServicos

    ''' <summary>The prices from PT to a country for one package type: one row per service that serves the
    ''' country and takes the type and has a price for the taxable weight. Weight and dimensions (metres) are
    ''' those of each of the nVolumes volumes (at least one).</summary>
    Public Shared Function ver_Precos(username As String, pais As String, tipoPacote As String, peso As Decimal, comprimento As Decimal, largura As Decimal, altura As Decimal, nVolumes As Integer) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Servico", GetType(String))
        dt.Columns.Add("Nome", GetType(String))
        dt.Columns.Add("PesoTaxavel", GetType(Decimal))
        dt.Columns.Add("Valor", GetType(Decimal))
        dt.Columns.Add("TaxaCombustivel", GetType(Decimal))
        dt.Columns.Add("ValorFinal", GetType(Decimal))
        Dim n As Integer = Math.Max(nVolumes, 1)
        Dim volume As Decimal = comprimento * largura * altura * n
        For Each r As DataRow In ServicosDaRota("PT", pais, tipoPacote).Rows
            Dim taxavel = PesoTaxavel(peso * n, volume, CDec(r("conversao")))
            Dim tabela = Preco(r("servico"), username, pais, taxavel)
            If tabela Is Nothing Then Continue For
            Dim taxa = CDec(r("taxa_combustivel"))
            dt.Rows.Add(r("servico"), r("nome"), taxavel, tabela.Item1, taxa, ComCombustivel(tabela.Item1, taxa))
        Next
        Return dt
    End Function

    ''' <summary>The services whose route goes from the one country to the other, plus the selected one.</summary>
    Public Shared Function ServicosPaisCodigoPostal(paisOrigem As String, paisDestino As String, username As String, cpOrigem As String, cpDestino As String, servicoSelecionado As String) As List(Of clsServicos)
        Dim dt = Db.Tabela("SELECT s.* FROM servicos s WHERE EXISTS (SELECT 1 FROM servicos_rotas r WHERE r.servico = s.servico " &
                           "AND r.pais_origem = @p0 AND r.pais_destino = @p1) OR s.servico = @p2 ORDER BY s.nome",
                           If(paisOrigem, ""), If(paisDestino, ""), If(servicoSelecionado, ""))
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) Servico(r)).ToList()
    End Function

    ''' <summary>A fresh clsServicos (with fresh lists) for the code; Nothing for "" or an unknown code.</summary>
    Public Shared Function Ficha(servico As String) As clsServicos
        If String.IsNullOrEmpty(servico) Then Return Nothing
        Dim dt = Db.Tabela("SELECT * FROM servicos WHERE servico = @p0", servico)
        If dt.Rows.Count = 0 Then Return Nothing
        Return ServicoCompleto(dt.Rows(0))
    End Function

    Private Shared Function ServicoCompleto(r As DataRow) As clsServicos
        Dim s = Servico(r)
        s.Pacotes = Db.Tabela("SELECT sp.pacote, COALESCE(t.descricao, sp.pacote) AS descricao FROM servicos_pacotes sp " &
                              "LEFT JOIN tipos_pacote t ON t.pacote = sp.pacote WHERE sp.servico = @p0 ORDER BY sp.pacote", s.Servico) _
            .Rows.Cast(Of DataRow).Select(Function(p) New ServicoPacotesPesos With {.Pacote = p("pacote"), .PacoteNome = p("descricao")}).ToList()
        s.TipoVolumesExtras = Db.Tabela("SELECT tipo_volume, tipo_volume_nome FROM servicos_volumes_extra WHERE servico = @p0 ORDER BY tipo_volume", s.Servico) _
            .Rows.Cast(Of DataRow).Select(Function(v) New TipoVolumeExtra With {.TipoVolume = v("tipo_volume"), .TipoVolumeNome = v("tipo_volume_nome")}).ToList()
        Return s
    End Function

    Private Shared Function Servico(r As DataRow) As clsServicos
        Return New clsServicos With {
            .Servico = r("servico"), .Nome = r("nome"), .N_Volumes_MAX = r("n_volumes_max"),
            .CobrancaDinheiro = r("cobranca_dinheiro"), .Recolha_Entrega = r("recolha_entrega"), .Cobranca = r("cobranca"),
            .Entrega_Sabado = r("entrega_sabado"), .Empresa = r("empresa"), .AgendamentoEntrega = r("agendamento_entrega"),
            .AgendamentoRecolha = r("agendamento_recolha"), .DAC = r("dac"), .Seguro = r("seguro"),
            .Conversao = CDec(r("conversao")).ToString(), .Taxa_Combustivel = CDec(r("taxa_combustivel")).ToString()}
    End Function

    ' ---- The price rule, shared with bllUtilizadores.PedirCotacao ----

    ''' <summary>The services on the route that take the package type, by name.</summary>
    Friend Shared Function ServicosDaRota(paisOrigem As String, paisDestino As String, tipoPacote As String) As DataTable
        Return Db.Tabela("SELECT s.* FROM servicos s WHERE EXISTS (SELECT 1 FROM servicos_rotas r WHERE r.servico = s.servico " &
                         "AND r.pais_origem = @p0 AND r.pais_destino = @p1) AND EXISTS (SELECT 1 FROM servicos_pacotes p " &
                         "WHERE p.servico = s.servico AND p.pacote = @p2) ORDER BY s.nome",
                         If(paisOrigem, ""), If(paisDestino, ""), If(tipoPacote, ""))
    End Function

    ''' <summary>The larger of the real weight and the volume (m³) × conversao (kg per m³).</summary>
    Friend Shared Function PesoTaxavel(peso As Decimal, volumeM3 As Decimal, conversao As Decimal) As Decimal
        Return Math.Round(Math.Max(peso, volumeM3 * conversao), 2)
    End Function

    Friend Shared Function ComCombustivel(valor As Decimal, taxa As Decimal) As Decimal
        Return Math.Round(valor * (1 + taxa / 100D), 2)
    End Function

    ''' <summary>The value for the taxable weight (the row with the smallest ceiling that holds it) and
    ''' whether it came from the general table: the client's own table when it has one for the service to
    ''' that country, else the general one. Nothing when no row holds the weight.</summary>
    Friend Shared Function Preco(servico As String, cliente As String, pais As String, peso As Decimal) As Tuple(Of Decimal, Boolean)
        Dim proprio As Boolean = Not String.IsNullOrEmpty(cliente) AndAlso
            Db.Valor("SELECT 1 FROM precos WHERE servico = @p0 AND cliente = @p1 AND pais_destino = @p2 LIMIT 1", servico, cliente, pais) IsNot Nothing
        Dim dono As String = If(proprio, cliente, "")
        Dim v = Db.Valor("SELECT valor FROM precos WHERE servico = @p0 AND cliente = @p1 AND pais_destino = @p2 AND peso_max >= @p3 " &
                         "ORDER BY peso_max LIMIT 1", servico, dono, pais, peso)
        If v Is Nothing Then Return Nothing
        Return Tuple.Create(CDec(v), Not proprio)
    End Function

End Class

End Namespace
