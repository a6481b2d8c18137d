Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain
    ' Reaches the database that web.config's connection string "CAS" names.
    Friend Module DataAccess
        ''' <summary>
        ''' Returns an open connection that the caller owns and must dispose, as GetDataTable and
        ''' SaveConsumptionMarkingData do with Using.
        ''' </summary>
        Function OpenConnection() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
            con.Open()
            Return con
        End Function

        ''' <summary>
        ''' Uses its own connection for each call and closes it before returning, so the table it
        ''' returns holds copied rows.
        ''' </summary>
        Function GetDataTable(ByVal sSql As String, ByVal ParamArray params() As NpgsqlParameter) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = OpenConnection(), cmd As New NpgsqlCommand(sSql, con)
                ' Parameters bind by name to the @names in sSql. An empty ParamArray adds none.
                cmd.Parameters.AddRange(params)
                Call New NpgsqlDataAdapter(cmd).Fill(dt)
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' The command runs on the transaction's connection, so it commits or rolls back with the
        ''' rest. It returns the number of rows affected, which SaveConsumptionMarkingData adds up.
        ''' </summary>
        Function Execute(ByVal tran As NpgsqlTransaction, ByVal sSql As String, ByVal ParamArray params() As NpgsqlParameter) As Integer
            Using cmd As New NpgsqlCommand(sSql, tran.Connection, tran)
                cmd.Parameters.AddRange(params)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function
    End Module
End Namespace
