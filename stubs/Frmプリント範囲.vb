' Replacement for the maker's shared print-range dialog (namespace clsCommDB): the range fields
' of the screen definition, the header and function-key bars and the pickers, driven by the host
' through the members and events below.
Imports System.Globalization
Imports Npgsql

Namespace clsCommDB

    Public Class Frmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Disp_New_Go()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Got(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        Public mcnnMate As NpgsqlConnection
        Public gobjCommDB As clsCommDB
        Public mstr画面定義_File As String
        Public gudt項目Data() As udt項目Data
        Public gudtCommandData() As udtCommandData
        Public gudtチェックボックス項目Data() As udtチェックボックス項目Data
        Public gudtラジオボックス項目Data() As udtラジオボックス項目Data

        Public CntHP As New CntHP
        Public CntFP As New CntFP
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long
        Public gblnSNAME_Home_get As Boolean

        Public lbl年月 As New Label
        Public chk1_1 As New CheckBox
        Public chk1_2 As New CheckBox
        Public chk1_3 As New CheckBox
        Public chk1_4 As New CheckBox
        Public chk1_5 As New CheckBox
        Public chk1_6 As New CheckBox
        Public chk1_7 As New CheckBox
        Public chk1_8 As New CheckBox
        Public txt店舗From As New NnsTextBox.NnsTextBox
        Public txt店舗To As New NnsTextBox.NnsTextBox
        Public txt年月From As New NnsTextBox.NnsTextBox
        Public txt年月To As New NnsTextBox.NnsTextBox
        Public txt日付From As New NnsTextBox.NnsTextBox
        Public txt日付To As New NnsTextBox.NnsTextBox
        Public txt大分類From As New NnsTextBox.NnsTextBox
        Public txt大分類To As New NnsTextBox.NnsTextBox
        Public txt分類From As New NnsTextBox.NnsTextBox
        Public txt分類To As New NnsTextBox.NnsTextBox
        Public txt部門From As New NnsTextBox.NnsTextBox
        Public txt部門To As New NnsTextBox.NnsTextBox
        Public txt仕入先From As New NnsTextBox.NnsTextBox
        Public txt仕入先To As New NnsTextBox.NnsTextBox
        Public txtメーカーFrom As New NnsTextBox.NnsTextBox
        Public txtメーカーTo As New NnsTextBox.NnsTextBox
        Public txt商品From As New NnsTextBox.NnsTextBox
        Public txt商品To As New NnsTextBox.NnsTextBox
        Public txt得意先From As New NnsTextBox.NnsTextBox
        Public txt得意先To As New NnsTextBox.NnsTextBox
        Public txt担当者From As New NnsTextBox.NnsTextBox
        Public txt担当者To As New NnsTextBox.NnsTextBox
        Public txtクラスFrom As New NnsTextBox.NnsTextBox
        Public txtクラスTo As New NnsTextBox.NnsTextBox
        Public txt委託From As New NnsTextBox.NnsTextBox
        Public txt委託To As New NnsTextBox.NnsTextBox
        Public txtレポートFrom As New NnsTextBox.NnsTextBox
        Public txtレポートTo As New NnsTextBox.NnsTextBox
        Public txtレジFrom As New NnsTextBox.NnsTextBox
        Public txtレジTo As New NnsTextBox.NnsTextBox
        Public txt品番From As New NnsTextBox.NnsTextBox
        Public txt品番To As New NnsTextBox.NnsTextBox
        Public txtカラーFrom As New NnsTextBox.NnsTextBox
        Public txtカラーTo As New NnsTextBox.NnsTextBox
        Public txtサイズFrom As New NnsTextBox.NnsTextBox
        Public txtサイズTo As New NnsTextBox.NnsTextBox
        Public txt季節From As New NnsTextBox.NnsTextBox
        Public txt季節To As New NnsTextBox.NnsTextBox
        Public txt年月日From As New NnsTextBox.NnsTextBox
        Public txt年月日To As New NnsTextBox.NnsTextBox
        Public txt年月日２From As New NnsTextBox.NnsTextBox
        Public txt年月日２To As New NnsTextBox.NnsTextBox
        Public txt年月日３From As New NnsTextBox.NnsTextBox
        Public txt年月日３To As New NnsTextBox.NnsTextBox
        Public txt年月日４From As New NnsTextBox.NnsTextBox
        Public txt年月日４To As New NnsTextBox.NnsTextBox

        Public gFrm店舗選択 As New Frm店舗選択
        Public gFrm仕入選択 As New Frm仕入選択
        Public gFrm部門選択 As New Frm部門選択
        Public gFrmメーカー選択 As New Frmメーカー選択
        Public gFrm季節選択 As New Frm季節選択

        ''' <summary>The staff prompt of Shift+F1 while it is open.</summary>
        Public gFrm担当者入力 As Frm担当者入力

        Private mtxtFrom() As NnsTextBox.NnsTextBox
        Private mtxtTo() As NnsTextBox.NnsTextBox
        Private mlblName(23) As Label
        Private mstrStart(23, 1) As String
        Private mlblMemo As New Label With {.Bounds = New Rectangle(20, 556, 900, 24), .ForeColor = Color.Blue}
        Private mblnFkey_On As Boolean
        Private mtxtLast As TextBox

        Public Sub New()
            Font = New Font("IPAGothic", 10)
            ClientSize = New Size(1010, 720)
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            CntHP.Dock = DockStyle.Top
            CntFP.Dock = DockStyle.Bottom
            Controls.AddRange({CntHP, CntFP, mlblMemo})
            AddHandler CntFP.FkeyClick, AddressOf subFkey_Go
            mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From,
                txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom, txtレジFrom,
                txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From, txt年月日３From, txt年月日４From}
            mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To,
                txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo, txtレジTo,
                txt品番To, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To, txt年月日３To, txt年月日４To}
            For n As Integer = 1 To 23
                Dim intN As Integer = n
                mlblName(n) = If(n = 2, lbl年月, New Label)
                mlblName(n).Visible = False
                Controls.Add(mlblName(n))
                For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(n), mtxtTo(n)}
                    txt.Visible = False
                    AddHandler txt.Enter, Sub(s, e) subGot(intN)
                    AddHandler txt.Leave, Sub(s, e) subLost(intN, s)
                    ' A failed check keeps the focus in the box (Leave runs before Validating).
                    AddHandler txt.Validating, Sub(s, e) e.Cancel = mblnERR_On
                    AddHandler txt.TextChanged, Sub(s, e) RaiseEvent Frmプリント範囲_Txtchg(intN)
                    AddHandler txt.KeyDown, Sub(s, e) subTxtKeyDown(intN, s, e)
                    Controls.Add(txt)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Lays out the items of the definition with their start values, the check and radio groups,
        ''' and takes the staff number of the settings.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            glngIni担当者 = Val(gobjCommDB.Xml初期設定.Xml担当者)
            For n As Integer = 1 To 23
                Dim intN As Integer = n
                With gudt項目Data(n)
                    Dim intW As Integer = Math.Max(40, .mintNnsMaxByte * 9 + 24)
                    Dim blnPick As Boolean = (n = 1 Or n = 7) And (.mintFlag = 10 Or .mintFlag = 11)
                    Dim intX As Integer = .mintPosX, intY As Integer = .mintPosY
                    mlblName(n).Text = .mstrName.Trim
                    mlblName(n).TextAlign = ContentAlignment.MiddleRight
                    mlblName(n).SetBounds(.mintPosX - 200, .mintPosY, 195, 26)
                    mlblName(n).Visible = (.mintFlag = 1 Or blnPick)
                    mtxtFrom(n).SetBounds(.mintPosX, .mintPosY, intW, 26)
                    mtxtTo(n).SetBounds(.mintPosX + intW + 30, .mintPosY, intW, 26)
                    mtxtFrom(n).TabIndex = .mintIndex * 2
                    mtxtTo(n).TabIndex = .mintIndex * 2 + 1
                    mtxtFrom(n).MaxLength = .mintNnsMaxByte
                    mtxtTo(n).MaxLength = .mintNnsMaxByte
                    ' Hidden items get their start values too: the host reads some of them anyway.
                    mtxtFrom(n).Text = If(n = 16, .mstrInitFrom, CStr(.mlngInitFrom))
                    mtxtTo(n).Text = If(n = 16, .mstrInitTo, CStr(.mlngInitTo))
                    mtxtFrom(n).Visible = (.mintFlag = 1)
                    mtxtTo(n).Visible = (.mintFlag = 1 And .mintToTxtFlag = 1)
                    If mtxtTo(n).Visible Then
                        Controls.Add(New Label With {.Text = "～", .Bounds = New Rectangle(intX + intW + 5, intY + 3, 22, 22)})
                    End If
                    ' Free selection (flag 10 or 11) of stores or suppliers: a button opens the picker.
                    If blnPick Then
                        Dim btn As New Button With {.Text = "自由選択", .Bounds = New Rectangle(intX, intY, 100, 28), .TabIndex = mtxtFrom(n).TabIndex}
                        AddHandler btn.Click, Sub(s, ev) sub自由選択(intN)
                        Controls.Add(btn)
                    End If
                End With
            Next
            ' A fixed store (settings 処理店舗 other than 99999) is shown and cannot be changed.
            Dim lng処理店舗 As Long = Val(gobjCommDB.Xml初期設定.Xml処理店舗)
            If lng処理店舗 <> 99999 Then
                txt店舗From.Text = CStr(lng処理店舗)
                txt店舗To.Text = CStr(lng処理店舗)
                txt店舗From.Enabled = False
                txt店舗To.Enabled = False
            End If
            subGroup_Set(gudtチェックボックス項目Data(1), {Nothing, chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8}, Sub(k) RaiseEvent Frmプリント範囲_Chk1Chg(k))
            subGroup_Set(gudtチェックボックス項目Data(2), {Nothing, New CheckBox, New CheckBox, New CheckBox, New CheckBox, New CheckBox, New CheckBox, New CheckBox, New CheckBox}, Sub(k) RaiseEvent Frmプリント範囲_Chk2chg(k))
            subGroup_Set(gudtラジオボックス項目Data(1), fncRadio_New(), Sub(k) RaiseEvent Frmプリント範囲_Rbn1Chg(k))
            subGroup_Set(gudtラジオボックス項目Data(2), fncRadio_New(), Sub(k) RaiseEvent Frmプリント範囲_Rbn2Chg(k))
            subGroup_Set(gudtラジオボックス項目Data(3), fncRadio_New(), Sub(k) RaiseEvent Frmプリント範囲_Rbn3Chg(k))
            chk1_1.Checked = gudtチェックボックス項目Data(1).mblnchkNm1_Chk
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>Raises ShownGo and Disp_New_Go, then keeps the fields' texts as the start values for F3.</summary>
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
            RaiseEvent Frmプリント範囲_Disp_New_Go()
            For n As Integer = 1 To 23
                mstrStart(n, 0) = mtxtFrom(n).Text
                mstrStart(n, 1) = mtxtTo(n).Text
            Next
        End Sub

        ''' <summary>F1 to F12, and with Shift 13 to 24.</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Go(CInt(e.KeyCode - Keys.F1) + 1 + If(e.Shift, 12, 0))
            End If
        End Sub

        ''' <summary>A field left in error does not stop the dialog from closing (F1).</summary>
        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            e.Cancel = False
            MyBase.OnFormClosing(e)
        End Sub

        ''' <summary>Arms the function keys: a key or a bar button then raises Frmプリント範囲_Out when its Fkey is on.</summary>
        Public Sub subFkey_Function()
            mblnFkey_On = True
        End Sub

        ''' <summary>The free selection button of the store (1) or supplier (7) item.</summary>
        Private Sub sub自由選択(ByVal n As Integer)
            If n = 1 Then
                Sub店舗自由選択()
            Else
                gFrm仕入選択.sub選択(mcnnMate, CInt(gobjCommDB.Xml初期設定.Xml会社))
                subFocus_Back()
            End If
        End Sub

        ''' <summary>Opens the store picker with the company's stores.</summary>
        Public Sub Sub店舗自由選択()
            gFrm店舗選択.sub選択(mcnnMate, CInt(gobjCommDB.Xml初期設定.Xml会社))
            subFocus_Back()
        End Sub

        ''' <summary>
        ''' Raises Out(n) for an armed key; then F3 中止 puts the fields back to their start values and
        ''' clears the error, and Shift+F1 担当者 asks for the staff number.
        ''' </summary>
        Private Sub subFkey_Go(ByVal n As Integer)
            If Not mblnFkey_On OrElse Not Fkey(n) Then Exit Sub
            RaiseEvent Frmプリント範囲_Out(n)
            Select Case n
                Case 3
                    mblnChk_Cancel = True
                    For ii As Integer = 1 To 23
                        mtxtFrom(ii).Text = mstrStart(ii, 0)
                        mtxtTo(ii).Text = mstrStart(ii, 1)
                    Next
                    mblnERR_On = False
                    subMsg(0)
                    ' Back to the first field: the field left is not checked (mblnChk_Cancel).
                    SelectNextControl(Nothing, True, True, True, True)
                Case 13
                    sub担当者変更()
            End Select
            subFocus_Back()
        End Sub

        ''' <summary>
        ''' Gives the keyboard back to the field that has the focus after a modal form (Mono without a
        ''' window manager leaves it with none), or after a click on the key bar to the field left.
        ''' </summary>
        Private Sub subFocus_Back()
            If Not Visible Then Exit Sub
            If ActiveControl Is CntFP AndAlso mtxtLast IsNot Nothing Then
                mtxtLast.Focus()
            ElseIf ActiveControl IsNot Nothing Then
                ActiveControl.Focus()
            End If
        End Sub

        ''' <summary>Asks for a staff number; one of the staff table becomes the dialog's staff (header slot 8).</summary>
        Private Sub sub担当者変更()
            gFrm担当者入力 = New Frm担当者入力
            Dim blnOK As Boolean = (gFrm担当者入力.ShowDialog(Me) = DialogResult.OK)
            Dim strCd As String = gFrm担当者入力.txt担当者.Text.Trim
            gFrm担当者入力.Dispose()
            gFrm担当者入力 = Nothing
            If Not blnOK Then Exit Sub
            Dim lngCd As Long
            If Not Long.TryParse(strCd, lngCd) Then
                subMsg(35)
            ElseIf fncSQL_Select(mcnnMate, "SELECT nm FROM tanto WHERE kaisya = @p0 AND cd = @p1", CInt(gobjCommDB.Xml初期設定.Xml会社), lngCd).Rows.Count = 0 Then
                subMsg(34)
            Else
                glngIni担当者 = lngCd
                CntHP.mcntHP_NAME(8) = Format(lngCd, "00000")
                CntHP.mcntHP_Disp()
            End If
        End Sub

        ''' <summary>Shows message intNo of the message table in the key bar (0: none).</summary>
        Private Sub subMsg(ByVal intNo As Integer)
            CntFP.mcntFPstrMsg = If(intNo <> 0 AndAlso gobjCommDB.FncGET_MSG(intNo, intNo), gobjCommDB.mstrMsg_1, "")
            CntFP.cntsubFP_Disp(5)
        End Sub

        Private Sub subGot(ByVal n As Integer)
            mlblMemo.Text = gudt項目Data(n).mstrMemo1.Trim
            RaiseEvent Frmプリント範囲_Got(n)
        End Sub

        ''' <summary>Checks the field left (not once after F3), then raises Lost(n), whose host handler clears mblnChk_Cancel.</summary>
        Private Sub subLost(ByVal n As Integer, ByVal txt As TextBox)
            If Not mblnChk_Cancel Then
                Dim intMsg As Integer = fncChk(n, txt)
                If intMsg <> 0 Then
                    mblnERR_On = True
                    subMsg(intMsg)
                ElseIf mblnERR_On Then
                    mblnERR_On = False
                    subMsg(0)
                End If
            End If
            If Not mblnERR_On Then mlblMemo.Text = ""
            mtxtLast = txt
            RaiseEvent Frmプリント範囲_Lost(n)
        End Sub

        ''' <summary>Enter raises TxtIn(n) and moves to the next field.</summary>
        Private Sub subTxtKeyDown(ByVal n As Integer, ByVal txt As Control, ByVal e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.SuppressKeyPress = True
            RaiseEvent Frmプリント範囲_TxtIn(n)
            SelectNextControl(txt, True, True, True, True)
        End Sub

        ''' <summary>
        ''' A date item is one with NoteFlag 2 and Key 1 (the date key): 日付 (3) and 年月日 to 年月日４
        ''' (20 to 23), whose boxes the host reads with the "/" taken out. 年月 (Key 0) and 伝票番号
        ''' (委託, Key 19), also NoteFlag 2, stay plain numbers: the host reads 委託 with CLng.
        ''' </summary>
        Private Function fblnDate(ByVal n As Integer) As Boolean
            Return gudt項目Data(n).mintNoteFlag = 2 And gudt項目Data(n).mintKey = 1
        End Function

        ''' <summary>The number of a field's text (a date without its "/"); False when it is none.</summary>
        Private Function fblnVal(ByVal n As Integer, ByVal strText As String, ByRef lngVal As Long) As Boolean
            Return Long.TryParse(If(fblnDate(n), Replace(strText, "/", ""), strText), lngVal)
        End Function

        ''' <summary>
        ''' The check of a field: a number within InitFrom to InitTo (30, 31); for a date item a valid
        ''' date, then shown as yyyy/MM/dd (32), except the start values InitFrom and InitTo, which
        ''' mean "all"; From not after To (33). Returns the message number, 0 when right. Item 16
        ''' (text) is only checked for From not after To.
        ''' </summary>
        Private Function fncChk(ByVal n As Integer, ByVal txt As TextBox) As Integer
            Dim lngVal, lngFrom, lngTo As Long
            With gudt項目Data(n)
                If n = 16 Then
                    If .mintToTxtFlag = 1 AndAlso String.CompareOrdinal(txt品番From.Text, txt品番To.Text) > 0 Then Return 33
                    Return 0
                End If
                If Not fblnVal(n, txt.Text, lngVal) Then Return 30
                If lngVal < .mlngInitFrom OrElse lngVal > .mlngInitTo Then Return 31
                If fblnDate(n) AndAlso lngVal <> .mlngInitFrom AndAlso lngVal <> .mlngInitTo Then
                    If Not DateTime.TryParseExact(Format(lngVal, "00000000"), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, Nothing) Then Return 32
                    txt.Text = Format(lngVal, "0000/00/00")
                End If
                If .mintToTxtFlag = 1 AndAlso fblnVal(n, mtxtFrom(n).Text, lngFrom) AndAlso fblnVal(n, mtxtTo(n).Text, lngTo) AndAlso lngFrom > lngTo Then Return 33
            End With
            Return 0
        End Function

        ''' <summary>Places a check or radio group of the definition and its boxes; shown when its flag is 1.</summary>
        Private Sub subGroup_Set(ByVal objDef As Object, ByVal ctlBox() As ButtonBase, ByVal subChg As Action(Of Integer))
            Dim gbx As New GroupBox With {.Text = Trim(fncFld(objDef, "mstrGbxNm")), .TabIndex = 100 + Controls.Count,
                .Bounds = New Rectangle(fncFld(objDef, "mintLocationX"), fncFld(objDef, "mintLocationY"), fncFld(objDef, "mintSizeWidth"), fncFld(objDef, "mintSizeHeight"))}
            gbx.Visible = (fncFld(objDef, "mintFlag") = 1)
            For k As Integer = 1 To 8
                Dim intK As Integer = k
                ctlBox(k).Text = Trim(fncFld(objDef, "mstrchkNm" & k))
                ctlBox(k).Location = New Point(fncFld(objDef, "mintchkNm" & k & "_X"), fncFld(objDef, "mintchkNm" & k & "_Y"))
                ctlBox(k).AutoSize = True
                ctlBox(k).Visible = fncFld(objDef, "mblnchkNm" & k & "Flag")
                If TypeOf ctlBox(k) Is CheckBox Then
                    AddHandler DirectCast(ctlBox(k), CheckBox).CheckedChanged, Sub(s, e) subChg(intK)
                Else
                    AddHandler DirectCast(ctlBox(k), RadioButton).CheckedChanged, Sub(s, e) If DirectCast(s, RadioButton).Checked Then subChg(intK)
                End If
                gbx.Controls.Add(ctlBox(k))
            Next
            Controls.Add(gbx)
        End Sub

        Private Function fncRadio_New() As ButtonBase()
            Return {Nothing, New RadioButton, New RadioButton, New RadioButton, New RadioButton, New RadioButton, New RadioButton, New RadioButton, New RadioButton}
        End Function

        ''' <summary>A field of a definition structure by its name.</summary>
        Private Function fncFld(ByVal objDef As Object, ByVal strName As String) As Object
            Return objDef.GetType().GetField(strName).GetValue(objDef)
        End Function

    End Class

    ''' <summary>The staff number prompt of Shift+F1: a number, OK (AcceptButton) and Cancel (CancelButton).</summary>
    Public Class Frm担当者入力
        Inherits Form
        Public txt担当者 As New TextBox With {.Bounds = New Rectangle(120, 15, 160, 26), .MaxLength = 13}
        Public btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(100, 60, 80, 32)}
        Public btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(190, 60, 100, 32)}

        Public Sub New()
            Text = "担当者"
            Font = New Font("IPAGothic", 10)
            ClientSize = New Size(300, 105)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            Controls.AddRange({New Label With {.Text = "担当者番号:", .Bounds = New Rectangle(10, 18, 105, 24)}, txt担当者, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub
    End Class

End Namespace
