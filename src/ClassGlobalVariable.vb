''' <summary>
''' Holds the database utility and connection passed in, plus per-session settings: a language ID, a
''' display-language table, a report date-view flag, the POS current date and a cash-out display
''' flag. The constructor sets every field once. The cash-out flag comes from
''' IsDisplayCashoutOrderAmount, which reads program property 23 from
''' FrontUtil.clsUtilData.POSProgramPropertyList.
''' </summary>
Class ClassGlobalVariable
    Friend POSDBUtil As POSMySQL.POSControl.CDBUtil
    Friend POSConn As MySql.Data.MySqlClient.MySqlConnection
    Friend SessionReportCanViewCurrentDate As Boolean
    Friend SessionCurrentDate As Date
    Friend SessionLangID As Integer
    Friend dtDisplayLang As DataTable
    Friend CashOutDisplayCashoutOrderAmount As Boolean

    Public Sub New(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal conn As MySql.Data.MySqlClient.MySqlConnection)
        POSDBUtil = dbUtil
        POSConn = conn
        SessionLangID = -1
        dtDisplayLang = New DataTable

        SessionReportCanViewCurrentDate = True
        ' Date is a value type, so later changes to POSCurrentDate do not reach this field.
        SessionCurrentDate = FrontUtil.clsUtilData.POSCurrentDate
        CashOutDisplayCashoutOrderAmount = IsDisplayCashoutOrderAmount()
    End Sub

    Private Function IsDisplayCashoutOrderAmount() As Boolean
        Dim strPropertyList() As String
        Dim strPropertyValue As String
        Dim intDefaultMethod As Integer

        strPropertyValue = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyTextValue(FrontUtil.clsUtilData.POSProgramPropertyList,
                                                                                                      23, "")
        If strPropertyValue = "" Then
            Return False
        End If

        ' A '|' anywhere in the text is used as the separator instead of ','. For example, "1|0"
        ' returns True and "2,1" returns False.
        If InStr(strPropertyValue, "|") > 0 Then
            strPropertyList = Split(strPropertyValue, "|")
        Else
            strPropertyList = Split(strPropertyValue, ",")

        End If

        intDefaultMethod = pRoMiSeProgramProperty.ProgramPropertyFunction.GetPropertyValueFromArray(strPropertyList, 0, 0)
        If intDefaultMethod = 1 Then
            Return True
        End If
        Return False
    End Function

End Class
