' Stand-in for the host's PrintUtilNET assembly (module PritUtilNET): GDI+ line printing on a PrintDocument page and
' the OPOS overloads of the same names, which lay each line out for the receipt printer's line width.
' Both families must sit in this one container: the library type-imports PritUtilNET together with
' POSOPOSPrintUtil.ReceiptPrintUtil / ClassOPOSPrint, and a name reachable through two type imports is ambiguous.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Globalization
Imports COPTRLib

Namespace PrintUtilNET

    Public Module PritUtilNET

        Private Const RECEIPT_STATION As Integer = 2
        Private ReadOnly ESC As String = Chr(27)

#Region "GDI+ (PrintDocument page)"
        ' Every x, y and width is in the page unit the caller set on g (the library sets millimetres). GDI+ places and
        ' measures text in that unit; libgdiplus (Mono) does not: on a print page it places and measures text in device
        ' points and sizes fonts as for a 96-dpi screen, whatever the page unit. GetTextScale tells the two apart, and
        ' DrawText / TextWidth turn page units into the units text is laid out in.

        Public Sub PrintLeft(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single)
            DrawText(g, f, text, Brushes.Black, marginLeft, yPos)
        End Sub

        Public Sub PrintRight(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single)
            DrawText(g, f, text, Brushes.Black, marginRight - TextWidth(g, f, text), yPos)
        End Sub

        Public Sub PrintInCenter(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single)
            DrawText(g, f, text, Brushes.Black, marginLeft + (marginRight - marginLeft - TextWidth(g, f, text)) / 2, yPos)
        End Sub

        Public Sub PrintLeftRight(ByVal g As Graphics, ByVal f As Font, ByVal leftText As String, ByVal rightText As String, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single)
            PrintLeft(g, f, leftText, marginLeft, marginRight, yPos)
            PrintRight(g, f, rightText, marginLeft, marginRight, yPos)
        End Sub

        ''' <summary>A name, a count and an amount: the name from the left margin, cut short where it would run into the
        ''' count; the count right-aligned at two thirds of the width, so counts line up; the amount at the right margin.</summary>
        Public Sub PrintIn3ColumnInSession(ByVal g As Graphics, ByVal f As Font, ByVal leftText As String, ByVal centerText As String, ByVal rightText As String,
                                           ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single, ByVal brush As Brush)
            Dim rightLeft As Single = marginRight - TextWidth(g, f, rightText)
            Dim centerLeft As Single = marginLeft + (marginRight - marginLeft) * 2 / 3 - TextWidth(g, f, centerText)
            Dim leftLimit As Single = If(centerText = "", rightLeft, centerLeft) - TextWidth(g, f, " ")
            DrawText(g, f, FitText(g, f, leftText, leftLimit - marginLeft), brush, marginLeft, yPos)
            DrawText(g, f, centerText, brush, centerLeft, yPos)
            DrawText(g, f, rightText, brush, rightLeft, yPos)
        End Sub

        ''' <summary>Prints text once from the left margin across the print width, going on to the next line where it is
        ''' longer than the width (an empty text leaves a blank line); returns the y below it, each line taking nextNoLine
        ''' lines. n (always 0 from the library) is not used.</summary>
        Public Function PrintAcrossPage(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single,
                                        ByVal yPos As Single, ByVal brush As Brush, ByVal n As Integer, ByVal nextNoLine As Integer) As Single
            For Each line As String In TextArrayForMultilpleLine(g, f, text, marginLeft, marginRight)
                DrawText(g, f, line, brush, marginLeft, yPos)
                yPos = NextLine(g, f, yPos, nextNoLine)
            Next
            Return yPos
        End Function

        Public Function PrintDotLineAcrossPage(ByVal g As Graphics, ByVal f As Font, ByVal marginLeft As Single, ByVal marginRight As Single, ByVal yPos As Single) As Single
            Dim line As String = "-"
            While TextWidth(g, f, line & "-") <= marginRight - marginLeft
                line &= "-"
            End While
            DrawText(g, f, line, Brushes.Black, marginLeft, yPos)
            Return NextLine(g, f, yPos, 1)
        End Function

        ''' <summary>Draws the image at (xPos, yTop) at its own size, shrunk to fit up to marginRight and yBottom;
        ''' returns the y below it.</summary>
        Public Function PrintImage(ByVal g As Graphics, ByVal xPos As Single, ByVal marginRight As Single, ByVal yTop As Single, ByVal yBottom As Single, ByVal img As Image) As Single
            Dim w As Single = img.Width / img.HorizontalResolution * 72 / PointsPerPageUnit(g)
            Dim h As Single = img.Height / img.VerticalResolution * 72 / PointsPerPageUnit(g)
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
            Return New String("_"c, CInt(Math.Ceiling(TextWidth(g, f, text) / (TextWidth(g, f, New String("_"c, 10)) / 10))))
        End Function

        ''' <summary>Splits text into lines that fit between the margins, at the last space of a line when it has one,
        ''' else at any letter (Thai is written without spaces); a combining mark stays with its letter.</summary>
        Public Function TextArrayForMultilpleLine(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal marginLeft As Single, ByVal marginRight As Single) As String()
            Dim lines As New List(Of String)
            Dim line As String = ""
            For Each c As Char In If(text, "")
                If line <> "" AndAlso Not IsCombiningMark(c) AndAlso TextWidth(g, f, line & c) > marginRight - marginLeft Then
                    Dim breakAt As Integer = line.LastIndexOf(" "c)
                    If breakAt <= 0 Then breakAt = line.Length
                    lines.Add(line.Substring(0, breakAt).TrimEnd())
                    line = line.Substring(breakAt).TrimStart()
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

        ' Draws text with its top left at (x, y) in page units.
        Private Sub DrawText(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal brush As Brush, ByVal x As Single, ByVal y As Single)
            Dim unitsPerPageUnit, fontScale As Single
            GetTextScale(g, unitsPerPageUnit, fontScale)
            Dim world As Matrix = g.Transform
            g.ScaleTransform(fontScale, fontScale)
            g.DrawString(text, f, brush, x * unitsPerPageUnit, y * unitsPerPageUnit)
            g.Transform = world
        End Sub

        ' Width of text in page units.
        Private Function TextWidth(ByVal g As Graphics, ByVal f As Font, ByVal text As String) As Single
            Dim unitsPerPageUnit, fontScale As Single
            GetTextScale(g, unitsPerPageUnit, fontScale)
            Return g.MeasureString(text, f).Width / unitsPerPageUnit
        End Function

        ' Text units per page unit, and the world scale under which a font comes out at its own size: both 1 where text
        ' follows the page unit. Whether it does shows in one measure taken in points and in inches.
        Private Sub GetTextScale(ByVal g As Graphics, ByRef unitsPerPageUnit As Single, ByRef fontScale As Single)
            Dim pageUnit As GraphicsUnit = g.PageUnit
            Using probe As New Font(FontFamily.GenericSansSerif, 720, GraphicsUnit.Point)
                g.PageUnit = GraphicsUnit.Point
                Dim heightInPoints As Single = g.MeasureString("M", probe).Height
                g.PageUnit = GraphicsUnit.Inch
                Dim heightInInches As Single = g.MeasureString("M", probe).Height
                g.PageUnit = pageUnit
                If heightInPoints > 2 * heightInInches Then
                    unitsPerPageUnit = 1
                    fontScale = 1
                Else
                    Dim textUnitsPerPoint As Single = heightInPoints / probe.GetHeight(72)
                    unitsPerPageUnit = PointsPerPageUnit(g) * textUnitsPerPoint
                    fontScale = 1 / textUnitsPerPoint
                End If
            End Using
        End Sub

        ' Points (1/72 inch) in one page unit of g (Display is 1/100 inch on a printer).
        Private Function PointsPerPageUnit(ByVal g As Graphics) As Single
            Dim points As Single
            Select Case g.PageUnit
                Case GraphicsUnit.Millimeter : points = 72 / 25.4F
                Case GraphicsUnit.Inch : points = 72
                Case GraphicsUnit.Point : points = 1
                Case GraphicsUnit.Document : points = 72 / 300.0F
                Case GraphicsUnit.Display : points = 0.72F
                Case Else : points = 72 / g.DpiX
            End Select
            Return points * g.PageScale
        End Function

        ' The longest start of text that fits in width page units.
        Private Function FitText(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal width As Single) As String
            While text <> "" AndAlso TextWidth(g, f, text) > width
                text = text.Substring(0, text.Length - 1)
                While text <> "" AndAlso IsCombiningMark(text(text.Length - 1))
                    text = text.Substring(0, text.Length - 1)
                End While
            End While
            Return text
        End Function

        ' A mark written above or below the letter before it (Thai vowels and tone marks): it takes no room of its own.
        Private Function IsCombiningMark(ByVal c As Char) As Boolean
            Return Char.GetUnicodeCategory(c) = UnicodeCategory.NonSpacingMark
        End Function

#End Region

#Region "OPOS receipt printer"
        ' Lines are laid out in the printer's columns (RecLineChars), where a combining mark shares its letter's column.
        ' codePage, n (always 1) and the two trailing flags (always False) are passed by the library; the code page is
        ' set once by ReceiptPrintUtil.SetPrintThaiFont, the others are not used here.

        ' Sends one receipt line, underlined with the OPOS escape ESC|uC when asked.
        Friend Sub PrintLine(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal isUnderLine As Boolean)
            printer.PrintNormal(RECEIPT_STATION, If(isUnderLine, ESC & "|uC", "") & text & vbLf)
        End Sub

        ' Printer columns that text takes.
        Friend Function Columns(ByVal text As String) As Integer
            Dim n As Integer = 0
            For Each c As Char In text
                If Not IsCombiningMark(c) Then n += 1
            Next
            Return n
        End Function

        ' text after as many spaces as end it at column width.
        Friend Function AlignRight(ByVal text As String, ByVal width As Integer) As String
            Return Space(Math.Max(0, width - Columns(text))) & text
        End Function

        Public Sub PrintLeft(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal n As Integer,
                             ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            PrintLine(printer, text, isUnderLine)
        End Sub

        Public Sub PrintRight(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal n As Integer,
                              ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            PrintLine(printer, AlignRight(text, printer.RecLineChars), isUnderLine)
        End Sub

        Public Sub PrintInCenter(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal n As Integer,
                                 ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            PrintLine(printer, Space(Math.Max(0, (printer.RecLineChars - Columns(text)) \ 2)) & text, isUnderLine)
        End Sub

        ''' <summary>Prints text once from the first column, going on to the next line where it is longer than the line
        ''' (an empty text leaves a blank line).</summary>
        Public Sub PrintAcrossPage(ByVal printer As OPOSPOSPrinterClass, ByVal text As String, ByVal codePage As Integer, ByVal n As Integer,
                                   ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            Dim line As String = ""
            For Each c As Char In If(text, "")
                If Not IsCombiningMark(c) AndAlso Columns(line) = printer.RecLineChars Then
                    PrintLine(printer, line, isUnderLine)
                    line = ""
                End If
                line &= c
            Next
            PrintLine(printer, line, isUnderLine)
        End Sub

        ''' <summary>Left text and right-aligned right text on one line, or on two when together they do not fit.</summary>
        Public Sub PrintLeftRight(ByVal printer As OPOSPOSPrinterClass, ByVal codePage As Integer, ByVal leftText As String, ByVal rightText As String,
                                  ByVal n As Integer, ByVal isUnderLine As Boolean, ByVal flag1 As Boolean, ByVal flag2 As Boolean)
            If Columns(leftText) + 1 + Columns(rightText) > printer.RecLineChars Then
                PrintLine(printer, leftText, isUnderLine)
                leftText = ""
            End If
            PrintLine(printer, leftText & AlignRight(rightText, printer.RecLineChars - Columns(leftText)), isUnderLine)
        End Sub

        Public Sub PrintDotLineAcrossPage(ByVal printer As OPOSPOSPrinterClass)
            PrintLine(printer, New String("-"c, printer.RecLineChars), False)
        End Sub

#End Region

    End Module

End Namespace
