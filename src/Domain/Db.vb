Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' The data layer's way to the PostgreSQL database. The connection string is "CAS" in web.config;
    ''' the environment variable CAS_CONNECTION, where set, stands in its place. Values are bound to
    ''' the parameters @p0, @p1 ... in the order they are given.
    ''' </summary>
    Friend Module Db

        Friend Function ConnectionString() As String
            Dim fromEnvironment As String = Environment.GetEnvironmentVariable("CAS_CONNECTION")
            If Not String.IsNullOrEmpty(fromEnvironment) Then Return fromEnvironment
            Return ConfigurationManager.ConnectionStrings("CAS").ConnectionString
        End Function

        Friend Function Open() As NpgsqlConnection
            Dim conn As New NpgsqlConnection(ConnectionString())
            conn.Open()
            Return conn
        End Function

        Friend Function Command(conn As NpgsqlConnection, tx As NpgsqlTransaction, sql As String, ParamArray values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, conn, tx)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Friend Function Table(sql As String, ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using conn As NpgsqlConnection = Open(), da As New NpgsqlDataAdapter(Command(conn, Nothing, sql, values))
                da.Fill(dt)
            End Using
            Return dt
        End Function

        Friend Function Scalar(sql As String, ParamArray values() As Object) As Object
            Using conn As NpgsqlConnection = Open(), cmd As NpgsqlCommand = Command(conn, Nothing, sql, values)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Friend Function Execute(sql As String, ParamArray values() As Object) As Integer
            Using conn As NpgsqlConnection = Open(), cmd As NpgsqlCommand = Command(conn, Nothing, sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>The serials of a list written as 'a','b' (or ''), as an array for "= ANY(@p)".</summary>
        Friend Function SlnoList(list As String) As String()
            Return (From slno In If(list, "").Split(","c) Select s = slno.Trim().Trim("'"c) Where s <> "").ToArray()
        End Function

    End Module

End Namespace
