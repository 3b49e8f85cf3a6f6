Imports DAL
Imports Sitio

''' <summary>The account pages (registo, termos, termos_alertas, alterar_password, atualizarficha) and the
''' rules under them. Each test works on its own account, deleted afterwards.</summary>
Public Class ContasPaginasTests
    Implements IDisposable

    ''' <summary>
    ''' Set by Criar for the current test and released in Dispose. It stays Nothing in tests that
    ''' never call Criar, such as the anonymous registration.
    ''' </summary>
    Private Conta As ContaTeste

    ''' <summary>Creates the account (password "pw1"), with every term accepted unless pendentes.</summary>
    Private Sub Criar(Optional pendentes As Boolean = False, Optional atualizar As Boolean = False)
        ' The array alternates field names and values. atualizar goes in as atualizar_dados, which
        ' the profile test relies on to be sent to atualizarficha.aspx. termos:=Not pendentes
        ' leaves every term unaccepted when pendentes is True.
        Conta = New ContaTeste("t", {"nome", "Conta Teste", "morada", "Rua A", "codigo_postal", "1000-001", "localidade", "Lisboa",
                                    "atualizar_dados", atualizar}, password:="pw1", termos:=Not pendentes)
    End Sub

    ''' <summary>
    ''' Creates the account before signing in, so any test that signs in this way also leaves Conta
    ''' set for Dispose to delete.
    ''' </summary>
    Private Function Entrar(Optional pendentes As Boolean = False, Optional atualizar As Boolean = False) As Sitio
        Criar(pendentes, atualizar)
        Return Conta.Entrar()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The null-conditional covers tests that never created an account.
        Conta?.Dispose()
    End Sub

    <Fact>
    Public Sub Registo_anonimo_guarda_o_pedido_e_recusa_NIF_repetido_ou_campo_em_falta()
        ' Nine hex characters of a new GUID give a NIF that earlier runs will not have used. The
        ' Finally deletes every row whose nif starts with it, which includes the "x" variant
        ' posted later.
        Dim nif = Guid.NewGuid().ToString("N").Substring(0, 9)
        Try
            Dim s As New Sitio
            s.Get("cliente/registo.aspx")
            ' The same dictionary is posted again below, so the second post repeats the NIF
            ' exactly.
            Dim campos = D("txtNome", "Loja Teste", "txtMorada", "Rua B", "txtCodigoPostal", "1000-001", "txtLocalidade", "Lisboa",
                           "txtTelefone", "210000000", "txtEmail", "a@b.pt", "txtContacto", "Rui", "txtNif", nif, "rbParticular", "1")
            s.Post("btnRegistar", campos)
            Assert.Contains("O seu registo foi inserido com sucesso!", s.Html)
            Assert.Contains("window.location.href='../default.aspx'", s.Html)
            Assert.Equal(True, Db.Valor("SELECT particular FROM registos WHERE nif = @p0 AND pais = 'PT'", nif))

            ' An identical second request must be refused as a duplicate NIF, not stored twice.
            s.Post("btnRegistar", campos)
            Assert.Contains("Erro criar o registo!\nO NIF indicado já está registado.", s.Html)

            ' A new NIF keeps the duplicate rule from hiding the blank-name check. The count of 1
            ' then shows that neither refused post stored a row; count(*) comes back as Long,
            ' hence 1L.
            campos("txtNif") = nif & "x"
            campos("txtNome") = ""
            s.Post("btnRegistar", campos)
            Assert.DoesNotContain("sucesso", s.Html)
            Assert.Equal(1L, Db.Valor("SELECT count(*) FROM registos WHERE nif LIKE @p0", nif & "%"))
        Finally
            Db.Executar("DELETE FROM registos WHERE nif LIKE @p0", nif & "%")
        End Try
    End Sub

    <Fact>
    Public Sub Termos_pede_a_confirmacao_regista_a_aceitacao_e_mostra_o_seguinte()
        ' With terms pending, sign-in lands on termos.aspx, which shows the first pending term.
        Dim s = Entrar(pendentes:=True)
        Assert.Contains("/cliente/termos.aspx", s.Url)
        Assert.Contains("Condições gerais de transporte", s.Html)
        Assert.Contains("<p>As condições gerais de transporte aplicam-se a todos os envios.</p>", s.Html)

        ' Without cbConfirmo the acceptance is refused and both terms stay pending. Once it is
        ' ticked, only version 2 is left, and reloading the page shows that one.
        s.Post("btnAceitar")
        Assert.Contains("Não aceitou as condições!", s.Html)
        Assert.Equal(2, bllUtilizadores.TermosPendentes(Conta.Nome).Count)

        s.Post("btnAceitar", D("cbConfirmo", "on"))
        Assert.Equal(2, bllUtilizadores.TermosPendentes(Conta.Nome).Single().Versao)
        s.Get("cliente/termos.aspx")
        Assert.Contains("Novas regras de embalagem", s.Html)
    End Sub

    <Fact>
    Public Sub Aceitar_duas_vezes_nao_falha_e_sem_pendentes_da_Nothing()
        Criar(pendentes:=True)
        ' Accepting version 1 a second time must not throw. Once nothing is pending,
        ' TermosPendentes returns Nothing rather than an empty list.
        bllUtilizadores.AceitarTermoEAlerta(Conta.Nome, 1)
        bllUtilizadores.AceitarTermoEAlerta(Conta.Nome, 1)
        Assert.Equal({2}, bllUtilizadores.TermosPendentes(Conta.Nome).Select(Function(t) t.Versao))
        bllUtilizadores.AceitarTermoEAlerta(Conta.Nome, 2)
        Assert.Null(bllUtilizadores.TermosPendentes(Conta.Nome))
    End Sub

    <Fact>
    Public Sub Documentacao_lista_os_termos_e_alertas()
        Dim s = Entrar()
        s.Get("cliente/termos_alertas.aspx")
        Assert.Contains("Documentação FEMA", s.Html)
        ' Every term and alert known to the BLL must appear on the page, with its title inside an
        ' h2.
        For Each t In bllUtilizadores.TermosEAlertas()
            Assert.Contains("<h2>" & t.Titulo & "</h2>", s.Html)
            Assert.Contains(t.Descricao, s.Html)
        Next
    End Sub

    <Fact>
    Public Sub Alterar_password_so_com_a_antiga_certa_e_a_confirmacao_igual()
        Dim s = Entrar()
        s.Get("cliente/alterar_password.aspx")
        ' A mismatched confirmation is rejected first. With a wrong old password the change fails,
        ' and Login with the SHA hash of pw1 still succeeding shows the stored password did not
        ' change.
        s.Post("btnGravar", D("txtPassword_Antiga", "pw1", "txtPassword_Nova", "pw2", "txtConfirmacao", "pw3"))
        Assert.Contains("A nova password não é igual à confirmação!", s.Html)
        s.Post("btnGravar", D("txtPassword_Antiga", "errada", "txtPassword_Nova", "pw2", "txtConfirmacao", "pw2"))
        Assert.Contains("Erro ao alterar a password!", s.Html)
        Assert.True(bllUtilizadores.Login(Conta.Nome, Seguranca.Hash("pw1", "SHA")))

        s.Post("btnGravar", D("txtPassword_Antiga", "pw1", "txtPassword_Nova", "pw2", "txtConfirmacao", "pw2"))
        Assert.Contains("Password alterada com sucesso!", s.Html)
        ' After a successful change the sign-in page refuses the old password and lets the new one
        ' through to /cliente/.
        Assert.Contains("Utilizador ou password inválidos.", Sitio.Entrar(Conta.Nome, "pw1").Html)
        Assert.Contains("/cliente/", Sitio.Entrar(Conta.Nome, "pw2").Url)
    End Sub

    <Fact>
    Public Sub Ficha_oferece_as_localidades_valida_e_grava_e_acaba_o_redirecionamento()
        ' Because AtualizarDados is set, any client page sends the user to atualizarficha with the
        ' requested page in ReturnUrl. The form comes filled from the account.
        Dim s = Entrar(atualizar:=True)
        s.Get("cliente/termos_alertas.aspx")
        Assert.Contains("atualizarficha.aspx?ReturnUrl=%2fcliente%2ftermos_alertas.aspx", s.Url)
        Assert.Contains("value=""Conta Teste""", s.Html)

        ' Setting eventTarget reproduces the autopostback of txtCP. A partial code lists the
        ' matching localities, picking one in rbCPs fills the locality, and a full code fills it
        ' directly.
        s.Post(Nothing, D("txtCP", "2780-0"), eventTarget:=s.Nome("txtCP"))
        Assert.Contains("Paço de Arcos (2780-005)", s.Html)
        s.Post(Nothing, D("rbCPs", "2780-010"), eventTarget:=s.Nome("rbCPs"))
        Assert.Contains("value=""Carnaxide""", s.Html)
        s.Post(Nothing, D("txtCP", "3000-001"), eventTarget:=s.Nome("txtCP"))
        Assert.Contains("value=""Coimbra""", s.Html)

        ' A blank name gets the required-field message, and the database keeps the old name.
        s.Post("btnGravar", D("txtNome", ""))
        Assert.Contains("Preencha os campos obrigatórios: Nome.", s.Html)
        Assert.Equal("Conta Teste", Db.Valor("SELECT nome FROM utilizadores WHERE username = @p0", Conta.Nome))

        ' A valid save goes back to ReturnUrl and stores the postcode and locality from the last
        ' lookup. Clearing AtualizarDados ends the forced redirect.
        s.Post("btnGravar", D("txtNome", "Nome Novo"))
        Assert.EndsWith("/cliente/termos_alertas.aspx", s.Url)
        Dim u = bllUtilizadores.FichaCompleta(Conta.Nome)
        Assert.Equal({"Nome Novo", "3000-001", "Coimbra"}, {u.Nome, u.Codigo_Postal, u.Localidade})
        Assert.False(u.AtualizarDados)
    End Sub

End Class
