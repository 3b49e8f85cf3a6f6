Imports System.Net
Imports DAL

''' <summary>The address book (list, detail, import, picker) and the reference data under it. Each test signs
''' in as a user of its own, past the terms, so that it neither sees nor changes the seeded account's book.</summary>
Public Class EnderecosTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own account. VB runs field
    ''' initialisers in order, so Conta exists before User reads its name.
    ''' </summary>
    Private ReadOnly Conta As New ContaTeste("agenda_", {"nome", "Teste Agenda"}), User As String = Conta.Nome

    Public Sub Dispose() Implements IDisposable.Dispose
        Conta.Dispose()
    End Sub

    ''' <summary>
    ''' A contact that passes every check, with code T1 and owned by this test's user. Other tests
    ''' change one field to break it.
    ''' </summary>
    Private Function Contacto(nome As String, Optional pais As String = "PT") As clsEnderecos
        Return New clsEnderecos With {.Cliente = User, .Codigo = "T1", .Nome = nome, .Morada1 = "Rua A, 1",
            .CodigoPostal = "1000-001", .Cidade = "Lisboa", .Pais = pais}
    End Function

    <Fact>
    Public Sub A_lista_mostra_os_contactos_com_ligacao_ao_detalhe()
        Dim c = Contacto("Zé Lista")
        ' Inserir fills c.ID_Endereco, which the list's detail link must carry.
        bllEnderecos.Inserir(c)
        Dim s = Conta.Entrar()
        ' The page is HTML-decoded so that accented names compare as plain text.
        Dim html = WebUtility.HtmlDecode(s.Get("cliente/agenda.aspx"))
        Assert.Contains("Lista de Endereços", html)
        Assert.Contains("Zé Lista", html)
        Assert.Contains("agenda_detalhe.aspx?contacto=" & c.ID_Endereco, html)
        Assert.Contains("btnImportar", html)
    End Sub

    <Fact>
    Public Sub O_detalhe_insere_um_contacto_e_depois_altera_o()
        Dim s = Conta.Entrar()
        s.Get("cliente/agenda_detalhe.aspx")
        ' Sending a partial code through the txtCP postback lists the localities. A full code then
        ' fills txtCidade on its own.
        s.Post(Nothing, New Dictionary(Of String, String) From {{"txtCP", "2780"}}, eventTarget:=s.Nome("txtCP"))
        Assert.Contains("Paço de Arcos (2780-005)", WebUtility.HtmlDecode(s.Html))
        s.Post(Nothing, New Dictionary(Of String, String) From {{"txtCP", "1000-002"}}, eventTarget:=s.Nome("txtCP"))
        Assert.Equal("Lisboa", s.Campos()(s.Nome("txtCidade")))
        ' Saving returns to the list. The only contact has the typed name, plus the postcode and
        ' city from the lookup.
        s.Post("btnGravar", New Dictionary(Of String, String) From {{"txtNome", "Ana Novo"}, {"txtMorada1", "Rua B"}})
        Assert.EndsWith("/cliente/agenda.aspx", s.Url)
        Dim novo = bllEnderecos.Lista(User).Single()
        Assert.Equal(Tuple.Create("Ana Novo", "1000-002", "Lisboa"), Tuple.Create(novo.Nome, novo.CodigoPostal, novo.Cidade))

        ' Opening by ID fills the form. Changing the country to US brings a list of states, and
        ' the save must update the same row, so the ID is unchanged.
        s.Get("cliente/agenda_detalhe.aspx?contacto=" & novo.ID_Endereco)
        Assert.Contains("value=""Ana Novo""", s.Html)
        s.Post(Nothing, New Dictionary(Of String, String) From {{"txtPais", "US"}}, eventTarget:=s.Nome("txtPais"))
        Assert.Contains("New York", s.Html)
        s.Post("btnGravar", New Dictionary(Of String, String) From {{"txtNome", "Ana Alterada"}, {"cboEstado", "NY"}})
        Dim alterado = bllEnderecos.Lista(User).Single()
        Assert.Equal(Tuple.Create(novo.ID_Endereco, "Ana Alterada", "US", "NY"),
                     Tuple.Create(alterado.ID_Endereco, alterado.Nome, alterado.Pais, alterado.USA_Estado))

        ' An unknown ID opens an empty form rather than an error.
        s.Get("cliente/agenda_detalhe.aspx?contacto=" & Guid.NewGuid().ToString())
        Assert.Equal("", s.Campos()(s.Nome("txtID")))
        Assert.Equal("", s.Campos()(s.Nome("txtNome")))
    End Sub

    <Fact>
    Public Sub A_importacao_carrega_as_linhas_boas_e_lista_as_outras_com_o_motivo()
        ' The existing "Antigo" contact must be gone afterwards, because cbEliminar clears the
        ' book before the import.
        bllEnderecos.Inserir(Contacto("Antigo"))
        Dim s = Conta.Entrar()
        s.Get("cliente/importaragenda.aspx")
        ' I1 and I2 are valid, with I2 in the US and its state in the last field. I3 has too few
        ' fields and I4 an unknown country.
        Dim linhas = String.Join(vbCrLf, {
            "I1;Imp Um;Rui;Rua 1;;4000-001;Porto;PT;22;a@b.pt;",
            "I2;Imp Dois;;5th Av;;10118;New York;US;;;NY",
            "I3;curta;PT",
            "I4;Sem Pais;;Rua 4;;1000-001;Lisboa;XX;;;"})
        s.Post("btnImportar", New Dictionary(Of String, String) From {{"txtContactos", linhas}, {"cbEliminar", "on"}})
        Dim html = WebUtility.HtmlDecode(s.Html)
        ' Two of four lines load. Each rejected line is shown with its text and reason.
        Assert.Contains("Foram carregados 2/4", html)
        Assert.Contains("Linha inválida", html)
        Assert.Contains("I3;curta;PT", html)
        Assert.Contains("O campo Pais", html)
        ' Lista returns the names in alphabetical order, so item 0 is I2, whose last field became
        ' USA_Estado.
        Assert.Equal({"Imp Dois", "Imp Um"}, bllEnderecos.Lista(User).Select(Function(e) e.Nome))
        Assert.Equal("NY", bllEnderecos.Lista(User)(0).USA_Estado)
    End Sub

    <Fact>
    Public Sub A_escolha_de_contacto_passa_o_id_ao_campo_da_janela_que_a_abriu()
        Dim c = Contacto("Escolhido")
        bllEnderecos.Inserir(c)
        Dim s = Conta.Entrar()
        ' controlID names the opener's field. The page writes a script call that passes that name,
        ' the contact's ID and the isPostBack flag.
        s.Get("cliente/escolha_contacto.aspx?controlID=txtIDDestino&isPostBack=true")
        Assert.Contains("Escolhido", s.Html)
        Assert.Contains("window.opener.SetControlValue('txtIDDestino','" & c.ID_Endereco & "','true');", WebUtility.HtmlDecode(s.Html))
    End Sub

    <Theory>
    <InlineData("Nome")>
    <InlineData("Morada1")>
    <InlineData("CodigoPostal")>
    <InlineData("Cidade")>
    <InlineData("Pais")>
    Public Sub Inserir_e_Alterar_recusam_um_campo_obrigatorio_em_falta_nomeando_o(campo As String)
        Dim bom = Contacto("Bom")
        bllEnderecos.Inserir(bom)
        ' Pais is tested blank and with an unknown code, and the other fields blank and with
        ' spaces only. Reflection sets the field by its name, which the exception message must
        ' contain.
        For Each valor In If(campo = "Pais", {"", "ZZ"}, {"", "  "})
            Dim mau = Contacto("Mau")
            GetType(clsEnderecos).GetProperty(campo).SetValue(mau, valor)
            Assert.Contains(campo, Assert.ThrowsAny(Of Exception)(Sub() bllEnderecos.Inserir(mau)).Message)
            ' With the existing ID, Alterar targets a real row. The last check shows neither call
            ' changed "Bom".
            mau.ID_Endereco = bom.ID_Endereco
            Assert.Contains(campo, Assert.ThrowsAny(Of Exception)(Sub() bllEnderecos.Alterar(mau)).Message)
        Next
        Assert.Equal("Bom", bllEnderecos.Lista(User).Single().Nome)
    End Sub

    <Fact>
    Public Sub Ficha_e_VerEnderecoID_so_encontram_os_contactos_do_proprio_utilizador()
        Dim c = Contacto("Meu")
        bllEnderecos.Inserir(c)
        ' Lookups are scoped to the owner: another user gets Nothing for the same ID.
        ' VerEnderecoID returns "" for another owner or an unknown code.
        Assert.Equal("Meu", bllEnderecos.Ficha(User, New Guid(c.ID_Endereco)).Nome)
        Assert.Null(bllEnderecos.Ficha("demo", New Guid(c.ID_Endereco)))
        Assert.Equal(c.ID_Endereco, bllEnderecos.VerEnderecoID("T1", User))
        Assert.Equal("", bllEnderecos.VerEnderecoID("T1", "demo"))
        Assert.Equal("", bllEnderecos.VerEnderecoID("naoexiste", User))
    End Sub

    <Fact>
    Public Sub Os_codigos_postais_comecados_pelo_texto_dao_localidade_descricao_e_id()
        ' A prefix lookup: every row starts with "2780", and at least three such codes are in the
        ' data.
        Dim dt = bllCodigos_Postais.Ver_Codigos_Postais("PT", "2780")
        Assert.True(dt.Rows.Count >= 3)
        Dim r = dt.Select("Codigo_Postal = '2780-005'").Single()
        ' ID joins the code and the locality with "*##*".
        Assert.Equal({"Paço de Arcos", "Paço de Arcos (2780-005)", "2780-005*##*Paço de Arcos"},
                     {r("Localidade"), r("Descricao"), r("ID")})
        Assert.True(dt.Rows.Cast(Of DataRow).All(Function(x) x("Codigo_Postal").ToString().StartsWith("2780")))
        ' The same prefix in another country finds nothing.
        Assert.Equal(0, bllCodigos_Postais.Ver_Codigos_Postais("ES", "2780").Rows.Count)
    End Sub

End Class
