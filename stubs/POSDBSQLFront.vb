' Stand-in for the host's POSDBSQLFront assembly: shared front-end SQL (server clock, staff, receipt header/footer,
' schema probes, SQL name fragments).
'
' Tables this stand-in reads that /work/shared/schema-notes.md does not name (its schema issue should add them):
'
'   CREATE TABLE ReceiptHeaderFooter (
'     ShopID int NOT NULL,             -- ProductLevel.ProductLevelID
'     DetailType int NOT NULL,         -- 8/9 headers, 28/29 footers, 10/30 open-amount slip header/footer
'     LineOrder int NOT NULL,          -- print order of the line
'     TextInLine varchar(255) NULL,    -- the text of the line
'     PRIMARY KEY (ShopID, DetailType, LineOrder)
'   ) ENGINE=InnoDB;
'
'   CREATE TABLE PayTypeProperty (     -- a row = pay type PayTypeID has property PropertyID set
'     PayTypeID int NOT NULL,          -- PayType.TypeID
'     PropertyID int NOT NULL,         -- e.g. 1 = "payment note" pay types
'     PRIMARY KEY (PayTypeID, PropertyID)
'   ) ENGINE=InnoDB;
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSDBSQLFront

    Public Class POSUtilSQL

        ' Runs a SELECT with parameters given as (name, value) pairs; opens the connection when closed.
        Friend Shared Function ListWithParameters(ByVal conn As MySqlConnection, ByVal sql As String, ByVal ParamArray nameValue() As Object) As DataTable
            If conn.State = ConnectionState.Closed Then conn.Open()
            Dim dt As New DataTable()
            Using cmd As New MySqlCommand(sql, conn)
                For i As Integer = 0 To nameValue.Length - 1 Step 2
                    cmd.Parameters.AddWithValue(CStr(nameValue(i)), nameValue(i + 1))
                Next
                Using da As New MySqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>The MySQL server's clock (SELECT NOW()).</summary>
        Public Shared Function GetServerCurrentDateTime(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection) As Date
            Return CDate(dbUtil.List("SELECT NOW()", conn).Rows(0)(0))
        End Function

        ''' <summary>Staff row of Staffs; an empty first name (and iStaffID = staffID) when there is no such staff.</summary>
        Public Shared Function GetStaffDetailInfo(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staffID As Integer) As POSTypeClass.Data_StaffDetail
            Dim staff As New POSTypeClass.Data_StaffDetail
            staff.iStaffID = staffID
            Dim dt As DataTable = ListWithParameters(conn, "SELECT StaffID, StaffCode, StaffFirstName, StaffLastName FROM Staffs WHERE StaffID = @staffID", "@staffID", staffID)
            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                If Not IsDBNull(dr("StaffCode")) Then staff.szStaffCode = CStr(dr("StaffCode"))
                If Not IsDBNull(dr("StaffFirstName")) Then staff.szStaffFirstName = CStr(dr("StaffFirstName"))
                If Not IsDBNull(dr("StaffLastName")) Then staff.szStaffLastName = CStr(dr("StaffLastName"))
                staff.szStaffFullName = Trim(staff.szStaffFirstName & " " & staff.szStaffLastName)
            End If
            Return staff
        End Function

        ''' <summary>The header/footer lines (column TextInLine) of a shop for one detail type, in print order
        ''' (table ReceiptHeaderFooter, see the top of this file).</summary>
        Public Shared Function GetReceiptHeaderOrFooter(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer, ByVal detailType As Integer) As DataTable
            Return ListWithParameters(conn, "SELECT TextInLine FROM ReceiptHeaderFooter WHERE ShopID = @shopID AND DetailType = @detailType ORDER BY LineOrder",
                                      "@shopID", shopID, "@detailType", detailType)
        End Function

        ''' <summary>True when a field list (SHOW COLUMNS result, names in column "Field") holds fieldName.</summary>
        Public Shared Function IsFieldNameExist(ByVal dtField As DataTable, ByVal fieldName As String) As Boolean
            Return pRoMiSeUtil.pRoMiSeUtil.HasFieldInDataTable(dtField, fieldName)
        End Function

        ''' <summary>True when the table of the current database has that column (information_schema.COLUMNS).</summary>
        Public Shared Function IsFieldNameExist(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal tableName As String, ByVal fieldName As String) As Boolean
            Dim dt As DataTable = ListWithParameters(conn, "SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() " &
                                                     "AND TABLE_NAME = @tableName AND COLUMN_NAME = @fieldName", "@tableName", tableName, "@fieldName", fieldName)
            Return CLng(dt.Rows(0)(0)) > 0
        End Function

        ''' <summary>Pay types (column TypeID) that have the property set (table PayTypeProperty, see the top of this file).</summary>
        Public Shared Function ListPaymentThatSetThisPropertyID(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal propertyID As Integer) As DataTable
            Return ListWithParameters(conn, "SELECT PayTypeID AS TypeID FROM PayTypeProperty WHERE PropertyID = @propertyID ORDER BY PayTypeID", "@propertyID", propertyID)
        End Function

        ''' <summary>The field list of a table (SHOW COLUMNS: columns Field, Type, Null, Key, Default, Extra).</summary>
        Public Shared Function GetTableInfo(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal tableName As String) As DataTable
            Return dbUtil.List("SHOW COLUMNS FROM `" & tableName.Replace("`", "``") & "`", conn)
        End Function

        ''' <summary>The shop's name (ProductLevel.ProductLevelName), "" when unknown.</summary>
        Public Shared Function GetShopBranchName(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer) As String
            Dim dt As DataTable = ListWithParameters(conn, "SELECT ProductLevelName FROM ProductLevel WHERE ProductLevelID = @shopID", "@shopID", shopID)
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return ""
            Return CStr(dt.Rows(0)(0))
        End Function

    End Class

    ''' <summary>Select-list expressions for product texts; the caller appends " as GroupName" etc.
    ''' Only the default-language columns are known, so every language ID gives the plain column.</summary>
    Public Class POSProductSQL

        Public Shared Function StringForProductGroupNameInSQLStatement(ByVal langID As Integer) As String
            Return "pg.ProductGroupName"
        End Function

        Public Shared Function StringForProductNameInSQLStatement(ByVal langID As Integer) As String
            Return "p.ProductName"
        End Function

        Public Shared Function StringForProductDeptNameInSQLStatement(ByVal langID As Integer) As String
            Return "pd.ProductDeptName"
        End Function

    End Class

    Public Class POSUtilTypeClass
        ''' <summary>Receipt header/footer line sets (ReceiptHeaderFooter.DetailType). The library itself uses 8/9
        ''' (headers) and 28/29 (footers); the open-amount slip takes 10 and 30, footer = header + 20 like those.</summary>
        Public Enum PrintReceiptDetailType
            OpenSessionAmountHeader = 10
            OpenSessionAmountFooter = 30
        End Enum
    End Class

End Namespace
