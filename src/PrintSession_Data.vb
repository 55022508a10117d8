' Holds the layout of one printed session line. LineType decides how LeftText, RightText and
' CenterText are placed. The Boolean flags carry underline, red, bold and header styling for that
' line.
Imports System.Drawing.Printing
Imports POSTypeClass.TypeClass
Imports PrintUtilNET.PrintUtilCommand
Imports POSMySQL.MySQLFunction
Imports FrontUtil.FrontUtilModule
Imports POSFrontReport.FrontReportModule
Imports pRoMiSeProgramProperty.ProgramPropertyFunction
#Region "Global Variables for Print Session"
Public Class PrintSession_Data
    ''' <summary>
    ''' Each member names a placement or a non-text line such as a blank, a rule or a logo, so not
    ''' every text field is used for every type.
    ''' </summary>
    Enum SessionLineType
        LineType_PrintLeft
        LineType_PrintRight
        LineType_PrintCenter
        LineType_PrintLeftRight
        LineType_Print3Column
        LineType_BlankLine
        LineType_AccrossPage
        LineType_Line
        LineType_Logo
    End Enum
    Public LineType As SessionLineType
    Public LeftText As String
    Public RightText As String
    Public CenterText As String
    Public IsUnderLine As Boolean
    Public IsRedColor As Boolean
    Public IsBold As Boolean
    Public IsHeader As Boolean
End Class
#End Region
