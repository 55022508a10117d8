Imports System.IO
Imports MySql.Data.MySqlClient
Imports FrontUtil
Imports POSSessionHost

''' <summary>
''' Joins the library as the example host does, on a test database emptied and seeded again
''' (db/data.sql) before each test.
''' </summary>
Public MustInherit Class TestHost

    Protected dbUtil As POSMySQL.POSControl.CDBUtil
    Protected conn As MySqlConnection

    <SetUp>
    Public Sub OpenHost()
        dbUtil = New POSMySQL.POSControl.CDBUtil
        conn = POSHost.OpenConnection()
        Dim tables = POSHost.Query(conn, "SELECT TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE()")
        For Each row As DataRow In tables.Rows
            Execute("DELETE FROM " & CStr(row(0)))
        Next
        Execute(File.ReadAllText(Path.Combine(TestContext.CurrentContext.TestDirectory, "data.sql")))
        POSHost.LoadHostState(dbUtil, conn)
    End Sub

    <TearDown>
    Public Sub CloseHost()
        conn.Dispose()
    End Sub

    ''' <summary>The library as the host creates it, after the test has set the host's state.</summary>
    Protected Function NewSessionModule() As POSSessionModule.POSSessionModule
        Return New POSSessionModule.POSSessionModule(dbUtil, conn)
    End Function

    Protected Sub Execute(ByVal sql As String, ByVal ParamArray nameValue() As Object)
        Using cmd As New MySqlCommand(sql, conn)
            For i As Integer = 0 To nameValue.Length - 1 Step 2
                cmd.Parameters.AddWithValue(CStr(nameValue(i)), nameValue(i + 1))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Protected Function Scalar(ByVal sql As String, ByVal ParamArray nameValue() As Object) As Object
        Dim dt = POSHost.Query(conn, sql, nameValue)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0))
    End Function

End Class
