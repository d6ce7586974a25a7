''' <summary>The print-range dialog as the host drives it: staff change and F1, checks, F3, the store picker.</summary>
Public Class DialogTests
    Inherits ProgramTests

    ''' <summary>Ticks the rows of an open picker whose codes are given and presses OK.</summary>
    Public Shared Sub Pick(ByVal run As ProgramDriver, ByVal strTitle As String, ByVal ParamArray intCds() As Integer)
        ' The picker is found by its caption, and only while visible, so a hidden form with the
        ' same caption is passed over; the rows are then changed on the program's thread, which
        ' owns the list.
        Dim frm As Form = run.OpenForm(Function(f) f.Text = strTitle AndAlso f.Visible)
        run.Ui(Sub()
                   Dim clb As CheckedListBox = frm.Controls.OfType(Of CheckedListBox)().Single()
                   For ii As Integer = 0 To clb.Items.Count - 1
                       ' Each row's text is taken to start with its code followed by a space. With
                       ' codes 2 and 3, a row "2 …" is ticked and every other row is unticked. A
                       ' row whose text before the first space is not a number makes CInt throw.
                       clb.SetItemChecked(ii, intCds.Contains(CInt(Split(clb.Items(ii), " ")(0))))
                   Next
               End Sub)
        run.Answer(frm.GetType().Name, True)
    End Sub

    <Fact>
    Public Sub F1_AfterShiftF1_SavesTheChangedStaffNumber()
        mrun.Start()

        mrun.Key(Keys.Shift Or Keys.F1)
        ' Key does not wait for what it opens, so the test polls until the staff prompt is
        ' visible.
        mrun.WaitFor(Function() mrun.Dialog.gFrm担当者入力 IsNot Nothing AndAlso mrun.Dialog.gFrm担当者入力.Visible, "the staff prompt")
        mrun.Ui(Sub() mrun.Dialog.gFrm担当者入力.txt担当者.Text = "456")
        mrun.Answer("Frm担当者入力", True)
        ' The entered 456 shows zero-padded to five digits in header item 8.
        Assert.Equal("00456", mrun.Dialog.CntHP.mcntHP_NAME(8))
        mrun.Key(Keys.F1)
        ' The settings file is read only after Sub Main has returned.
        mrun.WaitEnd()

        Dim xml As XElement = XElement.Load(ProgramDriver.SettingsFile)
        Assert.Equal("00456", xml.Element("Xml担当者").Value)
        ' WorkDir is the default WriteSettings gives the CSV paths.
        Assert.Equal(mrun.WorkDir, xml.Element("XmlCSV_WRITE_PATHLast").Value)
    End Sub

    <Fact>
    Public Sub RangeChecks_BlockTheOutputs_F3PutsTheStartValuesBack()
        CsvTests.AddSlip(1, 1, 1, 1001, 100, "A-1", 1, 1, 2)
        mrun.Start()
        With mrun.Dialog
            mrun.Ui(Sub()
                        .txt店舗From.Focus()
                        .txt店舗From.Text = "123456"
                        ' Moving focus off txt店舗From makes it check its value. Six digits puts it
                        ' out of range and gives message M31.
                        .txt店舗To.Focus()
                    End Sub)
            Assert.True(.mblnERR_On)
            Assert.Equal("M31 範囲外", .CntFP.mcntFPstrMsg)

            mrun.Key(Keys.F5)
            ' With the error flag still set, F5 only shows M17 and fetches no rows.
            mrun.WaitFor(Function() .CntFP.mcntFPstrMsg = "M17 入力エラー", "message 17")
            Assert.Equal(0, gdtbMain.Rows.Count)

            mrun.Ui(Sub()
                        .txt店舗From.Text = "3"
                        ' A start of 3 above an end of 1 fails the start–end rule and gives M33.
                        .txt店舗To.Text = "1"
                        .txt店舗To.Focus()
                    End Sub)
            Assert.True(.mblnERR_On)
            Assert.Equal("M33 開始終了", .CntFP.mcntFPstrMsg)

            mrun.Key(Keys.F3)
            mrun.WaitFor(Function() Not .mblnERR_On, "F3 to clear the error")
            ' After F3 the range is back to 0 through 99999.
            Assert.Equal({"0", "99999"}, mrun.Ui(Function() {.txt店舗From.Text, .txt店舗To.Text}))
        End With
    End Sub

    <Fact>
    Public Sub StoreFreeSelection_PickedStoresReachTheFetch()
        CsvTests.AddSlip(1, 1, 1, 1001, 100, "A-1", 1, 1, 2)
        CsvTests.AddSlip(2, 1, 2, 1001, 100, "B-2", 1, 1, 2)
        CsvTests.AddSlip(3, 1, 3, 1001, 100, "C-3", 1, 1, 2)
        mrun.Start()
        mrun.Key(Keys.F1)
        mrun.WaitEnd()
        ' The definition file exists only after a full run, so the program is started and ended
        ' with F1 before the store setting is changed.
        CsvTests.SetDefinition("Xml店舗", 2, "0010")

        ' The store picker opens before the print-range dialog, so Start must not wait for the
        ' dialog.
        mrun.Start(False)
        Pick(mrun, "店舗選択", 2, 3)
        mrun.WaitFor(Function() mrun.Dialog.Visible, "the dialog")
        Dim strLines() As String = CsvTests.WriteCsv(mrun)

        Assert.Equal({2, 3}, gFrmモニター明細.mudtTENPO_SET)
        ' Detail lines begin with a comma. Field 18 carries the slip value, so only the slips of
        ' stores 2 and 3 appear.
        Assert.Equal({"B-2", "C-3"}, strLines.Where(Function(s) s.StartsWith(",")).Select(Function(s) s.Split(","c)(18)))
    End Sub
End Class
