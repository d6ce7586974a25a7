Imports System.Drawing.Printing
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The settings dialog (Shift+F5 設定): the printer of F6 即印字, kept as Xmlプリンター in the screen
''' definition file. The empty choice prints on the default printer. Cancel changes nothing.
''' </summary>
Public Class FrmYA0304_設定
    Inherits Form

    Private cmbプリンター As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(20, 20), .Width = 320}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(150, 60), .Width = 90}
    Private btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(250, 60), .Width = 90, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = gstrPGMID & " 設定"
        Font = New Font("IPAGothic", 10)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(360, 100)

        cmbプリンター.Items.Add("")
        For Each strPrinter As String In PrinterSettings.InstalledPrinters
            cmbプリンター.Items.Add(strPrinter)
        Next
        cmbプリンター.SelectedIndex = Math.Max(0, cmbプリンター.Items.IndexOf(gstrPrinterNm))
        Controls.AddRange(New Control() {cmbプリンター, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    ''' <summary>Writes the chosen printer into the definition file, the program and the header bar.</summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim serializer As New XmlSerializer(GetType(PurchaseMonitorForm.XmlData))
        Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim strFile As String = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
        Dim xmlDef As PurchaseMonitorForm.XmlData

        Using sr As New StreamReader(strFile, Shift_JIS)
            xmlDef = serializer.Deserialize(sr)
        End Using
        xmlDef.Xmlプリンター = CStr(cmbプリンター.SelectedItem)
        Using sw As New StreamWriter(strFile, False, Shift_JIS)
            serializer.Serialize(sw, xmlDef)
        End Using

        gstrPrinterNm = xmlDef.Xmlプリンター
        gFrmプリント範囲.CntHP.mcntHP_NAME(11) = gstrPrinterNm
        gFrmプリント範囲.CntHP.mcntHP_Disp()
        DialogResult = DialogResult.OK
    End Sub

End Class
