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
        unansweredDialog = Nothing
        dialogTimer = New Timer With {.Interval = 100}
        dialogTimer.Start()
    End Sub

    <TearDown>
    Public Sub CloseHost()
        If dialogTimer IsNot Nothing Then dialogTimer.Dispose()
        dialogTimer = Nothing
        answers.Clear()
        conn.Dispose()
        If unansweredDialog IsNot Nothing Then Assert.Fail("a dialog nobody answered was disposed of: " & unansweredDialog)
    End Sub

    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly answered As New HashSet(Of Form)
    Private WithEvents dialogTimer As Timer
    Private unansweredSince As Date
    Private unansweredDialog As String

    ''' <summary>Queues the answer to the next dialog the library shows, as a cashier would give it.</summary>
    Protected Sub WhenDialogShown(ByVal answer As Action(Of Form))
        answers.Enqueue(answer)
    End Sub

    ' A dialog no answer was queued for is disposed of after 20 seconds, and the test fails, so a run never hangs.
    Private Sub dialogTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles dialogTimer.Tick
        For Each shown As Form In Application.OpenForms
            If shown.Visible AndAlso Not answered.Contains(shown) Then
                If answers.Count > 0 Then
                    answered.Add(shown)
                    ' Run after this tick, so a dialog the answer opens is answered by the next one.
                    shown.BeginInvoke(answers.Dequeue(), shown)
                ElseIf unansweredSince = Date.MinValue Then
                    unansweredSince = Now
                ElseIf Now - unansweredSince > TimeSpan.FromSeconds(20) Then
                    unansweredDialog = shown.Text
                    unansweredSince = Date.MinValue
                    shown.Dispose()
                End If
                Return
            End If
        Next
        unansweredSince = Date.MinValue
    End Sub

    ''' <summary>Clicks the button of a dialog (a MessageBox's too) by its text, "&amp;" left out.</summary>
    Protected Shared Sub ClickButton(ByVal dialog As Form, ByVal text As String)
        For Each button In AllControls(dialog).OfType(Of Button)()
            If button.Text.Replace("&", "") = text Then
                button.PerformClick()
                Return
            End If
        Next
        Throw New ArgumentException("no button " & text & " on " & dialog.Text)
    End Sub

    Private Shared Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild In AllControls(child)
                Yield grandChild
            Next
        Next
    End Function

    ''' <summary>Sets a program property in the database and has the host read its state again.</summary>
    Protected Sub SetProperty(ByVal id As Integer, ByVal value As Integer, Optional ByVal text As String = "")
        Execute("REPLACE INTO ProgramProperty (ProgramTypeID, PropertyValue, PropertyTextValue) VALUES (@id, @v, @t)", "@id", id, "@v", value, "@t", text)
        POSHost.LoadHostState(dbUtil, conn)
    End Sub

    ''' <summary>The library as the host creates it, after the test has set the host's state.</summary>
    Protected Function NewSessionModule() As POSSessionModule.POSSessionModule
        Return New POSSessionModule.POSSessionModule(dbUtil, conn)
    End Function

    ' A shift of this computer opened with 500: bill 1 of two lines paid 150 in cash, bill 2 paid
    ' 200 by card, cash in 100 and cash out 30; the drawer should hold 720.
    Protected Sub AddShift(ByVal sessionID As Integer)
        Execute("INSERT IGNORE INTO ProductGroup (ProductGroupID, ProductGroupCode, ProductGroupName) VALUES (1, 'G1', 'อาหาร');
                 INSERT IGNORE INTO ProductDept (ProductDeptID, ProductGroupID) VALUES (1, 1);
                 INSERT IGNORE INTO Products (ProductID, ProductDeptID, ProductName) VALUES (1, 1, 'ข้าวผัด'), (2, 1, 'ต้มยำ');
                 INSERT INTO Session (SessionID, ComputerID, ProductLevelID, SessionDate, OpenStaffID, OpenSessionDateTime, OpenSessionAmount) VALUES (@s, 1, 1, @d, 1, NOW(), 500);
                 INSERT INTO OrderTransaction (TransactionID, ComputerID, SessionID, CloseComputerID, ShopID, SaleDate, TransactionStatusID, NoCustomer, DocType, ReceiptID, TransactionVATable, ReceiptPayPrice, ReceiptSalePrice)
                   VALUES (@t + 1, 1, @s, 1, 1, @d, 2, 2, 4, @t + 1, 150, 150, 150), (@t + 2, 1, @s, 1, 1, @d, 2, 1, 8, @t + 2, 200, 200, 200);
                 INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount) VALUES (@t + 1, 1, 1, 1, 1), (@t + 1, 1, 2, 2, 1), (@t + 2, 1, 1, 2, 2);
                 INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, TotalPrice, SalePrice, TotalRetailPrice) VALUES (@t + 1, 1, 1, 60, 60, 60), (@t + 1, 1, 2, 90, 90, 90), (@t + 2, 1, 1, 200, 200, 200);
                 INSERT INTO PayDetail (TransactionID, ComputerID, PayTypeID, Amount) VALUES (@t + 1, 1, 1, 150), (@t + 2, 1, 2, 200);
                 INSERT INTO CashOutOrderTransaction (TransactionID, ComputerID, SessionID, ShopID, TransactionStatusID, CashMovement, TotalCashOutPrice, CashOutDateTime) VALUES (@t + 1, 1, @s, 1, 2, 1, 100, NOW()), (@t + 2, 1, @s, 1, 2, -1, 30, NOW());
                 INSERT INTO CashOutOrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, ProductName, CashOutType, CashOutPrice) VALUES (@t + 1, 1, 1, 1, 'เงินทอน', 1, 100), (@t + 2, 1, 1, 2, 'ค่าน้ำแข็ง', 2, 30)",
                "@s", sessionID, "@t", sessionID * 10, "@d", clsUtilData.POSCurrentDate)
        clsUtilData.POSHasCashOutFeature = True
    End Sub

    ' The cashier types the closing amount and takes the copies offered.
    Protected Sub AnswerClose(ByVal amount As String, Optional ByVal copiesOffered As Boolean = True)
        WhenDialogShown(Sub(dialog)
                            dialog.Controls.Find("txtPrice", True)(0).Text = amount
                            ClickButton(dialog, "Ok")
                        End Sub)
        If copiesOffered Then WhenDialogShown(Sub(dialog) ClickButton(dialog, "ตกลง"))
    End Sub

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
