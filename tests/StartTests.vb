''' <summary>The start job: settings, database, screen definition file and the print-range dialog.</summary>
Public Class StartTests
    Inherits ProgramTests

    <Fact>
    Public Sub Start_ShowsDialogWithHeaderFromSettings_AndWritesDefinition()
        mrun.Start()

        Assert.Equal("YA0304仕入モニター", mrun.Ui(Function() mrun.Dialog.Text))
        With mrun.Dialog.CntHP
            Assert.Equal("仕 入 モ ニ タ ー", .mcntHP_NAME(0))
            ' Header items 4, 6 and 8 show the settings' store 2, terminal 3 and staff 00123.
            Assert.Equal("2", .mcntHP_NAME(4))
            Assert.Equal("3", .mcntHP_NAME(6))
            Assert.Equal("00123", .mcntHP_NAME(8))
        End With
        Assert.True(File.Exists(ProgramDriver.DefinitionFile))
        ' The definition file is written in Shift_JIS, so it is read back in that encoding.
        Assert.Contains("仕 入 モ ニ タ ー", File.ReadAllText(ProgramDriver.DefinitionFile, Text.Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Fact>
    Public Sub DefinitionFile_PresentIsRead_BrokenShowsMessage90()
        mrun.Start()
        mrun.Key(Keys.F1)
        mrun.WaitEnd()
        Dim enc As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        ' The title in the definition file from the first run is changed and saved again in
        ' Shift_JIS.
        File.WriteAllText(ProgramDriver.DefinitionFile, File.ReadAllText(ProgramDriver.DefinitionFile, enc).Replace("仕 入 モ ニ タ ー", "定義テスト"), enc)

        mrun.Start()
        Assert.Equal("YA0304定義テスト", mrun.Ui(Function() mrun.Dialog.Text))
        mrun.Key(Keys.F1)
        mrun.WaitEnd()

        ' An unclosed XML fragment cannot be parsed, so a message box opens instead of the dialog,
        ' and Start must not wait for the dialog.
        File.WriteAllText(ProgramDriver.DefinitionFile, "<XmlData><Xmlタイトル>", enc)
        mrun.Start(False)
        Assert.Equal("M90 定義不正", mrun.CloseMessageBox())
        mrun.WaitEnd()
    End Sub
End Class
