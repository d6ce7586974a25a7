' Plain stand-in for the report engine (namespace DataDynamics.ActiveReports): it reads the
' embedded layout, runs the report's own events, lays the sections onto pages and draws the pages
' on any Graphics. It is no rebuild of the real engine.
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None = 0
        Group = 1
        All = 2
    End Enum

    Public Enum SummaryType
        None = 0
        PageCount = 1
    End Enum

    ''' <summary>A control of a section; sizes in inches from the section's top left.</summary>
    Public Class ARControl
        Public Name As String = ""
        Public Visible As Boolean = True
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
        Public Text As String = ""
        ''' <summary>The field whose value the engine writes into Text when the section prints.</summary>
        Public DataField As String = ""
        Public Alignment As StringAlignment = StringAlignment.Near
        Public FontSize As Single = 8
        Public FontBold As Boolean
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        ''' <summary>PageCount: the page number when SummaryRunning is All, else the page count.</summary>
        Public SummaryType As SummaryType
        Public SummaryRunning As SummaryRunning
    End Class

    ''' <summary>A line from (Left, Top) to (Left + Width, Top + Height).</summary>
    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Name As String = ""
        Public Height As Single
        Public Visible As Boolean = True
        Public BackColor As Color = Color.Empty
        ''' <summary>The field a group header groups on.</summary>
        Public DataField As String = ""
        Public Controls As New List(Of ARControl)
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Public Event BeforePrint(ByVal sender As Object, ByVal e As EventArgs)
        Friend mrpt As ActiveReport

        Friend Sub subFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub

        Friend Sub subBeforePrint()
            RaiseEvent BeforePrint(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class
    Public Class GroupHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
        ''' <summary>Keeps a bookmark to the page this detail is printed on.</summary>
        Public Sub AddBookmark(ByVal strText As String)
            mrpt.Bookmarks.Add(New ARBookmark With {.Text = strText, .PageIndex = mrpt.Pages.Count - 1})
        End Sub
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class

    Public Class Field
        Public Value As Object
    End Class

    Public Class FieldCollection
        Friend mdic As New Dictionary(Of String, Field)
        Public Sub Add(ByVal strName As String)
            mdic(strName) = New Field
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
    End Class

    Public Class ARBookmark
        Public Text As String
        Public PageIndex As Integer
    End Class

    Public Enum ARItemKind
        Text = 0
        Line = 1
        Fill = 2
    End Enum

    ''' <summary>One thing drawn on a page, in inches from the paper's top left.</summary>
    Public Class ARPageItem
        Public Kind As ARItemKind
        ''' <summary>The control's name (the section's name for a fill).</summary>
        Public Name As String
        Public Text As String
        Public Bounds As RectangleF
        Public Color As Color = Color.Black
        Public Alignment As StringAlignment
        Public FontSize As Single
        Public FontBold As Boolean
    End Class

    Public Class ARPage
        Public Items As New List(Of ARPageItem)
        ''' <summary>The texts drawn on the page, in drawing order.</summary>
        Public ReadOnly Property Texts As List(Of String)
            Get
                Return Items.Where(Function(it) it.Kind = ARItemKind.Text).Select(Function(it) it.Text).ToList()
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            ''' <summary>True unless the handler sets it False for a record.</summary>
            Public EOF As Boolean = True
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Fields As New FieldCollection
        ''' <summary>The pages Run made; DrawPage draws them.</summary>
        Public Pages As New List(Of ARPage)
        Public Bookmarks As New List(Of ARBookmark)
        ''' <summary>Paper and margins in inches, from the layout.</summary>
        Public PageWidth As Single
        Public PageHeight As Single
        Public MarginLeft As Single
        Public MarginTop As Single
        Public MarginBottom As Single

        Private mlstSections As New List(Of Section)
        Private mpagCur As ARPage
        Private msngY As Single
        Private mlstPageNo As New List(Of KeyValuePair(Of ARPageItem, Integer))

        ''' <summary>Reads the layout embedded in typ's assembly under strName.</summary>
        Public Sub LoadLayout(ByVal typ As Type, ByVal strName As String)
            Dim xdc As New XmlDocument
            Using stm As IO.Stream = typ.Assembly.GetManifestResourceStream(strName)
                xdc.Load(stm)
            End Using
            With xdc.DocumentElement
                PageWidth = CSng(Val(.GetAttribute("PageWidth")))
                PageHeight = CSng(Val(.GetAttribute("PageHeight")))
                MarginLeft = CSng(Val(.GetAttribute("MarginLeft")))
                MarginTop = CSng(Val(.GetAttribute("MarginTop")))
                MarginBottom = CSng(Val(.GetAttribute("MarginBottom")))
            End With
            mlstSections.Clear()
            For Each xelS As XmlElement In xdc.DocumentElement.SelectNodes("Section")
                Dim sec As Section
                Select Case xelS.GetAttribute("Type")
                    Case "PageHeader" : sec = New PageHeader
                    Case "GroupHeader" : sec = New GroupHeader
                    Case "Detail" : sec = New Detail
                    Case "GroupFooter" : sec = New GroupFooter
                    Case Else : sec = New PageFooter
                End Select
                sec.mrpt = Me
                sec.Name = xelS.GetAttribute("Name")
                sec.Height = CSng(Val(xelS.GetAttribute("Height")))
                sec.DataField = xelS.GetAttribute("DataField")
                For Each xelC As XmlElement In xelS.SelectNodes("Control")
                    Dim ctl As ARControl
                    Select Case xelC.GetAttribute("Type")
                        Case "Label" : ctl = New Label
                        Case "TextBox" : ctl = New TextBox
                        Case Else : ctl = New Line
                    End Select
                    ctl.Name = xelC.GetAttribute("Name")
                    ctl.Left = CSng(Val(xelC.GetAttribute("Left")))
                    ctl.Top = CSng(Val(xelC.GetAttribute("Top")))
                    ctl.Width = CSng(Val(xelC.GetAttribute("Width")))
                    ctl.Height = CSng(Val(xelC.GetAttribute("Height")))
                    ctl.Text = xelC.GetAttribute("Text")
                    ctl.DataField = xelC.GetAttribute("DataField")
                    ctl.Visible = (xelC.GetAttribute("Visible") <> "False")
                    If xelC.GetAttribute("Align") = "Right" Then ctl.Alignment = StringAlignment.Far
                    If xelC.GetAttribute("Align") = "Center" Then ctl.Alignment = StringAlignment.Center
                    If xelC.HasAttribute("FontSize") Then ctl.FontSize = CSng(Val(xelC.GetAttribute("FontSize")))
                    ctl.FontBold = (xelC.GetAttribute("Bold") = "True")
                    If TypeOf ctl Is TextBox Then
                        If xelC.GetAttribute("SummaryType") = "PageCount" Then CType(ctl, TextBox).SummaryType = SummaryType.PageCount
                        If xelC.GetAttribute("SummaryRunning") = "All" Then CType(ctl, TextBox).SummaryRunning = SummaryRunning.All
                    End If
                    sec.Controls.Add(ctl)
                Next
                mlstSections.Add(sec)
            Next
        End Sub

        Public Function Sections(ByVal strName As String) As Section
            Return mlstSections.Find(Function(sec) sec.Name = strName)
        End Function

        ''' <summary>
        ''' Runs the report and makes its pages. Order of events, as the report's handlers rely on:
        ''' DataInitialize once; then per record: FetchData (it sets the fields and Detail.Visible);
        ''' when a group's DataField value differs from the one its header last printed (or on the
        ''' first record), the footers of the ended groups print, innermost first, bound to the
        ''' previous record's values (so GrpFDENP shows the totals of the slip that just ended), and
        ''' then the headers from that group inwards, outermost first, bound to this record
        ''' (GrpHead, then GrpHDENP with its Format and BeforePrint); then Detail. Each printed
        ''' section: fields bound into its controls' Text, Format, BeforePrint, drawn. A section
        ''' that is not Visible is skipped with no events (a slip header row hides Detail, so no
        ''' line and no Detail.Format for it). At EOF the open groups' footers print with the last
        ''' record's values. A page starts with the page header; a section that does not fit above
        ''' the page footer starts the next page.
        ''' </summary>
        Public Sub Run()
            Dim lstHead As List(Of Section) = mlstSections.Where(Function(sec) TypeOf sec Is GroupHeader).ToList()
            Dim lstFoot As List(Of Section) = mlstSections.Where(Function(sec) TypeOf sec Is GroupFooter).ToList()
            Dim secDetail As Section = mlstSections.Find(Function(sec) TypeOf sec Is Detail)
            Dim strKey(lstHead.Count - 1) As String
            Dim dicPrev As Dictionary(Of String, Object) = Nothing
            Dim eArgs As FetchEventArgs

            Pages.Clear()
            Bookmarks.Clear()
            mlstPageNo.Clear()
            mpagCur = Nothing
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do
                eArgs = New FetchEventArgs
                RaiseEvent FetchData(Me, eArgs)
                If eArgs.EOF Then Exit Do
                Dim dicNow As Dictionary(Of String, Object) = fncValues()
                Dim intBreak As Integer = lstHead.Count
                For k As Integer = lstHead.Count - 1 To 0 Step -1
                    If dicPrev Is Nothing OrElse CStr(dicNow(lstHead(k).DataField)) <> strKey(k) Then intBreak = k
                Next
                If dicPrev IsNot Nothing Then
                    ' The footer of header k is the k-th footer counted from the last.
                    For k As Integer = lstHead.Count - 1 To intBreak Step -1
                        subPrintSection(lstFoot(lstFoot.Count - 1 - k), dicPrev)
                    Next
                End If
                For k As Integer = intBreak To lstHead.Count - 1
                    strKey(k) = CStr(dicNow(lstHead(k).DataField))
                    subPrintSection(lstHead(k), dicNow)
                Next
                subPrintSection(secDetail, dicNow)
                dicPrev = dicNow
            Loop
            If dicPrev IsNot Nothing Then
                For k As Integer = lstHead.Count - 1 To 0 Step -1
                    subPrintSection(lstFoot(lstFoot.Count - 1 - k), dicPrev)
                Next
            End If
            If mpagCur IsNot Nothing Then subEndPage()
            For Each kvp As KeyValuePair(Of ARPageItem, Integer) In mlstPageNo
                kvp.Key.Text = CStr(If(kvp.Value < 0, Pages.Count, kvp.Value + 1))
            Next
        End Sub

        Private Function fncValues() As Dictionary(Of String, Object)
            Return Fields.mdic.ToDictionary(Function(kvp) kvp.Key, Function(kvp) kvp.Value.Value)
        End Function

        Private Function fncFooterHeight() As Single
            Dim sec As Section = mlstSections.Find(Function(s) TypeOf s Is PageFooter)
            Return If(sec IsNot Nothing AndAlso sec.Visible, sec.Height, 0)
        End Function

        Private Sub subPrintSection(ByVal sec As Section, ByVal dicVal As Dictionary(Of String, Object))
            If sec Is Nothing OrElse Not sec.Visible Then Exit Sub
            For Each ctl As ARControl In sec.Controls
                If ctl.DataField <> "" Then ctl.Text = CStr(dicVal(ctl.DataField))
            Next
            If TypeOf sec Is PageHeader OrElse TypeOf sec Is PageFooter Then
                subDraw(sec)
                Exit Sub
            End If
            If mpagCur Is Nothing OrElse msngY + sec.Height > PageHeight - MarginBottom - fncFooterHeight() Then
                If mpagCur IsNot Nothing Then subEndPage()
                mpagCur = New ARPage
                Pages.Add(mpagCur)
                msngY = MarginTop
                subPrintSection(mlstSections.Find(Function(s) TypeOf s Is PageHeader), fncValues())
            End If
            subDraw(sec)
        End Sub

        Private Sub subEndPage()
            msngY = PageHeight - MarginBottom - fncFooterHeight()
            subPrintSection(mlstSections.Find(Function(s) TypeOf s Is PageFooter), fncValues())
        End Sub

        ''' <summary>Raises Format and BeforePrint and puts the section's visible controls at msngY.</summary>
        Private Sub subDraw(ByVal sec As Section)
            sec.subFormat()
            sec.subBeforePrint()
            If Not sec.BackColor.IsEmpty Then
                mpagCur.Items.Add(New ARPageItem With {.Kind = ARItemKind.Fill, .Name = sec.Name, .Color = sec.BackColor,
                                  .Bounds = New RectangleF(MarginLeft, msngY, PageWidth - MarginLeft * 2, sec.Height)})
            End If
            For Each ctl As ARControl In sec.Controls
                If Not ctl.Visible Then Continue For
                Dim itm As New ARPageItem With {.Kind = If(TypeOf ctl Is Line, ARItemKind.Line, ARItemKind.Text), .Name = ctl.Name,
                    .Text = ctl.Text, .Alignment = ctl.Alignment, .FontSize = ctl.FontSize, .FontBold = ctl.FontBold,
                    .Bounds = New RectangleF(MarginLeft + ctl.Left, msngY + ctl.Top, ctl.Width, ctl.Height)}
                If TypeOf ctl Is TextBox AndAlso CType(ctl, TextBox).SummaryType = SummaryType.PageCount Then
                    mlstPageNo.Add(New KeyValuePair(Of ARPageItem, Integer)(itm, If(CType(ctl, TextBox).SummaryRunning = SummaryRunning.All, Pages.Count - 1, -1)))
                End If
                mpagCur.Items.Add(itm)
            Next
            msngY += sec.Height
        End Sub

        ''' <summary>
        ''' Draws page intPage (0 based) on g at the paper's scale, g.DpiX pixels an inch, in
        ''' IPAGothic.
        ''' </summary>
        Public Sub DrawPage(ByVal g As Graphics, ByVal intPage As Integer)
            Dim sngDpi As Single = g.DpiX
            g.PageUnit = GraphicsUnit.Pixel
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Using pen As New Pen(Color.Black, sngDpi / 100), sfm As New StringFormat(StringFormatFlags.NoWrap)
                sfm.LineAlignment = StringAlignment.Center
                For Each itm As ARPageItem In Pages(intPage).Items
                    Dim rct As New RectangleF(itm.Bounds.X * sngDpi, itm.Bounds.Y * sngDpi, itm.Bounds.Width * sngDpi, itm.Bounds.Height * sngDpi)
                    Select Case itm.Kind
                        Case ARItemKind.Fill
                            Using brs As New SolidBrush(itm.Color)
                                g.FillRectangle(brs, rct)
                            End Using
                        Case ARItemKind.Line
                            g.DrawLine(pen, rct.Left, rct.Top, rct.Right, rct.Bottom)
                        Case Else
                            sfm.Alignment = itm.Alignment
                            Using fnt As New Font("IPAGothic", itm.FontSize * sngDpi / 72, If(itm.FontBold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
                                g.DrawString(itm.Text, fnt, Brushes.Black, rct, sfm)
                            End Using
                    End Select
                Next
            End Using
        End Sub
    End Class

End Namespace
