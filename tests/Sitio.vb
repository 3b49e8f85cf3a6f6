Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' A browser for the tests: gets pages of the site on 127.0.0.1 and posts their form back with every
''' field the browser would send (hidden fields such as __VIEWSTATE, text boxes, checked boxes and
''' selected options), changed by the values the test gives.
''' </summary>
Public Class Sitio
    Public Shared ReadOnly Base As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080") & "/"
    Public ReadOnly Cookies As New CookieContainer
    Public Property Html As String = ""
    Public Property Url As String = ""
    Public Property ContentType As String = ""
    Public Property Bytes As Byte()

    ''' <summary>A browser signed in with the seeded account, past the terms page.</summary>
    Public Shared Function Entrar(Optional utilizador As String = "demo", Optional password As String = "demo123") As Sitio
        Dim s As New Sitio
        s.Get("default.aspx")
        s.Post("btnEntrar", New Dictionary(Of String, String) From {{"txtUtilizador", utilizador}, {"txtPassword", password}})
        Return s
    End Function

    ''' <summary>A dictionary of the given key/value pairs, for posts.</summary>
    Public Shared Function D(ParamArray pares() As String) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        For i = 0 To pares.Length - 2 Step 2
            r(pares(i)) = pares(i + 1)
        Next
        Return r
    End Function

    Public Function [Get](caminho As String) As String
        Return Pedir(If(caminho.StartsWith("http"), caminho, Base & caminho), Nothing)
    End Function

    ''' <summary>Posts the current page's form, as a click on the button (or a change of the control
    ''' named in __EVENTTARGET when botao is Nothing).</summary>
    Public Function Post(botao As String, Optional valores As Dictionary(Of String, String) = Nothing,
                         Optional eventTarget As String = "") As String
        Dim dados = Me.Campos()
        dados("__EVENTTARGET") = eventTarget
        If Not dados.ContainsKey("__EVENTARGUMENT") Then dados("__EVENTARGUMENT") = ""
        If valores IsNot Nothing Then
            For Each kv In valores
                dados(Nome(kv.Key)) = kv.Value
            Next
        End If
        If botao IsNot Nothing Then dados(Nome(botao)) = "x"
        Dim acao = Regex.Match(Html, "<form[^>]*action=""([^""]*)""").Groups(1).Value
        Return Pedir(New Uri(New Uri(Url), WebUtility.HtmlDecode(acao)).ToString(),
                     String.Join("&", dados.Select(Function(kv) Uri.EscapeDataString(kv.Key) & "=" & Uri.EscapeDataString(kv.Value))))
    End Function

    ''' <summary>The full name of the control whose name ends with the given id ("txtNome" or "txtPeso$txt"
    ''' for "ctl00$MainContent$txtNome" or "ctl00$MainContent$txtPeso$txt").</summary>
    Public Function Nome(id As String) As String
        Dim m = Regex.Match(Html, "name=""((?:[^""]*\$)?" & Regex.Escape(id) & ")""")
        Return If(m.Success, m.Groups(1).Value, id)
    End Function

    ''' <summary>The fields that a browser would post for the current page.</summary>
    Public Function Campos() As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input\b[^>]*>", RegexOptions.IgnoreCase)
            Dim tag = m.Value
            Dim n = Atributo(tag, "name"), tipo = Atributo(tag, "type").ToLower()
            If n = "" OrElse tipo = "submit" OrElse tipo = "image" OrElse tipo = "button" Then Continue For
            If (tipo = "checkbox" OrElse tipo = "radio") Then
                If Not tag.Contains("checked") Then Continue For
                d(n) = If(tag.Contains("value="), Atributo(tag, "value"), "on")
            Else
                d(n) = Atributo(tag, "value")
            End If
        Next
        For Each m As Match In Regex.Matches(Html, "<select\b[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim opcoes = Regex.Matches(m.Groups(2).Value, "<option\b[^>]*>")
            If opcoes.Count = 0 Then Continue For
            Dim escolhida = opcoes.Cast(Of Match).FirstOrDefault(Function(o) o.Value.Contains("selected"))
            d(WebUtility.HtmlDecode(m.Groups(1).Value)) = Atributo(If(escolhida, opcoes(0)).Value, "value")
        Next
        For Each m As Match In Regex.Matches(Html, "<textarea\b[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            d(WebUtility.HtmlDecode(m.Groups(1).Value)) = WebUtility.HtmlDecode(m.Groups(2).Value.TrimStart(ChrW(13), ChrW(10)))
        Next
        Return d
    End Function

    Private Shared Function Atributo(tag As String, nome As String) As String
        Dim m = Regex.Match(tag, "\b" & nome & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), "")
    End Function

    Private Function Pedir(endereco As String, corpo As String) As String
        Dim req = CType(WebRequest.Create(endereco), HttpWebRequest)
        req.CookieContainer = Cookies
        req.AllowAutoRedirect = True
        If corpo IsNot Nothing Then
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            Dim b = Encoding.UTF8.GetBytes(corpo)
            Using st = req.GetRequestStream()
                st.Write(b, 0, b.Length)
            End Using
        End If
        Dim resp As HttpWebResponse
        Try
            resp = CType(req.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            resp = CType(ex.Response, HttpWebResponse)
        End Try
        Using r = resp, ms As New IO.MemoryStream
            r.GetResponseStream().CopyTo(ms)
            Bytes = ms.ToArray()
            Url = resp.ResponseUri.ToString()
            ContentType = resp.ContentType
        End Using
        Html = Encoding.UTF8.GetString(Bytes)
        Return Html
    End Function
End Class

''' <summary>A throwaway user of a test: a unique name with the prefix, a row in utilizadores with the given
''' column/value pairs (or a copy of demo's row, password demo123, with its third-party accounts and contacts),
''' every term accepted unless asked not to. Dispose deletes the user and its rows.</summary>
Public Class ContaTeste
    Implements IDisposable
    Public ReadOnly Nome As String, Password As String

    Public Sub New(prefixo As String, Optional colunas As Object() = Nothing, Optional copiaDemo As Boolean = False,
                   Optional password As String = "demo123", Optional termos As Boolean = True)
        Nome = prefixo & Guid.NewGuid().ToString("N").Substring(0, 10)
        Me.Password = password
        If copiaDemo Then
            DAL.Db.Executar("INSERT INTO utilizadores SELECT (jsonb_populate_record(u, jsonb_build_object('username', @p0::text))).* FROM utilizadores u WHERE username = 'demo'", Nome)
            DAL.Db.Executar("INSERT INTO contas_terceiros (username, conta) SELECT @p0, conta FROM contas_terceiros WHERE username = 'demo'", Nome)
            DAL.Db.Executar("INSERT INTO enderecos SELECT (jsonb_populate_record(e, jsonb_build_object('username', @p0::text, 'id', gen_random_uuid()))).* FROM enderecos e WHERE username = 'demo'", Nome)
        Else
            Dim c = If(colunas, {}), v As New List(Of Object) From {Nome, DAL.Seguranca.Hash(password, "SHA")}, sql = "username, password"
            For i = 0 To c.Length - 2 Step 2
                sql &= ", " & CStr(c(i))
                v.Add(c(i + 1))
            Next
            DAL.Db.Executar("INSERT INTO utilizadores (" & sql & ") VALUES (" & String.Join(", ", v.Select(Function(x, i) "@p" & i)) & ")", v.ToArray())
        End If
        If termos Then DAL.Db.Executar("INSERT INTO termos_aceites (username, versao) SELECT @p0, versao FROM termos_alertas", Nome)
    End Sub

    Public Function Entrar() As Sitio
        Return Sitio.Entrar(Nome, Password)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t In {"cartas_porte WHERE utilizador = @p0 OR cliente = @p0", "recolhas WHERE cliente = @p0", "precos WHERE cliente = @p0",
                       "enderecos WHERE username = @p0", "termos_aceites WHERE username = @p0", "contas_terceiros WHERE username = @p0",
                       "utilizadores WHERE username = @p0"}
            DAL.Db.Executar("DELETE FROM " & t, Nome)
        Next
    End Sub
End Class
