Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' Opens the connection that web.config names CAS and runs one statement on it.
    ''' </summary>
    Friend Module DataAccess

        ''' <summary>
        ''' Each call opens a new connection from the CAS connection string; the Using blocks of
        ''' both callers close it, so no connection is kept between statements.
        ''' </summary>
        Private Function OpenConnection() As MySqlConnection
            Dim cn As New MySqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
            cn.Open()
            Return cn
        End Function

        Friend Function GetDataTable(sql As String, ParamArray parameters() As MySqlParameter) As DataTable
            Dim dt As New DataTable
            ' cn is listed first in the Using, so cmd is disposed before the connection closes,
            ' and the command runs on the connection just opened.
            Using cn As MySqlConnection = OpenConnection(), cmd As New MySqlCommand(sql, cn)
                cmd.Parameters.AddRange(parameters)
                Using adapter As New MySqlDataAdapter(cmd)
                    adapter.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' The count returned here is what UpdateVisitInTheatBook compares with zero.
        ''' </summary>
        Friend Function ExecuteNonQuery(sql As String, ParamArray parameters() As MySqlParameter) As Integer
            Using cn As MySqlConnection = OpenConnection(), cmd As New MySqlCommand(sql, cn)
                cmd.Parameters.AddRange(parameters)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function
    End Module
End Namespace
