' Replacement for the maker's fetch form (namespace clsCommDB): shown modally, it reads the
' purchase slips (table 36: siire_t, siire_m) under the conditions it was handed and closes.
Imports System.Text
Imports Npgsql

Namespace clsCommDB

    ''' <summary>
    ''' A small progress window whose ShowDialog fetches the slip headers (gdtbOutTableT, when
    ''' gblnGet合計) and the size rows of the slip lines (gdtbOutTableM, when gblnGeT明細). The
    ''' column lists are fixed: gPara取得M/T, gintBaraType and gblnFrmDisp choose nothing here. The
    ''' rows are not limited by company (the form has no company member; one company per database).
    ''' </summary>
    Public Class Frmモニター明細
        Inherits Form

        Public gcnnMate As NpgsqlConnection
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTABLE As Integer
        Public gblnGeT明細 As Boolean
        Public gblnGet合計 As Boolean
        Public gblnCancel As Boolean
        Public gPara基本(99) As udtPara基本
        Public gPara取得M(99) As udtPara取得
        Public gPara取得T(99) As udtPara取得

        Public mudtTENPO_SET() As Integer = {}
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer = {}
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer = {}
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer = {}
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer = {}
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        Public gdtbOutTableT As New DataTable
        Public gdtbOutTableM As New DataTable

        Private Const mcstrT_Select As String =
            "SELECT t.tenpo AS ""TENPO"", t.s_date AS ""S_DATE"", t.kubn AS ""KUBN"", t.seq AS ""SEQ"", " &
            "t.denp AS ""DENP"", t.ddate AS ""DDATE"", t.siire AS ""SIIRE"", t.cyouai AS ""CYOUAI"", " &
            "t.tanto AS ""TANTO"", t.tkosu AS ""TKOSU"", t.tdkein AS ""TDKEIN"", t.tukein AS ""TUKEIN"" " &
            "FROM siire_t t WHERE TRUE"
        Private Const mcstrM_Select As String =
            "SELECT m.tenpo AS ""TENPO"", m.s_date AS ""S_DATE"", m.kubn AS ""KUBN"", m.seq AS ""SEQ"", " &
            "m.mgyo AS ""MGYO"", m.gyo AS ""GYO"", m.siire AS ""SIIRE"", m.maker AS ""MAKER"", " &
            "m.hinban AS ""HINBAN"", m.bumon AS ""BUMON"", m.color AS ""COLOR"", m.itak AS ""ITAK"", " &
            "m.dkinn AS ""DKINN"", m.ukinn AS ""UKINN"", m.sizepat AS ""SIZEPAT"", m.kisetu AS ""KISETU"", " &
            "m.mpos AS ""MPOS"", m.sizeno AS ""SIZENO"", m.kosu AS ""KOSU"", m.dkein AS ""DKEIN"", m.ukein AS ""UKEIN"" " &
            "FROM siire_m m JOIN siire_t t ON t.kaisya = m.kaisya AND t.tenpo = m.tenpo " &
            "AND t.s_date = m.s_date AND t.kubn = m.kubn AND t.seq = m.seq WHERE TRUE"

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            ClientSize = New Size(240, 60)
            Controls.Add(New Label With {.Text = "データ取得中…", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
        End Sub

        ''' <summary>Clears every condition slot, column slot, free-selection flag and list.</summary>
        Public Sub subPara_new()
            ReDim gPara基本(99)
            ReDim gPara取得M(99)
            ReDim gPara取得T(99)
            mudtTENPO_SET = {} : mintTENPO_Free_MAX = 0 : mblnTenpoFree = False
            mudtBUMON_SET = {} : mintBUMON_Free_MAX = 0 : mblnBumonFree = False
            mudtSIIRE_SET = {} : mintSIIRE_Free_MAX = 0 : mblnSiireFree = False
            mudtMAKER_SET = {} : mintMAKER_Free_MAX = 0 : mblnMakerFree = False
            mudtKISETU_SET = {} : mintKISETU_Free_MAX = 0 : mblnKisetuFree = False
        End Sub

        ''' <summary>
        ''' Each time the window is shown (Shown is raised only on the first ShowDialog), the fetch is
        ''' queued to run once the window is on screen.
        ''' </summary>
        Private Sub Frmモニター明細_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
            If Visible Then BeginInvoke(New MethodInvoker(AddressOf subRun))
        End Sub

        ''' <summary>Runs the fetch, then closes the window.</summary>
        Private Sub subRun()
            Refresh()
            gblnCancel = True
            If gintTABLE = 36 Then
                Try
                    subFetch()
                    gblnCancel = False
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
            Close()
        End Sub

        ''' <summary>
        ''' Header conditions (slots 1, 3, 7, 11, 18, 20, 25) limit siire_t and, through the join on
        ''' the slip key, the lines too. Line-only conditions (slots 6, 8, 29) limit the line rows
        ''' only, not the headers (the host filters headers by maker itself).
        ''' </summary>
        Private Sub subFetch()
            Dim lstPara As New List(Of Object)
            Dim sbW As New StringBuilder
            subWhere(sbW, lstPara, 1, "t.s_date", False, Nothing)
            subWhere(sbW, lstPara, 3, "t.tenpo", mblnTenpoFree, mudtTENPO_SET)
            subWhere(sbW, lstPara, 7, "t.siire", mblnSiireFree, mudtSIIRE_SET)
            subWhere(sbW, lstPara, 11, "t.tanto", False, Nothing)
            subWhere(sbW, lstPara, 18, "t.kubn", False, Nothing)
            subWhere(sbW, lstPara, 20, "t.denp", False, Nothing)
            subWhere(sbW, lstPara, 25, "t.ddate", False, Nothing)
            Dim strKey As String = " ORDER BY t.tenpo, t.s_date, t.kubn, t.seq"

            gdtbOutTableT = New DataTable
            If gblnGet合計 Then gdtbOutTableT = fncSQL_Select(gcnnMate, mcstrT_Select & sbW.ToString & strKey, lstPara.ToArray)

            subWhere(sbW, lstPara, 6, "m.bumon", mblnBumonFree, mudtBUMON_SET)
            subWhere(sbW, lstPara, 8, "m.maker", mblnMakerFree, mudtMAKER_SET)
            subWhere(sbW, lstPara, 29, "m.kisetu", mblnKisetuFree, mudtKISETU_SET)
            gdtbOutTableM = New DataTable
            If gblnGeT明細 Then gdtbOutTableM = fncSQL_Select(gcnnMate, mcstrM_Select & sbW.ToString & strKey & ", m.mgyo, m.gyo, m.mpos", lstPara.ToArray)
        End Sub

        ''' <summary>Adds the condition of one slot: its code list when blnFree, else From to To.</summary>
        Private Sub subWhere(sbW As StringBuilder, lstPara As List(Of Object), intSlot As Integer, strCol As String, blnFree As Boolean, intSet() As Integer)
            If Not gPara基本(intSlot).blnWhereFlag Then Return
            If blnFree Then
                sbW.Append(" AND " & strCol & " = ANY(@p" & lstPara.Count & ")")
                lstPara.Add(intSet)
            Else
                sbW.Append(" AND " & strCol & " BETWEEN @p" & lstPara.Count & " AND @p" & lstPara.Count + 1)
                lstPara.Add(gPara基本(intSlot).lngFrom)
                lstPara.Add(gPara基本(intSlot).lngTo)
            End If
        End Sub

    End Class

End Namespace
