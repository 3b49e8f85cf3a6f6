Imports System.Configuration
Imports Npgsql

Namespace DAL

    ''' <summary>
    ''' Access to the PostgreSQL database named by the "BD" connection string. Values are always
    ''' passed as parameters: @p0, @p1, ... stand for the values in the order given.
    ''' </summary>
    Public Class Db

        ''' <summary>
        ''' The value is read from the BD configuration entry on each call. If the entry is missing,
        ''' the indexer gives Nothing and reading ConnectionString throws.
        ''' </summary>
        Public Shared ReadOnly Property ConnectionString As String
            Get
                Return ConfigurationManager.ConnectionStrings("BD").ConnectionString
            End Get
        End Property

        ''' <summary>
        ''' Returns an open connection that the caller owns and must dispose; Tabela, Executar and
        ''' Valor do so with Using.
        ''' </summary>
        Public Shared Function Abrir() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConnectionString)
            con.Open()
            Return con
        End Function

        ''' <summary>
        ''' The caller owns the command as well. Each value is bound by its position in the array.
        ''' </summary>
        Public Shared Function Comando(con As NpgsqlConnection, sql As String, ParamArray valores() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For i As Integer = 0 To valores.Length - 1
                ' A Nothing value is sent as DBNull.Value and so reaches the query as SQL NULL.
                ' AddWithValue infers each parameter's database type from the value's .NET type.
                cmd.Parameters.AddWithValue("p" & i, If(valores(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Public Shared Function Tabela(sql As String, ParamArray valores() As Object) As DataTable
            ' Using disposes the reader, then the command, then the connection. dt.Load reads
            ' every row before any of them closes.
            Using con = Abrir(), cmd = Comando(con, sql, valores), rd = cmd.ExecuteReader()
                Dim dt As New DataTable
                dt.Load(rd)
                Return dt
            End Using
        End Function

        Public Shared Function Executar(sql As String, ParamArray valores() As Object) As Integer
            Using con = Abrir(), cmd = Comando(con, sql, valores)
                ' Returns the number of rows affected, as the server reports it.
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Shared Function Valor(sql As String, ParamArray valores() As Object) As Object
            Using con = Abrir(), cmd = Comando(con, sql, valores)
                Dim v = cmd.ExecuteScalar()
                ' Both no row, where ExecuteScalar gives Nothing, and a NULL first column come
                ' back as Nothing. A PostgreSQL count(*) arrives as a Long.
                Return If(TypeOf v Is DBNull, Nothing, v)
            End Using
        End Function

    End Class

End Namespace
