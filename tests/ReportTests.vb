Imports DataDynamics.ActiveReports
Imports PdfSharp.Pdf.IO

''' <summary>F5 表示, F6 即印字, F7 ＰＤＦ: the report run by the engine stand-in and its outputs.</summary>
Public Class ReportTests
    Inherits ProgramTests

    Public Sub New()
        ' Every test starts with two slips, one for store 1 and one for store 2.
        CsvTests.AddSlip(1, 1, 1, 1001, 100, "A-1", 1, 1, 2, 3, 3, 3)
        CsvTests.AddSlip(2, 1, 2, 1002, 200, "B-2", 2, 2, 4)
    End Sub

    ''' <summary>Presses F5 and returns the report shown in the viewer; the viewer is closed with Esc.</summary>
    Private Function ShowReport() As ActiveReport
        mrun.Key(Keys.F5)
        Dim frm As mFrmRptPrint = mrun.OpenForm(Function(f) TypeOf f Is mFrmRptPrint AndAlso f.Visible)
        ' The viewer opens before its report is built, so the test waits until at least one page
        ' exists.
        mrun.WaitFor(Function() frm.mrptOut IsNot Nothing AndAlso frm.mrptOut.Pages.Count > 0, "the report's pages")
        ' Esc goes to the viewer itself; sent to the dialog, it would not close the viewer.
        mrun.Key(Keys.Escape, frm)
        mrun.WaitFor(Function() Not frm.Visible, "the viewer to close")
        Return frm.mrptOut
    End Function

    ''' <summary>The text each named control printed on a page (the first one of that name).</summary>
    Private Shared Function Printed(ByVal pag As ARPage) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        For Each itm As ARPageItem In pag.Items
            ' Items without text are skipped. When a name repeats, as with detail rows, only its
            ' first text on the page is kept.
            If itm.Text IsNot Nothing AndAlso Not dic.ContainsKey(itm.Name) Then dic(itm.Name) = itm.Text
        Next
        Return dic
    End Function

    <Fact>
    Public Sub F5_ShowsStoreSlipLinesTotalsAndConditions()
        mrun.Start()
        mrun.Ui(Sub()
                    mrun.Dialog.txt店舗From.Text = "1"
                    mrun.Dialog.txt店舗To.Text = "2"
                End Sub)

        Dim rpt As ActiveReport = ShowReport()

        Dim dic As Dictionary(Of String, String) = Printed(rpt.Pages(0))
        Assert.Equal("テスト一号店", dic("lblTENPONM"))
        Assert.Contains("店舗コード", dic("lbl1"))
        Assert.Equal("1", dic("lbl1From"))
        Assert.Equal("2", dic("lbl1To"))
        Assert.Equal("7001", dic("lblDENP"))
        Assert.Equal("仕入千一", dic("lblSIIRENm"))
        Assert.Equal("総額仕入", dic("lblTAXNM"))
        Assert.Equal({"SS", "2", "LL", "3", "5"}, {dic("lblSIZE01"), dic("lblKOSU01"), dic("lblSIZE03"), dic("lblKOSU03"), dic("lblKOSU")})
        ' The totals come from the first page only.
        Assert.Equal({"5", "5,000", "9,000"}, {dic("lblTKOSU"), dic("lblTDKEI"), dic("lblTUKEI")})
        ' The second store may fall on a later page, so every page's texts are searched.
        Assert.Contains(rpt.Pages.SelectMany(Function(p) p.Texts), Function(s) s = "テスト二号店")
    End Sub

    <Fact>
    Public Sub F5_TotalPageSetting_ShowsThePageNumber()
        ' The settings are read at start, so they are written before Start.
        mrun.WriteSettings("XmlTotalPage", "1")
        mrun.Start()

        Dim dic As Dictionary(Of String, String) = Printed(ShowReport().Pages(0))

        Assert.Equal("1", dic("txtTotalPage"))
        ' With the total-page setting on, the plain page number is not printed.
        Assert.False(dic.ContainsKey("txtPage"))
    End Sub

    <Fact>
    Public Sub F7_WritesOnePdfPageAReportPage()
        mrun.Start()
        Dim intPages As Integer = ShowReport().Pages.Count

        mrun.Key(Keys.F7)
        ' F7 opens a dialog that must be accepted before anything is written.
        mrun.Answer("DialogForm", True)
        Dim strFile As String = Path.Combine(mrun.WorkDir, "仕入モニター_YA0304.PDF")
        ' The test waits until the file exists and the viewer has gone, so the PDF is complete
        ' before it is opened.
        mrun.WaitFor(Function() File.Exists(strFile) AndAlso Not mrun.Ui(Function() Application.OpenForms.OfType(Of mFrmRptPrint)().Any()), "the PDF")

        ' Import mode opens the file only to count its pages.
        Assert.Equal(intPages, PdfReader.Open(strFile, PdfDocumentOpenMode.Import).PageCount)
    End Sub

    <Fact>
    Public Sub F6_SendsAJobToThePrinter()
        mrun.Start()
        Dim intJobs As Integer = CompletedJobs()

        mrun.Key(Keys.F6)

        ' M25 means the program has finished handing the report to the printer.
        mrun.WaitFor(Function() mrun.Dialog.CntFP.mcntFPstrMsg = "M25 印刷終了", "the print to end")
        ' The queue may take a while to finish the job, so this wait is longer than the 30-second
        ' default.
        mrun.WaitFor(Function() CompletedJobs() > intJobs, "the job on the PDF queue", 60)
    End Sub

    Private Shared Function CompletedJobs() As Integer
        ' lpstat lists the jobs completed on the PDF destination, one line per job.
        Dim psi As New ProcessStartInfo("lpstat", "-W completed -o PDF") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using prc As Process = Process.Start(psi)
            Dim strOut As String = prc.StandardOutput.ReadToEnd()
            prc.WaitForExit()
            ' Blank lines are dropped, so an empty listing counts as zero jobs.
            Return strOut.Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).Length
        End Using
    End Function
End Class
