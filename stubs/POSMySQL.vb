' Stand-in for the maker's POSMySQL library (database access helper): runs SQL text on the
' MySqlConnection the caller hands over, through MySql.Data.
Imports MySql.Data.MySqlClient

Namespace POSMySQL.POSControl
    Public Class CDBUtil

        ''' <summary>
        ''' Runs a query (SELECT, SHOW) and returns its rows. An SQL error is thrown as a
        ''' MySqlException; callers rely on that (DisplayOrderSQL.GetSeatName and
        ''' CheckTimeRangeSettingTable catch it on purpose).
        ''' </summary>
        Public Function List(ByVal sql As String, ByVal conn As MySqlConnection, ByVal ParamArray parameters() As MySqlParameter) As DataTable
            Dim result As New DataTable
            Using cmd As MySqlCommand = NewCommand(sql, conn, parameters)
                Using adapter As New MySqlDataAdapter(cmd)
                    adapter.Fill(result)
                End Using
            End Using
            Return result
        End Function

        ''' <summary>
        ''' Runs a statement (DDL, INSERT, UPDATE, DELETE) and returns the number of rows it
        ''' affected. An SQL error is thrown as a MySqlException.
        ''' </summary>
        Public Function sqlExecute(ByVal sql As String, ByVal conn As MySqlConnection, ByVal ParamArray parameters() As MySqlParameter) As Integer
            Using cmd As MySqlCommand = NewCommand(sql, conn, parameters)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ' The connection is opened when it comes in closed and is then left open for the next
        ' call, as the front program keeps one connection open for the whole report.
        Private Function NewCommand(ByVal sql As String, ByVal conn As MySqlConnection, ByVal parameters() As MySqlParameter) As MySqlCommand
            If conn.State = ConnectionState.Broken Then
                conn.Close()
            End If
            If conn.State <> ConnectionState.Open Then
                conn.Open()
            End If
            Dim cmd As New MySqlCommand(sql, conn)
            If parameters IsNot Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            Return cmd
        End Function

    End Class
End Namespace
