' Replacement for the maker's pickers of the print-range dialog (namespace clsCommDB): the rows
' that the host reads after a free selection. The store and supplier pickers list the company's
' codes, one check box each, with OK and Cancel.
Imports Npgsql

Namespace clsCommDB

    ''' <summary>The store picker (table tenpo).</summary>
    Public Class Frm店舗選択
        Inherits Form
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As udtTENPO_SET = {}
        Private mclbSel As CheckedListBox = fncPicker_Init(Me, "店舗選択")

        ''' <summary>Lists the company's stores with the ticks of mudtTENPO_SET; OK takes the ticks back.</summary>
        Friend Sub sub選択(ByVal cnn As NpgsqlConnection, ByVal intKaisya As Integer)
            Dim dtb As DataTable = fncPicker_Rows(cnn, "tenpo", intKaisya, mclbSel)
            If mintTenpo_Max <> dtb.Rows.Count Then
                mintTenpo_Max = dtb.Rows.Count
                ReDim mudtTENPO_SET(mintTenpo_Max - 1)
            End If
            For ii As Integer = 0 To mintTenpo_Max - 1
                mudtTENPO_SET(ii).intCd = dtb.Rows(ii)("cd")
                mclbSel.SetItemChecked(ii, mudtTENPO_SET(ii).blnTSEL)
            Next
            If ShowDialog() <> DialogResult.OK Then Exit Sub
            For ii As Integer = 0 To mintTenpo_Max - 1
                mudtTENPO_SET(ii).blnTSEL = mclbSel.GetItemChecked(ii)
            Next
        End Sub
    End Class

    ''' <summary>The supplier picker (table siire).</summary>
    Public Class Frm仕入選択
        Inherits Form
        Public mintSiire_Max As Integer
        Public mudtSiire_SET() As udtSEL_SET = {}
        Private mclbSel As CheckedListBox = fncPicker_Init(Me, "仕入先選択")

        ''' <summary>Lists the company's suppliers with the ticks of mudtSiire_SET; OK takes the ticks back.</summary>
        Friend Sub sub選択(ByVal cnn As NpgsqlConnection, ByVal intKaisya As Integer)
            Dim dtb As DataTable = fncPicker_Rows(cnn, "siire", intKaisya, mclbSel)
            If mintSiire_Max <> dtb.Rows.Count Then
                mintSiire_Max = dtb.Rows.Count
                ReDim mudtSiire_SET(mintSiire_Max - 1)
            End If
            For ii As Integer = 0 To mintSiire_Max - 1
                mudtSiire_SET(ii).intCd = dtb.Rows(ii)("cd")
                mclbSel.SetItemChecked(ii, mudtSiire_SET(ii).blnSEL)
            Next
            If ShowDialog() <> DialogResult.OK Then Exit Sub
            For ii As Integer = 0 To mintSiire_Max - 1
                mudtSiire_SET(ii).blnSEL = mclbSel.GetItemChecked(ii)
            Next
        End Sub
    End Class

    Public Class Frm部門選択
        Inherits Form
        Public mintBumon_Max As Integer
        Public mudtBUMON_SET() As udtBUMON_SET = {}
    End Class

    Public Class Frmメーカー選択
        Inherits Form
        Public mintmaker_Max As Integer
        Public mudtmaker_SET() As udtSEL_SET = {}
    End Class

    Public Class Frm季節選択
        Inherits Form
        Public mintKisetu_Max As Integer
        Public mudtKISETU_SET() As udtSEL_SET = {}
    End Class

    Friend Module modPicker
        ''' <summary>Lays out a picker: a list of check boxes, OK (AcceptButton) and Cancel (CancelButton).</summary>
        Friend Function fncPicker_Init(ByVal frm As Form, ByVal strTitle As String) As CheckedListBox
            Dim clb As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
            Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft}
            Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Width = 100}
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Width = 100}
            pnl.Controls.AddRange({btnCancel, btnOK})
            frm.Controls.AddRange({clb, pnl})
            frm.Text = strTitle
            frm.Font = New Font("IPAGothic", 10)
            frm.ClientSize = New Size(360, 400)
            frm.StartPosition = FormStartPosition.CenterParent
            frm.AcceptButton = btnOK
            frm.CancelButton = btnCancel
            Return clb
        End Function

        ''' <summary>Reads the company's codes and names of a table and lists them, unticked.</summary>
        Friend Function fncPicker_Rows(ByVal cnn As NpgsqlConnection, ByVal strTable As String, ByVal intKaisya As Integer, ByVal clb As CheckedListBox) As DataTable
            Dim dtb As DataTable = fncSQL_Select(cnn, "SELECT cd, nm FROM " & strTable & " WHERE kaisya = @p0 ORDER BY cd", intKaisya)
            clb.Items.Clear()
            For Each row As DataRow In dtb.Rows
                clb.Items.Add(row("cd") & " " & row("nm"))
            Next
            Return dtb
        End Function
    End Module

End Namespace
