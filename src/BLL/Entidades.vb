Imports Classes
Imports DAL

Namespace BLL

Public Class Entidades

    ''' <summary>Stores the self-registration as a pending request for the back office; a NIF already
    ''' registered is refused.</summary>
    Public Shared Sub InserirRegisto(e As Entidade)
        Dim m = e.Morada.Morada
        If Db.Executar("INSERT INTO registos (nome, nif, particular, morada, codigo_postal, localidade, pais, telefone, email, contacto) " &
                       "SELECT @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9 " &
                       "WHERE NOT EXISTS (SELECT 1 FROM registos WHERE nif = @p1)",
                       e.Nome, e.NIF.Trim(), e.Particular, m.Morada1, m.CodigoPostal, m.Cidade, m.Pais, m.Telefone, m.Email, m.Contacto) = 0 Then
            Throw New Exception("O NIF indicado já está registado.")
        End If
    End Sub

End Class

End Namespace
