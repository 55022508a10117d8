' Holds print settings shared at module level: a print document, an OPOS printer handle and code
' page, font, printer name, area width and left margin. It also picks which session form layout to
' display from program property 74.
Option Strict Off
Option Explicit On

Imports COPTRLib
Imports System.Drawing.Printing

Partial Module SessionModule
    Friend WithEvents pdocSession As New PrintDocument()
    Friend _printFromOPOS As Boolean

    ''' <summary>
    ''' Starts as Nothing, so it holds no printer object until one is assigned.
    ''' </summary>
    Friend _OPOSPrinter As COPTRLib.OPOSPOSPrinterClass = Nothing
    Friend _OPOSCodePage As Integer

    Friend sessionPrintFont As Font
    Friend sessionPrinterName As String
    Friend sessionPrintAreaWidth As Single
    Friend sessionPrintMarginLeft As Single
    Friend IsPrintBankAccountInfo As Boolean

    Friend Function SessionFormForDisplay(ByVal clsVariable As ClassGlobalVariable, ByVal displayType As SessionGlobal.DisplaySessionType) As Integer
        ' The stored setting is returned unchanged when it matches one of the listed forms.
        SessionFormForDisplay = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, 74, 0)

        Select Case SessionFormForDisplay
            Case SESSIONFORM_TELRALIX, _
                SESSIONFORM_SYSARIA, _
                SESSIONFORM_OISHIBUFFET, _
                SESSIONFORM_OBVEDOR, _
                SESSIONFORM_MELVILOR, _
                SESSIONFORM_MELDEMEX, _
                SESSIONFORM_FENMENIX, _
                SESSIONFORM_CASHDETAILONLY

                'Do nothing

            Case Else
                ' Any other setting falls back to the default layout.
                SessionFormForDisplay = SESSIONFORM_DEFAULT

        End Select

    End Function

End Module
