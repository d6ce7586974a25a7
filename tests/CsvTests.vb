''' <summary>F8 ＣＳＶ: the fetch, the merge of the size rows, the filters and the CSV file.</summary>
Public Class CsvTests
    Inherits ProgramTests

    Private Shared ReadOnly Today As String = Format(Now, "yyyyMMdd")

    ''' <summary>A slip of today: its header row and one line of size rows (mpos, size, quantity).</summary>
    Public Shared Sub AddSlip(ByVal intTenpo As Integer, ByVal intKubn As Integer, ByVal intSeq As Integer, ByVal intSiire As Integer,
                              ByVal intMaker As Integer, ByVal strHinban As String, ByVal ParamArray intSizes() As Integer)
        ' The slips are dated with the test machine's clock when the class loads, and the expected
        ' lines compare their date fields with this same string.
        Dim strSQL As String = String.Format("INSERT INTO siire_t VALUES (1, {0}, {1}, {2}, {3}, {4}, {1}, {5}, 0, 7, 5, 5000, 9000);",
                                             intTenpo, Today, intKubn, intSeq, 7000 + intSeq, intSiire)
        ' intSizes is read in threes (mpos, size, quantity), and each triple becomes one size row
        ' numbered ii \ 3 + 1: the values 1, 1, 2, 3, 3, 3 give row 1 (mpos 1, size 1, quantity 2)
        ' and row 2 (mpos 3, size 3, quantity 3); an incomplete last triple throws.
        For ii As Integer = 0 To intSizes.Length - 1 Step 3
            ' Both amounts scale with the quantity at 1000 and 1800 a piece, so the merged line of
            ' slip 1 in the first test sums 2000 + 3000 = 5000 and 3600 + 5400 = 9000.
            strSQL &= String.Format("INSERT INTO siire_m VALUES (1, {0}, {1}, {2}, {3}, 1, {4}, {5}, {6}, '{7}', 10, 'C1', 1, 1000, 1800, 1, 3, {8}, {9}, {10}, {11}, {12});",
                                    intTenpo, Today, intKubn, intSeq, ii \ 3 + 1, intSiire, intMaker, strHinban,
                                    intSizes(ii), intSizes(ii + 1), intSizes(ii + 2), intSizes(ii + 2) * 1000, intSizes(ii + 2) * 1800)
        Next
        ProgramDriver.Sql(strSQL)
    End Sub

    ''' <summary>Sets field intField of a definition line in the written definition file.</summary>
    Public Shared Sub SetDefinition(ByVal strLine As String, ByVal intField As Integer, ByVal strValue As String)
        ' intField counts from zero among the comma-separated values of the element, and the file
        ' is written back as Shift_JIS.
        Dim xml As XElement = XElement.Load(ProgramDriver.DefinitionFile)
        Dim strFields() As String = xml.Element(strLine).Value.Split(","c)
        strFields(intField) = strValue
        xml.Element(strLine).Value = String.Join(",", strFields)
        Using sw As New StreamWriter(ProgramDriver.DefinitionFile, False, Text.Encoding.GetEncoding("Shift_JIS"))
            xml.Save(sw)
        End Using
    End Sub

    ''' <summary>Presses F8, accepts the file dialog and returns the lines of the CSV file written.</summary>
    Public Shared Function WriteCsv(ByVal run As ProgramDriver) As String()
        run.Key(Keys.F8)
        ' Answering DialogForm with True accepts the save dialog with its proposed name, which is
        ' why the file is expected in WorkDir.
        run.Answer("DialogForm", True)
        Dim strFile As String = Path.Combine(run.WorkDir, "仕入モニター_YA0304.csv")
        ' Reading waits for message M27, so the file is complete before it is opened.
        run.WaitFor(Function() run.Dialog.CntFP.mcntFPstrMsg = "M27 CSV終了", "the CSV to be written")
        Return File.ReadAllLines(strFile, Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    <Fact>
    Public Sub F8_WritesHeaderRowsAndMergedLines_InMakerRange()
        AddSlip(1, 1, 1, 1001, 100, "A-1", 1, 1, 2, 3, 3, 3)
        AddSlip(1, 1, 2, 1001, 200, "B-2", 1, 1, 1)
        ' Supplier 9999 has no master row, which gives the empty name field checked below.
        AddSlip(1, 1, 3, 9999, 100, "D-4", 2, 2, 1)
        AddSlip(2, 5, 1, 1002, 100, "C-3", 1, 1, 4)
        mrun.Start()
        mrun.Ui(Sub()
                    mrun.Dialog.txtメーカーFrom.Text = "100"
                    ' Maker range 100 to 150 keeps makers 100 and drops slip 2 (maker 200), so B-2
                    ' never appears.
                    mrun.Dialog.txtメーカーTo.Text = "150"
                End Sub)

        Dim strLines() As String = WriteCsv(mrun)

        Assert.Equal("仕入モニター(YA0304)", strLines(0))
        Assert.StartsWith("店舗 :,店舗名称,処理日付,", strLines(1))
        ' Seven lines: title, captions, header and line of slip 1, header and line of slip 3, and
        ' the header-less line of C-3.
        Assert.Equal(7, strLines.Length)
        Assert.Equal("1,テスト一号店," & Today & "," & Today & ",仕入,7001,1001,仕入千一,0,,100,メーカー百,7,総額仕入,1,5,5000,9000,", strLines(2))
        Dim strLine() As String = strLines(3).Split(","c)
        ' Slip 1's two size rows merge into one line: SS 2, MM 0, LL 3.
        Assert.Equal({"A-1", "10", "部門十", "C1", "委託", "SS", "2", "MM", "0", "LL", "3", "", "0"}, strLine.Skip(18).Take(13))
        Assert.Equal({"5", "1000", "5000", "1800", "9000", "3"}, strLine.Skip(43).Take(6))
        ' a supplier missing from the master: empty name and tax fields, the later fields in place
        Assert.Equal("1,テスト一号店," & Today & "," & Today & ",仕入,7003,9999,,0,,100,メーカー百,7,,3,5,5000,9000,", strLines(4))
        ' kind 5 gets no header row; its line is still written
        Assert.Equal("C-3", strLines(6).Split(","c)(18))
        Assert.DoesNotContain(strLines, Function(s) s.Contains("B-2"))
    End Sub

    <Fact>
    Public Sub F8_StoreRangeAndSupplierFreeSelection_LimitTheSlips()
        AddSlip(1, 1, 1, 1001, 100, "A-1", 1, 1, 2)
        AddSlip(1, 1, 2, 1002, 100, "B-2", 1, 1, 2)
        AddSlip(2, 1, 3, 1002, 100, "C-3", 1, 1, 2)
        mrun.Start()
        ' F1 ends the program so that the definition file exists on disk before SetDefinition
        ' edits it; the second Start reads the edited file.
        mrun.Key(Keys.F1)
        mrun.WaitEnd()
        SetDefinition("Xml仕入先", 2, "0010")

        mrun.Start()
        ' Store To 1 drops C-3 of store 2.
        mrun.Ui(Sub() mrun.Dialog.txt店舗To.Text = "1")
        Dim btn As Button = mrun.Ui(Function() mrun.Dialog.Controls.OfType(Of Button)().Single(Function(b) b.Text = "自由選択"))
        ' The click is posted rather than made directly, because the picker is modal and would
        ' block this thread before Pick could tick supplier 1002.
        btn.BeginInvoke(New Action(AddressOf btn.PerformClick))
        DialogTests.Pick(mrun, "仕入先選択", 1002)
        Dim strLines() As String = WriteCsv(mrun)

        ' Size lines start with a comma while header rows start with the store, so only size lines
        ' are kept; A-1 is dropped by the supplier selection.
        Assert.Equal({"B-2"}, strLines.Where(Function(s) s.StartsWith(",")).Select(Function(s) s.Split(","c)(18)))
    End Sub

    <Fact>
    Public Sub F8_NoDataShowsMessage15_CancelShowsMessage21()
        mrun.Start()
        mrun.Key(Keys.F8)
        Assert.Equal("M15 該当データなし", mrun.CloseMessageBox())

        AddSlip(1, 1, 1, 1001, 100, "A-1", 1, 1, 2)
        mrun.Key(Keys.F8)
        mrun.Answer("DialogForm", False)
        mrun.WaitFor(Function() mrun.Dialog.CntFP.mcntFPstrMsg = "M21 CSV中止", "message 21")
        ' A cancelled dialog must leave no file behind.
        Assert.Empty(Directory.GetFiles(mrun.WorkDir))
    End Sub
End Class
