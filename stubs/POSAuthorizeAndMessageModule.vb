' Stand-in for the host's POSAuthorizeAndMessageModule assembly: message boxes and staff authorisation.
Imports MySql.Data.MySqlClient
Imports POSMySQL.POSControl

Namespace POSAuthorizeAndMessageModule

    Public Class POSFrontAuthorizeAndMessage

        ''' <summary>A modal OK message box.</summary>
        Public Shared Sub MessageDialog(ByVal text As String, ByVal caption As String, ByVal icon As MessageBoxIcon)
            MessageBox.Show(text, caption, MessageBoxButtons.OK, icon)
        End Sub

        ''' <summary>A modal Yes/No question; returns the answer.</summary>
        Public Shared Function ConfirmDialog(ByVal text As String, ByVal caption As String) As DialogResult
            Return MessageBox.Show(text, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End Function

        ''' <summary>Plain stand-in of the staff sign-in: grants the given staff (AuthorizeStaffID = staffID) when
        ''' that staff exists in Staffs, otherwise AuthorizeStaffID = -1. Permission code and flags are not checked.</summary>
        Public Shared Function AuthorizeStaffPermission(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection, ByVal staffID As Integer,
                                                        ByVal permissionCode As String, ByVal flag1 As Boolean, ByVal flag2 As Boolean,
                                                        ByVal value As Integer) As POSTypeClass.Data_POSAuthorize
            Dim result As New POSTypeClass.Data_POSAuthorize
            result.AuthorizeStaffID = -1
            If conn.State = ConnectionState.Closed Then conn.Open()
            Using cmd As New MySqlCommand("SELECT COUNT(*) FROM Staffs WHERE StaffID = @staffID", conn)
                cmd.Parameters.AddWithValue("@staffID", staffID)
                If CLng(cmd.ExecuteScalar()) > 0 Then result.AuthorizeStaffID = staffID
            End Using
            Return result
        End Function

    End Class

End Namespace
