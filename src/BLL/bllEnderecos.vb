Imports Classes
Imports DAL

Namespace BLL

Public Class bllEnderecos

    Private Const Colunas As String = "id::text AS id, username, codigo, nome, contacto, telefone, morada1, morada2, " &
        "codigo_postal, cidade, pais, email, usa_estado"

    ''' <summary>The user's contacts, by name.</summary>
    Public Shared Function Lista(username As String) As List(Of clsEnderecos)
        Return Db.Tabela("SELECT " & Colunas & " FROM enderecos WHERE username = @p0 ORDER BY nome, codigo", username).Rows.Cast(Of DataRow).Select(
            Function(r) Endereco(r)).ToList()
    End Function

    ''' <summary>The contact with that id, Nothing when it is missing or belongs to another user.</summary>
    Public Shared Function Ficha(username As String, id As Guid) As clsEnderecos
        Dim dt = Db.Tabela("SELECT " & Colunas & " FROM enderecos WHERE id = @p0 AND username = @p1", id, username)
        Return If(dt.Rows.Count = 0, Nothing, Endereco(dt.Rows(0)))
    End Function

    ''' <summary>Stores a new contact of e.Cliente under a new id, which goes into e.ID_Endereco.</summary>
    Public Shared Sub Inserir(e As clsEnderecos)
        Validar(e)
        e.ID_Endereco = Db.Valor("INSERT INTO enderecos (username, codigo, nome, contacto, telefone, morada1, morada2, " &
            "codigo_postal, cidade, pais, email, usa_estado) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11) " &
            "RETURNING id::text", Valores(e)).ToString()
    End Sub

    ''' <summary>Rewrites the contact e.ID_Endereco of e.Cliente.</summary>
    Public Shared Sub Alterar(e As clsEnderecos)
        Validar(e)
        Dim v As New List(Of Object)(Valores(e))
        v.Add(New Guid(e.ID_Endereco))
        If Db.Executar("UPDATE enderecos SET codigo = @p1, nome = @p2, contacto = @p3, telefone = @p4, morada1 = @p5, " &
                       "morada2 = @p6, codigo_postal = @p7, cidade = @p8, pais = @p9, email = @p10, usa_estado = @p11 " &
                       "WHERE username = @p0 AND id = @p12", v.ToArray()) = 0 Then
            Throw New Exception("O endereço não existe.")
        End If
    End Sub

    Public Shared Sub Eliminar_Todos(username As String)
        Db.Executar("DELETE FROM enderecos WHERE username = @p0", username)
    End Sub

    ''' <summary>The id of the user's contact with that code, or "" when there is none.</summary>
    Public Shared Function VerEnderecoID(codigo As String, username As String) As String
        If String.IsNullOrEmpty(codigo) Then Return ""
        Return If(Db.Valor("SELECT id::text FROM enderecos WHERE username = @p0 AND codigo = @p1 ORDER BY nome LIMIT 1",
                           username, codigo.Trim()), "").ToString()
    End Function

    ''' <summary>Refuses a contact without Nome, Morada1, CodigoPostal, Cidade or a known Pais, naming the field.</summary>
    Private Shared Sub Validar(e As clsEnderecos)
        For Each c In {Tuple.Create("Nome", e.Nome), Tuple.Create("Morada1", e.Morada1),
                       Tuple.Create("CodigoPostal", e.CodigoPostal), Tuple.Create("Cidade", e.Cidade)}
            If String.IsNullOrWhiteSpace(c.Item2) Then Throw New Exception("O campo " & c.Item1 & " é obrigatório.")
        Next
        If String.IsNullOrWhiteSpace(e.Pais) OrElse Db.Valor("SELECT 1 FROM paises WHERE pais = @p0", e.Pais.Trim()) Is Nothing Then
            Throw New Exception("O campo Pais não tem um país conhecido: '" & e.Pais & "'.")
        End If
    End Sub

    ''' <summary>The values @p0 to @p11, trimmed (imported lines may end in a carriage return).</summary>
    Private Shared Function Valores(e As clsEnderecos) As Object()
        Return {e.Cliente, e.Codigo, e.Nome, e.Contacto, e.Telefone, e.Morada1, e.Morada2, e.CodigoPostal, e.Cidade,
                e.Pais, e.Email, e.USA_Estado}.Select(Function(s) CObj(If(s, "").Trim())).ToArray()
    End Function

    Private Shared Function Endereco(r As DataRow) As clsEnderecos
        Return New clsEnderecos With {.ID_Endereco = r("id"), .Cliente = r("username"), .Codigo = r("codigo"), .Nome = r("nome"),
            .Contacto = r("contacto"), .Telefone = r("telefone"), .Morada1 = r("morada1"), .Morada2 = r("morada2"),
            .CodigoPostal = r("codigo_postal"), .Cidade = r("cidade"), .Pais = r("pais"), .Email = r("email"),
            .USA_Estado = r("usa_estado")}
    End Function

End Class

End Namespace
