' Stand-in for the host's POSRedeemPoint assembly (POSRewardAndRedeemPoint): shop reward/redeem point totals.
' Another task writes the point summary later; for now the totals stay as the caller set them.
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSRedeemPoint

    Public Class POSRewardAndRedeemPoint

        ''' <summary>Totals of reward and redeem points of a shop on a day (sessionDate is a quoted SQL date literal).
        ''' Stand-in: leaves both totals unchanged.</summary>
        Public Shared Sub SummaryPointByRewardAndRedeem(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal shopID As Integer, ByVal sessionDate As String,
                                                        ByRef totalRewardPoint As Decimal, ByRef totalRedeemPoint As Decimal)
        End Sub

    End Class

End Namespace
