' Stand-in for the host's POSMySQL assembly: the database helper (CDBUtil) the host creates and hands to the library.
Imports MySql.Data.MySqlClient

Namespace POSMySQL.POSControl

    ''' <summary>Runs SQL text on the connection the caller gives (opened here when closed).</summary>
    Public Class CDBUtil

        ''' <summary>Runs a SELECT and returns the filled table (never Nothing).</summary>
        Public Function List(ByVal sql As String, ByVal conn As MySqlConnection) As DataTable
            Return List(sql, conn, Nothing)
        End Function

        ''' <summary>Runs a SELECT inside the transaction and returns the filled table.</summary>
        Public Function List(ByVal sql As String, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction) As DataTable
            OpenIfClosed(conn)
            Dim dt As New DataTable()
            Using cmd As New MySqlCommand(sql, conn, trans)
                Using da As New MySqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>Runs INSERT/UPDATE/DELETE/DDL (several statements joined by ";" run as one command); returns rows affected.</summary>
        Public Function sqlExecute(ByVal sql As String, ByVal conn As MySqlConnection) As Integer
            Return sqlExecute(sql, conn, Nothing)
        End Function

        ''' <summary>Same as sqlExecute, inside the transaction.</summary>
        Public Function sqlExecute(ByVal sql As String, ByVal conn As MySqlConnection, ByVal trans As MySqlTransaction) As Integer
            OpenIfClosed(conn)
            Using cmd As New MySqlCommand(sql, conn, trans)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Private Shared Sub OpenIfClosed(ByVal conn As MySqlConnection)
            If conn.State = ConnectionState.Closed Then conn.Open()
        End Sub

    End Class

End Namespace
