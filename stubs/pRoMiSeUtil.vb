' Stand-in for the host's pRoMiSeUtil assembly: SQL literal and display formatting helpers.
' pRoMiSeUtil.pRoMiSeUtil must be a Module: the library calls pRoMiSeUtil.FormatDateTimeForDisplay(...) through the namespace.
Imports System.Globalization

Namespace pRoMiSeUtil

    Public Module pRoMiSeUtil

        ''' <summary>A quoted SQL date literal, e.g. '2024-01-15' (invariant culture, so never a Buddhist-era year).</summary>
        Public Function FormatDateForMySQL(ByVal d As Date) As String
            Return "'" & d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>A quoted SQL datetime literal, e.g. '2024-01-15 14:00:00' (invariant culture).</summary>
        Public Function FormatDateTimeForMySQL(ByVal d As Date) As String
            Return "'" & d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>Formats a date with the format string in the named culture (e.g. "th-TH", "en-US").</summary>
        Public Function FormatDateTimeForDisplay(ByVal d As Date, ByVal formatString As String, ByVal cultureString As String) As String
            Return d.ToString(formatString, New CultureInfo(cultureString))
        End Function

        ''' <summary>Escapes backslash and single quote so the text can sit inside '...' in MySQL.</summary>
        Public Function ReplaceSuitableStringForSQL(ByVal s As String) As String
            If s Is Nothing Then Return ""
            Return s.Replace("\", "\\").Replace("'", "''")
        End Function

        ''' <summary>True when a field list (SHOW COLUMNS result, names in column "Field") holds fieldName.</summary>
        Public Function HasFieldInDataTable(ByVal dt As DataTable, ByVal fieldName As String) As Boolean
            If dt Is Nothing OrElse Not dt.Columns.Contains("Field") Then Return False
            For Each dr As DataRow In dt.Rows
                If String.Equals(CStr(dr("Field")), fieldName, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        ''' <summary>Image width in millimetres at its own horizontal resolution.</summary>
        Public Function ConvertImageWidthFromPixelToMillimeter(ByVal img As Image) As Single
            Return CSng(img.Width / img.HorizontalResolution * 25.4)
        End Function

        ''' <summary>Printed receipt number: prefix, then as resetReceiptType says 0 nothing, 1 "yy/", 2 "yy/MM/", then the number.</summary>
        Public Function GetReceiptHeader(ByVal docTypeHeader As String, ByVal resetReceiptType As Integer, ByVal receiptYear As Integer,
                                         ByVal receiptMonth As Integer, ByVal receiptID As String) As String
            Dim yy As String = (receiptYear Mod 100).ToString("00")
            Select Case resetReceiptType
                Case 1
                    Return docTypeHeader & yy & "/" & receiptID
                Case 2
                    Return docTypeHeader & yy & "/" & receiptMonth.ToString("00") & "/" & receiptID
                Case Else
                    Return docTypeHeader & receiptID
            End Select
        End Function

    End Module

End Namespace
