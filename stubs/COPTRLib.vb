' Stand-in for the OPOS POS-printer COM type library (COPTRLib interop). Another task writes the real device
' binding later; this class keeps what the library and the OPOS print helpers use, and collects the printed text.

Namespace COPTRLib

    Public Class OPOSPOSPrinterClass

        ''' <summary>True when the host has opened and claimed the device.</summary>
        Public Property Claimed As Boolean
        ''' <summary>Characters per receipt line (used by the OPOS print helpers to lay out a line).</summary>
        Public Property RecLineChars As Integer = 42
        ''' <summary>Character set / code page set by ReceiptPrintUtil.SetPrintThaiFont.</summary>
        Public Property CharacterSet As Integer
        ''' <summary>Everything sent with PrintNormal, in order.</summary>
        Public ReadOnly Property PrintedText As New System.Text.StringBuilder

        ''' <summary>Begin (control 11) / end and print (control 12) a buffered transaction on a station; 0 = success.</summary>
        Public Function TransactionPrint(ByVal station As Integer, ByVal control As Integer) As Integer
            Return 0
        End Function

        ''' <summary>Prints data on a station (2 = receipt); 0 = success.</summary>
        Public Function PrintNormal(ByVal station As Integer, ByVal data As String) As Integer
            PrintedText.Append(data)
            Return 0
        End Function

        ''' <summary>Cuts the receipt paper; 0 = success.</summary>
        Public Function CutPaper(ByVal percentage As Integer) As Integer
            Return 0
        End Function

    End Class

End Namespace
