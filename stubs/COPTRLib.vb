' Stand-in for the OPOS POS-printer COM type library (COPTRLib interop). The receipt printer is a device, so this is a
' plain stand-in: Open names a text file instead of a logical device, and what the printer is given to print goes
' into that file line by line (appended, like paper off a roll), with the begin/end of a transaction and each cut
' marked. The escape character of OPOS escape sequences (ESC|uC underline, ESC|1B stored bitmap 1) is written as
' "<ESC>" so the file stays plain text.
Imports System.IO
Imports System.Text

Namespace COPTRLib

    Public Class OPOSPOSPrinterClass

        Private Const OPOS_SUCCESS As Integer = 0
        Private Const OPOS_E_CLOSED As Integer = 101
        Private Const OPOS_E_NOTCLAIMED As Integer = 103
        Private Const PTR_TP_TRANSACTION As Integer = 11

        Private _outputFile As String

        ''' <summary>True once the host has opened and claimed the device.</summary>
        Public ReadOnly Property Claimed As Boolean
        ''' <summary>Characters per receipt line (used by the OPOS print helpers to lay out a line).</summary>
        Public Property RecLineChars As Integer = 42
        ''' <summary>Character set / code page set by ReceiptPrintUtil.SetPrintThaiFont (the file is UTF-8 whatever it is).</summary>
        Public Property CharacterSet As Integer

        ''' <summary>Opens the device; here deviceName is the path of the output text file. 0 = success.</summary>
        Public Function Open(ByVal deviceName As String) As Integer
            _outputFile = Path.GetFullPath(deviceName)
            Return OPOS_SUCCESS
        End Function

        ''' <summary>Claims the opened device for this program (the timeout is not needed here). 0 = success.</summary>
        Public Function ClaimDevice(ByVal timeout As Integer) As Integer
            If _outputFile Is Nothing Then Return OPOS_E_CLOSED
            _Claimed = True
            Return OPOS_SUCCESS
        End Function

        ''' <summary>Begin (control 11) / end and print (control 12) a transaction on a station; 0 = success.</summary>
        Public Function TransactionPrint(ByVal station As Integer, ByVal control As Integer) As Integer
            Return Write(If(control = PTR_TP_TRANSACTION, "[begin transaction]", "[end transaction]") & vbLf)
        End Function

        ''' <summary>Prints data on a station (2 = receipt); each line ends with LF. 0 = success.</summary>
        Public Function PrintNormal(ByVal station As Integer, ByVal data As String) As Integer
            Return Write(data.Replace(Chr(27), "<ESC>"))
        End Function

        ''' <summary>Cuts the receipt paper; 0 = success.</summary>
        Public Function CutPaper(ByVal percentage As Integer) As Integer
            Return Write("[cut]" & vbLf)
        End Function

        Private Function Write(ByVal text As String) As Integer
            If Not _Claimed Then Return OPOS_E_NOTCLAIMED
            File.AppendAllText(_outputFile, text.Replace(vbLf, Environment.NewLine), New UTF8Encoding(False))
            Return OPOS_SUCCESS
        End Function

    End Class

End Namespace
