Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Opens the lab database named LabDb in Web.config and fills tables from it.</summary>
    Friend Module DataAccess

        Friend Function OpenConnection() As NpgsqlConnection
            ' The LabDb connection string is read on every call; the connection comes back open,
            ' and the caller owns it and must dispose it.
            Dim connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("LabDb").ConnectionString)
            connection.Open()
            Return connection
        End Function

        ''' <summary>Builds a command; parameters come as name, value pairs.</summary>
        Friend Function NewCommand(ByVal connection As NpgsqlConnection, ByVal sql As String, ByVal ParamArray parameters() As Object) As NpgsqlCommand
            Dim command As New NpgsqlCommand(sql, connection)
            For i As Integer = 0 To parameters.Length - 1 Step 2
                ' Even slots hold names and the next slot holds the value, so GetTable's "code",
                ' code binds one parameter @code. A Nothing value is bound as an empty string,
                ' which the queries' @x = '' tests read as no filter.
                command.Parameters.AddWithValue(CStr(parameters(i)), If(parameters(i + 1), ""))
            Next
            Return command
        End Function

        Friend Function GetTable(ByVal sql As String, ByVal ParamArray parameters() As Object) As DataTable
            Dim table As New DataTable
            Using connection As NpgsqlConnection = OpenConnection(), adapter As New NpgsqlDataAdapter(NewCommand(connection, sql, parameters))
                adapter.Fill(table)
            End Using
            Return table
        End Function
    End Module
End Namespace
