' Drives a report screen over slip header rows and their size-broken detail lines. Main starts
' this form, and its Load handler initialises the common DB object, opens or shares the
' connection, and hands that connection to every master object and subform. Load also copies the
' initial settings into g-prefixed globals and loads the screen definition XML into the item,
' checkbox, radio, header and command arrays. Shown configures the range-entry form gFrmプリント範囲,
' subscribes to its events and shows it modally, and most later work happens in those event
' handlers. A function key reaches gFrmプリント範囲_Out, which for F5 to F8 runs Fncデータ取得実行 to have
' gFrmモニター明細 fetch both tables, merge them into the keyed table gdtbMain and filter it by maker,
' then shows the report form, picks a PDF target or writes a CSV file.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text
Imports clsCommDB

''' <summary>
''' Apart from the screen-definition record, the command line and a few counters, the state its
''' handlers exchange with the range form, the detail form and the report form lives in g-prefixed
''' globals and in those forms' public fields, so Load must run before Shown and gdtbMain must have
''' its schema before any merge.
''' </summary>
Public Class PurchaseMonitorForm

    ''' <summary>
    ''' Mirrors the screen definition file through XmlSerializer, one XML element per field, so
    ''' renaming a field renames its element and an existing file would no longer fill it. Every
    ''' field except Xml名称 and Xmlプリンター is a comma-separated record whose element 0 is a
    ''' placeholder, so the parsers in this form read from index 1 onward.
    ''' </summary>
    Public Structure XmlData
        ''' <summary>
        ''' Column captions for the item records; it is written into the default file and never
        ''' parsed. It names the positions the item records use: 1 Name, 2 Flag, 3 Key, 4 and 5
        ''' position, 6 index, 7 tab stop, 8 Home, 9 order, 10 note flag, 11 note text, 12
        ''' ToTxtFlag, 13 and 14 initial From and To, 15 max bytes, 16 copy flag, 17 and 18 memos.
        ''' </summary>
        Public Xml名称 As String
        ''' <summary>
        ''' Item record 0; its Memo1 at index 17, trimmed at the end, becomes gHeaderTitle, which
        ''' titles the window, the header bar, the first CSV line and the CSV and PDF file names.
        ''' </summary>
        Public Xmlタイトル As String
        ''' <summary>
        ''' The item records from here to Xml年月日４ are parsed into gudt項目Data(1) to (23) in the order
        ''' they are declared.
        ''' </summary>
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String

        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String

        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        ''' <summary>
        ''' Parsed as item 16, the one item whose initial From and To are kept as text, because its
        ''' default range runs from blanks to a run of letters that would not convert to a number.
        ''' </summary>
        Public Xml品番 As String
        ''' <summary>
        ''' Items 17 to 19 carry Home values 1391, 1392 and 1393 in the default file; subGetColorNM,
        ''' subGetsizeNM and subGetkisetuNM use Home Mod 100 as the name main code when
        ''' gblnSNAME_Home_get is True.
        ''' </summary>
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String

        ''' <summary>
        ''' Checkbox group records: index 1 group flag, 2 caption, 3 to 6 location and size, then
        ''' eight boxes of four elements each (flag, X, Y, caption) at indexes 7 to 38, so each
        ''' record needs at least 39 elements. Flags convert to Boolean, "1" giving True and "0"
        ''' False.
        ''' </summary>
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String

        ''' <summary>
        ''' Radio group records share the checkbox layout exactly and are parsed into
        ''' gudtラジオボックス項目Data(1) to (3).
        ''' </summary>
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String

        ''' <summary>
        ''' Report header records A to D fill gudt帳票ヘッダー項目Data(1) to (4); indexes 1 to 30 are read,
        ''' so each record needs at least 31 elements, which the default strings supply with
        ''' trailing empty fields.
        ''' </summary>
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String

        ''' <summary>
        ''' Printer name; when not blank it is shown in header slot 11 of the range form, and it is
        ''' copied to gstrPrinterNm whether blank or not.
        ''' </summary>
        Public Xmlプリンター As String
    End Structure

    '呼び出し元ＤＢのステータスを持つ変数
    Private mblnDBOpen As Boolean

    '画面名称関連
    Private mstr画面定義_File As String = "\INI\YA0304_仕入モニター.xml"         '画面定義名称ファイルのパス
    ''' <summary>
    ''' Full path of the definition file, built in subXml_画面定義_Read by appending the relative path,
    ''' which starts with a backslash, to the application folder; subXML_NoFile writes to the same
    ''' path.
    ''' </summary>
    Private mstrXml画面定義_File As String               '画面定義名称ファイル
    ''' <summary>
    ''' Reading and writing both use this encoding, so a definition file saved in another encoding
    ''' would be decoded wrongly.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Assigning Nothing to a structure gives it its default value, every field Nothing, until the
    ''' file is read or the defaults are filled in.
    ''' </summary>
    Public mXml画面定義 As XmlData = Nothing
    ''' <summary>
    ''' Built once for XmlData and used both to read the file and to write the defaults.
    ''' </summary>
    Private serializer As New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Row count of gdtbMain after the merge and maker filter in Fncデータ取得実行; zero there means no
    ''' output.
    ''' </summary>
    Private mdecRec_Cnt As Decimal = 0
    Private mdecRec_Cnt_M As Decimal = 0
    Private mdecRec_Cnt_T As Decimal = 0
    Dim mTxtBox As NnsTextBox.NnsTextBox

    Private mintTag As Integer
    ''' <summary>
    ''' Raw command-line argument string from Command(), split on commas into gudtCommandData(1) to
    ''' (5) when the definition is parsed.
    ''' </summary>
    Private mstrCommand As String '起動時の引数

    Private mintBakGot_e As Integer '前回のフォーカスコントロールの位置

    Private mblnBumonFree_Get As Boolean = False              '部門自由指定専用取得基本項目
    Private mblnMakerFree_Get As Boolean = False              'メーカー自由指定専用取得基本項目

    Private mblnkisetFree_Get As Boolean = False              '季節自由指定専用取得基本項目

    '******************************************************************************
    '*  機能：起動処理                                                            *
    '*  書式：Public Sub Main()                                                   *
    '*  引数：なし                                                                *
    '*                                                                            *
    '*  機能説明                                                                  *
    '*   起動処理                                                                 *
    '*                                                                            *
    '******************************************************************************
    <STAThread()> _
    Public Shared Sub Main()

        ' Application.Run keeps the message loop alive while this form is open; Shown closes it
        ' after the range form's modal loop returns, which ends the program.
        Application.Run(New PurchaseMonitorForm)

    End Sub

    ''' <summary>
    ''' Writes the current 担当者, level and last CSV path back into Xml初期設定 before psb共通終了 runs. F1
    ''' may have replaced glngIni担当者 and a successful CSV export replaces gstrIniCSV_WRITE_PATHLast,
    ''' so those later values are what gets written. The 担当者 is formatted "00000", e.g. 12 becomes
    ''' "00012".
    ''' </summary>
    Private Sub mFrmYA0304_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '起動時の値に戻す
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        '共通クラスの終了処理（ＤＢをクローズする前に呼ぶこと）
        Call gobjCommDB.psb共通終了()

        '自身でＤＢを開いていたら、ＤＢをクローズする
        If mblnDBOpen Then
            ' Closed only when Load opened it; a connection shared from the caller is left open
            ' for the caller.
            gobjCommDB.mcnnMate.Close()
        End If

        ' Drops every global master object and subform reference after the connection work, so
        ' nothing may use them once the form has closed.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSyohn = Nothing
        gobjKyaku = Nothing
        gobjSNAME = Nothing
        gobjSIIRE = Nothing
        gobjMAKER = Nothing
        gFrmMs_Get = Nothing
        gFrmモニター明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub

    ''' <summary>
    ''' Startup order matters: pfc共通開始 before the DB open, the connection before any master object
    ''' is used, the initial settings before the lookups that need the company number, and the
    ''' command string before the definition file, whose parse splits it.
    ''' </summary>
    Private Sub mFrmYA0304_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Shown later in header slot 2 of the range form.
        gstrVER = "Ver " & Me.ProductVersion

        gstrAPL_PATH = Application.StartupPath

        '共通クラスの初期処理（ＤＢをオープンする前に呼ぶこと）
        gobjCommDB.mstrPATH = gstrAPL_PATH
        ' On failure End stops the process at once, so neither FormClosed nor any other handler
        ' runs.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' A caller that already holds an open mcnnMate shares it; mblnDBOpen records which case
        ' applied so FormClosed closes only a connection opened here.
        If mcnnMate.State = ConnectionState.Closed Then
            'ＤＢの接続がなければ、新規接続
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True

        Else
            '呼び出し元とコネクション共有
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False

        End If

        'コネクションセット
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        ' Every master object and both subforms receive the same connection, whichever branch
        ' above supplied it.
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKyaku.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gobjSIIRE.mcnnMate = gobjCommDB.mcnnMate
        gobjMAKER.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrmモニター明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        'gobjCommDBセット
        gobjTenpo.mobjcommDB = gobjCommDB
        ' The master objects and the range form also receive the same common object instance.
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKyaku.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gobjSIIRE.mobjcommDB = gobjCommDB
        gobjMAKER.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        'XMLファイルから取得したデータをクラス変数に格納する
        Call gobjCommDB.pfcGetSysdate()

        ' Starting date and time from pfcGetSysdate; both are replaced from the local clock
        ' further down, before Disp_New_Go reads the date.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' Copies of the initial settings record; these globals, not the record, are what the rest
        ' of the program reads, and FormClosed writes three of them back.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last

        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG

        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        ' Defaults to 0 and takes mdecVALUE1 of the name record with main 999 and sub 28 for the
        ' company only when that lookup returns True.
        gintCYOUAI = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 28
            If .fncその他名_get = True Then
                gintCYOUAI = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        ' Same pattern with sub 40, storing the value in the product object's mintSyohnTenpoLock;
        ' a failed lookup leaves 0.
        gobjSyohn.mintSyohnTenpoLock = 0
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get = True Then
                gobjSyohn.mintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        ' Must be read before subXml_画面定義_Read, because the parse at its end splits mstrCommand
        ' into gudtCommandData.
        mstrCommand = Command()
        Call subXml_画面定義_Read()

        ' Clears the system record, reads it for the company and takes gint期首, gint締日, the name,
        ' the telephone and an address made of both address lines trimmed and joined. The return
        ' value of fncシステム_get is not checked, so these come from mudtSYSTM(0) as it stands after
        ' the call.
        With gobjSystm
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            .fncシステム_get()

            gint期首 = .mudtSYSTM(0).mintHAJIME
            gint締日 = .mudtSYSTM(0).mintSIME

            With .mudtSYSTM(0)
                gstrSysADDR = .mstrADDR1.Trim & .mstrADDR2.Trim
                gstrSysNM = .mstrNM
                gstrSysTel = .mstrTEL
            End With

        End With

        ' Hands the week start day and the two values just read to gobj日付管理.
        With gobj日付管理
            .mint週開始 = gintIni週開始曜日
            .mint期首 = gint期首
            .mint締日 = gint締日
        End With

        ' Formatted as yyyyMMdd and HHmmss and converted to Integer, so leading zeros drop, e.g. a
        ' time of 09:05:07 gives 90507; Disp_New_Go formats the date back with "0000/00/00".
        gintSTART_Date = Format(Now, "yyyyMMdd")
        gintSTART_Time = Format(Now, "HHmmss")
        ' Both methods add columns to the existing global tables, so each may run only once per
        ' table instance; a second call would fail on duplicate column names.
        Call subMainDataTable_Set()
        Call subSyohn_HDataTable_Set()

        gdtbSyohn_H.Clear()
        gdtbKyaku_H.Clear()

    End Sub

    ''' <summary>
    ''' Builds the range form's runtime configuration from this form's arrays and globals, shows it
    ''' modally and closes this form when it returns.
    ''' </summary>
    Private Sub FrmYA0304_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        '==============================================
        '   フォーム部品定義
        '==============================================
        Dim ii As Integer
        ' Under Mono, Shown is raised even after Load closed the form (a broken definition file).
        If IsDisposed Then Exit Sub
        With gFrmプリント範囲
            ' Routes each event of the range form to the matching handler below; they are attached
            ' once, since Shown runs once per form.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            '==============================================
            '   画面定義データ格納変数へデータセット
            '==============================================
            .mstr画面定義_File = mstr画面定義_File

            ' Each array assignment after ReDim makes the range form's field refer to the same
            ' array as the global, so element changes made on either side, such as the check set
            ' before ShowDialog, are seen by both.
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data

            ' Memo1 of item 0 with only trailing blanks removed; the default title "仕 入 モ ニ タ ー"
            ' keeps its inner spaces here, and the window title, CSV and PDF names strip both
            ' full-width and half-width spaces, giving "仕入モニター".
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd

            '===================================================================
            '   画面の初期化
            '===================================================================
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' Store, terminal and 担当者 numbers print without leading zeros, e.g. 7 as "7"; slot 8
            ' is reformatted as "00000" after the keys are drawn.
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            .CntFP.mcntFP_Init()
            '===================================================================
            '   Ｆkey設定
            '===================================================================
            .CntFP.mcntFPintF_FUNC(0) = True
            '終了
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black
            '中止
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示
            '即印字
            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            ' PDF
            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            ' CSV出力
            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ
            ' 再分析
            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            ' 実行
            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            '担当者ファンクション
            .CntFP.mcntFPintF_FUNC(13) = False
            ' Indexes above 12 reuse the labels F1 and F5 with a trailing space; index 17 is the
            ' key gFrmプリント範囲_Out answers by opening the settings form.
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            '設定ファンクション
            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            'Fkey用配列
            For ii = 1 To 24
                .Fkey(ii) = .CntFP.mcntFPintF_FUNC(ii)
            Next ii


            ' Throughout this form cntsubFP_Disp(1) redraws the key bar, (5) shows mcntFPstrMsg
            ' and (6) shows the progress values, with mcntFPintPbar(0) as maximum and (1) as
            ' position.
            .CntFP.cntsubFP_Disp(1)                'FPキー表示
            .mblnChk_Cancel = False
            ' Redisplays slot 8 zero-padded, e.g. 12 as "00012", matching how FormClosed stores
            ' the value.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            'Fkey用配列
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True                       'F5用 '
            .Fkey(6) = True                       'F6用 '
            .Fkey(7) = True                       'F7用 '
            .Fkey(8) = True                       'F8用 '
            .Fkey(12) = False                 'F12用 '
            .Fkey(13) = True
            .Fkey(17) = True

            Call .subFkey_Function()

            ' Sets gint処理タイプ from the first command argument, which Load already parsed.
            Call subCommand_処理()

            ' Built after the definition is parsed, because the supplier and name tables choose
            ' their query from Home values in gudt項目Data.
            Call SUBMaster_NM_Table()

            .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
            .gblnSNAME_Home_get = True
            ' Blocks until the range form closes; while it is open, key presses and field events
            ' reach this form through the handlers attached above.
            .ShowDialog()
        End With
        ' Closing after ShowDialog returns ends the application, because this form is the one
        ' passed to Application.Run. Under Mono a disabled form ignores Close, so it is enabled
        ' first.
        Enabled = True
        Close()


    End Sub

    ''' <summary>
    ''' An empty first argument gives type 0; otherwise Val reads the leading number and CInt rounds
    ''' it, e.g. "3x" gives 3, "abc" gives 0 and "2.5" gives 2 because CInt rounds half to even.
    ''' </summary>
    Private Sub subCommand_処理()
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = CInt(Val(gudtCommandData(1).mstrConnand))
        End If

    End Sub

    '******************************************************************************
    '*  機能：コンストラクタ処理                                                  *
    '*  書式：Public Sub New                                                      *
    '*  引数：なし                                                                *
    '*                                                                            *
    '*  機能説明                                                                  *
    '******************************************************************************
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
    '88888888888888888888888888888888888888888888888888888888888888888888888888888
    'Xml操作　画面定義　Read
    '88888888888888888888888888888888888888888888888888888888888888888888888888888
    Private Sub subXml_画面定義_Read()
        ' The full path is the application folder followed by the relative path; if the file is
        ' missing, defaults are written there and then parsed, so later starts read the file.
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        If File.Exists(mstrXml画面定義_File) = True Then
            Dim sr As StreamReader = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Any deserialisation or parse error, including a record with too few elements,
                ' lands in the Catch, which shows message 90 when it exists and closes the form.
                mXml画面定義 = serializer.Deserialize(sr)
                sr.Close()

                Call subXml_to_項目Data()

            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr.Close()
                ' Under Mono a disabled form ignores Close, so it is enabled first.
                Enabled = True
                Me.Close()
            End Try
        Else
            ' Without a file, the defaults are both saved and parsed; a parse error on this branch
            ' is outside the Try and is not caught in this method.
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If
    End Sub
    ''' <summary>
    ''' Fills every record with the built-in defaults and writes them out, replacing any existing
    ''' file at the path.
    ''' </summary>
    Private Sub subXML_NoFile()
        With mXml画面定義
            .Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
            .Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,仕 入 モ ニ タ ー                                             ,                  ,"


            ' Worked example against the positions in Xml名称: Flag "0001" becomes 1, Key 3,
            ' position 220,110, Home 3, InitFrom 0, InitTo 99999 and NnsMaxByte 5; the leading
            ' zeros disappear in the conversion to numbers.
            .Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
            .Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
            .Xml日付 = "Dummy,処理日付*:     ,0001,001,0220,0160,0002,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000088888888,0000000010,00000000,範囲日付を設定してください。                                   ,                  ,"

            .Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
            .Xml分類 = "Dummy,分類*:         ,0000,005,0220,0200,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
            .Xml部門 = "Dummy,部門*:      　 ,0000,006,0220,0250,0000,0000,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
            .Xml仕入先 = "Dummy,仕入先*:     ,0001,007,0220,0210,0003,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
            .Xmlメーカー = "Dummy,ブランド*: ,0001,008,0220,0260,0004,0001,0009,00001,0000,ブランド              ,000000001,0000000000000,0000999999999,0000000009,00000001,ブランドを設定してください。　０－９９９９９９９９９       ,                  ,"
            .Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
            .Xml得意先 = "Dummy,顧客*:       ,0000,012,0220,0210,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000001,9999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
            .Xml担当者 = "Dummy,担当者*:   　,0001,011,0220,0360,0006,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,9999999999999,0000000013,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
            .Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"

            .Xml委託 = "Dummy,伝票番号 : 　  ,0001,019,0220,0410,0007,0001,0999,00001,0002,伝票番号              ,000000001,0000000000000,0000099999999,0000000008,00000000,伝票番号を設定してください。０－９９９９９９９９     　　　,                  ,"
            ' The note text for this item separates its code list with spaces, since a comma would
            ' split the record and shift every later index.
            .Xmlレポート = "Dummy,取引区分 : ,0001,015,0220,0310,0005,0001,0999,00001,0001,1:仕入 2:返品 3:値引 11:現金仕入 12:現金返品      ,000000001,         1,0000000000099,0000000005,00000000,取引区分を設定してください。　０－９９  　　       ,                  ,"
            .Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
            ' InitFrom is blanks and InitTo a run of letters; sub各項目定義変換処理 keeps item 16's pair as
            ' strings, trimming only InitTo.
            .Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"

            ' Home 1391, 1392 and 1393 here become name main codes 91, 92 and 93 through Mod 100
            ' when gblnSNAME_Home_get is True.
            .Xmlカラー = "Dummy,会社*:   　　,0000,021,0220,0220,0000,0000,1391,00001,0000,会社　　　            ,000000001,0000000000000,0000000009999,0000000003,00000001,会社番号を設定してください。　　　　　　　　　　　　     ,                  ,"
            .Xmlサイズ = "Dummy,船名*:   　　,0000,021,0220,0270,0000,0000,1392,00001,0000,船名　                ,000000001,0000000000000,0000000009999,0000000003,00000001,船名番号を設定してください。　　　　　　　　　　　　     ,                  ,"
            .Xml季節 = "Dummy,部署*:     　　,0000,021,0220,0320,0000,0000,1393,00001,0000,部署　　              ,000000001,0000000000000,0000000009999,0000000001,00000001,部署番号を設定してください。　　　　　　　　　　　　   ,                  ,"


            .Xml年月日 = "Dummy,  伝票日付*: ,0001,001,0220,0460,0008,0001,0900,00001,0002,伝票日付　　          ,000000001,0000000000000,0000099999999,0000000008,00000000,伝票日付を設定してください。                                 ,                  ,"
            .Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
            .Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
            .Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
            ' Parsed as: flag 0, caption at index 2, group at 220,500 sized 590 by 62, then eight
            ' boxes of flag, X, Y and caption, the first being flag 1 at 100,24.
            .Xmlチェック1 = "Dummy,0,区分選択  　,220,500,590,062,1,100,024,取置中　,1,250,024,引渡済み,1,400,024,取消済み,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
            .Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

            ' The radio records start with a full-width space before Dummy, which only changes
            ' element 0 and is never read.
            .Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
            .Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
            .Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

            ' Header A names the fifteen CSV header-row columns in order, header C the three total
            ' columns that follow, and header B the detail columns written after them;
            ' fncCSV_Write_Title joins them in that order.
            .Xml帳票ヘッダーA = "Dummy,店舗 :,店舗名称,処理日付,伝票日付,区分,伝票番号,仕入先,仕入先名称,帳合先,帳合先名称,ブランド,ブランド名称,担当者番号,税区分,一連番号,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーB = "Dummy,品番,部門,部門名称,カラー,委託,明細1,明細2,明細3,明細4,明細5,明細6,明細7,明細8,明細9,明細10,個数,原単価,原価計,売単価,売価計,季節,,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーC = "Dummy,合計数量,合計原価,合計売価,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
            .Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

            .Xmlプリンター = ""

        End With

        'ファイル書き込み
        Dim sw As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' Serialised with the same serializer and encoding used for reading, so the file is read
        ' back on the next start.
        Call serializer.Serialize(sw, mXml画面定義)
        sw.Close()

    End Sub
    ''' <summary>
    ''' Parses each record into its fixed array slot: items 0 to 23, checkbox groups 1 and 2, radio
    ''' groups 1 to 3, headers 1 to 4, then the printer name and the command-line arguments; index 0
    ''' of the checkbox, radio and header arrays is left untouched.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        '後から設定する内容があれば
        gudt項目Data(0).mintHome = 14
        Dim strTmp() As String

        ' Split takes commas literally with no quoting, so no caption, note or memo may contain a
        ' comma.
        strTmp = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strTmp, 0)
        strTmp = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strTmp, 1)
        strTmp = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strTmp, 2)
        strTmp = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strTmp, 3)

        strTmp = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strTmp, 4)
        strTmp = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strTmp, 5)
        strTmp = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strTmp, 6)
        strTmp = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strTmp, 7)
        strTmp = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strTmp, 8)
        strTmp = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strTmp, 9)
        strTmp = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strTmp, 10)
        strTmp = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strTmp, 11)
        strTmp = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strTmp, 12)
        strTmp = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strTmp, 13)
        strTmp = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strTmp, 14)
        strTmp = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strTmp, 15)
        strTmp = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strTmp, 16)
        strTmp = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strTmp, 17)
        strTmp = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strTmp, 18)
        strTmp = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strTmp, 19)
        strTmp = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strTmp, 20)
        strTmp = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strTmp, 21)
        strTmp = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strTmp, 22)
        strTmp = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strTmp, 23)
        'チェックボックス
        strTmp = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strTmp, 1)
        strTmp = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strTmp, 2)
        'ラジオ
        strTmp = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strTmp, 1)
        strTmp = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strTmp, 2)
        strTmp = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strTmp, 3)
        '帳票ヘッダー
        strTmp = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strTmp, 1)
        strTmp = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strTmp, 2)
        strTmp = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strTmp, 3)
        strTmp = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strTmp, 4)

        gstrPrinterNm = mXml画面定義.Xmlプリンター
        ' Parsed last so gudtCommandData is ready before Shown calls subCommand_処理; an empty
        ' command line yields one empty element, which makes the processing type 0.
        strTmp = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strTmp)

    End Sub
    ''' <summary>
    ''' Reads fixed indexes 1 to 38, so a record with fewer than 39 elements raises
    ''' IndexOutOfRangeException; numeric and Boolean fields convert implicitly from text, so
    ''' non-numeric text there also raises.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtチェックボックス項目Data(intI)
            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)
            .mblnchkNm1Flag = strData(7)
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = strData(23)
            .mintchkNm5_X = strData(24)
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = strData(31)
            .mintchkNm7_X = strData(32)
            .mintchkNm7_Y = strData(33)
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = strData(35)
            .mintchkNm8_X = strData(36)
            .mintchkNm8_Y = strData(37)
            .mstrchkNm8 = strData(38).Trim
        End With
    End Sub
    ''' <summary>
    ''' Same layout and indexes as the checkbox parser, writing into gudtラジオボックス項目Data instead.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtラジオボックス項目Data(intI)
            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)

            .mblnchkNm1Flag = strData(7)
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = strData(10).Trim

            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14).Trim

            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18).Trim

            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22).Trim

            .mblnchkNm5Flag = strData(23)
            .mintchkNm5_X = strData(24)
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26).Trim

            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30).Trim

            .mblnchkNm7Flag = strData(31)
            .mintchkNm7_X = strData(32)
            .mintchkNm7_Y = strData(33)
            .mstrchkNm7 = strData(34).Trim

            .mblnchkNm8Flag = strData(35)
            .mintchkNm8_X = strData(36)
            .mintchkNm8_Y = strData(37)
            .mstrchkNm8 = strData(38).Trim

        End With
    End Sub

    ''' <summary>
    ''' Copies indexes 1 to 18 into item intI; numeric fields convert implicitly from text such as
    ''' "0220" to 220, and only the name, note text and memos stay strings.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = strData(2)
            .mintKey = strData(3)
            .mintPosX = strData(4)
            .mintPosY = strData(5)
            .mintIndex = strData(6)
            .mintTabStop = strData(7)
            .mintHome = strData(8)
            .mintOrder = strData(9)
            .mintNoteFlag = strData(10)
            .mstrNoteContents = strData(11)

            ' ToTxtFlag is honoured only for items with Flag 1; when it is 1 the condition builder
            ' takes both From and To boxes, otherwise the From value is used as both ends, giving
            ' a single-value match.
            If .mintFlag = 1 Then
                .mintToTxtFlag = strData(12)
            Else
                .mintToTxtFlag = 0
            End If
            ' Item 16 keeps its initial range as text because its default bounds are not numbers;
            ' every other item converts them to Long.
            If intI = 16 Then
                .mstrInitFrom = strData(13)
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = strData(13)
                .mlngInitTo = strData(14)
            End If

            .mintNnsMaxByte = strData(15)
            .mintCopyFlag = strData(16)
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With
    End Sub
    ''' <summary>
    ''' Copies at most the first five arguments into gudtCommandData(1) to (5); more are ignored and
    ''' fewer leave the remaining slots untouched, e.g. "2,AB" sets slot 1 to "2" and slot 2 to
    ''' "AB".
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim ii As Integer
        For ii = 0 To strData.GetUpperBound(0)
            Select Case ii
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Copies indexes 1 to 30 of a header record into the thirty name fields of the given header
    ''' slot.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)

        End With
    End Sub

    ''' <summary>
    ''' Builds the name tables in a fixed order; each method adds CD and NM columns to an existing
    ''' global table and makes CD its primary key, so it can run once per table and a code maps to
    ''' at most one row.
    ''' </summary>
    Private Sub SUBMaster_NM_Table()
        Call subGetBumonNM()
        Call subGetSiireNM()
        Call subGetMakerNM()
        Call subGetColorNM()
        Call subGetsizeNM()
        Call subGetkisetuNM()
    End Sub
    Private Sub subGetBumonNM()
        Dim ddd(0) As DataColumn

        ddd(0) = gdtbBumon.Columns.Add("CD", GetType(System.Int32))
        gdtbBumon.PrimaryKey = ddd
        gdtbBumon.Columns.Add("NM", GetType(System.String))

        With gobjBumon

            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbBumon)

        End With

    End Sub
    Private Sub subGetSiireNM()
        Dim ddd(0) As DataColumn

        ddd(0) = gdtbSiire.Columns.Add("CD", GetType(System.Int32))
        gdtbSiire.PrimaryKey = ddd
        gdtbSiire.Columns.Add("NM", GetType(System.String))

        With gobjSIIRE
            .mintKAISYA = gintIni会社
            ' Home 81 on item 7 selects the 帳合 variant of the supplier query; any other value uses
            ' the plain index query.
            If gudt項目Data(7).mintHome = 81 Then
                .fncSQL_DataTable_DataGridIndex_Get帳合(gdtbSiire)
            Else
                .fncSQL_DataTable_Index_Get(gdtbSiire)
            End If
        End With

    End Sub
    Private Sub subGetMakerNM()
        Dim ddd(0) As DataColumn

        ddd(0) = gdtbMaker.Columns.Add("CD", GetType(System.Int32))
        gdtbMaker.PrimaryKey = ddd
        gdtbMaker.Columns.Add("NM", GetType(System.String))

        With gobjMAKER

            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbMaker)

        End With

    End Sub
    Private Sub subGetColorNM()
        Dim ddd(0) As DataColumn

        ddd(0) = gdtbColor.Columns.Add("CD", GetType(System.Int32))
        gdtbColor.PrimaryKey = ddd
        gdtbColor.Columns.Add("NM", GetType(System.String))

        With gobjSNAME
            .mintKaisya = gintIni会社
            ' Without gblnSNAME_Home_get the main code is fixed at 8; with it, item 17's Home Mod
            ' 100 is used, e.g. Home 1391 gives 91.
            If gblnSNAME_Home_get = False Then
                .mintMain = 8
            Else
                .mintMain = gudt項目Data(17).mintHome Mod 100
            End If
            .fncSNAME_DataTable_Get_NM(gdtbColor)
        End With

    End Sub
    Private Sub subGetsizeNM()
        Dim ddd(0) As DataColumn

        ddd(0) = gdtbSize.Columns.Add("CD", GetType(System.Int32))
        gdtbSize.PrimaryKey = ddd
        gdtbSize.Columns.Add("NM", GetType(System.String))

        With gobjSNAME
            .mintKaisya = gintIni会社
            If gblnSNAME_Home_get = False Then
                ' Fixed main code 6 when gblnSNAME_Home_get is False; otherwise item 18's Home Mod
                ' 100.
                .mintMain = 6
            Else
                .mintMain = gudt項目Data(18).mintHome Mod 100
            End If
            .fncSNAME_DataTable_Get_NM(gdtbSize)
        End With

    End Sub

    Private Sub subGetkisetuNM()
        Dim ddd(0) As DataColumn

        ddd(0) = gdtbkisetu.Columns.Add("CD", GetType(System.Int32))
        gdtbkisetu.PrimaryKey = ddd
        gdtbkisetu.Columns.Add("NM", GetType(System.String))

        With gobjSNAME
            .mintKaisya = gintIni会社
            If gblnSNAME_Home_get = False Then
                .mintMain = 6
            Else
                .mintMain = gudt項目Data(19).mintHome Mod 100
            End If

            .fncSNAME_DataTable_Get_NM(gdtbkisetu)
        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Select Case e
            Case 1
            Case 3
            Case 5
            Case 6
            Case 7
            Case 8
            Case 9
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Repaints the header title and puts the cursor in the store From box when the range form is
    ''' shown.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲
            '   見出しタイトル
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            .txt店舗From.Focus()
        End With
    End Sub


    Public Sub gFrmプリント範囲_Disp_New_Go()
        With gFrmプリント範囲
            ' Both date bounds default to the start date, e.g. an integer 12345678 is shown as
            ' "1234/56/78".
            .txt日付From.Text = Format(gintSTART_Date, "0000/00/00")
            .txt日付To.Text = Format(gintSTART_Date, "0000/00/00")

            ' Processing store 99999 leaves the store open to choice: with item 1 at Flag 1 the
            ' store range box gets focus, otherwise focus goes to the date box and Sub店舗自由選択 is
            ' called; any other value fixes the store, so focus starts at the date.
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(1).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                    Call .Sub店舗自由選択()
                End If
            Else
                .txt日付From.Focus()
            End If

        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e
                Case Else
            End Select
        End With
    End Sub

    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        If gFrmプリント範囲 Is Nothing Then Exit Sub

        With gFrmプリント範囲
            If .mblnChk_Cancel Then
            Else
                Select Case e
                    Case Else

                End Select
            End If
            .mblnChk_Cancel = False
        End With
    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        'フォーカスコントロールが変わっていないときは何もしない
        '　＊＊＊　ちらつき防止のため　＊＊＊
        If mintBakGot_e = e Then Exit Sub
        mintBakGot_e = e

        With gFrmプリント範囲
            Select Case e
                Case Else
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Asks the common object for a CSV target, then writes the title, column and data lines in
    ''' that order; each status from pfcCSV_Write_Main selects its own message, and only status 0
    ''' writes anything.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        'ＣＳＶファイル書き出し
        Dim intstatus As Integer
        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' gintIniCSV_WRITE_Last 1 starts from the last folder used; otherwise from the configured
        ' CSV folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        ' The file name is the space-stripped title, an underscore, gstrPGMID and ".csv"; the
        ' filter check value ".CSV" is passed alongside.
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()
        intstatus = gobjCommDB.mintCSV_Write_Status
        If intstatus = 0 Then
            With gobjCommDB
                If .FncGET_MSG(26, 26) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            ' Title and column lines must both succeed before data lines are written; message 27
            ' and the saved folder follow only a complete write.
            If fncCSV_Write_Head() = True Then
                If fncCSV_Write_Item() = True Then
                    With gobjCommDB
                        If .FncGET_MSG(27, 27) Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    ' Remembers the folder actually used, which FormClosed writes back to the
                    ' settings.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If
        ElseIf intstatus = 1 Then
            With gobjCommDB
                If .FncGET_MSG(21, 21) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf intstatus = 2 Then
            With gobjCommDB
                If .FncGET_MSG(22, 22) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes the first line, the space-stripped title with gstrPGMID in brackets and a line break,
    ''' passing False as the second argument where every later write passes True; a failure shows
    ''' message 20 and skips the rest.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strtmp As String
        strtmp = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strtmp) = True Then
            If fncCSV_Write_Title() = True Then
                Return True
            Else
                Return False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the column line in the order the data lines use: header A names 1 to 15 for the
    ''' header-row fields, header C names 1 to 3 for its three totals, then header B names 1 to 5, a
    ''' size and quantity pair for each of names 6 to 15, names 16 to 20 and a final season column.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strData As String = ""

        With gudt帳票ヘッダー項目Data(1)
            strData = strData & .mstrHeaderNm1 & ","
            strData = strData & .mstrHeaderNm2 & ","
            strData = strData & .mstrHeaderNm3 & ","
            strData = strData & .mstrHeaderNm4 & ","
            strData = strData & .mstrHeaderNm5 & ","
            strData = strData & .mstrHeaderNm6 & ","
            strData = strData & .mstrHeaderNm7 & ","
            strData = strData & .mstrHeaderNm8 & ","
            strData = strData & .mstrHeaderNm9 & ","
            strData = strData & .mstrHeaderNm10 & ","
            strData = strData & .mstrHeaderNm11 & ","
            strData = strData & .mstrHeaderNm12 & ","
            strData = strData & .mstrHeaderNm13 & ","
            strData = strData & .mstrHeaderNm14 & ","
            strData = strData & .mstrHeaderNm15 & ","
        End With

        With gudt帳票ヘッダー項目Data(3)
            strData = strData & .mstrHeaderNm1 & ","
            strData = strData & .mstrHeaderNm2 & ","
            strData = strData & .mstrHeaderNm3 & ","
        End With

        With gudt帳票ヘッダー項目Data(2)
            strData = strData & .mstrHeaderNm1 & ","
            strData = strData & .mstrHeaderNm2 & ","
            strData = strData & .mstrHeaderNm3 & ","
            strData = strData & .mstrHeaderNm4 & ","
            strData = strData & .mstrHeaderNm5 & ","
            ' Each of names 6 to 15 yields two columns, e.g. the default "明細1" gives "明細1ｻｲｽﾞ" and
            ' "明細1数量", matching the ten size-name and count pairs of a detail line.
            strData = strData & .mstrHeaderNm6 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm6 & "数量,"
            strData = strData & .mstrHeaderNm7 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm7 & "数量,"
            strData = strData & .mstrHeaderNm8 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm8 & "数量,"
            strData = strData & .mstrHeaderNm9 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm9 & "数量,"
            strData = strData & .mstrHeaderNm10 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm10 & "数量,"
            strData = strData & .mstrHeaderNm11 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm11 & "数量,"
            strData = strData & .mstrHeaderNm12 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm12 & "数量,"
            strData = strData & .mstrHeaderNm13 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm13 & "数量,"
            strData = strData & .mstrHeaderNm14 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm14 & "数量,"
            strData = strData & .mstrHeaderNm15 & "ｻｲｽﾞ,"
            strData = strData & .mstrHeaderNm15 & "数量,"
            strData = strData & .mstrHeaderNm16 & ","
            strData = strData & .mstrHeaderNm17 & ","
            strData = strData & .mstrHeaderNm18 & ","
            strData = strData & .mstrHeaderNm19 & ","
            strData = strData & .mstrHeaderNm20 & ","
            ' An empty name 21 falls back to the caption "季節".
            If .mstrHeaderNm21 = "" Then
                strData = strData & "季節"
            Else
                strData = strData & .mstrHeaderNm21 & ","
            End If
        End With

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
            Return True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes gdtbMain in its current order, which Fncデータ取得実行 sorts so each header row comes right
    ''' before its detail rows; returns True when the table is empty or every line is written, False
    ''' after the first failed write.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim mintIciji_Max As Integer

        Dim mintReccnt As Integer
        Dim drData As DataRow
        Dim strData As String = ""

        With gFrmプリント範囲
            mintIciji_Max = gdtbMain.Rows.Count
            ' The progress maximum is the last row index, so for 40 rows the bar runs from 0 to
            ' 39.
            .CntFP.mcntFPintPbar(0) = mintIciji_Max - 1
            .CntFP.mcntFPintPbar(1) = 0
            fncCSV_Write_Item = True
            For mintReccnt = 0 To mintIciji_Max - 1 Step 1
                .CntFP.mcntFPintPbar(1) = mintReccnt
                .CntFP.cntsubFP_Disp(6)
                drData = gdtbMain.Rows(mintReccnt)
                strData = ""
                ' SUB 0 marks a header row, which writes 18 fields; any other value is a detail
                ' row, written after a run of empty fields that fills the header-row columns so it
                ' lines up under the detail headings.
                If CInt(drData("SUB")) = 0 Then

                    strData = strData & Format(CInt(drData("TENPO")), "#0") & ","
                    strData = strData & FncTenpo_Nm_Get(drData("TENPO")) & ","
                    strData = strData & Format(CInt(drData("SDATE")), "00000000") & ","
                    strData = strData & Format(CInt(drData("DDATE")), "00000000") & ","
                    ' Only the six codes accepted by subRowData_Syori_T get a label; those are the
                    ' only codes a header row can hold, because that method skips the rest.
                    Select Case CInt(drData("KUBN"))
                        Case 1
                            strData = strData & "仕入,"
                        Case 2
                            strData = strData & "返品,"
                        Case 3
                            strData = strData & "値引,"
                        Case 4
                            strData = strData & "売変,"
                        Case 11
                            strData = strData & "現金仕入,"
                        Case 12
                            strData = strData & "現金返品,"
                    End Select
                    strData = strData & Format(CInt(drData("DENP")), "#0") & ","
                    strData = strData & Format(CInt(drData("SIIRE")), "#0") & ","
                    strData = strData & fncSiire_Nm_Get(drData("SIIRE")) & ","
                    strData = strData & Format(CInt(drData("CYOUAI")), "#0") & ","
                    strData = strData & fncSiire_Nm_Get(drData("CYOUAI")) & ","
                    strData = strData & Format(CInt(drData("MAKER")), "#0") & ","
                    strData = strData & fncMaker_Nm_Get(drData("MAKER")) & ","
                    strData = strData & Format(CInt(drData("TANTO")), "#0") & ","
                    ' The tax label comes from the supplier master for each header row. When the
                    ' lookup fails, the field is written empty, as the report leaves it blank, so the
                    ' later fields on that line keep their columns.
                    With gobjSIIRE
                        .sub_Clear_All()
                        .mudtSIIRE(0).mintKAISYA = gintIni会社
                        .mudtSIIRE(0).mintCD = drData("SIIRE")
                        If .fnc仕入先_get = True Then
                            If .mudtSIIRE(0).mintSOUGAKU = 1 Then
                                strData = strData & "総額仕入,"
                            Else
                                strData = strData & "外税仕入,"
                            End If
                        Else
                            strData = strData & ","
                        End If
                    End With
                    strData = strData & Format(CInt(drData("SEQ")), "#0") & ","
                    strData = strData & Format(CInt(drData("TKOSU")), "#0") & ","
                    ' CInt rounds Decimal amounts half to even, e.g. 2.5 prints as 2 and 3.5 as 4,
                    ' and values beyond the Integer range raise OverflowException.
                    strData = strData & Format(CInt(drData("TDKEI")), "#0") & ","
                    strData = strData & Format(CInt(drData("TUKEI")), "#0") & ","

                Else
                    strData = ",,,,,,,,,,,,,,,,,,"
                    strData = strData & CStr(drData("HINBAN")) & ","
                    strData = strData & Format(CInt(drData("BUMON")), "#0") & ","
                    strData = strData & fncBumon_Nm_Get(drData("BUMON")) & ","
                    strData = strData & CStr(drData("COLOR")) & ","

                    ' ITAK 1 writes the caption "委託"; any other value leaves the column empty.
                    If CInt(drData("ITAK")) = 1 Then
                        strData = strData & "委託,"
                    Else
                        strData = strData & ","
                    End If
                    'サイズ名と数量を出力
                    strData = strData & fncSize_Nm_Get(drData("SIZE01")) & ","
                    strData = strData & Format(CInt(drData("KOSU01")), "#0") & ","
                    strData = strData & fncSize_Nm_Get(drData("SIZE02")) & ","
                    strData = strData & Format(CInt(drData("KOSU02")), "#0") & ","
                    strData = strData & fncSize_Nm_Get(drData("SIZE03")) & ","
                    strData = strData & Format(CInt(drData("KOSU03")), "#0") & ","
                    strData = strData & fncSize_Nm_Get(drData("SIZE04")) & ","
                    strData = strData & Format(CInt(drData("KOSU04")), "#0") & ","
                    strData = strData & fncSize_Nm_Get(drData("SIZE05")) & ","
                    strData = strData & Format(CInt(drData("KOSU05")), "#0") & ","
                    strData = strData & fncSize_Nm_Get(drData("SIZE06")) & ","
                    strData = strData & Format(CInt(drData("KOSU06")), "#0") & ","
                    strData = strData & fncSize_Nm_Get(drData("SIZE07")) & ","
                    strData = strData & Format(CInt(drData("KOSU07")), "#0") & ","
                    strData = strData & fncSize_Nm_Get(drData("SIZE08")) & ","
                    strData = strData & Format(CInt(drData("KOSU08")), "#0") & ","
                    strData = strData & fncSize_Nm_Get(drData("SIZE09")) & ","
                    strData = strData & Format(CInt(drData("KOSU09")), "#0") & ","
                    strData = strData & fncSize_Nm_Get(drData("SIZE10")) & ","
                    strData = strData & Format(CInt(drData("KOSU10")), "#0") & ","

                    strData = strData & Format(CInt(drData("KOSU")), "#0") & ","
                    strData = strData & Format(CInt(drData("DKIN")), "#0") & ","
                    strData = strData & Format(CInt(drData("DKEI")), "#0") & ","
                    strData = strData & Format(CInt(drData("UKIN")), "#0") & ","
                    strData = strData & Format(CInt(drData("UKEI")), "#0") & ","
                    strData = strData & Format(CInt(drData("KISETU")), "#0") & ","
                End If
                ' A failed write shows message 20, marks the result False and stops the loop.
                If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = False Then
                    With gobjCommDB
                        If .FncGET_MSG(20, 20) Then
                            MsgBox(.mstrMsg_1)
                        End If
                    End With
                    fncCSV_Write_Item = False
                    Exit For
                End If
            Next
        End With
    End Function

    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        FncCSV_Write = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

    End Function

    ''' <summary>
    ''' Merges the detail form's output into gdtbMain: header rows first, then the detail rows in
    ''' sorted order, because adding a detail line updates the MAKER of its header row, which must
    ''' already exist.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori()
        Dim dtSort As DataTable
        Dim dvSort As DataView
        Dim drRec As DataRowView
        Dim strOrderBy As String = " TENPO , S_DATE , SEQ , MGYO , GYO "
        Dim intCnt As Integer
        Dim intKeta As Integer
        With gFrmモニター明細
            intKeta = .gdtbOutTableT.Rows.Count
            For intCnt = 0 To intKeta - 1
                Call subRowData_Syori_T(.gdtbOutTableT.Rows(intCnt))
            Next

            intKeta = .gdtbOutTableM.Rows.Count
            If intKeta > 0 Then

                dvSort = .gdtbOutTableM.DefaultView
                ' The DataView sort is applied by importing its rows into an empty clone, which
                ' then replaces gdtbOutTableM so the loop below reads the rows by index in sorted
                ' order.
                dtSort = .gdtbOutTableM.Clone

                dvSort.Sort = strOrderBy
                For Each drRec In dvSort
                    dtSort.ImportRow(drRec.Row)
                Next

                .gdtbOutTableM.Clear()
                .gdtbOutTableM = dtSort
                gintGyo = 0
                For intCnt = 0 To intKeta - 1
                    Call subRowData_Syori_M(.gdtbOutTableM.Rows(intCnt))
                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' Key (TENPO, S_DATE, KUBN, SEQ, 1, MGYO, 0) gives one detail row per line number MGYO within
    ''' a slip, and further source rows with the same MGYO, one per size, fold into it. Example:
    ''' MGYO 1 at MPOS 1 with KOSU 2, then MGYO 1 at MPOS 3 with KOSU 5, give one row with KOSU 7,
    ''' KOSU01 2 and KOSU03 5.
    ''' </summary>
    Private Sub subRowData_Syori_M(ByVal dROW As DataRow)
        Dim rowFind As DataRow

        Dim intKey(6) As Object
        intKey(0) = CInt(dROW("TENPO"))
        intKey(1) = CInt(dROW("S_DATE"))
        intKey(2) = CInt(dROW("KUBN"))
        intKey(3) = CInt(dROW("SEQ"))
        intKey(4) = 1
        intKey(5) = CInt(dROW("MGYO"))
        intKey(6) = 0

        rowFind = gdtbMain.Rows.Find(intKey)

        If rowFind Is Nothing Then
            rowFind = gdtbMain.NewRow
            Call subMain_M_Insert(rowFind, dROW)
            gdtbMain.Rows.Add(rowFind)
            gintGyo_Co = 1
            ' Only a newly created detail line updates its header row's MAKER, so the header ends
            ' with the maker of the last new line in sort order.
            Call subMain_T_Maker_UpDate(dROW)
        Else
            Call subMain_M_update(rowFind, dROW)
        End If

        gintGyo_Back = gintGyo

    End Sub

    ''' <summary>
    ''' Copies the line-level fields once, sets the ten size codes from the size pattern, then adds
    ''' this first source row's quantities through subMain_M_update, so the first row is counted
    ''' exactly once; DKIN and UKIN keep the first row's unit prices.
    ''' </summary>
    Private Sub subMain_M_Insert(ByRef rowFind As DataRow, ByVal dROW As DataRow)
        rowFind("TENPO") = CInt(dROW("TENPO"))
        rowFind("SDATE") = CInt(dROW("S_DATE"))
        rowFind("KUBN") = CInt(dROW("KUBN"))
        rowFind("SEQ") = CInt(dROW("SEQ"))
        rowFind("SUB") = 1
        rowFind("MGYO") = CInt(dROW("MGYO"))
        rowFind("GYO") = 0
        rowFind("SIIRE") = CInt(dROW("SIIRE"))

        rowFind("MAKER") = CInt(dROW("MAKER"))

        rowFind("HINBAN") = CStr(dROW("HINBAN"))
        rowFind("BUMON") = CInt(dROW("BUMON"))
        rowFind("COLOR") = CStr(dROW("COLOR"))
        rowFind("ITAK") = CInt(dROW("ITAK"))

        rowFind("DKIN") = CDec(dROW("DKINN"))
        rowFind("UKIN") = CDec(dROW("UKINN"))

        rowFind("SIZEPAT") = CDec(dROW("SIZEPAT"))
        rowFind("KISETU") = CInt(dROW("KISETU"))
        ' These slot codes may be replaced one by one by SIZENO as source rows arrive for those
        ' positions.
        Call SubSIZEPAT_Name_SET(rowFind, dROW("SIZEPAT"))

        Call subMain_M_update(rowFind, dROW)

    End Sub

    ''' <summary>
    ''' KOSU, DKEI and UKEI accumulate over every source row. MPOS 1 to 10 then sets that slot's
    ''' size code and replaces its count with this row's KOSU, while any other MPOS puts 99999999
    ''' into SIZE10 and adds to KOSU10, e.g. MPOS 12 with 3 then MPOS 15 with 4 leave KOSU10 at 7.
    ''' </summary>
    Private Sub subMain_M_update(ByRef rowFind As DataRow, ByVal dROW As DataRow)
        Dim intMPOS As Integer
        intMPOS = dROW("MPOS")
        ' Works because every numeric column defaults to 0, so CDec never meets DBNull on a new
        ' row.
        rowFind("KOSU") = CDec(rowFind("KOSU")) + CDec(dROW("KOSU"))

        rowFind("DKEI") = CDec(rowFind("DKEI")) + CDec(dROW("DKEIN"))
        rowFind("UKEI") = CDec(rowFind("UKEI")) + CDec(dROW("UKEIN"))

        Select Case intMPOS
            Case 1
                rowFind("SIZE01") = CInt(dROW("SIZENO"))
                rowFind("KOSU01") = CDec(dROW("KOSU"))
            Case 2
                rowFind("SIZE02") = CInt(dROW("SIZENO"))
                rowFind("KOSU02") = CDec(dROW("KOSU"))
            Case 3
                rowFind("SIZE03") = CInt(dROW("SIZENO"))
                rowFind("KOSU03") = CDec(dROW("KOSU"))
            Case 4
                rowFind("SIZE04") = CInt(dROW("SIZENO"))
                rowFind("KOSU04") = CDec(dROW("KOSU"))
            Case 5
                rowFind("SIZE05") = CInt(dROW("SIZENO"))
                rowFind("KOSU05") = CDec(dROW("KOSU"))
            Case 6
                rowFind("SIZE06") = CInt(dROW("SIZENO"))
                rowFind("KOSU06") = CDec(dROW("KOSU"))
            Case 7
                rowFind("SIZE07") = CInt(dROW("SIZENO"))
                rowFind("KOSU07") = CDec(dROW("KOSU"))
            Case 8
                rowFind("SIZE08") = CInt(dROW("SIZENO"))
                rowFind("KOSU08") = CDec(dROW("KOSU"))
            Case 9
                rowFind("SIZE09") = CInt(dROW("SIZENO"))
                rowFind("KOSU09") = CDec(dROW("KOSU"))
            Case 10
                rowFind("SIZE10") = CInt(dROW("SIZENO"))
                rowFind("KOSU10") = CDec(dROW("KOSU"))
            Case Else
                rowFind("SIZE10") = 99999999
                rowFind("KOSU10") = CDec(rowFind("KOSU10")) + CDec(dROW("KOSU"))
        End Select


    End Sub


    ''' <summary>
    ''' Creates one header row per slip key (TENPO, S_DATE, KUBN, SEQ) with SUB, MGYO and GYO at 0;
    ''' rows with any KUBN other than the six listed are skipped, and a repeated key keeps the first
    ''' row's values.
    ''' </summary>
    Private Sub subRowData_Syori_T(ByVal dROW As DataRow)
        Dim rowFind As DataRow
        Dim intKey(6) As Object
        Dim intKUBN As Integer

        intKUBN = dROW("KUBN")

        Select Case intKUBN
            Case 1, 2, 3, 4, 11, 12

                intKey(0) = CInt(dROW("TENPO"))
                intKey(1) = CInt(dROW("S_DATE"))
                intKey(2) = CInt(dROW("KUBN"))
                intKey(3) = CInt(dROW("SEQ"))
                intKey(4) = 0
                intKey(5) = 0
                intKey(6) = 0

                rowFind = gdtbMain.Rows.Find(intKey)

                If rowFind Is Nothing Then
                    rowFind = gdtbMain.NewRow
                    Call subMain_T_Insert(rowFind, dROW)
                    gdtbMain.Rows.Add(rowFind)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Header fields come straight from the source row; MAKER stays 0 here and is filled from the
    ''' slip's detail lines later.
    ''' </summary>
    Private Sub subMain_T_Insert(ByRef Rowfind As DataRow, ByVal dROW As DataRow)
        Rowfind("TENPO") = CInt(dROW("TENPO"))
        Rowfind("SDATE") = CInt(dROW("S_DATE"))
        Rowfind("KUBN") = CInt(dROW("KUBN"))
        Rowfind("SEQ") = CInt(dROW("SEQ"))
        Rowfind("SUB") = 0
        Rowfind("MGYO") = 0
        Rowfind("GYO") = 0

        Rowfind("DENP") = CInt(dROW("DENP"))
        Rowfind("DDATE") = CInt(dROW("DDATE"))
        Rowfind("SIIRE") = CInt(dROW("SIIRE"))

        Rowfind("CYOUAI") = CInt(dROW("CYOUAI"))
        Rowfind("TANTO") = CLng(dROW("TANTO"))

        Rowfind("TKOSU") = CDec(dROW("TKOSU"))
        Rowfind("TDKEI") = CDec(dROW("TDKEIN"))
        Rowfind("TUKEI") = CDec(dROW("TUKEIN"))

    End Sub

    ''' <summary>
    ''' Looks up the header row with SUB, MGYO and GYO at 0 and copies the detail's MAKER into it; a
    ''' detail whose header row is missing changes nothing.
    ''' </summary>
    Private Sub subMain_T_Maker_UpDate(ByVal dROW As DataRow)
        Dim rowFind As DataRow
        Dim intKey(6) As Object

        intKey(0) = CInt(dROW("TENPO"))
        intKey(1) = CInt(dROW("S_DATE"))
        intKey(2) = CInt(dROW("KUBN"))
        intKey(3) = CInt(dROW("SEQ"))
        intKey(4) = 0
        intKey(5) = 0
        intKey(6) = 0

        rowFind = gdtbMain.Rows.Find(intKey)

        If rowFind Is Nothing Then
        Else
            rowFind("MAKER") = CInt(dROW("MAKER"))

        End If

    End Sub

    Private Function Fnc商品名称_Get(ByVal intTenpo As Integer, ByVal intBumon As Integer, ByVal lngJAN As Long) As String
        Dim strGet_Data As String = ""

        If lngJAN = 0 Then
            strGet_Data = fncBumon_Nm_Get(intBumon)
        Else
            strGet_Data = FncSyohn_Get(intTenpo, lngJAN)
        End If

        Return strGet_Data
    End Function
    Private Function FncSyohn_Get(ByVal intTenpo As Integer, ByVal lngJan As Long) As String
        Dim rowGet As DataRow
        Dim strKey(1) As Object
        Dim strGet_Data As String = ""

        strKey(0) = intTenpo
        strKey(1) = lngJan

        rowGet = gdtbSyohn_H.Rows.Find(strKey)

        If rowGet Is Nothing Then

            With gobjSyohn
                .mintKaisya = gintIni会社
                .mintTenpo = intTenpo
                .mlngCd = lngJan

                If .fncSyohn_Check() = True Then
                    rowGet = gdtbSyohn_H.NewRow
                    rowGet("TENPO") = intTenpo
                    rowGet("SYOHN") = lngJan
                    rowGet("NAME") = .mstrSyohn_Name
                    gdtbSyohn_H.Rows.Add(rowGet)

                    strGet_Data = rowGet("NAME")
                Else
                    .mintKaisya = gintIni会社
                    .mintTenpo = 0
                    .mlngCd = lngJan
                    If .fncSyohn_Check() = True Then
                        rowGet = gdtbSyohn_H.NewRow
                        rowGet("TENPO") = intTenpo
                        rowGet("SYOHN") = lngJan
                        rowGet("NAME") = .mstrSyohn_Name
                        gdtbSyohn_H.Rows.Add(rowGet)
                        strGet_Data = rowGet("NAME")
                    End If
                End If
            End With

        Else
            strGet_Data = rowGet("NAME")
        End If
        Return strGet_Data

    End Function


    ''' <summary>
    ''' Fills SIZE01 to SIZE10 from VALUE1_1 to VALUE1_10 of the pattern row with this key; an
    ''' unknown pattern leaves the size codes at their default 0.
    ''' </summary>
    Private Sub SubSIZEPAT_Name_SET(ByRef ROW As DataRow, ByVal intSIZEPAT As Integer)
        Dim strKey(0) As Object
        strKey(0) = intSIZEPAT
        Dim rowGet As DataRow
        rowGet = gdtbSIZEPAT.Rows.Find(strKey)
        If rowGet Is Nothing Then
        Else
            ROW("SIZE01") = CInt(rowGet("VALUE1_1"))
            ROW("SIZE02") = CInt(rowGet("VALUE1_2"))
            ROW("SIZE03") = CInt(rowGet("VALUE1_3"))
            ROW("SIZE04") = CInt(rowGet("VALUE1_4"))
            ROW("SIZE05") = CInt(rowGet("VALUE1_5"))
            ROW("SIZE06") = CInt(rowGet("VALUE1_6"))
            ROW("SIZE07") = CInt(rowGet("VALUE1_7"))
            ROW("SIZE08") = CInt(rowGet("VALUE1_8"))
            ROW("SIZE09") = CInt(rowGet("VALUE1_9"))
            ROW("SIZE10") = CInt(rowGet("VALUE1_10"))
        End If

    End Sub

    ''' <summary>
    ''' Defines gdtbMain: the seven-column primary key (TENPO, SDATE, KUBN, SEQ, SUB, MGYO, GYO)
    ''' lets Rows.Find locate header rows (SUB 0, MGYO 0) and detail rows (SUB 1, MGYO line number),
    ''' and every other column gets a default so new rows start with 0 or empty text instead of
    ''' DBNull.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        Dim KeyColumns(6) As DataColumn
        With gdtbMain
            .Clear()
            KeyColumns(0) = .Columns.Add("TENPO", GetType(System.Int32))
            KeyColumns(1) = .Columns.Add("SDATE", GetType(System.Int32))
            KeyColumns(2) = .Columns.Add("KUBN", GetType(System.Int32))
            KeyColumns(3) = .Columns.Add("SEQ", GetType(System.Int32))
            KeyColumns(4) = .Columns.Add("SUB", GetType(System.Int32))
            KeyColumns(5) = .Columns.Add("MGYO", GetType(System.Int32))
            KeyColumns(6) = .Columns.Add("GYO", GetType(System.Int32))

            .Columns("TENPO").DefaultValue = 0
            .Columns("SDATE").DefaultValue = 0
            .Columns("KUBN").DefaultValue = 0
            .Columns("SEQ").DefaultValue = 0
            .Columns("SUB").DefaultValue = 0
            .Columns("MGYO").DefaultValue = 0
            .Columns("GYO").DefaultValue = 0

            .PrimaryKey = KeyColumns

            .Columns.Add("DENP", GetType(Integer))
            .Columns("DENP").DefaultValue = 0
            .Columns.Add("DDATE", GetType(Integer))
            .Columns("DDATE").DefaultValue = 0

            .Columns.Add("SIIRE", GetType(Integer))
            .Columns("SIIRE").DefaultValue = 0
            .Columns.Add("CYOUAI", GetType(Integer))
            .Columns("CYOUAI").DefaultValue = 0
            .Columns.Add("MAKER", GetType(Integer))
            .Columns("MAKER").DefaultValue = 0

            .Columns.Add("TANTO", GetType(Long))
            .Columns("TANTO").DefaultValue = 0
            .Columns.Add("TAX", GetType(Integer))
            .Columns("TAX").DefaultValue = 0

            .Columns.Add("JAN", GetType(Long))
            .Columns("JAN").DefaultValue = 0
            .Columns.Add("JANNM", GetType(String))
            .Columns("JANNM").DefaultValue = ""

            .Columns.Add("HINBAN", GetType(String))
            .Columns("HINBAN").DefaultValue = ""
            .Columns.Add("BUMON", GetType(Integer))
            .Columns("BUMON").DefaultValue = 0
            .Columns.Add("COLOR", GetType(String))
            .Columns("COLOR").DefaultValue = ""
            .Columns.Add("ITAK", GetType(Integer))
            .Columns("ITAK").DefaultValue = 0

            .Columns.Add("SIZE01", GetType(Integer))
            .Columns("SIZE01").DefaultValue = 0
            .Columns.Add("KOSU01", GetType(Decimal))
            .Columns("KOSU01").DefaultValue = 0
            .Columns.Add("SIZE02", GetType(Integer))
            .Columns("SIZE02").DefaultValue = 0
            .Columns.Add("KOSU02", GetType(Decimal))
            .Columns("KOSU02").DefaultValue = 0
            .Columns.Add("SIZE03", GetType(Integer))
            .Columns("SIZE03").DefaultValue = 0
            .Columns.Add("KOSU03", GetType(Decimal))
            .Columns("KOSU03").DefaultValue = 0
            .Columns.Add("SIZE04", GetType(Integer))
            .Columns("SIZE04").DefaultValue = 0
            .Columns.Add("KOSU04", GetType(Decimal))
            .Columns("KOSU04").DefaultValue = 0
            .Columns.Add("SIZE05", GetType(Integer))
            .Columns("SIZE05").DefaultValue = 0
            .Columns.Add("KOSU05", GetType(Decimal))
            .Columns("KOSU05").DefaultValue = 0
            .Columns.Add("SIZE06", GetType(Integer))
            .Columns("SIZE06").DefaultValue = 0
            .Columns.Add("KOSU06", GetType(Decimal))
            .Columns("KOSU06").DefaultValue = 0
            .Columns.Add("SIZE07", GetType(Integer))
            .Columns("SIZE07").DefaultValue = 0
            .Columns.Add("KOSU07", GetType(Decimal))
            .Columns("KOSU07").DefaultValue = 0
            .Columns.Add("SIZE08", GetType(Integer))
            .Columns("SIZE08").DefaultValue = 0
            .Columns.Add("KOSU08", GetType(Decimal))
            .Columns("KOSU08").DefaultValue = 0
            .Columns.Add("SIZE09", GetType(Integer))
            .Columns("SIZE09").DefaultValue = 0
            .Columns.Add("KOSU09", GetType(Decimal))
            .Columns("KOSU09").DefaultValue = 0
            .Columns.Add("SIZE10", GetType(Integer))
            .Columns("SIZE10").DefaultValue = 0
            .Columns.Add("KOSU10", GetType(Decimal))
            .Columns("KOSU10").DefaultValue = 0

            .Columns.Add("KOSU", GetType(Decimal))
            .Columns("KOSU").DefaultValue = 0

            .Columns.Add("DKIN", GetType(Decimal))
            .Columns("DKIN").DefaultValue = 0

            .Columns.Add("DKEI", GetType(Decimal))
            .Columns("DKEI").DefaultValue = 0

            .Columns.Add("UKIN", GetType(Decimal))
            .Columns("UKIN").DefaultValue = 0

            .Columns.Add("UKEI", GetType(Decimal))
            .Columns("UKEI").DefaultValue = 0
            .Columns.Add("TKOSU", GetType(Decimal))
            .Columns("TKOSU").DefaultValue = 0

            .Columns.Add("TDKEI", GetType(Decimal))
            .Columns("TDKEI").DefaultValue = 0

            .Columns.Add("TUKEI", GetType(Decimal))
            .Columns("TUKEI").DefaultValue = 0
            .Columns.Add("SIZEPAT", GetType(Integer))
            .Columns("SIZEPAT").DefaultValue = 0
            .Columns.Add("KISETU", GetType(Integer))
            .Columns("KISETU").DefaultValue = 0


        End With
    End Sub


    ''' <summary>
    ''' Defines the product-name table keyed by store and product code; Load clears it again right
    ''' after.
    ''' </summary>
    Private Sub subSyohn_HDataTable_Set()

        Dim KeyColumns(1) As DataColumn

        gdtbSyohn_H.Clear()
        KeyColumns(0) = gdtbSyohn_H.Columns.Add("TENPO", GetType(System.Int32))
        gdtbSyohn_H.Columns("TENPO").DefaultValue = 0
        KeyColumns(1) = gdtbSyohn_H.Columns.Add("SYOHN", GetType(System.Int64))
        gdtbSyohn_H.Columns("SYOHN").DefaultValue = 0
        gdtbSyohn_H.PrimaryKey = KeyColumns
        gdtbSyohn_H.Columns.Add("NAME", GetType(System.String))
        gdtbSyohn_H.Columns("NAME").DefaultValue = ""

    End Sub
    ''' <summary>
    ''' Handles the range form's key events: 17 opens the settings dialog, 1 ends the program, and 5
    ''' to 8 fetch data after the error check, then show the report form with gintPrintType 1, 2 or
    ''' 3 or write a CSV file.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim frmRpt As mFrmRptPrint
        Dim frmSetting As FrmYA0304_設定
        Dim intPDF_OUT_Status As Integer

        ' A new report form is created on each call and disposed at its end. Keys that do not show it
        ' leave it unused.
        frmRpt = New mFrmRptPrint()

        With gFrmプリント範囲
            ' Resets the progress bar to a maximum of 20 at position 0 and clears the message
            ' before any key is handled.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e

                Case Is = 17
                    ' The settings dialog is modal; the key bar is redrawn after it closes.
                    frmSetting = New FrmYA0304_設定
                    frmSetting.ShowDialog()
                    frmSetting.Dispose()
                    frmSetting = Nothing
                    .CntFP.cntsubFP_Disp(1)

                Case Is = 1
                    ' The range form's 担当者 replaces the global so FormClosed writes it back, then
                    ' both forms are closed, which ends the program.
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()

                Case Is = 5
                    If fnc実行条件チェック() Then
                        ' Print type 1 is set before the report form opens; F6 sets 2 and F7 sets
                        ' 3 for the same form class.
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 1
                            frmRpt.ShowDialog()
                            frmRpt.Dispose()
                            frmRpt = Nothing
                        End If
                    End If

                Case Is = 6
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 2
                            With gobjCommDB
                                If .FncGET_MSG(24, 24) Then

                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If

                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                            gFrmプリント範囲.CntFP.Refresh()

                            ' Message 24 is shown and the key bar refreshed before the modal
                            ' report form opens, and message 25 after it closes.
                            frmRpt.ShowDialog()
                            frmRpt.Dispose()
                            frmRpt = Nothing

                            With gobjCommDB
                                If .FncGET_MSG(25, 25) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case Is = 7
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() = True Then

                            With gobjCommDB
                                If .FncGET_MSG(28, 28) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                            ' For PDF output the report form is shown only when the file selection
                            ' returns status 0; any other status has already shown its message.
                            intPDF_OUT_Status = subPDFFile_Out()
                            If intPDF_OUT_Status = 0 Then
                                gintPrintType = 3
                                frmRpt.ShowDialog()
                                frmRpt.Dispose()
                                frmRpt = Nothing
                            End If
                        Else
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case Is = 8
                    'ＣＳＶ出力
                    If fnc実行条件チェック() Then
                        If Fncデータ取得実行() Then
                            subＣＳＶ書出処理()
                        End If
                    End If
            End Select
        End With
        ' Disposes the report form when no branch has already done so.
        If frmRpt IsNot Nothing Then frmRpt.Dispose()

        e = 0

    End Sub
    ''' <summary>
    ''' Blocks output while the range form reports an input error through mblnERR_On, showing
    ''' message 17 when it exists.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim blnFlag As Boolean = True
        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                .CntFP.cntsubFP_Disp(5)
                blnFlag = False

                Return blnFlag
            End If
        End With

        Return blnFlag

    End Function

    ''' <summary>
    ''' Turns the range form's inputs into gPara基本 conditions on gFrmモニター明細: store to slot 3,
    ''' supplier 7, 担当者 11, item 14 to 18, item 13 to 20 and item 20 to 25. A range from 0 up to the
    ''' item's maximum counts as no condition, e.g. supplier 0 to 999999 adds no filter.
    ''' </summary>
    Private Sub subモニター明細_共通項目作成()
        Dim intWrk1 As Integer = 0
        Dim intWrk2 As Integer = 0

        With gFrmモニター明細
            '店舗
            If gudt項目Data(1).mintFlag <> 0 Then
                ' With processing store 99999 the user chooses: Flag 10 or 11 uses the free
                ' selection list, a full 0 to 99999 range turns the store condition off, and
                ' anything else becomes a range; any other processing store fixes both bounds to
                ' it.
                If gintIni処理店舗 = 99999 Then
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        Call sub店舗_範囲_To_集計()
                    ElseIf CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        .gPara基本(3).blnWhereFlag = False
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                        .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If
            '仕入先　レベルは特殊
            If gudt項目Data(7).mintFlag <> 0 Then
                ' Flag 10 or 11 takes the supplier free selection instead of the text boxes.
                If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
                    Call sub仕入先_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(7).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If
                    End If
                End If
            End If
            '担当者
            If gudt項目Data(11).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(11).blnWhereFlag = True
                    If gudt項目Data(11).mintToTxtFlag = 1 Then
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                    Else
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者From.Text)
                    End If
                End If
            End If
            '取引区分
            If gudt項目Data(14).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 99 Then
                Else
                    .gPara基本(18).blnWhereFlag = True
                    If gudt項目Data(14).mintToTxtFlag = 1 Then
                        .gPara基本(18).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(18).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                    Else
                        .gPara基本(18).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(18).lngTo = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    End If
                End If
            End If

            '伝票番号
            If gudt項目Data(13).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) >= 99999999 Then
                Else
                    .gPara基本(20).blnWhereFlag = True
                    If gudt項目Data(13).mintToTxtFlag = 1 Then
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                    Else
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txt委託From.Text)
                    End If
                End If
            End If
            ' 年月日
            If gudt項目Data(20).mintFlag = 1 Then
                ' Removing the slashes turns "1234/56/78" into 12345678 for comparison; a blank
                ' box fails the conversion to Integer.
                intWrk1 = Replace(gFrmプリント範囲.txt年月日From.Text, "/", "")
                intWrk2 = Replace(gFrmプリント範囲.txt年月日To.Text, "/", "")

                If intWrk1 = 0 And intWrk2 >= 99999999 Then
                Else
                    .gPara基本(25).blnWhereFlag = True
                    If gudt項目Data(20).mintToTxtFlag = 1 Then
                        .gPara基本(25).lngFrom = intWrk1
                        .gPara基本(25).lngTo = intWrk2
                    Else
                        .gPara基本(25).lngFrom = intWrk1
                        .gPara基本(25).lngTo = intWrk1
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds the store list of gFrmモニター明細 from the codes ticked in the selection form, growing
    ''' the array one element per pick; e.g. picks at positions 1 and 3 of five give two codes and
    ''' mintTENPO_Free_MAX 2. The store condition is switched on even when nothing is ticked,
    ''' leaving the count at 0.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim intI As Integer
        Dim intMAX As Integer
        Dim intReccnt As Integer

        'ワーク
        intMAX = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
        With gFrmモニター明細
            intReccnt = -1
            .gPara基本(3).blnWhereFlag = True
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL Then
                    intReccnt = intReccnt + 1
                    .mintTENPO_Free_MAX = intReccnt + 1
                    ReDim Preserve .mudtTENPO_SET(intReccnt)
                    .mudtTENPO_SET(intReccnt) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd
                End If
            Next
        End With

    End Sub

    Private Sub sub部門_範囲_To_集計()
        Dim intI As Integer
        Dim intMAX As Integer
        Dim intReccnt As Integer

        'ワーク
        intMAX = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
        With gFrmモニター明細
            intReccnt = -1
            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL Then
                    intReccnt = intReccnt + 1
                    .mintBUMON_Free_MAX = intReccnt + 1
                    ReDim Preserve .mudtBUMON_SET(intReccnt)
                    .mudtBUMON_SET(intReccnt) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Same pattern for suppliers, filling mudtSIIRE_SET and mintSIIRE_Free_MAX and switching on
    ''' condition slot 7.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim intI As Integer
        Dim intMAX As Integer
        Dim intReccnt As Integer

        'ワーク
        intMAX = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max
        With gFrmモニター明細
            intReccnt = -1
            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL Then
                    intReccnt = intReccnt + 1
                    .mintSIIRE_Free_MAX = intReccnt + 1
                    ReDim Preserve .mudtSIIRE_SET(intReccnt)
                    .mudtSIIRE_SET(intReccnt) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd
                End If
            Next
        End With

    End Sub

    Private Sub subメーカー_範囲_To_集計()
        Dim intI As Integer
        Dim intMAX As Integer
        Dim intReccnt As Integer

        'ワーク
        intMAX = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max
        With gFrmモニター明細
            intReccnt = -1
            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL Then
                    intReccnt = intReccnt + 1
                    .mintMAKER_Free_MAX = intReccnt + 1
                    ReDim Preserve .mudtMAKER_SET(intReccnt)
                    .mudtMAKER_SET(intReccnt) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd

                End If
            Next
        End With

    End Sub

    Private Sub sub季節_範囲_To_集計()
        Dim intI As Integer
        Dim intMAX As Integer
        Dim intReccnt As Integer

        'ワーク
        intMAX = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max
        With gFrmモニター明細
            intReccnt = -1
            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True
            For intI = 0 To intMAX - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).blnSEL Then
                    intReccnt = intReccnt + 1
                    .mintKISETU_Free_MAX = intReccnt + 1
                    ReDim Preserve .mudtKISETU_SET(intReccnt)
                    .mudtKISETU_SET(intReccnt) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intI).intCd

                End If
            Next
        End With

    End Sub


    ''' <summary>
    ''' Reuses the common object's CSV file-selection fields to choose a PDF target and returns its
    ''' status; status 0 lets the caller show the report for PDF output, and statuses 1 and 2 show
    ''' messages 22 and 23.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer
        Dim intstatus As Integer
        With gobjCommDB
            ' The file name is the space-stripped title, an underscore, gstrPGMID and ".PDF",
            ' proposed in the configured PDF folder.
            .mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
            .mstrCSV_Write_Path = gstrIniPDF_PATH
            .mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
            .mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
            .mstrCSV_Write_Filter_Chk = ".PDF"

            .pfcCSV_Write_Main()

            intstatus = .mintCSV_Write_Status

            If intstatus = 0 Then
                If .FncGET_MSG(29, 29) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            ElseIf intstatus = 1 Then
                If .FncGET_MSG(22, 22) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            ElseIf intstatus = 2 Then
                If .FncGET_MSG(23, 23) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Else
                If .FncGET_MSG(20, 20) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End If
        End With

        Return intstatus
    End Function


    ''' <summary>
    ''' Fetches and prepares gdtbMain for every output key: loads size patterns, sets conditions on
    ''' gFrmモニター明細 and shows it to run the query, merges its tables, sorts, filters by maker and
    ''' counts rows. Returns False on a pattern error, a cancelled fetch or an empty result, and
    ''' each failure skips the later steps.
    ''' </summary>
    Private Function Fncデータ取得実行() As Boolean
        Dim strOrderBy As String = " TENPO , SDATE , KUBN , SEQ , SUB , MGYO "

        Dim intFromDate As Integer
        Dim intToDate As Integer
        Dim intMakerFrom As Integer
        Dim intMakerTo As Integer

        Dim intMaker As Integer

        Dim blnNoErr As Boolean = False

        Dim dtSort1 As DataTable
        Dim dvSort As DataView
        Dim drRec As DataRowView

        Dim intRTN As Integer

        ' True means everything succeeded so far, and each step sets it False to stop the later steps.
        blnNoErr = True
        ' Date boxes lose their slashes before conversion; the maker boxes convert directly, and
        ' their range is applied only after the merge, on the MAKER column.
        intFromDate = Replace(gFrmプリント範囲.txt日付From.Text, "/", "")
        intToDate = Replace(gFrmプリント範囲.txt日付To.Text, "/", "")
        intMakerFrom = gFrmプリント範囲.txtメーカーFrom.Text
        intMakerTo = gFrmプリント範囲.txtメーカーTo.Text
        intMaker = 0

        With gobjCommDB
            If .FncGET_MSG(37, 37) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End With

        '初期化
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = 5
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        mdecRec_Cnt = 0
        gdtbMain.Clear()

        '   サイズパターン
        With gobjSNAME
            .mintKaisya = gintIni会社
            .mintFromMain = 701
            .mintToMain = 799
            ' Loads size patterns for main codes 701 to 799 into gdtbSIZEPAT, which the detail
            ' merge uses for slot size codes; a negative return aborts the run.
            intRTN = .fncGetPaternSize(gdtbSIZEPAT)
            If intRTN < 0 Then blnNoErr = False

        End With
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 1
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        If blnNoErr Then      '   エラーなし
            With gFrmモニター明細
                .subPara_new()

                .gintBaraType = 0
                .gblnFrmDisp = True
                .gintTABLE = 36

                '   明細数取得
                .gblnGeT明細 = True
                .gblnGet合計 = True

                Call subモニター明細_共通項目作成()

                .gPara基本(1).blnWhereFlag = True
                ' The date range from the range form is applied on every run, as condition slot 1.
                .gPara基本(1).lngFrom = intFromDate
                .gPara基本(1).lngTo = intToDate

                .gPara取得M(2).blnGetFlag = True
                .gPara取得M(3).blnGetFlag = True
                .gPara取得M(4).blnGetFlag = True
                .gPara取得M(6).blnGetFlag = True
                .gPara取得M(7).blnGetFlag = True
                .gPara取得M(53).blnGetFlag = True
                .gPara取得M(10).blnGetFlag = True
                .gPara取得M(13).blnGetFlag = True
                .gPara取得M(14).blnGetFlag = True
                .gPara取得M(15).blnGetFlag = True
                .gPara取得M(18).blnGetFlag = True
                .gPara取得M(41).blnGetFlag = True
                .gPara取得M(55).blnGetFlag = True
                .gPara取得M(43).blnGetFlag = True
                .gPara取得M(20).blnGetFlag = True
                .gPara取得M(23).blnGetFlag = True
                .gPara取得M(29).blnGetFlag = True
                .gPara取得M(26).blnGetFlag = True
                .gPara取得M(32).blnGetFlag = True
                .gPara取得M(57).blnGetFlag = True
                .gPara取得M(58).blnGetFlag = True
                .gPara取得M(44).blnGetFlag = True
                .gPara取得T(10).blnGetFlag = True
                .gPara取得T(11).blnGetFlag = True
                .gPara取得T(14).blnGetFlag = True
                .gPara取得T(17).blnGetFlag = True
                .gPara取得T(48).blnGetFlag = True

                ' The detail form runs the query while shown; gblnCancel True abandons the run,
                ' leaving gdtbMain as the earlier Clear left it.
                .ShowDialog()

                If .gblnCancel = False Then
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

                    Call subdtbData_To_dtbMain_Syori()

                Else
                    blnNoErr = False
                End If

            End With
        End If

        If blnNoErr Then      '   エラーなし
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 3
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            ' Sorting on TENPO, SDATE, KUBN, SEQ, SUB and MGYO puts each slip's header row (SUB 0)
            ' right before its detail lines in line order, which the CSV layout depends on.
            dvSort = gdtbMain.DefaultView
            dtSort1 = gdtbMain.Clone

            dvSort.Sort = strOrderBy
            For Each drRec In dvSort
                intMaker = drRec.Row("MAKER")
                ' Header and detail rows are filtered alike; a header row whose slip has no detail
                ' keeps MAKER 0 and survives only when the From bound is 0 or less.
                If intMaker >= intMakerFrom And intMaker <= intMakerTo Then
                    dtSort1.ImportRow(drRec.Row)
                End If
            Next

            gdtbMain.Clear()
            ' The filtered clone replaces the global table; the old instance is cleared first.
            gdtbMain = dtSort1

            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        End If

        If blnNoErr Then      '   エラーなし
            mdecRec_Cnt = gdtbMain.Rows.Count
            ' An empty result shows the no-data message and returns False, so no report or file is
            ' produced.
            If mdecRec_Cnt = 0 Then
                Call SubNo_Data()
                blnNoErr = False
            Else

                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            End If
        End If

        ' The message line is cleared on every path, success or failure.
        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()    '   待機
        Return blnNoErr

    End Function
    ''' <summary>
    ''' Shows message 15 and returns focus to the store box, or to the date box when the store box
    ''' is disabled, then resets the progress bar; all of this happens only when message 15 is
    ''' found.
    ''' </summary>
    Private Sub SubNo_Data()
        With gobjCommDB
            If .FncGET_MSG(15, 15) Then
                MsgBox(.mstrMsg_1)
                If gFrmプリント範囲.txt店舗From.Enabled Then
                    gFrmプリント範囲.txt店舗From.Focus()
                Else
                    gFrmプリント範囲.txt日付From.Focus()
                End If
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            End If

        End With

    End Sub

End Class
