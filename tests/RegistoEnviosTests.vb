Imports System.Text.RegularExpressions
Imports DAL
Imports Sitio

''' <summary>The consignment-note wizard (cliente/registo_envios.aspx) stepped through the site with its postbacks.</summary>
Public Class RegistoEnviosTests
    Implements IDisposable

    ''' <summary>
    ''' Relative to Sitio.Base, as Get expects.
    ''' </summary>
    Private Const Pagina As String = "cliente/registo_envios.aspx"

    ''' <summary>A copy of the demo account (profile, third-party accounts, contacts) with every term accepted, so that
    ''' the wizard is reached without touching demo's pending term.</summary>
    Private ReadOnly Conta As New ContaTeste("re_", copiaDemo:=True)

    ''' <summary>
    ''' Removes notes where this user is utilizador or cliente, including duplicates made by the
    ''' tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Conta.Dispose()
    End Sub

    ''' <summary>
    ''' Posts with no button and the control's full name as __EVENTTARGET, so the server handles it
    ''' as that control's change postback.
    ''' </summary>
    Private Shared Sub Mudar(s As Sitio, campo As String, valor As String)
        s.Post(Nothing, D(campo, valor), s.Nome(campo))
    End Sub

    ''' <summary>
    ''' The postcode and city are fixed; only the name and address vary, so an empty address can be
    ''' tested.
    ''' </summary>
    Private Shared Sub Destinatario(s As Sitio, nome As String, morada As String)
        s.Post("StepNextButton", D("txtDestinatarioNome", nome, "txtDestinatarioMorada1", morada,
                                   "txtDestinatarioCP", "4000-001", "txtDestinatarioCidade", "Porto"))
    End Sub

    ''' <summary>
    ''' The service and the type are each changed in their own postback, in this order, before Next
    ''' posts the count and the reference.
    ''' </summary>
    Private Shared Sub Servico(s As Sitio, volumes As Integer)
        Mudar(s, "cboServicos", "N24")
        Mudar(s, "cboTipo", "caixa")
        s.Post("StepNextButton", D("txtN_Pacotes", volumes.ToString(), "txtReferenciaCliente", "REF-RE"))
    End Sub

    ''' <summary>Fills the two package lines (2,5 kg and 3 kg, 20 cm sides) and goes to the summary.</summary>
    Private Shared Sub Pacotes(s As Sitio)
        ' The row prefix is read from the page's own field names (rows ctl02 and ctl03), so the
        ' keys are the full names Post will overwrite.
        Dim v As New Dictionary(Of String, String)
        For Each linha In {"2|Livros|2,5", "3|Pratos|3"}
            Dim c = linha.Split("|"c)
            ' The group captures everything up to and including the "$" before txtDescricao.
            Dim pre = Regex.Match(s.Html, "name=""([^""]*\$gvPacotes\$ctl0" & c(0) & "\$)txtDescricao""").Groups(1).Value
            v(pre & "txtDescricao") = c(1)
            v(pre & "txtPeso$txt") = c(2)
            For Each medida In {"txtComprimento", "txtLargura", "txtAltura"}
                v(pre & medida) = "20"
            Next
        Next
        s.Post("StepNextButton", v)
    End Sub

    ''' <summary>Steps a new note with the given recipient to the end; returns the stored note's id.</summary>
    Private Function NovaCarta(s As Sitio, nome As String) As String
        ' Label position 3 and format 2 are sent with Finish; the id is found by the unique
        ' recipient name and read as text so it compares with the string values later.
        s.Get(Pagina)
        s.Post("StartNextButton")
        Destinatario(s, nome, "Rua do Teste, 1")
        Servico(s, 2)
        Pacotes(s)
        s.Post("FinishButton", D("cboPosicao", "3", "rbFormatoEtiqueta", "2"))
        Return CStr(Db.Valor("SELECT id::text FROM cartas_porte WHERE nomedestinatario = @p0", nome))
    End Function

    ''' <summary>
    ''' Accepts every step as the page fills it, as on a duplicated note.
    ''' </summary>
    Private Shared Sub AteAoFim(s As Sitio)
        s.Post("StartNextButton")
        s.Post("StepNextButton")
        s.Post("StepNextButton")
        s.Post("StepNextButton")
        s.Post("FinishButton")
    End Sub

    <Fact>
    Public Sub Uma_carta_nova_passa_pelos_passos_grava_e_abre_as_etiquetas()
        ' The GUID makes the recipient unique, so the queries below see only this note.
        Dim s = Conta.Entrar(), nome = "Destino " & Guid.NewGuid().ToString("N")
        s.Get(Pagina)
        ' the sender: from a contact code, from the id box that the pop-up and the autocomplete fill, from "my data"
        Mudar(s, "txtRemetenteCodigo", "C002")
        ' Contact C002's address is filled in.
        Assert.Contains("value=""Avenida da Liberdade, 50""", s.Html)
        ' The copied addresses get new ids, so C001's id must be looked up for this user.
        Mudar(s, "txtIDOrigem", bllEnderecos.VerEnderecoID("C001", Conta.Nome))
        Assert.Contains("value=""Rua de Santa Catarina, 100""", s.Html)
        Dim meus = s.Nome("btnOrigem_Importar")
        ' An image button is sent as its .x and .y coordinates, as a browser does; Campos leaves
        ' image inputs out.
        s.Post(Nothing, D(meus & ".x", "1", meus & ".y", "1"))
        Assert.Contains("value=""Rua das Flores, 10""", s.Html)
        s.Post("StartNextButton")
        Destinatario(s, nome, "Rua do Teste, 1")
        ' Observações typed before the step's postbacks comes back as typed
        Dim obs = "Frágil" & vbCrLf & "Não empilhar"
        s.Post(Nothing, D("txtObservacoes", obs, "cboServicos", "N24"), s.Nome("cboServicos"))
        Servico(s, 2)
        Pacotes(s)
        ' 2 Vol. and 5,5 kg, that is 2,5 + 3.
        Assert.Contains("2 Vol.", s.Html)
        Assert.Contains("5,5 Kgs", s.Html)

        s.Post("FinishButton", D("cboPosicao", "3", "rbFormatoEtiqueta", "2"))
        ' Expects one state row and two package rows for the new note, and a note number above
        ' zero.
        Dim t = Db.Tabela("SELECT c.estado, c.carta_porte, (SELECT count(*) FROM cp_estados e WHERE e.cp_id = c.id), " &
                          "(SELECT count(*) FROM cp_pacotes p WHERE p.cp_id = c.id) FROM cartas_porte c WHERE nomedestinatario = @p0", nome)
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal("Aberta", t.Rows(0)(0))
        Assert.True(CInt(t.Rows(0)(1)) > 0)
        ' count(*) comes back as a bigint, hence the Long literals.
        Assert.Equal(1L, t.Rows(0)(2))
        Assert.Equal(2L, t.Rows(0)(3))
        Assert.Equal(obs, Db.Valor("SELECT pedido_documento_observacoes FROM cartas_porte WHERE nomedestinatario = @p0", nome))
        ' back on the page, which opens the labels' PDF
        Dim etiqueta = Regex.Match(s.Html, "window\.open\('\.\./(Mapas/printetiqueta\.aspx\?ID=[0-9a-f-]+)'")
        Assert.True(etiqueta.Success, "the page does not open the labels")
        ' The captured path drops "../", so Get resolves it against the site's root.
        s.Get(etiqueta.Groups(1).Value)
        Assert.Equal("application/pdf", s.ContentType)
        ' The body starts with the PDF signature bytes.
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(s.Bytes, 0, 4))
    End Sub

    <Fact>
    Public Sub Uma_carta_aberta_volta_com_os_seus_campos_e_grava_a_alteracao()
        Dim s = Conta.Entrar(), nome = "Alterar " & Guid.NewGuid().ToString("N")
        Dim id = NovaCarta(s, nome)
        ' the note's own payment choices, not the user's defaults (1), and its pickup with a second window
        Db.Executar("UPDATE cartas_porte SET pagamentoportes = 2, pagamentodespesasalfandegarias = 2, cartaporterecolha = true, " &
                    "data_recolha = @p1, datarecolhafinal = @p1 + interval '9 hours', datarecolhainicial2 = @p1 + interval '5 hours', " &
                    "datarecolhafinal2 = @p1 + interval '7 hours' WHERE id = @p0::uuid", id, Date.Today.AddDays(1).AddHours(9))
        ' ?ID= opens the stored note for editing.
        s.Get(Pagina & "?ID=" & id)
        s.Post("StartNextButton")
        Assert.Contains("value=""" & nome & """", s.Html)
        s.Post("StepNextButton")
        Assert.Contains("value=""REF-RE""", s.Html)
        s.Post("StepNextButton", D("txtReferenciaCliente", "ALTERADA"))
        s.Post("StepNextButton")
        s.Post("FinishButton")
        Dim t = Db.Tabela("SELECT id::text, referenciacliente, total_pacotes, pagamentoportes, pagamentodespesasalfandegarias, " &
                          "to_char(datarecolhainicial2, 'HH24:MI'), to_char(datarecolhafinal2, 'HH24:MI') FROM cartas_porte WHERE nomedestinatario = @p0", nome)
        Assert.Equal(1, t.Rows.Count)
        ' Every value is compared as a string: the reference changed, while the two packages, the
        ' payment choices of 2 and the second window survived the resave.
        Assert.Equal({id, "ALTERADA", "2", "2", "2", "14:00", "16:00"}, t.Rows(0).ItemArray.Select(Function(v) CStr(v)))
    End Sub

    <Fact>
    Public Sub Duplicar_grava_uma_carta_nova_com_os_mesmos_dados()
        Dim s = Conta.Entrar(), nome = "Duplicar " & Guid.NewGuid().ToString("N")
        Dim id = NovaCarta(s, nome)
        ' ?IDD= opens a copy of the note, which Finish saves as a new note.
        s.Get(Pagina & "?IDD=" & id)
        AteAoFim(s)
        Dim t = Db.Tabela("SELECT c.carta_porte, (SELECT count(*) FROM cp_pacotes p WHERE p.cp_id = c.id), c.referenciacliente " &
                          "FROM cartas_porte c WHERE nomedestinatario = @p0", nome)
        Assert.Equal(2, t.Rows.Count)
        ' The copy has its own note number but the same packages and reference.
        Assert.NotEqual(t.Rows(0)(0), t.Rows(1)(0))
        Assert.All(t.Rows.Cast(Of DataRow), Sub(r) Assert.Equal({"2", "REF-RE"}, {CStr(r(1)), CStr(r(2))}))
    End Sub

    <Fact>
    Public Sub Um_campo_do_destinatario_em_falta_ou_volumes_a_mais_param_o_passo_com_a_mensagem()
        Dim s = Conta.Entrar()
        s.Get(Pagina)
        s.Post("StartNextButton")
        Destinatario(s, "Sem morada", "")
        Assert.Contains("Tem de preencher a morada no destino.", s.Html)
        ' The address box is still on the page, so the wizard stayed on the recipient step.
        Assert.Contains("$txtDestinatarioMorada1""", s.Html)
        ' Back leaves the incomplete step without checking it
        s.Post("StepPreviousButton")
        Assert.DoesNotContain("Tem de preencher a morada no destino.", s.Html)
        ' Back leads to the sender step.
        Assert.Contains("$txtRemetenteNome""", s.Html)
        s.Post("StartNextButton")
        Destinatario(s, "Sem morada", "Rua do Teste, 1")
        ' One volume over the service's maximum must be refused.
        Dim maximo = bllServicos.Ficha("N24").N_Volumes_MAX
        Servico(s, maximo + 1)
        Assert.Contains("Só pode ter até " & maximo & " volumes para este serviço.", s.Html)
        ' The count box is still shown, so the wizard did not leave the service step.
        Assert.Contains("$txtN_Pacotes""", s.Html)
    End Sub

End Class
