Imports DAL

''' <summary>Consignment notes: numbering and states through BLL, and the open notes, history, tracking and
''' day-sheet pages through the site. Each test works on its own client user, so the demo notes stay open.</summary>
Public Class CartasPorteTests

    ''' <summary>A client user of this test (password demo123, terms accepted), deleted with its notes by Dispose.</summary>
    Private NotInheritable Class Cliente
        Inherits ContaTeste

        Public Sub New()
            MyBase.New("t6_", {"nome", "Cliente de teste"})
        End Sub

        ''' <summary>
        ''' Inserts a note through BLL with nPacotes packages of weight 1.5 each. It returns the
        ''' same object, on which the tests then read the ID, Serie, Carta_Porte and Validacao that
        ''' Inserir set.
        ''' </summary>
        Public Function Nova(Optional nPacotes As Integer = 2) As clsCartas_Porte
            Dim cp As New clsCartas_Porte With {.Utilizador = Nome, .Cliente = Nome, .NomeRemetente = "Remetente",
                .Para = "Destino " & Nome, .NomeDestinatario = "Maria", .PaisDestinatario = "PT", .Servico = "N24"}
            For i = 1 To nPacotes
                ' Each package gets its 1-based index as Id_Pacote, so the default of 2 gives
                ' Ficha two package rows.
                cp.Pacotes.Add(New clsCP_Pacotes(i) With {.Tipo_Pacote = "caixa", .Peso = 1.5D, .Altura = 0.1D})
            Next
            bllCartas_Porte.Inserir(cp, TipoEtiqueta.EtiquetaOficialUPS)
            Return cp
        End Function
    End Class

    ''' <summary>
    ''' This builds the code as the pages show it and as CP_Estado_Pop accepts it. For example,
    ''' Validacao 12, Serie 2026 and number 5 give 12-2026-5.
    ''' </summary>
    Private Shared Function Codigo(cp As clsCartas_Porte) As String
        Return cp.Validacao & "-" & cp.Serie & "-" & cp.Carta_Porte
    End Function

    ''' <summary>
    ''' The state is read back through Ficha, so changes made by BLL calls or page posts are seen,
    ''' not the object from Nova.
    ''' </summary>
    Private Shared Function Estado(cp As clsCartas_Porte) As String
        Return bllCartas_Porte.Ficha(cp.ID).Estado
    End Function

    <Fact>
    Public Sub Inserir_numera_seguido_na_serie_do_ano_e_escreve_o_primeiro_estado()
        Using c As New Cliente
            ' a has two packages and b has one; b is inserted second, so its number must be
            ' higher.
            Dim a = c.Nova(), b = c.Nova(1)
            Assert.Equal(Date.Now.Year.ToString(), a.Serie)
            ' The next number of the series (notes of other users may come in between when tests run side by side).
            Assert.True(b.Carta_Porte > a.Carta_Porte)
            ' Any gap must be filled by stored notes of the same series. Numbers 7 and 10 need
            ' exactly two notes, 8 and 9. CLng matches the Long that count(*) returns.
            Assert.Equal(CLng(b.Carta_Porte - a.Carta_Porte - 1), CLng(Db.Valor("SELECT count(*) FROM cartas_porte WHERE serie = @p0 AND carta_porte > @p1 AND carta_porte < @p2", a.Serie, a.Carta_Porte, b.Carta_Porte)))
            ' Validacao must be two digits; the Tracking call below converts it with CInt.
            Assert.Matches("^\d{2}$", a.Validacao)
            Dim f = bllCartas_Porte.Ficha(a.ID)
            Assert.Equal("Aberta", f.Estado)
            Assert.Equal(2, f.Pacotes.Count)
            ' Tracking takes the three parts of the code separately. A new note has exactly one
            ' state row.
            Dim t = bllCP_Estados.Tracking(CInt(a.Validacao), a.Carta_Porte.ToString(), a.Serie)
            Assert.Equal(1, t.Rows.Count)
            Assert.Equal("Aberta", t.Rows(0)("Estado"))
        End Using
    End Sub

    <Fact>
    Public Sub Alterar_regrava_uma_aberta_e_Duplicar_copia_sem_numero()
        Using c As New Cliente
            Dim a = c.Nova()
            ' The edit works on a fresh copy from Ficha, changes the recipient and drops the
            ' second package, then saves under the owner's name.
            Dim f = bllCartas_Porte.Ficha(a.ID)
            f.Para = "Outro destino"
            f.Pacotes.RemoveAt(1)
            bllCartas_Porte.Alterar(f, c.Nome, TipoEtiqueta.EtiquetaOficialUPS, False)
            Dim g = bllCartas_Porte.Ficha(a.ID)
            Assert.Equal("Outro destino", g.Para)
            Assert.Single(g.Pacotes)
            ' Duplicar gives an unsaved copy with no ID, number 0 and an empty state, but the same
            ' recipient and packages.
            Dim d = bllCartas_Porte.Duplicar(g)
            Assert.Equal("", d.ID)
            Assert.Equal(0, d.Carta_Porte)
            Assert.Equal("", d.Estado)
            Assert.Equal("Outro destino", d.Para)
            Assert.Single(d.Pacotes)
            ' f still carries the note's ID, and saving it under a user who is not the owner
            ' throws.
            Assert.Throws(Of Exception)(Sub() bllCartas_Porte.Alterar(f, "outro_" & c.Nome, TipoEtiqueta.EtiquetaOficialUPS, False))
            ' A random UUID matches no note, so Ficha returns Nothing.
            Assert.Null(bllCartas_Porte.Ficha(Guid.NewGuid().ToString()))
        End Using
    End Sub


    ''' <summary>The postback target of a row command (lbAnular, lbEtiquetas, ...) in the row of that note.</summary>
    Private Shared Function Comando(html As String, cp As clsCartas_Porte, botao As String) As String
        ' Finds the link showing the note's code. Without crossing the row's </tr>, it then takes
        ' the first __doPostBack target ending in $botao; &#39; is the HTML-encoded quote around
        ' that target. Singleline lets the dot match line breaks, and Nothing comes back when the
        ' row has no such button.
        Dim m = Text.RegularExpressions.Regex.Match(html, ">" & Codigo(cp) & "</a>(?:(?!</tr>).)*?__doPostBack\(&#39;([^&]*\$" & botao & ")&#39;",
                                                    Text.RegularExpressions.RegexOptions.Singleline)
        Return If(m.Success, m.Groups(1).Value, Nothing)
    End Function

    <Fact>
    Public Sub Anular_so_muda_uma_aberta_e_Fechar_Dia_fecha_todas_as_do_cliente()
        Using c As New Cliente
            Dim a = c.Nova(), b = c.Nova(), f = c.Nova()
            ' An annulment under another user's name leaves the note Aberta.
            bllCartas_Porte.AnularCPCliente(Nothing, Codigo(a), "outro_" & c.Nome)
            Assert.Equal("Aberta", Estado(a))
            ' Under the owner's name the note becomes Anulada and gains a second state row.
            bllCartas_Porte.AnularCPCliente(Nothing, Codigo(a), c.Nome)
            Assert.Equal("Anulada", Estado(a))
            Assert.Equal(2, bllCP_Estados.Ver_Estados_ID(a.ID).Rows.Count)
            ' Fechar_Dia closes the client's open notes but leaves the annulled one as it is. So 2
            ' of the 3 notes are in today's day sheet and none stays open.
            bllCartas_Porte.Fechar_Dia(c.Nome, c.Nome)
            Assert.Equal("Anulada", Estado(a))
            Assert.Equal("Fechada", Estado(b))
            Assert.Equal(0, bllCartas_Porte.Abertas(c.Nome).Rows.Count)
            Assert.Equal(2, bllCartas_Porte.Fecho_Dia(c.Nome, Date.Now).Rows.Count)
            ' A closed note is not annulled: the call leaves it Fechada.
            bllCartas_Porte.AnularCPCliente(Nothing, Codigo(f), c.Nome)
            Assert.Equal("Fechada", Estado(f))
        End Using
    End Sub

    <Fact>
    Public Sub Historico_inclui_os_dias_inteiros_dos_limites_e_nada_fora()
        Using c As New Cliente
            Dim dentro1 = c.Nova(1), dentro2 = c.Nova(1), antes = c.Nova(1), depois = c.Nova(1)
            ' The four notes are moved straight in SQL around d0: one at d0, one a second before
            ' d0 plus 3 days, one a second before d0, and one at d0 plus 3 days.
            Dim d0 = New Date(2020, 3, 10)
            For Each x In {Tuple.Create(dentro1, d0), Tuple.Create(dentro2, d0.AddDays(3).AddSeconds(-1)),
                           Tuple.Create(antes, d0.AddSeconds(-1)), Tuple.Create(depois, d0.AddDays(3))}
                Db.Executar("UPDATE cartas_porte SET data = @p0 WHERE id = @p1::uuid", x.Item2, x.Item1.ID)
            Next
            ' The range runs from d0 at 15:00 to d0 plus 2 days, but whole days count. That keeps
            ' everything from the start of d0 to the end of the second day after it, so the note a
            ' second before d0 and the one at the next midnight are both left out.
            Dim ids = bllCartas_Porte.Historico(c.Nome, d0.AddHours(15), d0.AddDays(2)).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))).ToList()
            ' The expected order is newest first, so dentro2 comes before dentro1.
            Assert.Equal({dentro2.ID, dentro1.ID}, ids)
        End Using
    End Sub

    <Fact>
    Public Sub Avisos_extras_valem_para_o_prefixo_e_as_colunas_vazias_servem_a_todos()
        ' The sender, service and package are the same in both calls. Destination 9000-001 Funchal
        ' yields a text containing Regiões Autónomas, and 4000-001 Porto yields nothing.
        Dim ilhas = bllCartas_Porte.getCartasPorteAvisosExtras("demo", "N24", "1000-001", "Lisboa", "PT", "9000-001", "Funchal", "PT", "caixa")
        Assert.Contains(ilhas, Function(t) t.Contains("Regiões Autónomas"))
        Assert.Empty(bllCartas_Porte.getCartasPorteAvisosExtras("demo", "N24", "1000-001", "Lisboa", "PT", "4000-001", "Porto", "PT", "caixa"))
    End Sub

    <Fact>
    Public Sub Pagina_abertas_anula_imprime_etiquetas_e_valida_o_dia()
        Using c As New Cliente
            Dim a = c.Nova(), b = c.Nova()
            ' s keeps the last HTML it received, and the row postback targets are read from it.
            Dim s = c.Entrar()
            s.Get("cliente/cp_abertas.aspx")
            Assert.Contains(Codigo(b), s.Html)
            ' The row's lbAnular target is posted as the event target. The note becomes Anulada,
            ' and its code no longer appears as a link.
            s.Post(Nothing, eventTarget:=Comando(s.Html, a, "lbAnular"))
            Assert.Equal("Anulada", Estado(a))
            Assert.DoesNotContain(">" & Codigo(a) & "<", s.Html)
            ' Printing labels answers with a link to printetiqueta.aspx that carries a session key
            ' in ID.
            s.Post(Nothing, eventTarget:=Comando(s.Html, b, "lbEtiquetas"))
            Assert.Contains("../Mapas/printetiqueta.aspx?ID=", s.Html)
            ' A day that does not exist in the calendar is rejected with Data Inválida.
            s.Post("btnImprimir", New Dictionary(Of String, String) From {{"txtDia", "31-02-2026"}})
            Assert.Contains("Data Inválida", s.Html)
        End Using
    End Sub

    <Fact>
    Public Sub Pagina_abertas_fecha_o_dia_e_abre_a_folha_de_fecho()
        Using c As New Cliente
            ' The two notes hold 2 and 1 packages, so the sheet must total 3 in lblTotalVolumes.
            Dim a = c.Nova(2), b = c.Nova(1)
            Dim s = c.Entrar()
            s.Get("cliente/cp_abertas.aspx")
            ' Button1 closes the day, answers with the link to the day sheet, and leaves both
            ' notes Fechada.
            s.Post("Button1")
            Assert.Contains("../Mapas/print_fd.aspx", s.Html)
            Assert.Equal("Fechada", Estado(a))
            Assert.Equal("Fechada", Estado(b))
            ' print_fd reads the client and day from the session, so the test fetches it in the
            ' same session as the closing post.
            s.Get("Mapas/print_fd.aspx")
            Assert.Contains(Codigo(a), s.Html)
            Assert.Contains(Codigo(b), s.Html)
            Assert.Contains("<span id=""lblTotalVolumes"">3</span>", s.Html)
        End Using
    End Sub

    <Fact>
    Public Sub Pagina_historico_mostra_o_intervalo_os_estados_e_as_ligacoes()
        Using c As New Cliente
            Dim a = c.Nova(), b = c.Nova(), velha = c.Nova()
            bllCartas_Porte.AnularCPCliente(Nothing, Codigo(b), c.Nome)
            ' prova_entrega and dac are set straight in SQL so the page has links to render. The
            ' doubled quote is SQL escaping for O'Neil.
            Db.Executar("UPDATE cartas_porte SET prova_entrega = 'https://pod.example.com/1', dac = 'https://pod.example.com/dac?nome=O''Neil' WHERE id = @p0::uuid", a.ID)
            ' velha is moved 10 days back, outside the page's default range. It appears only after
            ' txtData_Inicio is set 11 days back.
            Db.Executar("UPDATE cartas_porte SET data = now() - interval '10 days' WHERE id = @p0::uuid", velha.ID)
            Dim s = c.Entrar()
            s.Get("cliente/historico.aspx")
            Assert.Contains(Codigo(b), s.Html)
            Assert.DoesNotContain(Codigo(velha), s.Html)
            Assert.Contains("javascript:popup(&#39;https://pod.example.com/1&#39;)", s.Html)
            ' a quote in a stored link stays inside the script's string
            Assert.Contains("javascript:popup(&#39;https://pod.example.com/dac?nome=O\u0027Neil&#39;)", s.Html)
            ' Only the open note a keeps an lbAnular button; the annulled b has none.
            Assert.NotNull(Comando(s.Html, a, "lbAnular"))
            Assert.Null(Comando(s.Html, b, "lbAnular"))
            s.Post("btnCarregar", New Dictionary(Of String, String) From {{"txtData_Inicio", Date.Now.AddDays(-11).ToString("dd-MM-yyyy")}})
            Assert.Contains(Codigo(velha), s.Html)
        End Using
    End Sub

    <Fact>
    Public Sub Pagina_de_tracking_mostra_os_estados_ou_as_mensagens()
        Using c As New Cliente
            Dim a = c.Nova()
            Dim s = c.Entrar()
            ' The page accepts either the code in CP or the UUID in ID, and both show the creation
            ' state.
            s.Get("cliente/CP_Estado_Pop.aspx?CP=" & Codigo(a))
            Assert.Contains("Carta de porte criada", s.Html)
            s.Get("cliente/CP_Estado_Pop.aspx?ID=" & a.ID)
            Assert.Contains("Carta de porte criada", s.Html)
            ' A code with only two parts is rejected as invalid, while a well-formed code that
            ' matches no note is reported as not found.
            s.Get("cliente/CP_Estado_Pop.aspx?CP=12-2026")
            Assert.Contains("Carta de Porte inválida", s.Html)
            s.Get("cliente/CP_Estado_Pop.aspx?CP=10-1900-1")
            Assert.Contains("Carta de Porte não foi encontrada.", s.Html)
            ' a mistyped code: the error shows the typed text as text
            s.Get("cliente/CP_Estado_Pop.aspx?CP=1%262-2026-1")
            ' %26 decodes to &, so the page receives 1&2-2026-1 and fails to load it.
            Assert.Contains("Erro ao carregar dados!", s.Html)
            ' Raw, the typed text would appear as "1&2"; HTML encoding writes the & as &amp;.
            Assert.DoesNotContain("""1&2""", s.Html)
        End Using
    End Sub

End Class
