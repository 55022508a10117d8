' Stand-in for the host's POSFrontReport assembly (POSDisplayFrontReport): end-of-day sale-by-product and
' payment-note reports. Another task writes the report printing later; for now the calls do nothing.
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSFrontReport

    Public Class POSDisplayFrontReport

        Private ReadOnly _dbUtil As CDBUtil
        Private ReadOnly _conn As MySqlConnection
        Private ReadOnly _staff As POSTypeClass.Data_StaffDetail

        Public Sub New(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staff As POSTypeClass.Data_StaffDetail)
            _dbUtil = dbUtil
            _conn = conn
            _staff = staff
        End Sub

        ''' <summary>Sale-by-product report of the shop for the dates, noCopy copies (stand-in: prints nothing).</summary>
        Public Sub PrintSaleByProductReport(ByVal shopID As Integer, ByVal shopName As String, ByVal accountingCode As String,
                                            ByVal startDate As Date, ByVal endDate As Date, ByVal noCopy As Integer)
        End Sub

        ''' <summary>Payment-note report of the shop for the dates, noCopy copies (stand-in: prints nothing).</summary>
        Public Sub PrintPaymentNoteReport(ByVal shopID As Integer, ByVal shopName As String, ByVal accountingCode As String,
                                          ByVal startDate As Date, ByVal endDate As Date, ByVal noCopy As Integer)
        End Sub

    End Class

End Namespace
