' Stand-in for the host's POSRedeemPoint assembly (POSRewardAndRedeemPoint): shop reward/redeem point totals of a day.
' The redeem points are those of the shop's paid redeem transactions (RedeemPointOrderTransaction, status 2) in sessions
' of that day. The database keeps no record of points given (rewarded), so the reward total stays as the caller set it.
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSRedeemPoint

    Public Class POSRewardAndRedeemPoint

        ''' <summary>Totals of reward and redeem points of a shop on a day (sessionDate is a quoted SQL date literal).</summary>
        Public Shared Sub SummaryPointByRewardAndRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer, ByVal sessionDate As String,
                                                        ByRef totalRewardPoint As Decimal, ByRef totalRedeemPoint As Decimal)
            Using cmd As New MySqlCommand("SELECT IFNULL(SUM(rt.TotalRedeemPoint), 0) FROM RedeemPointOrderTransaction rt " &
                                          "INNER JOIN Session s ON s.SessionID = rt.SessionID AND s.ComputerID = rt.ComputerID " &
                                          "WHERE rt.ShopID = @shopID AND s.SessionDate = @sessionDate AND rt.TransactionStatusID = 2", conn)
                cmd.Parameters.AddWithValue("@shopID", shopID)
                cmd.Parameters.AddWithValue("@sessionDate", sessionDate.Trim("'"c))
                totalRedeemPoint = CDec(cmd.ExecuteScalar())
            End Using
        End Sub

    End Class

End Namespace
