Imports clsCommDB

''' <summary>
''' The program's globals: the shared objects and forms, the screen definition slots, the tables of a
''' fetch and of the names, the settings copied at start, and the name look-ups of the outputs.
''' </summary>
Public Module PurchaseMonitorModule

    Public gobjCommDB As New clsCommDB.clsCommDB
    Public gobjTenpo As New clsTenpo
    Public gobjBumon As New clsBumon
    Public gobjTanto As New clsTanto
    Public gobjSystm As New clsSystm
    Public gobjSyohn As New clsSyohn
    Public gobjKyaku As New clsKyaku
    Public gobjSNAME As New clsSNAME
    Public gobjSIIRE As New clsSIIRE
    Public gobjMAKER As New clsMAKER
    Public gobj日付管理 As New cls日付管理
    Public gFrmMs_Get As New FrmMs_Get
    Public gFrmモニター明細 As New Frmモニター明細
    ''' <summary>
    ''' The settings dialog reads this form's mstr画面定義_File and writes the chosen printer into slot
    ''' 11 of its CntHP header bar, and the report form takes its CntFP as gcntFP when shown, so
    ''' this one instance is shared by both.
    ''' </summary>
    Public gFrmプリント範囲 As New Frmプリント範囲
    ''' <summary>The function-key bar that shows the report's progress; set before a report runs.</summary>
    Public gcntFP As CntFP

    ''' <summary>
    ''' Each array is declared by upper bound, so gudt項目Data holds 24 entries (0 to 23) and
    ''' gudtCommandData holds 6.
    ''' </summary>
    Public gudt項目Data(23) As udt項目Data
    Public gudtCommandData(5) As udtCommandData
    Public gudtチェックボックス項目Data(2) As udtチェックボックス項目Data
    Public gudtラジオボックス項目Data(3) As udtラジオボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data

    Public gdtbMain As New DataTable
    Public gdtbSyohn_H As New DataTable
    Public gdtbKyaku_H As New DataTable
    ''' <summary>
    ''' fncNm_Find looks up codes in gdtbBumon, gdtbSiire, gdtbMaker and gdtbSize with Rows.Find, so
    ''' each of these tables needs a primary key set before any name look-up, or Find throws
    ''' MissingPrimaryKeyException.
    ''' </summary>
    Public gdtbBumon As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbColor As New DataTable
    Public gdtbSize As New DataTable
    Public gdtbkisetu As New DataTable
    Public gdtbSIZEPAT As New DataTable

    ''' <summary>
    ''' The settings dialog builds its caption from this, giving "YA0304 設定".
    ''' </summary>
    Public gstrPGMID As String = "YA0304"
    Public gstrVER As String = ""
    ''' <summary>
    ''' The settings dialog joins this directly to the definition file's name with no separator
    ''' added, so it has to end with its own path separator.
    ''' </summary>
    Public gstrAPL_PATH As String = ""
    ''' <summary>
    ''' The report form uses this as its window title, with " n / total" added while pages are
    ''' shown, and as the printed document's name.
    ''' </summary>
    Public gHeaderTitle As String = ""
    Public gstrName As String = ""
    ''' <summary>
    ''' Empty means the default printer: subPrint sets PrinterName only when this is not "". The
    ''' settings dialog preselects this entry and falls back to the empty entry when the name is not
    ''' an installed printer. It then overwrites this on OK.
    ''' </summary>
    Public gstrPrinterNm As String = ""
    ''' <summary>How the report form outputs: 1 display, 2 print, 3 PDF.</summary>
    Public gintPrintType As Integer
    Public gint処理タイプ As Integer
    Public gintCYOUAI As Integer
    Public gblnSNAME_Home_get As Boolean
    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer
    Public gintGyo As Integer
    Public gintGyo_Co As Integer
    Public gintGyo_Back As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gstrSysADDR As String = ""
    Public gstrSysNM As String = ""
    Public gstrSysTel As String = ""

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    Public gcolB表示 As Color = Color.PaleGreen
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightSkyBlue
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Plum
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Khaki
    Public gcolFＣＳＶ As Color = Color.Black

    ''' <summary>
    ''' The company is always gintIni会社, which stays 0 until the settings are copied in, so call
    ''' this only after start-up.
    ''' </summary>
    Public Function FncTenpo_Nm_Get(ByVal intTenpo As Integer) As String
        Return gobjTenpo.fncTenpo_Nm_Get(gintIni会社, intTenpo)
    End Function

    Public Function fncSiire_Nm_Get(ByVal intCd As Integer) As String
        Return fncNm_Find(gdtbSiire, intCd)
    End Function

    Public Function fncMaker_Nm_Get(ByVal intCd As Integer) As String
        Return fncNm_Find(gdtbMaker, intCd)
    End Function

    Public Function fncBumon_Nm_Get(ByVal intCd As Integer) As String
        Return fncNm_Find(gdtbBumon, intCd)
    End Function

    Public Function fncSize_Nm_Get(ByVal intCd As Integer) As String
        Return fncNm_Find(gdtbSize, intCd)
    End Function

    ''' <summary>The NM of a code in a name table keyed by CD; "" when the code is not there.</summary>
    Private Function fncNm_Find(ByVal dtb As DataTable, ByVal intCd As Integer) As String
        ' Example: a code of 5 that is absent from the table gives Nothing here, so the caller
        ' gets "" rather than an exception.
        Dim row As DataRow = dtb.Rows.Find(intCd)
        If row Is Nothing Then Return ""
        Return row("NM")
    End Function

End Module
