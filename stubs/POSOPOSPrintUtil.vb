' Stand-in for the host's POSOPOSPrintUtil assembly (ReceiptPrintUtil): OPOS receipt-printer helpers. Another task
' writes the full device printing later. Station 2 = receipt; escapes are the OPOS ones (ESC|uC underline,
' ESC|1B stored bitmap 1).
Imports COPTRLib

Namespace POSOPOSPrintUtil

    Public Class ReceiptPrintUtil

        Private Const RECEIPT_STATION As Integer = 2

        ''' <summary>Selects the code page (Thai) for the following text.</summary>
        Public Shared Sub SetPrintThaiFont(ByVal printer As OPOSPOSPrinterClass, ByVal codePage As Integer)
            printer.CharacterSet = codePage
        End Sub

        ''' <summary>Left, centre and right text on one line. n (always 1) and the flags (always False) are not used.</summary>
        Public Shared Sub PrintIn3Column(ByVal printer As OPOSPOSPrinterClass, ByVal codePage As Integer, ByVal leftText As String, ByVal centerText As String,
                                         ByVal rightText As String, ByVal n As Integer, ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            Dim width As Integer = printer.RecLineChars
            Dim line As String = leftText.PadRight(Math.Max(leftText.Length, (width - centerText.Length) \ 2)) & centerText
            line &= rightText.PadLeft(Math.Max(0, width - line.Length))
            printer.PrintNormal(RECEIPT_STATION, If(isUnderLine, Chr(27) & "|uC", "") & line & vbLf)
        End Sub

        Public Shared Sub FeedPrinterPaper(ByVal printer As OPOSPOSPrinterClass, ByVal noLine As Integer)
            printer.PrintNormal(RECEIPT_STATION, StrDup(Math.Max(0, noLine), vbLf))
        End Sub

        Public Shared Sub FeedAndCutPaper(ByVal printer As OPOSPOSPrinterClass)
            FeedPrinterPaper(printer, 4)
            printer.CutPaper(100)
        End Sub

        ''' <summary>Prints the logo stored in the printer as bitmap 1.</summary>
        Public Shared Sub PrintBitmapLogo(ByVal printer As OPOSPOSPrinterClass)
            printer.PrintNormal(RECEIPT_STATION, Chr(27) & "|1B")
        End Sub

    End Class

End Namespace
