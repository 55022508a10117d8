' Stand-in for the host's PrintUtilNET assembly (module PritUtilNET): GDI+ line printing for a PrintDocument page
' (page unit millimetre) and the OPOS overloads of the same names. Another task writes the full printing later.
' Both families must sit in this one container: the library type-imports PritUtilNET together with
' POSOPOSPrintUtil.ReceiptPrintUtil / ClassOPOSPrint, and a name reachable through two type imports is ambiguous.
Imports System.Drawing.Printing
Imports COPTRLib

Namespace PrintUtilNET

    Public Module PritUtilNET

        Private Const RECEIPT_STATION As Integer = 2
        Private ReadOnly ESC As String = Chr(27)

#Region "GDI+ (PrintDocument page)"

        Public Sub PrintLeft(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single)
            g.DrawString(text, f, Brushes.Black, marginLeft, yPos)
        End Sub

        Public Sub PrintRight(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single)
            g.DrawString(text, f, Brushes.Black, marginRight - g.MeasureString(text, f).Width, yPos)
        End Sub

        Public Sub PrintInCenter(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single)
            g.DrawString(text, f, Brushes.Black, marginLeft + (marginRight - marginLeft - g.MeasureString(text, f).Width) / 2, yPos)
        End Sub

        Public Sub PrintLeftRight(ByVal g As Graphics, ByVal f As Font, ByVal leftText As String, ByVal rightText As String, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single)
            PrintLeft(g, f, leftText, marginLeft, marginRight, yPos)
            PrintRight(g, f, rightText, marginLeft, marginRight, yPos)
        End Sub

        Public Sub PrintIn3ColumnInSession(ByVal g As Graphics, ByVal f As Font, ByVal leftText As String, ByVal centerText As String, ByVal rightText As String,
                                           ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single, ByVal brush As Brush)
            g.DrawString(leftText, f, brush, marginLeft, yPos)
            g.DrawString(centerText, f, brush, marginLeft + (marginRight - marginLeft - g.MeasureString(centerText, f).Width) / 2, yPos)
            g.DrawString(rightText, f, brush, marginRight - g.MeasureString(rightText, f).Width, yPos)
        End Sub

        ''' <summary>Repeats text ("-" when empty) across the print width, then moves down nextNoLine lines.
        ''' n (always 0 from the library) is not used.</summary>
        Public Function PrintAcrossPage(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single,
                                        ByVal yPos As Single, ByVal brush As Brush, ByVal n As Integer, ByVal nextNoLine As Integer) As Single
            If text = "" Then text = "-"
            Dim line As String = text
            While g.MeasureString(line & text, f).Width <= marginRight - marginLeft
                line &= text
            End While
            g.DrawString(line, f, brush, marginLeft, yPos)
            Return NextLine(g, f, yPos, nextNoLine)
        End Function

        Public Function PrintDotLineAcrossPage(ByVal g As Graphics, ByVal f As Font, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single) As Single
            Return PrintAcrossPage(g, f, "-", marginLeft, marginRight, yPos, Brushes.Black, 0, 1)
        End Function

        ''' <summary>Draws the image at (xPos, yTop) at its own size in mm, shrunk to fit up to marginRight and yBottom;
        ''' returns the y below it.</summary>
        Public Function PrintImage(ByVal g As Graphics, ByVal xPos As Single, ByVal marginRight As Single, ByVal yTop As Single, ByVal yBottom As Single, ByVal img As Image) As Single
            Dim w As Single = CSng(img.Width / img.HorizontalResolution * 25.4)
            Dim h As Single = CSng(img.Height / img.VerticalResolution * 25.4)
            Dim scale As Single = 1
            If w > marginRight - xPos AndAlso w > 0 Then scale = (marginRight - xPos) / w
            If h * scale > yBottom - yTop AndAlso h > 0 Then scale = (yBottom - yTop) / h
            g.DrawImage(img, xPos, yTop, w * scale, h * scale)
            Return yTop + h * scale
        End Function

        Public Function NextLine(ByVal g As Graphics, ByVal f As Font, ByVal yPos As Single, ByVal noLine As Integer) As Single
            Return yPos + f.GetHeight(g) * noLine
        End Function

        ''' <summary>Underscores as wide as text (drawn over it at the same position).</summary>
        Public Function UnderLineText(ByVal g As Graphics, ByVal f As Font, ByVal text As String) As String
            If text = "" Then Return ""
            Return New String("_"c, CInt(Math.Ceiling(g.MeasureString(text, f).Width / g.MeasureString("_", f).Width)))
        End Function

        ''' <summary>Splits text into lines that fit between the margins (character by character, so Thai text without
        ''' spaces wraps too).</summary>
        Public Function TextArrayForMultilpleLine(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single) As String()
            Dim lines As New List(Of String)
            Dim line As String = ""
            For Each c As Char In If(text, "")
                If line <> "" AndAlso g.MeasureString(line & c, f).Width > marginRight - marginLeft Then
                    lines.Add(line)
                    line = ""
                End If
                line &= c
            Next
            lines.Add(line)
            Return lines.ToArray()
        End Function

        ''' <summary>The Windows default printer's name (a fresh PrinterSettings holds the default printer).</summary>
        Public Function PrintDocumentDefaultPrinter(ByVal ps As PrinterSettings) As String
            Return New PrinterSettings().PrinterName
        End Function

#End Region

#Region "OPOS receipt printer"
        ' codePage, n (always 1) and the two trailing flags (always False) are passed by the library; the
        ' code page is set once by ReceiptPrintUtil.SetPrintThaiFont, the others are not used here.

        ' Sends one receipt line, underlined with the OPOS escape ESC|uC when asked.
        Private Sub PrintLine(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal isUnderLine As Boolean)
            printer.PrintNormal(RECEIPT_STATION, If(isUnderLine, ESC & "|uC", "") & text & vbLf)
        End Sub

        Public Sub PrintLeft(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal n As Integer,
                             ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            PrintLine(printer, text, isUnderLine)
        End Sub

        Public Sub PrintRight(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal n As Integer,
                              ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            PrintLine(printer, text.PadLeft(printer.RecLineChars), isUnderLine)
        End Sub

        Public Sub PrintInCenter(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal n As Integer,
                                 ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            PrintLine(printer, Space(Math.Max(0, (printer.RecLineChars - text.Length) \ 2)) & text, isUnderLine)
        End Sub

        Public Sub PrintAcrossPage(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal n As Integer,
                                   ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            If text = "" Then text = "-"
            Dim line As String = ""
            While line.Length + text.Length <= printer.RecLineChars
                line &= text
            End While
            PrintLine(printer, line, isUnderLine)
        End Sub

        Public Sub PrintLeftRight(ByVal printer As OPOSPOSPrinterClass, ByVal codePage As Integer, ByVal leftText As String, ByVal rightText As String,
                                  ByVal n As Integer, ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            PrintLine(printer, leftText & rightText.PadLeft(Math.Max(0, printer.RecLineChars - leftText.Length)), isUnderLine)
        End Sub

        Public Sub PrintDotLineAcrossPage(ByVal printer As OPOSPOSPrinterClass)
            PrintLine(printer, New String("-"c, printer.RecLineChars), False)
        End Sub

#End Region

    End Module

End Namespace
