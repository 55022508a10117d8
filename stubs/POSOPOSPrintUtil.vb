' Stand-in for the host's POSOPOSPrintUtil assembly (ReceiptPrintUtil): OPOS receipt-printer helpers that lay a line out
' in the printer's columns (RecLineChars) and send it. Station 2 = receipt; escapes are the OPOS ones (ESC|uC underline,
' ESC|1B stored bitmap 1).
Imports COPTRLib
Imports PrintUtilNET

Namespace POSOPOSPrintUtil

    Public Class ReceiptPrintUtil

        Private Const RECEIPT_STATION As Integer = 2

        ''' <summary>Selects the code page (Thai) for the following text.</summary>
        Public Shared Sub SetPrintThaiFont(ByVal printer As OPOSPOSPrinterClass, ByVal codePage As Integer)
            printer.CharacterSet = codePage
        End Sub

        ''' <summary>A name, a count and an amount: the count right-aligned at two thirds of the line, so counts line up,
        ''' the amount at the end; a name too long to stand before the count gets a line of its own above them.
        ''' n (always 1) and the flags (always False) are not used.</summary>
        Public Shared Sub PrintIn3Column(ByVal printer As OPOSPOSPrinterClass, ByVal codePage As Integer, ByVal leftText As String, ByVal centerText As String,
                                         ByVal rightText As String, ByVal n As Integer, ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            Dim width As Integer = printer.RecLineChars
            Dim countEnd As Integer = width * 2 \ 3
            Dim nameRoom As Integer = If(centerText = "", width - PritUtilNET.Columns(rightText), countEnd - PritUtilNET.Columns(centerText)) - 1
            If PritUtilNET.Columns(leftText) > nameRoom Then
                PritUtilNET.PrintLine(printer, leftText, isUnderLine)
                leftText = ""
            End If
            Dim line As String = leftText & PritUtilNET.AlignRight(centerText, countEnd - PritUtilNET.Columns(leftText))
            PritUtilNET.PrintLine(printer, line & PritUtilNET.AlignRight(rightText, width - PritUtilNET.Columns(line)), isUnderLine)
        End Sub

        Public Shared Sub FeedPrinterPaper(ByVal printer As OPOSPOSPrinterClass, ByVal noLine As Integer)
            printer.PrintNormal(RECEIPT_STATION, StrDup(Math.Max(0, noLine), vbLf))
        End Sub

        ''' <summary>Feeds the last lines past the cutter, then cuts.</summary>
        Public Shared Sub FeedAndCutPaper(ByVal printer As OPOSPOSPrinterClass)
            FeedPrinterPaper(printer, 4)
            printer.CutPaper(100)
        End Sub

        ''' <summary>Prints the logo stored in the printer as bitmap 1, on a line of its own.</summary>
        Public Shared Sub PrintBitmapLogo(ByVal printer As OPOSPOSPrinterClass)
            printer.PrintNormal(RECEIPT_STATION, Chr(27) & "|1B" & vbLf)
        End Sub

    End Class

End Namespace
