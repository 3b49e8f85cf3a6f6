Imports System.Globalization
Imports System.IO
Imports System.Text
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Drawing.BarCodes
Imports PdfSharpCore.Pdf
Imports Classes
Imports DAL

Namespace BLL

''' <summary>
''' The labels of a consignment note, drawn as PDF with PdfSharpCore (font "DejaVu Sans", found by the library's
''' own font resolver among Debian's fonts).
''' - Em_Fita_Contínua_90mm (Medio, SoENCOMENDA): a roll 90 mm wide, one 90 × 120 mm page per package.
''' - Em_Folha_A4_3_3_graudeAdesivo_70mmx33_8mm (Mini, GrandeGT): A4 sheets of 70 × 33.8 mm labels, three columns
'''   and eight rows (24 a sheet), filled row by row from the chosen position (1..24) and on to further sheets.
''' The tracking code "validacao-serie-number" is written in a WinAnsi font, so it stays plain text in the page's
''' content; the other texts use a Unicode font.
''' </summary>
Partial Public Class bllCartas_Porte

    Public Shared Function Carta_Porte_Etiqueta(cartaPorte As Integer, serie As String, formato As FormatoEtiqueta, posicao As Integer) As IEnumerable(Of EtiquetaPDFReturn)
        Dim id As Object = Db.Valor("SELECT id FROM cartas_porte WHERE carta_porte = @p0 AND serie = @p1", cartaPorte, If(serie, ""))
        If id Is Nothing Then Throw New ArgumentException(String.Format("A carta de porte {0} da série {1} não existe.", cartaPorte, serie))
        Return Carta_Porte_Etiqueta_ID(id.ToString(), formato, posicao)
    End Function

    Public Shared Function Carta_Porte_Etiqueta_ID(id As String, formato As FormatoEtiqueta, posicao As Integer) As IEnumerable(Of EtiquetaPDFReturn)
        Dim cp As clsCartas_Porte = Etiqueta_Ler_Carta(id)
        Return New List(Of EtiquetaPDFReturn) From {Etiquetas_PDF(cp, Etiqueta_Nome_Servico(cp.Servico), formato, posicao)}
    End Function

    Public Shared Function Carta_Porte_Etiqueta_Resumo(id As String) As EtiquetaPDFReturn
        Dim cp As clsCartas_Porte = Etiqueta_Ler_Carta(id)
        Return Etiqueta_Resumo_PDF(cp, Etiqueta_Nome_Servico(cp.Servico))
    End Function

    ''' <summary>One PDF with a label per package of the note, in the given format; posicao (1..24) is where the
    ''' first label goes on the A4 sheet (anything else counts as 1).</summary>
    Public Shared Function Etiquetas_PDF(cp As clsCartas_Porte, nomeServico As String, formato As FormatoEtiqueta, posicao As Integer) As EtiquetaPDFReturn
        Dim codigo As String = bllCartas_Porte.Codigo(cp.Validacao, cp.Serie, cp.Carta_Porte)
        Dim doc As PdfDocument = EtiquetaDesenho.NovoDocumento("Etiquetas " & codigo)
        Dim n As Integer = If(cp.Pacotes IsNot Nothing AndAlso cp.Pacotes.Count > 0, cp.Pacotes.Count, Math.Max(1, cp.Total_Pacotes))
        If formato = FormatoEtiqueta.Em_Folha_A4_3_3_graudeAdesivo_70mmx33_8mm Then
            EtiquetaDesenho.FolhasA4(doc, cp, nomeServico, n, posicao)
        Else
            For i As Integer = 1 To n
                Dim page As PdfPage = EtiquetaDesenho.PaginaFita(doc)
                Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                    EtiquetaDesenho.EtiquetaFita(gfx, cp, nomeServico, "", "Volume " & i & "/" & n,
                                                 EtiquetaDesenho.Peso(EtiquetaDesenho.PesoPacote(cp, i)))
                End Using
            Next
        End If
        Return New EtiquetaPDFReturn With {.Nome = EtiquetaDesenho.NomeJanela("Etiquetas_" & codigo), .PDF = EtiquetaDesenho.Bytes(doc)}
    End Function

    ''' <summary>One roll-sized label for the whole note: its number of packages and total weight.</summary>
    Public Shared Function Etiqueta_Resumo_PDF(cp As clsCartas_Porte, nomeServico As String) As EtiquetaPDFReturn
        Dim codigo As String = bllCartas_Porte.Codigo(cp.Validacao, cp.Serie, cp.Carta_Porte)
        Dim doc As PdfDocument = EtiquetaDesenho.NovoDocumento("Resumo " & codigo)
        Dim n As Integer = If(cp.Pacotes IsNot Nothing AndAlso cp.Pacotes.Count > 0, cp.Pacotes.Count, cp.Total_Pacotes)
        Dim total As Decimal = cp.Total_Kgs
        If total <= 0 AndAlso cp.Pacotes IsNot Nothing Then total = cp.Pacotes.Sum(Function(p) p.Peso)
        Dim page As PdfPage = EtiquetaDesenho.PaginaFita(doc)
        Using gfx As XGraphics = XGraphics.FromPdfPage(page)
            EtiquetaDesenho.EtiquetaFita(gfx, cp, nomeServico, "RESUMO", n & If(n = 1, " volume", " volumes"), "total " & EtiquetaDesenho.Peso(total))
        End Using
        Return New EtiquetaPDFReturn With {.Nome = EtiquetaDesenho.NomeJanela("Resumo_" & codigo), .PDF = EtiquetaDesenho.Bytes(doc)}
    End Function

    Private Shared Function Etiqueta_Ler_Carta(id As String) As clsCartas_Porte
        Dim cp As clsCartas_Porte = Ficha(id)
        If cp Is Nothing Then Throw New ArgumentException("A carta de porte " & id & " não existe.")
        Return cp
    End Function

    ''' <summary>The service's name, or its code when the service is unknown.</summary>
    Private Shared Function Etiqueta_Nome_Servico(servico As String) As String
        Try
            Dim s As clsServicos = bllServicos.Ficha(servico)
            If s IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(s.Nome) Then Return s.Nome
        Catch ex As Exception
            ' The name only decorates the label: without it the label shows the service's code.
        End Try
        Return If(servico, "")
    End Function

    ''' <summary>Drawing helpers; all lengths in points (1/72 in).</summary>
    Private NotInheritable Class EtiquetaDesenho

        Private Const Familia As String = "DejaVu Sans"
        Private Shared ReadOnly Pt As CultureInfo = CultureInfo.GetCultureInfo("pt-PT")
        Private Shared ReadOnly Code39 As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%"

        ' The roll: 90 mm wide, one 120 mm label a page.
        Private Const FitaLargura As Double = 90, FitaAltura As Double = 120
        ' The A4 sheet: 3 × 8 labels of 70 × 33.8 mm, the block centred on the page.
        Private Const A4Largura As Double = 210, A4Altura As Double = 297
        Private Const MiniLargura As Double = 70, MiniAltura As Double = 33.8
        Private Const Colunas As Integer = 3, Linhas As Integer = 8

        Public Shared Function Mm(v As Double) As Double
            Return v * 72.0 / 25.4
        End Function

        Public Shared Function NovoDocumento(titulo As String) As PdfDocument
            Dim doc As New PdfDocument()
            doc.Info.Title = titulo
            doc.Info.Creator = "Portal de Clientes"
            Return doc
        End Function

        Public Shared Function PaginaFita(doc As PdfDocument) As PdfPage
            Dim page As PdfPage = doc.AddPage()
            page.Width = XUnit.FromMillimeter(FitaLargura)
            page.Height = XUnit.FromMillimeter(FitaAltura)
            Return page
        End Function

        Public Shared Function Bytes(doc As PdfDocument) As Byte()
            Using ms As New MemoryStream()
                doc.Save(ms, False)
                Return ms.ToArray()
            End Using
        End Function

        ''' <summary>A window name: letters, digits, '-' and '_' only (no quotes, no spaces).</summary>
        Public Shared Function NomeJanela(texto As String) As String
            Dim sb As New StringBuilder()
            For Each c As Char In If(texto, "")
                sb.Append(If((c >= "A"c AndAlso c <= "Z"c) OrElse (c >= "a"c AndAlso c <= "z"c) OrElse (c >= "0"c AndAlso c <= "9"c) OrElse c = "-"c, c, "_"c))
            Next
            Return If(sb.Length = 0, "Etiqueta", sb.ToString())
        End Function

        Public Shared Function PesoPacote(cp As clsCartas_Porte, i As Integer) As Decimal?
            If cp.Pacotes Is Nothing OrElse i > cp.Pacotes.Count Then Return Nothing
            Return cp.Pacotes(i - 1).Peso
        End Function

        Public Shared Function Peso(kg As Decimal?) As String
            If Not kg.HasValue Then Return ""
            Return kg.Value.ToString("0.00", Pt) & " kg"
        End Function

        Private Shared Function Fonte(tamanho As Double, negrito As Boolean, Optional winAnsi As Boolean = False) As XFont
            Return New XFont(Familia, tamanho, If(negrito, XFontStyle.Bold, XFontStyle.Regular),
                             If(winAnsi, XPdfFontOptions.WinAnsiDefault, XPdfFontOptions.UnicodeDefault))
        End Function

        ''' <summary>Writes one line whose top is at y within the width, shrinking the font down to minimo and then
        ''' cutting the text with "…" if it still does not fit; returns the height used (0 for an empty text).</summary>
        Public Shared Function Linha(gfx As XGraphics, texto As String, x As Double, y As Double, largura As Double,
                                     tamanho As Double, Optional negrito As Boolean = False, Optional minimo As Double = 0,
                                     Optional direita As Boolean = False, Optional winAnsi As Boolean = False) As Double
            texto = If(texto, "").Replace(vbCr, " ").Replace(vbLf, " ").Trim()
            If texto = "" Then Return 0
            If minimo <= 0 Then minimo = tamanho * 0.75
            Dim t As Double = tamanho
            Dim f As XFont = Fonte(t, negrito, winAnsi)
            While gfx.MeasureString(texto, f).Width > largura AndAlso t - 0.5 >= minimo
                t -= 0.5
                f = Fonte(t, negrito, winAnsi)
            End While
            If gfx.MeasureString(texto, f).Width > largura Then
                While texto.Length > 1 AndAlso gfx.MeasureString(texto & "…", f).Width > largura
                    texto = texto.Substring(0, texto.Length - 1).TrimEnd()
                End While
                texto &= "…"
            End If
            If direita Then
                gfx.DrawString(texto, f, XBrushes.Black, New XRect(x, y, largura, t * 1.2), XStringFormats.TopRight)
            Else
                gfx.DrawString(texto, f, XBrushes.Black, New XRect(x, y, largura, t * 1.2), XStringFormats.TopLeft)
            End If
            Return tamanho * 1.18
        End Function

        ''' <summary>A Code 39 bar code of the text, when the text can be one; returns whether it was drawn.</summary>
        Public Shared Function CodigoBarras(gfx As XGraphics, texto As String, x As Double, y As Double, largura As Double, altura As Double) As Boolean
            If String.IsNullOrEmpty(texto) OrElse texto.Any(Function(c) Code39.IndexOf(c) < 0) Then Return False
            Dim bc As New Code3of9Standard(texto, New XSize(largura, altura))
            bc.TextLocation = TextLocation.None
            bc.Anchor = AnchorType.TopLeft
            gfx.DrawBarCode(bc, XBrushes.Black, New XPoint(x, y))
            Return True
        End Function

        Private Shared Sub Traco(gfx As XGraphics, x As Double, y As Double, largura As Double)
            gfx.DrawLine(New XPen(XColors.Black, 0.6), x, y, x + largura, y)
        End Sub

        Private Shared Function JuntarNaoVazios(separador As String, ParamArray partes() As String) As String
            Return String.Join(separador, partes.Where(Function(p) Not String.IsNullOrWhiteSpace(p)).Select(Function(p) p.Trim()))
        End Function

        Private Shared Function LocalidadeDestino(cp As clsCartas_Porte) As String
            Return JuntarNaoVazios(" ", cp.CodigoPostalDestinatario, JuntarNaoVazios(", ", cp.CidadeDestinatario, EstadoDoPais(cp.PaisDestinatario, cp.USA_EstadoDestinatario)))
        End Function

        Private Shared Function LocalidadeRemetente(cp As clsCartas_Porte) As String
            Return JuntarNaoVazios(" ", cp.CodigoPostalRemetente, JuntarNaoVazios(", ", cp.CidadeRemetente, EstadoDoPais(cp.PaisRemetente, cp.USA_EstadoRemetente)))
        End Function

        ''' <summary>The state only where the note's country has one (US, CA), as the wizard's summary shows it.</summary>
        Private Shared Function EstadoDoPais(pais As String, uf As String) As String
            Return If(pais = "US" OrElse pais = "CA", uf, "")
        End Function

        Private Shared Function Extras(cp As clsCartas_Porte) As String
            Dim l As New List(Of String)
            If cp.Contra_Reembolso OrElse cp.CobrancaDinheiro Then l.Add("Cobrança " & cp.Valor.ToString("0.00", Pt) & " €")
            If cp.EntregaSabado Then l.Add("Entrega ao sábado")
            If cp.Seguro Then l.Add("Seguro")
            If cp.Pedido_Documento Then l.Add("DAC")
            If cp.Forma_Irregular Then l.Add("Forma irregular")
            Return String.Join(" · ", l)
        End Function

        ''' <summary>One 90 × 120 mm label: service and volume, sender, recipient, weight, reference, the bar code and
        ''' the tracking code.</summary>
        Public Shared Sub EtiquetaFita(gfx As XGraphics, cp As clsCartas_Porte, nomeServico As String, titulo As String, volume As String, peso As String)
            Dim m As Double = Mm(4)
            Dim x As Double = m, w As Double = Mm(FitaLargura) - 2 * m
            Dim y As Double = m
            Dim codigo As String = bllCartas_Porte.Codigo(cp.Validacao, cp.Serie, cp.Carta_Porte)

            ' Service (and title) on the left, the volume on the right.
            Dim cabecalho As String = JuntarNaoVazios(" · ", titulo, nomeServico)
            Linha(gfx, volume, x, y, w, 12, True, direita:=True)
            Dim wv As Double = gfx.MeasureString(volume, Fonte(12, True)).Width + Mm(3)
            Linha(gfx, cabecalho, x, y, w - wv, 12, True, 7)
            y += Mm(6)
            Traco(gfx, x, y, w) : y += Mm(1.5)

            ' Sender.
            y += Linha(gfx, "Remetente", x, y, w, 6.5)
            y += Linha(gfx, cp.NomeRemetente, x, y, w, 8.5, True)
            y += Linha(gfx, JuntarNaoVazios(", ", cp.Morada1Remetente, cp.Morada2Remetente), x, y, w, 7.5)
            y += Linha(gfx, JuntarNaoVazios(" · ", LocalidadeRemetente(cp), cp.PaisRemetente), x, y, w, 7.5)
            y += Linha(gfx, If(String.IsNullOrWhiteSpace(cp.TelefoneRemetente), "", "Tel. " & cp.TelefoneRemetente), x, y, w, 7.5)
            y += Mm(1)
            Traco(gfx, x, y, w) : y += Mm(1.5)

            ' Recipient, larger.
            y += Linha(gfx, "Destinatário", x, y, w, 6.5)
            y += Linha(gfx, cp.NomeDestinatario, x, y, w, 12, True, 8)
            y += Linha(gfx, cp.Morada1Destinatario, x, y, w, 10, False, 7)
            y += Linha(gfx, cp.Morada2Destinatario, x, y, w, 10, False, 7)
            y += Linha(gfx, LocalidadeDestino(cp), x, y, w, 12, True, 8)
            y += Linha(gfx, cp.PaisDestinatario, x, y, w, 10, True)
            y += Linha(gfx, If(String.IsNullOrWhiteSpace(cp.TelefoneDestinatario), "", "Tel. " & cp.TelefoneDestinatario), x, y, w, 8.5)
            y += Mm(1)
            Traco(gfx, x, y, w) : y += Mm(1.5)

            ' Weight, date and reference; extras.
            Dim data As String = If(cp.Data = Date.MinValue, "", cp.Data.ToString("dd-MM-yyyy", Pt))
            Linha(gfx, If(peso = "", "", "Peso " & peso), x, y, w * 0.7, 10, True)
            y += Linha(gfx, data, x, y, w, 8.5, direita:=True) + Mm(0.8)
            y += Linha(gfx, If(String.IsNullOrWhiteSpace(cp.ReferenciaCliente), "", "Ref. " & cp.ReferenciaCliente), x, y, w, 8.5)
            y += Linha(gfx, Extras(cp), x, y, w, 8.5, True)

            ' The bar code and the tracking code at the foot.
            Dim yCodigo As Double = Mm(FitaAltura) - m - 16
            Dim altura As Double = Math.Min(Mm(20), yCodigo - Mm(1.5) - y)
            If altura >= Mm(6) Then CodigoBarras(gfx, codigo, x, yCodigo - Mm(1) - altura, w, altura)
            Linha(gfx, codigo, x, yCodigo, w, 14, True, 8, winAnsi:=True)
        End Sub

        ''' <summary>n labels of 70 × 33.8 mm on A4 sheets, from position posicao (1..24) on.</summary>
        Public Shared Sub FolhasA4(doc As PdfDocument, cp As clsCartas_Porte, nomeServico As String, n As Integer, posicao As Integer)
            Dim porFolha As Integer = Colunas * Linhas
            Dim lugar As Integer = If(posicao >= 1 AndAlso posicao <= porFolha, posicao - 1, 0)
            Dim mx As Double = Mm((A4Largura - Colunas * MiniLargura) / 2)
            Dim my As Double = Mm((A4Altura - Linhas * MiniAltura) / 2)
            Dim gfx As XGraphics = Nothing
            Try
                For i As Integer = 1 To n
                    If gfx Is Nothing OrElse lugar = porFolha Then
                        If gfx IsNot Nothing Then gfx.Dispose()
                        If lugar = porFolha Then lugar = 0
                        Dim page As PdfPage = doc.AddPage()
                        page.Width = XUnit.FromMillimeter(A4Largura)
                        page.Height = XUnit.FromMillimeter(A4Altura)
                        gfx = XGraphics.FromPdfPage(page)
                    End If
                    EtiquetaMini(gfx, cp, nomeServico, i, n, mx + (lugar Mod Colunas) * Mm(MiniLargura), my + (lugar \ Colunas) * Mm(MiniAltura))
                    lugar += 1
                Next
            Finally
                If gfx IsNot Nothing Then gfx.Dispose()
            End Try
        End Sub

        ''' <summary>One 70 × 33.8 mm label with its top-left corner at (x0, y0).</summary>
        Private Shared Sub EtiquetaMini(gfx As XGraphics, cp As clsCartas_Porte, nomeServico As String, i As Integer, n As Integer, x0 As Double, y0 As Double)
            Dim m As Double = Mm(2.5)
            Dim x As Double = x0 + m, w As Double = Mm(MiniLargura) - 2 * m
            Dim y As Double = y0 + Mm(2)
            Dim codigo As String = bllCartas_Porte.Codigo(cp.Validacao, cp.Serie, cp.Carta_Porte)
            Dim volume As String = "Vol. " & i & "/" & n

            Linha(gfx, volume, x, y, w, 9, True, direita:=True)
            Dim wv As Double = gfx.MeasureString(volume, Fonte(9, True)).Width + Mm(2)
            Linha(gfx, codigo, x, y, w - wv, 9, True, 6, winAnsi:=True)
            y += 11
            If CodigoBarras(gfx, codigo, x, y, w, Mm(5.5)) Then y += Mm(5.5) + 2
            y += Linha(gfx, cp.NomeDestinatario, x, y, w, 8, True, 5.5)
            y += Linha(gfx, JuntarNaoVazios(", ", cp.Morada1Destinatario, cp.Morada2Destinatario), x, y, w, 7, False, 5)
            y += Linha(gfx, JuntarNaoVazios(" · ", LocalidadeDestino(cp), cp.PaisDestinatario), x, y, w, 8, True, 5.5)
            y += 1.5
            Dim pesoPac As String = Peso(PesoPacote(cp, i))
            y += Linha(gfx, JuntarNaoVazios(" · ", nomeServico, pesoPac,
                                            If(String.IsNullOrWhiteSpace(cp.ReferenciaCliente), "", "Ref. " & cp.ReferenciaCliente)), x, y, w, 6, False, 4.5)
            Linha(gfx, "De: " & JuntarNaoVazios(" · ", cp.NomeRemetente, LocalidadeRemetente(cp)), x, y, w, 6, False, 4.5)
        End Sub

    End Class

End Class

End Namespace
