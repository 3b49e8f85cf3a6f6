Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports PdfSharpCore.Pdf
Imports PdfSharpCore.Pdf.Content
Imports PdfSharpCore.Pdf.Content.Objects
Imports PdfSharpCore.Pdf.IO

''' <summary>
''' The label PDFs of consignment notes and the page that serves them: through cp_abertas' label commands for a
''' note made by bllCartas_Porte.Inserir, and through the drawing for a note built in memory.
''' </summary>
Public Class EtiquetasTests

    ''' <summary>
    ''' Builds a note in memory, with one package per weight numbered from 1 and totals taken from
    ''' the weights. Validacao, Serie and Carta_Porte joined with "-" form the code the labels
    ''' print.
    ''' </summary>
    Private Shared Function Carta(ParamArray pesos() As Decimal) As clsCartas_Porte
        Dim cp As New clsCartas_Porte With {
            .ID = Guid.NewGuid().ToString(), .Validacao = "37", .Serie = "2025", .Carta_Porte = 1234,
            .NomeRemetente = "Loja Demo, Lda.", .Morada1Remetente = "Rua das Flores, 10", .CodigoPostalRemetente = "1000-001",
            .CidadeRemetente = "Lisboa", .PaisRemetente = "PT", .TelefoneRemetente = "212345678",
            .NomeDestinatario = "Joaquim Conceição", .Morada1Destinatario = "Avenida da Boavista, 1500",
            .Morada2Destinatario = "3.º esquerdo", .CodigoPostalDestinatario = "4100-116", .CidadeDestinatario = "Porto",
            .PaisDestinatario = "PT", .Servico = "N24", .ReferenciaCliente = "ENC-778", .Data = New Date(2025, 3, 14),
            .Total_Pacotes = pesos.Length, .Total_Kgs = pesos.Sum()}
        For i As Integer = 1 To pesos.Length
            cp.Pacotes.Add(New clsCP_Pacotes(i) With {.Peso = pesos(i - 1), .Descricao = "Caixa"})
        Next
        Return cp
    End Function

    ''' <summary>
    ''' The %PDF check fails clearly when the response is something else, such as an HTML page,
    ''' before PdfReader tries to parse it.
    ''' </summary>
    Private Shared Function Abrir(pdf As Byte()) As PdfDocument
        Assert.Equal("%PDF", Encoding.ASCII.GetString(pdf, 0, 4))
        Return PdfReader.Open(New MemoryStream(pdf), PdfDocumentOpenMode.Modify)
    End Function

    ''' <summary>The strings shown by a page's content (its streams decoded by PdfSharpCore).</summary>
    Private Shared Function Texto(page As PdfPage) As String
        Dim sb As New StringBuilder()
        Juntar(ContentReader.ReadContent(page), sb)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Walks the content tree recursively: it appends every string followed by a space and goes
    ''' into operator operands and nested sequences, so text in text-showing arrays is found too.
    ''' </summary>
    Private Shared Sub Juntar(seq As CSequence, sb As StringBuilder)
        For Each o As CObject In seq
            If TypeOf o Is CString Then
                sb.Append(DirectCast(o, CString).Value).Append(" ")
            ElseIf TypeOf o Is COperator Then
                Juntar(DirectCast(o, COperator).Operands, sb)
            ElseIf TypeOf o Is CSequence Then
                Juntar(DirectCast(o, CSequence), sb)
            End If
        Next
    End Sub

    ''' <summary>The label window that a page opened: its Session key and window name, from the window.open it wrote.</summary>
    Private Shared Function Janela(html As String) As Match
        ' Group 1 is the label's ID and group 2 the window name. The assertion fails with a
        ' message when the page wrote no window.open.
        Dim m = Regex.Match(html, "window\.open\('\.\./Mapas/printetiqueta\.aspx\?ID=([0-9a-f-]+)','([^']*)'")
        Assert.True(m.Success, "A página não abriu a janela da etiqueta.")
        Return m
    End Function

    <Fact>
    Public Sub As_etiquetas_das_abertas_abrem_um_PDF_por_volume_na_fita_e_numa_folha_A4_a_partir_da_posicao_5()
        Using conta As New ContaTeste("t56_", {"nome", "Cliente de teste"})
            Dim nome = conta.Nome
            Dim cp = Carta(2.5D, 1.25D)
            ' An empty ID lets Inserir store the note as a new one owned by this account.
            cp.ID = "" : cp.Utilizador = nome : cp.Cliente = nome
            bllCartas_Porte.Inserir(cp, TipoEtiqueta.EtiquetaOficialUPS)
            Dim codigo = cp.Validacao & "-" & cp.Serie & "-" & cp.Carta_Porte

            Dim s = conta.Entrar()
            s.Get("cliente/cp_abertas.aspx")
            ' The lazy match goes from the note's code to the first lbEtiquetas postback after it.
            ' The quote may be HTML-encoded as &#39;, and group 1 is the control's postback name.
            Dim alvo = Regex.Match(s.Html, Regex.Escape(codigo) & ".*?__doPostBack\((?:'|&#39;)([^'&]*lbEtiquetas)", RegexOptions.Singleline)
            Assert.True(alvo.Success, "A nota não aparece nas abertas com o comando Etiquetas.")

            ' The roll: one page per package.
            s.Post(Nothing, New Dictionary(Of String, String) From {{"rbFormatoEtiqueta", "1"}}, alvo.Groups(1).Value)
            Dim j = Janela(s.Html)
            Assert.DoesNotContain("""", j.Groups(2).Value)
            ' The print page serves the PDF stored under that ID.
            s.Get("Mapas/printetiqueta.aspx?ID=" & j.Groups(1).Value)
            Assert.Equal("application/pdf", s.ContentType)
            ' After trimming, the last 8 bytes must end with %%EOF, so nothing such as page markup
            ' is appended after the PDF.
            Dim fim = Encoding.ASCII.GetString(s.Bytes, s.Bytes.Length - 8, 8)
            Assert.True(fim.TrimEnd().EndsWith("%%EOF"), "Something follows the PDF: " & fim)
            Using doc = Abrir(s.Bytes)
                Assert.Equal(2, doc.PageCount)
                For Each p As PdfPage In doc.Pages
                    ' Each roll page is 90 mm wide and carries the code: one page per package.
                    Assert.Equal(90, Math.Round(p.Width.Millimeter))
                    Assert.Contains(codigo, Texto(p))
                Next
            End Using

            ' The A4 sheet from position 5: both labels on one page.
            s.Get("cliente/cp_abertas.aspx")
            ' Format 2 from position 5: both labels fit on one A4 page, 297 mm high.
            s.Post(Nothing, New Dictionary(Of String, String) From {{"rbFormatoEtiqueta", "2"}, {"cboPosicao", "5"}}, alvo.Groups(1).Value)
            s.Get("Mapas/printetiqueta.aspx?ID=" & Janela(s.Html).Groups(1).Value)
            Using doc = Abrir(s.Bytes)
                Assert.Equal(1, doc.PageCount)
                Assert.Equal(297, Math.Round(doc.Pages(0).Height.Millimeter))
                Dim t = Texto(doc.Pages(0))
                ' Counts the occurrences of the code: removing two 12-character copies shortens
                ' the text by 24, and 24 \ 12 = 2.
                Assert.Equal(2, (t.Length - t.Replace(codigo, "").Length) \ codigo.Length)
            End Using

            ' The summary label, and the labels by number and series (as the wizard asks for them).
            s.Get("cliente/cp_abertas.aspx")
            ' The summary command is the same row's control with the lbResumo suffix; it gives one
            ' page.
            s.Post(Nothing, Nothing, alvo.Groups(1).Value.Replace("lbEtiquetas", "lbResumo"))
            s.Get("Mapas/printetiqueta.aspx?ID=" & Janela(s.Html).Groups(1).Value)
            Using doc = Abrir(s.Bytes)
                Assert.Equal(1, doc.PageCount)
                Assert.Contains(codigo, Texto(doc.Pages(0)))
            End Using
            ' Looking up by number and series gives one result whose PDF has a page per package.
            Dim porNumero = bllCartas_Porte.Carta_Porte_Etiqueta(cp.Carta_Porte, cp.Serie, FormatoEtiqueta.Medio, 0).Single()
            Using doc = Abrir(porNumero.PDF)
                Assert.Equal(2, doc.PageCount)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Na_folha_A4_da_posicao_24_passa_a_outra_folha_e_uma_posicao_invalida_conta_como_1()
        Dim cp = Carta(2.5D, 1.25D)
        ' The next test puts 24 Mini labels on one sheet, so starting at 24 the first label takes
        ' the last slot and the second goes to a new page.
        Using doc = Abrir(bllCartas_Porte.Etiquetas_PDF(cp, "Nacional 24h", FormatoEtiqueta.Mini, 24).PDF)
            Assert.Equal(2, doc.PageCount)
            Assert.Contains("37-2025-1234", Texto(doc.Pages(1)))
        End Using
        ' Position 0 is taken as 1, so all 24 labels fill exactly one sheet.
        Using doc = Abrir(bllCartas_Porte.Etiquetas_PDF(Carta(1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D, 1D), "Nacional 24h", FormatoEtiqueta.Mini, 0).PDF)
            Assert.Equal(1, doc.PageCount)
        End Using
    End Sub

    <Fact>
    Public Sub O_estado_guardado_so_sai_na_etiqueta_de_um_pais_US_ou_CA()
        ' the texts of a note's label, both sides in the country, with or without the stored state
        Dim textos = Function(pais As String, estado As String)
                         ' One package, with both parties in the given country and state.
                         Dim cp = Carta(1D)
                         cp.PaisRemetente = pais : cp.PaisDestinatario = pais
                         cp.USA_EstadoRemetente = estado : cp.USA_EstadoDestinatario = estado
                         Using doc = Abrir(bllCartas_Porte.Etiquetas_PDF(cp, "Nacional 24h", FormatoEtiqueta.Mini, 1).PDF)
                             Return Texto(doc.Pages(0))
                         End Using
                     End Function
        ' For PT the state leaves the text unchanged. For US it changes it.
        Assert.Equal(textos("PT", ""), textos("PT", "CA"))
        Assert.NotEqual(textos("US", ""), textos("US", "CA"))
    End Sub

    <Fact>
    Public Sub A_pagina_de_impressao_sem_etiqueta_na_sessao_responde_com_mensagem()
        ' Signed in, an unknown ID or no ID at all gives an HTML page with a message and no
        ' redirect. An anonymous visitor is sent to default.aspx.
        Dim s = Sitio.Entrar()
        s.Get("Mapas/printetiqueta.aspx?ID=" & Guid.NewGuid().ToString())
        Assert.Contains("/Mapas/printetiqueta.aspx", s.Url)
        Assert.StartsWith("text/html", s.ContentType)
        Assert.Contains("Etiqueta não encontrada", s.Html)
        s.Get("Mapas/printetiqueta.aspx")
        Assert.Contains("Etiqueta não encontrada", s.Html)

        Dim anonimo As New Sitio
        anonimo.Get("Mapas/printetiqueta.aspx?ID=x")
        Assert.Contains("default.aspx", anonimo.Url)
    End Sub

End Class
