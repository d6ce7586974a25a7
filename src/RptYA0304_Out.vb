''' <summary>
''' Produces an ActiveReports listing of slips from the shared table gdtbMain, one record per table
''' row. A row whose SUB column is 0 supplies a slip's header values and totals, and any other row
''' supplies one item line with up to ten size and quantity pairs. The constructor loads the layout
''' and binds its sections and controls by position. DataInitialize then fills the search-condition
''' and heading labels, registers every unbound field, and sets the page-header values and the
''' progress maximum. FetchData is called repeatedly, fills the fields from the row at mintI and
''' advances until the rows run out, while Detail_Format bookmarks and shades item lines and
''' GrpHDENP_BeforePrint restarts the shading for each slip.
''' </summary>
Public Class RptYA0304_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' InitializeReport must run before anything touches the section or control fields, because
    ''' they stay Nothing until it binds them. Field initializers, including mintDetailMax, have
    ''' already run by the time this body starts, since they execute right after MyBase.New.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、ActiveReports デザイナで必要です。
        Call InitializeReport()

        ' mintGyo is set to 0 here and again in DataInitialize, so it starts from zero however the
        ' instance is used.
        mintGyo = 0
    End Sub

    ''' <summary>
    ''' Position of the next gdtbMain row that FetchData will read. It starts at 0 and grows by one
    ''' per record, and once it passes mintDetailMax - 1 the data stream ends. Only its initializer
    ''' and FetchData assign it, so an instance walks the table once.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' mintDetailCnt is the item counter for alternate-line shading in Detail_Format.
    ''' </summary>
    Dim mintDetailCnt As Integer = 1
    Private mintGyo As Integer '          現在出力済み行数
    Private mintDataMax As Integer
    ''' <summary>
    ''' Evaluated when the instance is constructed, so gdtbMain must already hold its final rows
    ''' before New is called. Rows added afterwards are never fetched, and if gdtbMain is Nothing
    ''' the constructor itself throws a NullReferenceException.
    ''' </summary>
    Private mintDetailMax As Integer = gdtbMain.Rows.Count
    Private mintMaxPage As Integer '     最大ページ数
    Private mintPage As Integer '        現在ページ
    Private mbln1LinePrint As Boolean
    Private mintSeq As Integer
    Private mintTenpo As Integer
    Private mintInitFlag As Integer
    ''' <summary>
    ''' Holds the row most recently fetched. FetchData reassigns it from mintI on every call before
    ''' reading any column, so its value between calls is not relied on.
    ''' </summary>
    Dim Row_M As DataRow

#Region " ActiveReports デザイナで生成されたコード "

    'メモ: 以下のプロシージャは ActiveReports デザイナで必要です。
    'ActiveReports デザイナを使用して変更することができます。
    'コード エディタを使用して変更しないでください。
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    ''' <summary>
    ''' These sections are declared WithEvents, so the Handles clauses on Detail.Format and
    ''' GrpHDENP.BeforePrint take effect only once InitializeReport assigns the section objects.
    ''' While a section is Nothing, no handler is attached to it.
    ''' </summary>
    Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents GrpHDENP As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GrpFDENP As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    ''' <summary>
    ''' Page-header controls, bound by position from the layout. When gintIniTotalPage is 1,
    ''' DataInitialize moves Label6, changes txtTotalPage's running summary and hides txtPage and
    ''' Label5.
    ''' </summary>
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lblTenpo gets its caption from the first header entry in DataInitialize. Detail_Format reads
    ''' lblTENPOCD and lblTENPONM to build each bookmark.
    ''' </summary>
    Private lblTenpo As DataDynamics.ActiveReports.Label
    Private lblTENPOCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' These labels form ten condition slots. Slot n uses lbln for the condition name and lblnFrom
    ''' for the start value. It uses lblnKara with lblnTo for the end part, which Sub検索条件設定 shows
    ''' only when the row's TOFLAG is 1.
    ''' </summary>
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' lbl11, lbl12 and lbl13 show the chosen option of radio groups 2, 1 and 3 respectively, in
    ''' that crossed order, as set in sub検索条件設定処理.
    ''' </summary>
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Column headings. lblH01 to lblH13 take HeaderNm3 to HeaderNm15 of header entry 1, and lblM01
    ''' to lblM20 take HeaderNm1 to HeaderNm20 of entry 2.
    ''' </summary>
    Private lblH01 As DataDynamics.ActiveReports.Label
    Private lblH02 As DataDynamics.ActiveReports.Label
    Private lblH03 As DataDynamics.ActiveReports.Label
    Private lblH04 As DataDynamics.ActiveReports.Label
    Private lblH05 As DataDynamics.ActiveReports.Label
    Private lblH06 As DataDynamics.ActiveReports.Label
    Private lblH07 As DataDynamics.ActiveReports.Label
    Private lblH08 As DataDynamics.ActiveReports.Label
    Private lblH09 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblM01 As DataDynamics.ActiveReports.Label
    Private lblM02 As DataDynamics.ActiveReports.Label
    Private lblM04 As DataDynamics.ActiveReports.Label
    Private lblM19 As DataDynamics.ActiveReports.Label
    Private lblM17 As DataDynamics.ActiveReports.Label
    Private lblM15 As DataDynamics.ActiveReports.Label
    Private lblM14 As DataDynamics.ActiveReports.Label
    Private lblM13 As DataDynamics.ActiveReports.Label
    Private lblM12 As DataDynamics.ActiveReports.Label
    Private lblM11 As DataDynamics.ActiveReports.Label
    Private lblM10 As DataDynamics.ActiveReports.Label
    Private lblM09 As DataDynamics.ActiveReports.Label
    Private lblM08 As DataDynamics.ActiveReports.Label
    Private lblM07 As DataDynamics.ActiveReports.Label
    Private lblM06 As DataDynamics.ActiveReports.Label
    Private lblM05 As DataDynamics.ActiveReports.Label
    Private lblM03 As DataDynamics.ActiveReports.Label
    Private lblM20 As DataDynamics.ActiveReports.Label
    Private lblM18 As DataDynamics.ActiveReports.Label
    Private lblM16 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Slip-header labels in GrpHDENP. lblCYOUAI and lblCYOUAINm, like headings lblH07 and lblH08,
    ''' are made visible only when gintCYOUAI is 1. lblSDATE, lblSIIRE, lblSIIRENm and lblDENP
    ''' supply the bookmark text.
    ''' </summary>
    Private lblSDATE As DataDynamics.ActiveReports.Label
    Private lblDDATE As DataDynamics.ActiveReports.Label
    Private lblKUBNNm As DataDynamics.ActiveReports.Label
    Private lblDENP As DataDynamics.ActiveReports.Label
    Private lblSIIRE As DataDynamics.ActiveReports.Label
    Private lblSIIRENm As DataDynamics.ActiveReports.Label
    Private lblCYOUAI As DataDynamics.ActiveReports.Label
    Private lblCYOUAINm As DataDynamics.ActiveReports.Label
    Private lblMAKER As DataDynamics.ActiveReports.Label
    Private lblMAKERNm As DataDynamics.ActiveReports.Label
    Private lblTANTO As DataDynamics.ActiveReports.Label
    Private lblSEQ As DataDynamics.ActiveReports.Label
    Private lblTAXNM As DataDynamics.ActiveReports.Label
    Private lblHINBAN As DataDynamics.ActiveReports.Label
    Private lblBUMON As DataDynamics.ActiveReports.Label
    Private lblCOLOR As DataDynamics.ActiveReports.Label
    Private lblUkin As DataDynamics.ActiveReports.Label
    Private lblUKEI As DataDynamics.ActiveReports.Label
    Private lblDKIN As DataDynamics.ActiveReports.Label
    Private lblDKEI As DataDynamics.ActiveReports.Label
    Private lblKOSU As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Size and quantity pairs numbered 01 to 10. FetchData hides all twenty labels for every item
    ''' row and shows a pair again only when that pair has a non-zero size or quantity.
    ''' </summary>
    Private lblSIZE10 As DataDynamics.ActiveReports.Label
    Private lblKOSU10 As DataDynamics.ActiveReports.Label
    Private lblSIZE09 As DataDynamics.ActiveReports.Label
    Private lblKOSU09 As DataDynamics.ActiveReports.Label
    Private lblSIZE08 As DataDynamics.ActiveReports.Label
    Private lblKOSU08 As DataDynamics.ActiveReports.Label
    Private lblSIZE07 As DataDynamics.ActiveReports.Label
    Private lblKOSU07 As DataDynamics.ActiveReports.Label
    Private lblSIZE06 As DataDynamics.ActiveReports.Label
    Private lblKOSU06 As DataDynamics.ActiveReports.Label
    Private lblSIZE05 As DataDynamics.ActiveReports.Label
    Private lblKOSU05 As DataDynamics.ActiveReports.Label
    Private lblSIZE04 As DataDynamics.ActiveReports.Label
    Private lblKOSU04 As DataDynamics.ActiveReports.Label
    Private lblSIZE03 As DataDynamics.ActiveReports.Label
    Private lblKOSU03 As DataDynamics.ActiveReports.Label
    Private lblSIZE02 As DataDynamics.ActiveReports.Label
    Private lblKOSU02 As DataDynamics.ActiveReports.Label
    Private lblSIZE01 As DataDynamics.ActiveReports.Label
    Private lblKOSU01 As DataDynamics.ActiveReports.Label
    Private lblJAN As DataDynamics.ActiveReports.Label
    Private lblJANNM As DataDynamics.ActiveReports.Label
    Private lblITAK As DataDynamics.ActiveReports.Label
    Private lblBUMONNM As DataDynamics.ActiveReports.Label
    Private lblTUKEI As DataDynamics.ActiveReports.Label
    Private lblTDKEI As DataDynamics.ActiveReports.Label
    Private lblTKOSU As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private Label As DataDynamics.ActiveReports.Label

    ''' <summary>
    ''' Loads the layout from the embedded resource, then binds each section by name and each
    ''' control by its zero-based index within its section's Controls collection. The indices must
    ''' match the order of controls in the layout. If a Line lands where a Label is expected, CType
    ''' throws InvalidCastException. If two Labels swap places, they bind silently to the wrong
    ''' fields.
    ''' </summary>
    Public Sub InitializeReport()
        ' The resource name must match the embedded layout's full name, including its prefix, or
        ' LoadLayout cannot find it.
        Me.LoadLayout(Me.GetType(), "YA0304.RptYA0304_Out.rpx")
        ' Section names here must match the section names in the layout exactly.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHDENP = CType(Me.Sections("GrpHDENP"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFDENP = CType(Me.Sections("GrpFDENP"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.Label1 = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtHead = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' GrpHead holds 81 controls at indices 0 to 80: the separator lines, the store caption,
        ' the ten condition slots, the three radio labels and both rows of column headings.
        Me.Line1 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Line)
        Me.lblTenpo = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblTENPOCD = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblTENPONM = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lblH01 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lblH02 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lblH03 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lblH04 = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lblH05 = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lblH06 = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lblH07 = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lblH08 = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lblH09 = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblM01 = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblM02 = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblM04 = CType(Me.GrpHead.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lblM19 = CType(Me.GrpHead.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblM17 = CType(Me.GrpHead.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lblM15 = CType(Me.GrpHead.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lblM14 = CType(Me.GrpHead.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lblM13 = CType(Me.GrpHead.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lblM12 = CType(Me.GrpHead.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lblM11 = CType(Me.GrpHead.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lblM10 = CType(Me.GrpHead.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lblM09 = CType(Me.GrpHead.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lblM08 = CType(Me.GrpHead.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lblM07 = CType(Me.GrpHead.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lblM06 = CType(Me.GrpHead.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lblM05 = CType(Me.GrpHead.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lblM03 = CType(Me.GrpHead.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lblM20 = CType(Me.GrpHead.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lblM18 = CType(Me.GrpHead.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lblM16 = CType(Me.GrpHead.Controls(80), DataDynamics.ActiveReports.Label)
        ' GrpHDENP holds 13 slip-header labels at indices 0 to 12.
        Me.lblSDATE = CType(Me.GrpHDENP.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblDDATE = CType(Me.GrpHDENP.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblKUBNNm = CType(Me.GrpHDENP.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblDENP = CType(Me.GrpHDENP.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblSIIRE = CType(Me.GrpHDENP.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblSIIRENm = CType(Me.GrpHDENP.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblCYOUAI = CType(Me.GrpHDENP.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblCYOUAINm = CType(Me.GrpHDENP.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblMAKER = CType(Me.GrpHDENP.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblMAKERNm = CType(Me.GrpHDENP.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblTANTO = CType(Me.GrpHDENP.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblSEQ = CType(Me.GrpHDENP.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblTAXNM = CType(Me.GrpHDENP.Controls(12), DataDynamics.ActiveReports.Label)
        ' Detail holds 32 controls at indices 0 to 31. The size and quantity pairs run from SIZE10
        ' at index 8 down to KOSU01 at index 27.
        Me.lblHINBAN = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblBUMON = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblCOLOR = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblUkin = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblUKEI = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblDKIN = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblDKEI = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblKOSU = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblSIZE10 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblKOSU10 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblSIZE09 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblKOSU09 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblSIZE08 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblKOSU08 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblSIZE07 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblKOSU07 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblSIZE06 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblKOSU06 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblSIZE05 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblKOSU05 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lblSIZE04 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lblKOSU04 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lblSIZE03 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lblKOSU03 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lblSIZE02 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lblKOSU02 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lblSIZE01 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lblKOSU01 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lblJAN = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lblJANNM = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lblITAK = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lblBUMONNM = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.Label)
        ' GrpFDENP holds five controls at indices 0 to 4: three labels, a line and a label.
        Me.lblTUKEI = CType(Me.GrpFDENP.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblTDKEI = CType(Me.GrpFDENP.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblTKOSU = CType(Me.GrpFDENP.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.GrpFDENP.Controls(3), DataDynamics.ActiveReports.Line)
        Me.Label = CType(Me.GrpFDENP.Controls(4), DataDynamics.ActiveReports.Label)
    End Sub

#End Region

    ''' <summary>
    ''' Runs once before the first FetchData. It prepares the static captions, registers the unbound
    ''' fields that FetchData fills and resets the counters. It also sets values that stay the same
    ''' for the whole run: program id, version, print sequence, print timestamp and title.
    ''' </summary>
    Private Sub RptYA0304_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        ' In total-page mode, Label6 is moved to a left position of 9.66 in report units and
        ' txtTotalPage's running summary is set to run over the whole report. txtPage and Label5
        ' are hidden.
        If gintIniTotalPage = 1 Then
            Me.Label6.Left = 9.66
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False
            Me.Label5.Visible = False
        End If

        ' Fills the condition slots, radio labels and headings before any data is read. It reads
        ' controls on gFrmプリント範囲, so that form and its item data must still exist at this point.
        Call sub検索条件設定処理()

        ' FetchData checks the same flag to decide whether the CYOUAI fields are filled or
        ' blanked, so the heading, the labels and the values switch together.
        If gintCYOUAI = 1 Then
            Me.lblH07.Visible = True
            Me.lblH08.Visible = True

            Me.lblCYOUAI.Visible = True
            Me.lblCYOUAINm.Visible = True
        End If
        ' Unbound fields must exist before any code assigns them. FetchData and the lines below
        ' look fields up by these exact names, so every name used there has to be added here
        ' first.
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")
        Me.Fields.Add("DENP_KEY")

        '明細項目の設定
        Me.Fields.Add("TENPO")
        ' FetchData puts the same formatted store code into both TENPO and TENPOCD.
        Me.Fields.Add("TENPOCD")
        Me.Fields.Add("TENPONM")
        Me.Fields.Add("SDATE")
        Me.Fields.Add("KUBNNM")
        Me.Fields.Add("DDATE")
        Me.Fields.Add("DENP")
        Me.Fields.Add("SIIRE")
        Me.Fields.Add("SIIRENM")
        Me.Fields.Add("CYOUAI")
        Me.Fields.Add("CYOUAINM")
        Me.Fields.Add("MAKER")
        Me.Fields.Add("MAKERNM")
        Me.Fields.Add("TANTO")
        Me.Fields.Add("SEQNO")
        Me.Fields.Add("TAXNM")
        Me.Fields.Add("JAN")
        Me.Fields.Add("JANNM")
        Me.Fields.Add("HINBAN")
        Me.Fields.Add("BUMON")
        Me.Fields.Add("BUMONNM")
        Me.Fields.Add("COLOR")
        Me.Fields.Add("ITAK")

        ' Size and quantity fields are written only when their pair is shown, so a hidden pair's
        ' field can still hold a value from an earlier item row.
        Me.Fields.Add("SIZE01")
        Me.Fields.Add("KOSU01")
        Me.Fields.Add("SIZE02")
        Me.Fields.Add("KOSU02")
        Me.Fields.Add("SIZE03")
        Me.Fields.Add("KOSU03")
        Me.Fields.Add("SIZE04")
        Me.Fields.Add("KOSU04")
        Me.Fields.Add("SIZE05")
        Me.Fields.Add("KOSU05")
        Me.Fields.Add("SIZE06")
        Me.Fields.Add("KOSU06")
        Me.Fields.Add("SIZE07")
        Me.Fields.Add("KOSU07")
        Me.Fields.Add("SIZE08")
        Me.Fields.Add("KOSU08")
        Me.Fields.Add("SIZE09")
        Me.Fields.Add("KOSU09")
        Me.Fields.Add("SIZE10")
        Me.Fields.Add("KOSU10")

        ' KOSU through UKEI are set on every item row. TKOSU, TDKEI and TUKEI are set only on
        ' header rows and keep their values while the following item rows are fetched.
        Me.Fields.Add("KOSU")
        Me.Fields.Add("DKIN")
        Me.Fields.Add("DKEI")
        Me.Fields.Add("UKIN")
        Me.Fields.Add("UKEI")
        Me.Fields.Add("TKOSU")
        Me.Fields.Add("TDKEI")
        Me.Fields.Add("TUKEI")
        ' mintDetailCnt is set to 1 again by GrpHDENP_BeforePrint before each slip's items, so this
        ' value does not decide the shading.
        mintDetailCnt = 0
        ' mintPage, mintGyo and mbln1LinePrint start over here. mintI and mintDetailMax are not
        ' touched, so the row position depends only on construction.
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' The print sequence is shown as a plain integer with no grouping: 42 prints as 42 and
        ' 1234 as 1234.
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")

        ' The prefix and the 年, 月 and 日 characters are literal text around the date and time
        ' parts. The current time is taken once here, so the value is fixed for the whole run.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        Me.Fields("TITLE").Value = gHeaderTitle

        ' The store caption comes from HeaderNm1 of header entry 1. sub検索条件設定処理 uses HeaderNm3
        ' onward of the same entry for the first heading row.
        Me.lblTenpo.Text = gudt帳票ヘッダー項目Data(1).mstrHeaderNm1

        ' The progress maximum equals the row count. FetchData moves the position from 1 up to
        ' this value.
        gcntFP.mcntFPintPbar(0) = mintDetailMax
    End Sub

    ''' <summary>
    ''' ActiveReports calls this for each record until EOF is set True, and each call turns one row
    ''' of gdtbMain into field values. A row with SUB 0 is a slip header carrying header data and
    ''' slip totals, and any other row is one item line. Columns are read with CInt or CStr, so a
    ''' DBNull in any column read for that row kind throws InvalidCastException. A numeric value
    ''' outside the Integer range throws OverflowException.
    ''' </summary>
    Private Sub RptYA0304_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        '最肩の場合終わり
        If mintI > mintDetailMax - 1 Then
            ' With an empty table, mintDetailMax - 1 is -1, so the very first call ends the report
            ' with no records.
            eArgs.EOF = True
            Exit Sub
        End If

        ' Row_M is stored in a field, but it is always reassigned from mintI here before any
        ' column is read.
        Row_M = gdtbMain.Rows(mintI)

        ' The pattern "####0" drops leading zeros: store 12 prints as 12 and store 0 prints as 0.
        Me.Fields("TENPO").Value = Format(CInt(Row_M("TENPO")), "####0")
        Me.Fields("TENPOCD").Value = Format(CInt(Row_M("TENPO")), "####0")
        Me.Fields("TENPONM").Value = FncTenpo_Nm_Get(CInt(Row_M("TENPO")))
        ' Joins the store, SDATE and SEQ into one string, zero-padded to 5, 8 and 8 digits. For
        ' example, store 12, SDATE 1 and SEQ 345 give 000120000000100000345. The fixed widths hold
        ' only while the store is below 100000 and SDATE and SEQ are below 100000000, because a
        ' wider value is not truncated and the parts would no longer line up.
        Me.Fields("DENP_KEY").Value = Format(CInt(Row_M("TENPO")), "00000") & Format(CInt(Row_M("SDATE")), "00000000") & Format(CInt(Row_M("SEQ")), "00000000")

        ' Header row: Detail is hidden so this record prints no item line. Every field set in this
        ' branch stays in place while the item rows that follow are fetched, because the item
        ' branch never assigns these fields.
        If CInt(Row_M("SUB")) = 0 Then
            Detail.Visible = False

            ' The pattern "#,##0" groups thousands: 1234567 prints as 1,234,567 and -500 prints as
            ' -500.
            Me.Fields("TKOSU").Value = Format(CInt(Row_M("TKOSU")), "#,##0")
            Me.Fields("TDKEI").Value = Format(CInt(Row_M("TDKEI")), "#,##0")
            Me.Fields("TUKEI").Value = Format(CInt(Row_M("TUKEI")), "#,##0")


            ' SDATE and DDATE are integers, and the slashes in this numeric pattern are literal.
            ' So 12345678 prints as 1234/56/78, and a shorter value such as 1234 is padded to
            ' 0000/12/34.
            Me.Fields("SDATE").Value = Format(CInt(Row_M("SDATE")), "0000/00/00")
            Me.Fields("DDATE").Value = Format(CInt(Row_M("DDATE")), "0000/00/00")
            ' KUBN codes 1, 2, 3, 4, 11 and 12 map to fixed captions. Any other code falls into
            ' Case Else, which assigns nothing to KUBNNM.
            Select Case CInt(Row_M("KUBN"))
                Case 1
                    Me.Fields("KUBNNM").Value = "仕入"
                Case 2
                    Me.Fields("KUBNNM").Value = "返品"
                Case 3
                    Me.Fields("KUBNNM").Value = "値引"
                Case 4
                    Me.Fields("KUBNNM").Value = "売変"
                Case 11
                    Me.Fields("KUBNNM").Value = "現金仕入"
                Case 12
                    Me.Fields("KUBNNM").Value = "現金返品"
                Case Else

            End Select
            ' The pattern "#0" prints the integer without grouping, and 0 prints as 0.
            Me.Fields("DENP").Value = Format(CInt(Row_M("DENP")), "#0")
            Me.Fields("SIIRE").Value = Format(CInt(Row_M("SIIRE")), "#0")
            Me.Fields("SIIRENM").Value = fncSiire_Nm_Get(CInt(Row_M("SIIRE")))
            ' When the flag is off, the CYOUAI column is not read at all, and both fields get
            ' empty strings instead.
            If gintCYOUAI = 1 Then
                Me.Fields("CYOUAI").Value = Format(CInt(Row_M("CYOUAI")), "#0")
                ' The CYOUAI name is looked up with the same supplier-name function used for
                ' SIIRE.
                Me.Fields("CYOUAINM").Value = fncSiire_Nm_Get(CInt(Row_M("CYOUAI")))
            Else
                Me.Fields("CYOUAI").Value = ""
                Me.Fields("CYOUAINM").Value = ""
            End If
            Me.Fields("MAKER").Value = Format(CInt(Row_M("MAKER")), "#0")
            Me.Fields("MAKERNM").Value = fncMaker_Nm_Get(CInt(Row_M("MAKER")))

            Me.Fields("TANTO").Value = Format(CInt(Row_M("TANTO")), "#0")
            ' SEQNO shows the row's SEQ, the same number that ends DENP_KEY.
            Me.Fields("SEQNO").Value = Format(CInt(Row_M("SEQ")), "#0")
            ' TAXNM is blanked first. If the supplier lookup below returns False, the header then
            ' shows nothing rather than the previous slip's tax caption.
            Me.Fields("TAXNM").Value = ""
            With gobjSIIRE
                ' gobjSIIRE is shared, so it is cleared and slot 0 is loaded with the company and
                ' supplier code before each lookup. When the lookup succeeds, mintSOUGAKU 1
                ' selects 総額仕入 and any other value selects 外税仕入.
                .sub_Clear_All()
                .mudtSIIRE(0).mintKAISYA = gintIni会社
                .mudtSIIRE(0).mintCD = CInt(Row_M("SIIRE"))
                If .fnc仕入先_get Then
                    If .mudtSIIRE(0).mintSOUGAKU = 1 Then
                        Me.Fields("TAXNM").Value = "総額仕入"
                    Else
                        Me.Fields("TAXNM").Value = "外税仕入"
                    End If
                End If
            End With
        Else

            ' Item row: Detail is made visible again, because the previous record may have been a
            ' header row that hid it.
            Detail.Visible = True

            ' HINBAN and COLOR pass through CStr unchanged, so their text prints as stored.
            Me.Fields("HINBAN").Value = CStr(Row_M("HINBAN"))
            Me.Fields("BUMON").Value = Format(CInt(Row_M("BUMON")), "#0")
            Me.Fields("BUMONNM").Value = fncBumon_Nm_Get(CInt(Row_M("BUMON")))
            Me.Fields("COLOR").Value = CStr(Row_M("COLOR"))
            ' ITAK 1 prints 委託, and any other value prints empty.
            If CInt(Row_M("ITAK")) = 1 Then
                Me.Fields("ITAK").Value = "委託"
            Else
                Me.Fields("ITAK").Value = ""
            End If

            ' Label visibility carries over from record to record. All twenty labels are therefore
            ' hidden before each item row, and only the needed pairs are turned back on below.
            Me.lblSIZE01.Visible = False
            Me.lblKOSU01.Visible = False
            Me.lblSIZE02.Visible = False
            Me.lblKOSU02.Visible = False
            Me.lblSIZE03.Visible = False
            Me.lblKOSU03.Visible = False
            Me.lblSIZE04.Visible = False
            Me.lblKOSU04.Visible = False
            Me.lblSIZE05.Visible = False
            Me.lblKOSU05.Visible = False
            Me.lblSIZE06.Visible = False
            Me.lblKOSU06.Visible = False
            Me.lblSIZE07.Visible = False
            Me.lblKOSU07.Visible = False
            Me.lblSIZE08.Visible = False
            Me.lblKOSU08.Visible = False
            Me.lblSIZE09.Visible = False
            Me.lblKOSU09.Visible = False
            Me.lblSIZE10.Visible = False
            Me.lblKOSU10.Visible = False

            ' A pair is shown when either its size code or its quantity is non-zero. Size 0 with
            ' quantity 5 is shown, and only 0 with 0 stays hidden. VB's And evaluates both sides,
            ' so both columns must be readable as integers.
            If CInt(Row_M("SIZE01")) = 0 And CInt(Row_M("KOSU01")) = 0 Then

            Else
                Me.lblSIZE01.Visible = True
                Me.lblKOSU01.Visible = True
                ' fncSize_Nm_Get turns the size code into its printed name, and the quantity uses
                ' thousands grouping.
                Me.Fields("SIZE01").Value = fncSize_Nm_Get(CInt(Row_M("SIZE01")))
                Me.Fields("KOSU01").Value = Format(CInt(Row_M("KOSU01")), "#,##0")
            End If

            If CInt(Row_M("SIZE02")) = 0 And CInt(Row_M("KOSU02")) = 0 Then

            Else
                Me.lblSIZE02.Visible = True
                Me.lblKOSU02.Visible = True
                Me.Fields("SIZE02").Value = fncSize_Nm_Get(CInt(Row_M("SIZE02")))
                Me.Fields("KOSU02").Value = Format(CInt(Row_M("KOSU02")), "#,##0")
            End If

            If CInt(Row_M("SIZE03")) = 0 And CInt(Row_M("KOSU03")) = 0 Then

            Else
                Me.lblSIZE03.Visible = True
                Me.lblKOSU03.Visible = True
                Me.Fields("SIZE03").Value = fncSize_Nm_Get(CInt(Row_M("SIZE03")))
                Me.Fields("KOSU03").Value = Format(CInt(Row_M("KOSU03")), "#,##0")
            End If

            If CInt(Row_M("SIZE04")) = 0 And CInt(Row_M("KOSU04")) = 0 Then

            Else
                Me.lblSIZE04.Visible = True
                Me.lblKOSU04.Visible = True
                Me.Fields("SIZE04").Value = fncSize_Nm_Get(CInt(Row_M("SIZE04")))
                Me.Fields("KOSU04").Value = Format(CInt(Row_M("KOSU04")), "#,##0")
            End If

            If CInt(Row_M("SIZE05")) = 0 And CInt(Row_M("KOSU05")) = 0 Then

            Else
                Me.lblSIZE05.Visible = True
                Me.lblKOSU05.Visible = True
                Me.Fields("SIZE05").Value = fncSize_Nm_Get(CInt(Row_M("SIZE05")))
                Me.Fields("KOSU05").Value = Format(CInt(Row_M("KOSU05")), "#,##0")
            End If

            If CInt(Row_M("SIZE06")) = 0 And CInt(Row_M("KOSU06")) = 0 Then

            Else
                Me.lblSIZE06.Visible = True
                Me.lblKOSU06.Visible = True
                Me.Fields("SIZE06").Value = fncSize_Nm_Get(CInt(Row_M("SIZE06")))
                Me.Fields("KOSU06").Value = Format(CInt(Row_M("KOSU06")), "#,##0")
            End If

            If CInt(Row_M("SIZE07")) = 0 And CInt(Row_M("KOSU07")) = 0 Then

            Else
                Me.lblSIZE07.Visible = True
                Me.lblKOSU07.Visible = True
                Me.Fields("SIZE07").Value = fncSize_Nm_Get(CInt(Row_M("SIZE07")))
                Me.Fields("KOSU07").Value = Format(CInt(Row_M("KOSU07")), "#,##0")
            End If


            If CInt(Row_M("SIZE08")) = 0 And CInt(Row_M("KOSU08")) = 0 Then

            Else
                Me.lblSIZE08.Visible = True
                Me.lblKOSU08.Visible = True
                Me.Fields("SIZE08").Value = fncSize_Nm_Get(CInt(Row_M("SIZE08")))
                Me.Fields("KOSU08").Value = Format(CInt(Row_M("KOSU08")), "#,##0")
            End If


            If CInt(Row_M("SIZE09")) = 0 And CInt(Row_M("KOSU09")) = 0 Then

            Else
                Me.lblSIZE09.Visible = True
                Me.lblKOSU09.Visible = True
                Me.Fields("SIZE09").Value = fncSize_Nm_Get(CInt(Row_M("SIZE09")))
                Me.Fields("KOSU09").Value = Format(CInt(Row_M("KOSU09")), "#,##0")
            End If


            ' Pair 10 is the last one. An item row with all ten pairs at 0 and 0 prints no size
            ' area at all.
            If CInt(Row_M("SIZE10")) = 0 And CInt(Row_M("KOSU10")) = 0 Then

            Else
                Me.lblSIZE10.Visible = True
                Me.lblKOSU10.Visible = True
                Me.Fields("SIZE10").Value = fncSize_Nm_Get(CInt(Row_M("SIZE10")))
                Me.Fields("KOSU10").Value = Format(CInt(Row_M("KOSU10")), "#,##0")
            End If
            ' Item quantity and amounts use the same grouping pattern as the totals, so 1500
            ' prints as 1,500.
            Me.Fields("KOSU").Value = Format(CInt(Row_M("KOSU")), "#,##0")
            Me.Fields("DKIN").Value = Format(CInt(Row_M("DKIN")), "#,##0")
            Me.Fields("DKEI").Value = Format(CInt(Row_M("DKEI")), "#,##0")
            Me.Fields("UKIN").Value = Format(CInt(Row_M("UKIN")), "#,##0")
            Me.Fields("UKEI").Value = Format(CInt(Row_M("UKEI")), "#,##0")

        End If


        ' mintI advances after both branches, so every row, header or item, consumes exactly one
        ' FetchData call.
        mintI = mintI + 1

        ' The progress position is the count of rows consumed so far, against the maximum set in
        ' DataInitialize. It reaches mintDetailMax on the last row.
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)
        ' Setting EOF to False hands the just-filled fields to the report as one record.
        eArgs.EOF = False

    End Sub

    ''' <summary>
    ''' Runs when the Detail section is formatted. It adds a bookmark for the line and picks its
    ''' background from mintDetailCnt, which GrpHDENP_BeforePrint resets per slip.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' Builds the bookmark from the current text of the store and slip-header labels: store
        ' code and name, processing date, supplier code and name, and slip number. The backslashes
        ' split the entry into nested levels in the report's bookmark tree.
        Me.Detail.AddBookmark("(店舗：" & Me.lblTENPOCD.Text & ")" & Me.lblTENPONM.Text & "\(処理日付：" & Me.lblSDATE.Text & ")\(仕入先：" & Me.lblSIIRE.Text & ")" & Me.lblSIIRENm.Text & "\(伝票番号：" & Me.lblDENP.Text & ")")
        ' Shading alternates per item line, with odd counts in WhiteSmoke and even counts in
        ' White. Because mintDetailCnt restarts at 1 on each slip header, the pattern restarts per
        ' slip.
        If mintDetailCnt Mod 2 = 0 Then
            Me.Detail.BackColor = System.Drawing.Color.White
        Else
            Me.Detail.BackColor = System.Drawing.Color.WhiteSmoke
        End If
        mintDetailCnt = mintDetailCnt + 1
    End Sub

    Private Sub GrpHDENP_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpHDENP.BeforePrint
        ' Resetting mintDetailCnt here makes each slip's item shading start the same way, whatever
        ' the previous slip's line count was.
        mintDetailCnt = 1
    End Sub

    ''' <summary>
    ''' Fills the header's search-condition area and headings. Condition rows are collected into a
    ''' table, sorted by POSY and written to the label slots by position, so screen position rather
    ''' than item number decides which slot a condition lands in. The radio labels and both heading
    ''' rows are then filled from the global radio and header arrays.
    ''' </summary>
    Private Sub sub検索条件設定処理()
        Dim dtbTitle As New System.Data.DataTable
        Dim orderstr As String
        Dim dtvTitle As DataView
        Dim dtbTitle_New As DataTable
        Dim intmax As Integer
        '１０項目条件設定
        orderstr = " POSY "

        Call subdtbTitle_New_Set(dtbTitle)
        ' intmax starts at -1, and Sub検索条件格納 adds 1 for each stored row, so it ends as the index
        ' of the last row. For example, three stored rows leave it at 2. With no stored row it
        ' stays -1, and the slot loop in Sub検索条件設定 does not run.
        intmax = -1
        Call Sub検索条件格納(dtbTitle, intmax)

        dtvTitle = dtbTitle.DefaultView
        ' Clone copies the columns and their default values but no rows, giving an empty table
        ' with the same schema.
        dtbTitle_New = dtbTitle.Clone

        ' Sorting a DataView does not reorder the table's Rows collection, and Sub検索条件設定 reads
        ' Rows(i) by position. The view's rows are therefore imported into the clone in sorted
        ' order. For example, rows with POSY 30, 10 and 20 are copied as 10, 20, 30, so the POSY
        ' 10 condition goes to slot 1.
        dtvTitle.Sort = orderstr
        For Each dtvTitleRow As DataRowView In dtvTitle

            dtbTitle_New.ImportRow(dtvTitleRow.Row)

        Next

        ' The unsorted table is emptied and the variable now refers to the sorted copy. Both
        ' tables hold the same number of rows, so intmax still matches the last index.
        dtbTitle.Clear()
        dtbTitle = dtbTitle_New
        Call Sub検索条件設定(dtbTitle, intmax)
        dtbTitle = Nothing

        Dim intIndex As Integer

        ' Radio group 2 writes lbl11 here, and group 1 writes lbl12 below. A label is shown when
        ' its group's flag is 1. Its text is the group name, two spaces and the option name picked
        ' by the type from 1 to 8. A type outside 1 to 8 leaves the label visible with its layout
        ' text.
        intIndex = 2
        If gudtラジオボックス項目Data(intIndex).mintFlag = 1 Then
            Me.lbl11.Visible = True
            Select Case gintRbn2_Type
                Case 1
                    Me.lbl11.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm1
                Case 2
                    Me.lbl11.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm2
                Case 3
                    Me.lbl11.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm3
                Case 4
                    Me.lbl11.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm4
                Case 5
                    Me.lbl11.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm5
                Case 6
                    Me.lbl11.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm6
                Case 7
                    Me.lbl11.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm7
                Case 8
                    Me.lbl11.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm8
                Case Else
            End Select
        End If

        ' Same scheme for radio group 1, written into lbl12 and chosen by gintRbn1_Type.
        intIndex = 1

        If gudtラジオボックス項目Data(intIndex).mintFlag = 1 Then
            Me.lbl12.Visible = True
            Select Case gintRbn1_Type
                Case 1
                    Me.lbl12.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm1
                Case 2
                    Me.lbl12.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm2
                Case 3
                    Me.lbl12.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm3
                Case 4
                    Me.lbl12.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm4
                Case 5
                    Me.lbl12.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm5
                Case 6
                    Me.lbl12.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm6
                Case 7
                    Me.lbl12.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm7
                Case 8
                    Me.lbl12.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm8
                Case Else
            End Select
        End If

        ' Radio group 3 goes to lbl13, with the option chosen by gintRbn3_Type.
        intIndex = 3

        If gudtラジオボックス項目Data(intIndex).mintFlag = 1 Then
            Me.lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1
                    Me.lbl13.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm1
                Case 2
                    Me.lbl13.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm2
                Case 3
                    Me.lbl13.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm3
                Case 4
                    Me.lbl13.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm4
                Case 5
                    Me.lbl13.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm5
                Case 6
                    Me.lbl13.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm6
                Case 7
                    Me.lbl13.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm7
                Case 8
                    Me.lbl13.Text = gudtラジオボックス項目Data(intIndex).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intIndex).mstrchkNm8
                Case Else
            End Select
        End If


        ' Header entry 1 fills the first heading row with an offset of two: lblH01 shows HeaderNm3
        ' and lblH13 shows HeaderNm15. lblH07 and lblH08 get their text here even when gintCYOUAI
        ' keeps them hidden.
        intIndex = 1

        Me.lblH01.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3

        Me.lblH02.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4
        Me.lblH03.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5
        Me.lblH04.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6
        Me.lblH05.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7
        Me.lblH06.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8
        Me.lblH07.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9
        Me.lblH08.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm10
        Me.lblH09.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm11
        Me.lblH10.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm12
        Me.lblH11.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm13
        Me.lblH12.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm14
        Me.lblH13.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm15

        ' Header entry 2 fills the second heading row with no offset: lblM01 to lblM20 take
        ' HeaderNm1 to HeaderNm20.
        intIndex = 2
        Me.lblM01.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm1
        Me.lblM02.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm2
        Me.lblM03.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3
        Me.lblM04.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4
        Me.lblM05.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5
        Me.lblM06.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6
        Me.lblM07.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7
        Me.lblM08.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8
        Me.lblM09.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9
        Me.lblM10.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm10
        Me.lblM11.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm11
        Me.lblM12.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm12
        Me.lblM13.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm13
        Me.lblM14.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm14
        Me.lblM15.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm15
        Me.lblM16.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm16
        Me.lblM17.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm17
        Me.lblM18.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm18
        Me.lblM19.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm19
        Me.lblM20.Text = gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm20

    End Sub

    ''' <summary>
    ''' Gives an empty table the five condition columns. Adding a column name that already exists
    ''' throws, so this must run on a table without these columns, as it does on the fresh table in
    ''' sub検索条件設定処理.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbTitle As DataTable)
        dtbTitle.Clear()
        dtbTitle.Columns.Add("NAME", Type.GetType("System.String"))
        dtbTitle.Columns.Add("POSY", Type.GetType("System.Int32"))
        dtbTitle.Columns.Add("FROM", Type.GetType("System.String"))
        dtbTitle.Columns.Add("TO", Type.GetType("System.String"))
        dtbTitle.Columns.Add("TOFLAG", Type.GetType("System.Int32"))
        '条件列にデフォルト値を設定
        dtbTitle.Columns("NAME").DefaultValue = ""
        dtbTitle.Columns("POSY").DefaultValue = 0
        dtbTitle.Columns("FROM").DefaultValue = ""
        dtbTitle.Columns("TO").DefaultValue = ""
        dtbTitle.Columns("TOFLAG").DefaultValue = 0


    End Sub


    ''' <summary>
    ''' Scans the 23 print-range items on gFrmプリント範囲 and appends one row per enabled condition. Each
    ''' row holds the item's POSY, its name with every asterisk removed, and the From and To texts
    ''' from the form. intJ is passed by reference and raised by one per appended row, so the caller
    ''' learns the last row index. Most items qualify when mintFlag is 1; items 1, 6, 7, 8 and 19
    ''' also add a 自由選択 row for flags 10 or 11, and item 2 depends on lbl年月 being visible.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim i As Integer
        Dim dtbTitle_Rowwk As DataRow

        ' Item numbers 1 to 23 index gudt項目Data directly. Each Case handles one item and reads its
        ' own pair of form text boxes.
        For i = 1 To 23
            With gFrmプリント範囲
                Select Case i
                    Case 1
                        '店舗
                        If .gudt項目Data(i).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            ' Replace strips every asterisk from the item name, so *ABC* becomes
                            ' ABC.
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt店舗From.Text
                            If gintIni処理店舗 = 99999 Then
                                dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt店舗To.Text
                                dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                        ' For the store item, a flag of 10 or 11 adds a separate row with the fixed
                        ' text 自由選択 and no To part. This can appear together with the row above when
                        ' a fixed store is set.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = "自由選択"
                            dtbTitle_Rowwk("TO") = ""
                            dtbTitle_Rowwk("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If

                    Case 2
                        ' Item 2 is included whenever lbl年月 on the form is visible, regardless of
                        ' its mintFlag.
                        If gFrmプリント範囲.lbl年月.Visible Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt年月From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt年月To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 3
                        '日付
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' For the date item, the To text and To flag are taken only while
                            ' txt日付To is visible. Otherwise the defaults leave TOFLAG 0 and only
                            ' the From date is shown.
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt日付To.Text
                                dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If

                    Case 4
                        ' Items 4 and 5 follow the plain pattern: flag 1 adds one row with both
                        ' From and To and the item's own To flag.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt大分類To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If

                    Case 5
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt分類From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt分類To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If

                    Case 6
                        '部門
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt部門From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt部門To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                        ' The department item uses the same two-row pattern as the store item.
                        ' Flag 1 adds the From and To row, and flag 10 or 11 adds a 自由選択 row with
                        ' an empty TO and TOFLAG 0. Both tests read the same mintFlag, so at most
                        ' one of them adds a row here.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = "自由選択"
                            dtbTitle_Rowwk("TO") = ""
                            dtbTitle_Rowwk("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 7
                        '仕入先
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt仕入先To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                        ' The supplier item, like the department item, prints 自由選択 in place of a
                        ' range for flags 10 and 11.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = "自由選択"
                            dtbTitle_Rowwk("TO") = ""
                            dtbTitle_Rowwk("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 8
                        'メーカー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                        ' The maker item repeats the same two-row pattern.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = "自由選択"
                            dtbTitle_Rowwk("TO") = ""
                            dtbTitle_Rowwk("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 9
                        'Rem 品番
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            ' Item 9 reads the txt商品 boxes, while item 16 further down reads the
                            ' txt品番 boxes.
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt商品From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt商品To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 10
                        'Rem 得意先
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt得意先To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If

                    Case 11
                        '担当者
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt担当者To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 12
                        'Rem クラス
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txtクラスTo.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If

                    Case 13
                        '委託
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt委託From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt委託To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 14
                        'レポート
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txtレポートTo.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 15
                        'レジ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txtレジTo.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    ' Items 16 to 23 use only the flag-1 pattern, each with its own pair of form
                    ' text boxes.
                    Case 16
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt品番From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt品番To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 17
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txtカラーTo.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 18
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txtサイズTo.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 19
                        '季節
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt季節From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt季節To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                        ' The season item is the last one with a 自由選択 row for flags 10 and 11.
                        If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = "自由選択"
                            dtbTitle_Rowwk("TO") = ""
                            dtbTitle_Rowwk("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 20
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            ' Items 20 to 23 read four separate date-range box pairs: txt年月日 and
                            ' the versions suffixed ２, ３ and ４.
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt年月日To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 21
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 22
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                    Case 23
                        ' Item 23 is the last one scanned; entries in gudt項目Data past 23 are never
                        ' read here.
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            dtbTitle_Rowwk = dtbTitle.NewRow
                            dtbTitle_Rowwk("POSY") = .gudt項目Data(i).mintPosY
                            dtbTitle_Rowwk("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            dtbTitle_Rowwk("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dtbTitle_Rowwk("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dtbTitle_Rowwk("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(dtbTitle_Rowwk)
                        End If
                End Select
            End With
        Next
    End Sub

    ''' <summary>
    ''' Writes the sorted condition rows into the ten label slots by position, from row 0 into slot
    ''' 1 through row 9 into slot 10. The Case comments name the usual conditions, but after the
    ''' POSY sort a slot holds whichever condition sorted into that position. intmax must not exceed
    ''' the last row index, because Rows(i) is read before Select Case. Rows past index 9 are read
    ''' but match no Case, so at most ten conditions appear.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim i As Integer
        Dim dtbTitle_Rowwk As DataRow

        For i = 0 To intmax
            dtbTitle_Rowwk = dtbTitle.Rows(i)
            Select Case i
                Case 0
                    '店舗
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True
                        Me.lbl1To.Visible = True
                        Me.lbl1To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    ' The name and From labels are made visible for every stored row, whatever its
                    ' TOFLAG.
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl1From.Text = CStr(dtbTitle_Rowwk("FROM"))
                ' Slots 2 to 10 repeat the same steps, each on its own set of four labels.
                Case 1
                    '年月
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl2From.Text = CStr(dtbTitle_Rowwk("FROM"))
                Case 2
                    '日付
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    Me.lbl3.Visible = True

                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl3From.Text = CStr(dtbTitle_Rowwk("FROM"))
                Case 3
                    '大分類
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl4From.Text = CStr(dtbTitle_Rowwk("FROM"))
                Case 4
                    '分類
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl5From.Text = CStr(dtbTitle_Rowwk("FROM"))
                Case 5
                    '部門
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl6From.Text = CStr(dtbTitle_Rowwk("FROM"))
                Case 6
                    '仕入先
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl7From.Text = CStr(dtbTitle_Rowwk("FROM"))
                Case 7
                    'メーカー
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl8From.Text = CStr(dtbTitle_Rowwk("FROM"))
                Case 8
                    ''Ｒｅｍ　品番
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl9From.Text = CStr(dtbTitle_Rowwk("FROM"))
                ' Row index 9 is the last one with a Case, so it fills the tenth slot, lbl10.
                Case 9
                    'Rem 得意先
                    If CInt(dtbTitle_Rowwk("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = CStr(dtbTitle_Rowwk("TO"))
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = CStr(dtbTitle_Rowwk("NAME"))
                    Me.lbl10From.Text = CStr(dtbTitle_Rowwk("FROM"))
            End Select
        Next


    End Sub

End Class
