Imports System.Configuration
Imports System.IO
Imports System.Text.RegularExpressions
Imports FrontUtil
Imports POSSessionHost
Imports POSSessionModule

' Printing of the slips on the library's two paths: the Windows receipt printer (the CUPS PDF queue POSReceipt, whose
' PDF files are read back with pdftotext) and the OPOS receipt printer (its stand-in writes a text file).
<TestFixture>
Public Class PrintingTests
    Inherits TestHost

    ' Where printer/start lets cups-pdf write the PDF files.
    Private ReadOnly pdfFolder As String = If(Environment.GetEnvironmentVariable("POSPRINTER_OUT"), "/tmp/possession-pdf")
    Private startedAt As Date

    <SetUp>
    Public Sub PrintOpenSlip()
        Execute("UPDATE ProgramProperty SET PropertyValue = 1 WHERE ProgramTypeID = 64")
        POSHost.LoadHostState(dbUtil, conn)
        startedAt = Date.Now.AddSeconds(-1)
    End Sub

    ''' <summary>J5 with property 64 = 1, the cashier typing 4321.5 as the opening amount.</summary>
    Private Sub OpenShiftWith4321_50()
        Dim sessionModule = NewSessionModule()
        Dim hasSession As Boolean
        sessionModule.SetCurrentSession(hasSession)
        WhenDialogShown(Sub(dialog)
                            For Each key In {"C", "4", "3", "2", "1", ".", "5", "Ok"}
                                ClickButton(dialog, key)
                            Next
                        End Sub)
        Assert.IsTrue(sessionModule.OpenNewSession(True))
    End Sub

    ''' <summary>The first count PDF files printed since the test started whose text has word, oldest first; waits
    ''' up to 30 s for cups-pdf.</summary>
    Private Function PrintedPdfs(ByVal word As String, ByVal count As Integer) As List(Of String)
        Dim until As Date = Date.Now.AddSeconds(30)
        Do
            Dim pdfs = New DirectoryInfo(pdfFolder).GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= startedAt).OrderBy(Function(f) f.LastWriteTime) _
                .Select(Function(f) f.FullName).Where(Function(pdf) Run("pdftotext", """" & pdf & """ -").Contains(word)).Take(count).ToList()
            If pdfs.Count = count Then Return pdfs
            If Date.Now > until Then Assert.Fail(count & " PDF files with " & word & " expected in " & pdfFolder & ", found " & pdfs.Count)
            Threading.Thread.Sleep(250)
        Loop
    End Function

    ''' <summary>pdftotext's words of a PDF file with their boxes in points.</summary>
    Private Shared Function Words(ByVal pdf As String) As List(Of (Text As String, XMin As Double, YMin As Double, XMax As Double))
        Return Regex.Matches(Run("pdftotext", "-bbox """ & pdf & """ -"), "<word xMin=""([\d.]+)"" yMin=""([\d.]+)"" xMax=""([\d.]+)"" yMax=""[\d.]+"">([^<]*)</word>") _
            .Cast(Of Match).Select(Function(m) (Text:=m.Groups(4).Value, XMin:=CDbl(m.Groups(1).Value), YMin:=CDbl(m.Groups(2).Value), XMax:=CDbl(m.Groups(3).Value))).ToList()
    End Function

    Private Shared Function Run(ByVal program As String, ByVal arguments As String) As String
        Using p = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>Has the host print on the OPOS receipt printer; returns the stand-in's emptied output file.</summary>
    Private Shared Function PrintOnOposPrinter() As String
        Dim receiptFile = Path.Combine(TestContext.CurrentContext.TestDirectory, ConfigurationManager.AppSettings("OPOSOutputFile"))
        File.Delete(receiptFile)
        clsUtilData.POSPrintReceiptFromOPOS = True
        clsUtilData.OPOSReceiptPrinter = New COPTRLib.OPOSPOSPrinterClass
        clsUtilData.OPOSReceiptPrinter.Open(receiptFile)
        clsUtilData.OPOSReceiptPrinter.ClaimDevice(1000)
        Return receiptFile
    End Function

    <Test>
    Public Sub OpenNewSessionPrintsTheOpeningSlipOnTheReceiptPrinter()
        OpenShiftWith4321_50()

        Dim slip = Words(PrintedPdfs("4,321.50", 1).Single())
        Dim staff = slip.FindIndex(Function(w) w.Text = "สมชาย")
        Assert.AreEqual("0001", slip(staff - 1).Text)
        ' Laid out in millimetres on the 72 mm paper from 2 mm: the amount ends at 74 mm, "Signature" is centred on
        ' 38 mm, and each line stands below the one before (1 mm = 72 / 25.4 points).
        Dim mm = Function(points As Double) points * 25.4 / 72
        Dim amount = slip.Single(Function(w) w.Text = "4,321.50")
        Assert.AreEqual(74, mm(amount.XMax), 1)
        Dim signature = slip.Single(Function(w) w.Text = "Signature")
        Assert.AreEqual(38, mm((signature.XMin + signature.XMax) / 2), 1)
        Assert.Greater(mm(amount.YMin - slip(staff).YMin), 3)
        Assert.Greater(mm(signature.YMin - amount.YMin), 3 * 4)
    End Sub

    <Test>
    Public Sub OpenNewSessionPrintsTheOpeningSlipOnTheOposPrinter()
        Dim receiptFile = PrintOnOposPrinter()
        OpenShiftWith4321_50()

        Dim lines = File.ReadAllLines(receiptFile)
        Assert.AreEqual("[begin transaction]", lines.First())
        Assert.Contains("Open By 0001 สมชาย", lines)
        ' 42 columns: the label takes 14 (its 7 vowel and tone marks stand over or under letters), the amount 8.
        Assert.Contains("เงินเริ่มต้นในลิ้นชัก" & Space(20) & "4,321.50", lines)
        Assert.AreEqual({"[cut]", "[end transaction]"}, lines.Skip(lines.Length - 2))
    End Sub

    <Test>
    Public Sub CloseCurrentSessionPrintsTheShiftCloseCaptionOnce()
        AddShift(1)
        AnswerClose("700")
        Assert.IsTrue(NewSessionModule().CloseCurrentSession(1, 1, clsUtilData.POSStaffData))
        ' The slip's title and the caption above the shop summary: two lines, each with the text once.
        Dim captions = Function(slip As String) slip.Split({vbLf}, StringSplitOptions.None).Select(Function(line) Regex.Matches(line, "Shift Close").Count).Where(Function(n) n > 0)
        Assert.AreEqual({1, 1}, captions(Run("pdftotext", """" & PrintedPdfs("Shift Close", 1).Single() & """ -")))

        Dim receiptFile = PrintOnOposPrinter()
        AddShift(2)
        AnswerClose("700")
        Assert.IsTrue(NewSessionModule().CloseCurrentSession(2, 1, clsUtilData.POSStaffData))
        Assert.AreEqual({1, 1}, captions(File.ReadAllText(receiptFile)))
    End Sub

    <Test>
    Public Sub EndDayReprintPrintsTheLogoOnlyWhenTheHostLoadedOne()
        Dim day As New Date(2001, 2, 3)
        ' A closed day with one paid bill of one product.
        Execute("INSERT INTO Session (SessionID, ComputerID, ProductLevelID, SessionDate, OpenStaffID, CloseStaffID, OpenSessionDateTime, CloseSessionDateTime, IsEndDaySession)
                   VALUES (1, 1, 1, @d, 1, 1, @d + INTERVAL 8 HOUR, @d + INTERVAL 16 HOUR, 1);
                 INSERT INTO SessionEndDayDetail (SessionDate, ProductLevelID, IsEndDay, EndDayStaffID, EndDayComputerID) VALUES (@d, 1, 1, 1, 1);
                 INSERT INTO ProductGroup (ProductGroupID, ProductGroupCode, ProductGroupName) VALUES (1, 'G1', 'Food');
                 INSERT INTO ProductDept (ProductDeptID, ProductGroupID, ProductDeptName) VALUES (1, 1, 'Rice');
                 INSERT INTO Products (ProductID, ProductDeptID, ProductName) VALUES (1, 1, 'Fried rice');
                 INSERT INTO OrderTransaction (TransactionID, ComputerID, SessionID, CloseComputerID, ShopID, SaleDate, TransactionStatusID, NoCustomer, ReceiptID, ReceiptPayPrice, ReceiptSalePrice, TransactionVATable, PaidStaffID)
                   VALUES (1, 1, 1, 1, 1, @d, 2, 1, 1, 100, 100, 100, 1);
                 INSERT INTO OrderDetail (TransactionID, ComputerID, OrderDetailID, ProductID, Amount) VALUES (1, 1, 1, 1, 1);
                 INSERT INTO OrderDiscountDetail (TransactionID, ComputerID, OrderDetailID, TotalPrice, SalePrice, TotalRetailPrice) VALUES (1, 1, 1, 100, 100, 100);
                 INSERT INTO PayDetail (TransactionID, ComputerID, PayTypeID, Amount) VALUES (1, 1, 1, 100)", "@d", day)
        Dim sessionModule = NewSessionModule()
        clsUtilData.HeaderLogoList.Clear()
        sessionModule.ReprintAllSessionInOneDay(day, clsUtilData.POSStaffData, ViewReceiptAccountType.AllAccount)
        Assert.IsFalse(SessionGlobal._printSessionList.Any(Function(line) line.LineType = PrintSession_Data.SessionLineType.LineType_Logo))

        Dim logo As New System.Drawing.Bitmap(200, 60)
        logo.SetResolution(96, 96)
        System.Drawing.Graphics.FromImage(logo).Clear(System.Drawing.Color.Black)
        clsUtilData.HeaderLogoList.AddRange({New HeaderLogo_Data, New HeaderLogo_Data With {.HeaderLogo = logo}})
        Try
            sessionModule.ReprintAllSessionInOneDay(day, clsUtilData.POSStaffData, ViewReceiptAccountType.AllAccount)
        Finally
            clsUtilData.HeaderLogoList.Clear()
        End Try
        Assert.AreEqual(PrintSession_Data.SessionLineType.LineType_Logo, SessionGlobal._printSessionList.First().LineType)
        ' The slip without the logo has no image, the one with it has the logo.
        Dim images = Function(pdf As String) Run("pdfimages", "-list """ & pdf & """").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length - 2
        Assert.AreEqual({0, 1}, PrintedPdfs("03/02/2001", 2).Select(images))
    End Sub

End Class
