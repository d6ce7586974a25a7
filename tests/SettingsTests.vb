''' <summary>Shift+F5 設定: the printer of F6, kept in the screen definition file.</summary>
Public Class SettingsTests
    Inherits ProgramTests

    Private Sub ChoosePrinter(ByVal strPrinter As String, ByVal blnOK As Boolean)
        mrun.Key(Keys.Shift Or Keys.F5)
        Dim frm As Form = mrun.OpenForm(Function(f) TypeOf f Is FrmYA0304_設定 AndAlso f.Visible)
        ' The combo box belongs to the program's thread, so it is set through Ui.
        mrun.Ui(Sub() frm.Controls.OfType(Of ComboBox)().Single().SelectedItem = strPrinter)
        ' Depending on blnOK, the form's accept or cancel button is pressed.
        mrun.Answer("FrmYA0304_設定", blnOK)
    End Sub

    Private Function DefinitionPrinter() As String
        Return XElement.Load(ProgramDriver.DefinitionFile).Element("Xmlプリンター").Value
    End Function

    <Fact>
    Public Sub Settings_OkKeepsPrinterInDefinitionAndProgram_CancelChangesNothing()
        mrun.Start()

        ChoosePrinter("PDF", True)
        Assert.Equal("PDF", DefinitionPrinter())
        Assert.Equal("PDF", gstrPrinterNm)
        Assert.Equal("PDF", mrun.Dialog.CntHP.mcntHP_NAME(11))

        ' Cancelling with a blank choice leaves the printer at PDF, both in the definition file
        ' and in gstrPrinterNm.
        ChoosePrinter("", False)
        Assert.Equal("PDF", DefinitionPrinter())
        Assert.Equal("PDF", gstrPrinterNm)
    End Sub
End Class
