' Builds fixed-width text lines for a character-based printer by padding with spaces or cutting
' text to a column count, and produces separators, line breaks and a control sequence to send raw.
' Each function returns a string for the caller to join; none of them prints or keeps state. The
' column count passed in is the printer's line width in characters. GetRawDefaultPrinter reports
' which printer that output would go to.
Imports System.Drawing.Printing

Friend Module RawPrintUtilNET
    Public Function PrintRawInCenter(ByVal prntText As String, ByVal totalCharacter As Integer) As String
        Dim textLen As Integer = Len(prntText)
        If textLen > totalCharacter Then Return Mid(prntText, 1, totalCharacter)
        ' CInt rounds halves to even, so with width 10 and "abc" (3 chars), 7/2 = 3.5 gives 4
        ' spaces. Only left padding is added, so the result is usually shorter than the width.
        Dim leftBlankCount As Integer = CInt((totalCharacter - textLen) / 2)
        Dim strLeftBlank As String = ""
        For i As Integer = 0 To leftBlankCount - 1
            strLeftBlank &= " "
        Next
        Return strLeftBlank & prntText
    End Function
    Public Function PrintRawLeft(ByVal prntText As String, ByVal totalCharacter As String) As String
        Dim textLen As Integer = Len(prntText)
        ' Text is cut to the width but never padded.
        If textLen > totalCharacter Then prntText = Mid(prntText, 1, totalCharacter)
        Return prntText
    End Function
    Public Function PrintRawRight(ByVal prntText As String, ByVal totalCharacter As Integer) As String
        Dim textLen As Integer = Len(prntText)
        If textLen > totalCharacter Then Return Mid(prntText, 1, totalCharacter)
        ' Width 8 and "42" give six spaces then "42", ending flush right.
        Dim leftBlankCount As Integer = totalCharacter - textLen
        Dim strLeftBlank As String = ""
        For i As Integer = 0 To leftBlankCount - 1
            strLeftBlank &= " "
        Next
        Return strLeftBlank & prntText
    End Function
    Public Function PrintRawLeftRight(ByVal strLeft As String, ByVal strRight As String, _
                                      ByVal totalCharacter As Integer) As String

        Dim strLeftLen As Integer = Len(strLeft)
        Dim strRightLen As Integer = Len(strRight)
        ' The left text is padded out to this column so the right text ends exactly at the width.
        Dim maxLeftcharecter As Integer = totalCharacter - strRightLen
        Dim printStr As String
        If strLeftLen > maxLeftcharecter Then
            ' Width 20 with a 5-char right text gives 15 columns; an 18-char left text becomes 11
            ' chars plus "..." (14 chars), so the line is 19 wide. The right text must leave at
            ' least 4 columns, or Mid gets a negative length and throws.
            printStr = Mid(strLeft, 1, maxLeftcharecter - 4) & "..."
        Else
            printStr = strLeft
            For counter As Integer = strLeftLen To maxLeftcharecter - 1
                printStr &= " "
            Next
        End If
        printStr &= strRight
        Return printStr
    End Function
    Public Function PrintRawIn3Column(ByVal strLeft As String, ByVal strCenter As String, ByVal strRight As String, _
                                      ByVal totalCharacter As Integer) As String
        Dim printStr As String
        Dim strLeftLen As Integer = Len(strLeft)
        Dim strCenterLen As Integer = Len(strCenter)
        Dim strRightLen As Integer = Len(strRight)
        ' Width 40 and a 3-char center give 37/2 = 18.5, which CInt rounds to 18.
        Dim CenterStrStart As Integer = CInt((totalCharacter - strCenterLen) / 2)
        Dim CenterStrEnd As Integer = CenterStrStart + strCenterLen
        Dim RightStrStart As Integer = totalCharacter - strRightLen
        ' The left part always fills exactly CenterStrStart columns, either cut to
        ' CenterStrStart-3 chars plus "..." or padded with spaces.
        If strLeftLen > CenterStrStart - 1 Then
            printStr = Mid(strLeft, 1, CenterStrStart - 3) & "..."
        Else
            printStr = strLeft
            For counter As Integer = strLeftLen To CenterStrStart - 1
                printStr &= " "
            Next
        End If
        printStr &= strCenter
        ' When the right text would overlap the center, it is cut to what fits after the center,
        ' less room for "...", with Math.Max keeping Mid's length at least 0.
        If RightStrStart < CenterStrEnd Then
            printStr &= Mid(strRight, 1, Math.Max(0, totalCharacter - CenterStrEnd - 4)) & "..."
        Else
            For counter As Integer = CenterStrEnd To RightStrStart - 1
                printStr &= " "
            Next
            printStr &= strRight
        End If
        Return printStr
    End Function
    Public Function UnderLineRawText(ByVal strPrnt As String) As String
        Dim returnStr As String = ""
        Dim StrLen As Integer = Len(strPrnt)
        ' One underscore per character, so the underline matches the text above it.
        For counter As Integer = 0 To StrLen - 1
            returnStr &= "_"
        Next
        Return returnStr
    End Function
    Public Function RawPrintNextLine() As String
        ' Line feed only, with no carriage return.
        Return vbLf
    End Function
    Public Function PrintRawDotLineAcrossPage(ByVal totalCharacter As Integer) As String
        Dim retrunStr As String = ""
        For i As Integer = 0 To totalCharacter - 1
            retrunStr &= "-"
        Next
        Return retrunStr
    End Function
    Public Function GetRawDefaultPrinter() As String
        Dim m_Doc As PrintDocument = New PrintDocument
        Dim tmpStr As String = ""
        ' Setting the name to Nothing makes PrinterSettings point at the system default printer;
        ' if that check fails, an empty string is returned.
        m_Doc.PrinterSettings.PrinterName = Nothing
        If m_Doc.PrinterSettings.IsDefaultPrinter = True Then tmpStr = m_Doc.PrinterSettings.PrinterName
        Return tmpStr
    End Function
    Public Function OpenRawPrinterPortDrawer() As String
        ' Five characters, starting with the escape character, sent raw to the printer.
        Return Chr(27) & "p" & Chr(0) & "0" & "0"
    End Function
End Module
