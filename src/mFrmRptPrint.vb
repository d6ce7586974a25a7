Imports System.Drawing.Printing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

''' <summary>
''' The report output form. When shown it runs RptYA0304_Out and, by gintPrintType, shows the
''' pages until closed (1), prints them on gstrPrinterNm or the default printer (2), or writes
''' them into the PDF file gobjCommDB.mstrCSV_Write_File_Name (3).
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    ''' <summary>The report of the last showing, with its pages.</summary>
    Public mrptOut As RptYA0304_Out
    ''' <summary>The page shown in the viewer (0 based).</summary>
    Public mintPage As Integer
    Private mpnlView As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
    Private mpicPage As New PictureBox With {.SizeMode = PictureBoxSizeMode.AutoSize}
    Private mintPrintPage As Integer

    Public Sub New()
        Me.Text = gHeaderTitle
        Me.KeyPreview = True
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(1180, 900)
        mpnlView.Controls.Add(mpicPage)
        Me.Controls.Add(mpnlView)
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        gcntFP = gFrmプリント範囲.CntFP
        mrptOut = New RptYA0304_Out
        mrptOut.Run()
        Select Case gintPrintType
            Case 1
                subPage_Disp(0)
            Case 2
                subPrint()
                Me.Close()
            Case 3
                subPDF_Write()
                Me.Close()
        End Select
    End Sub

    ''' <summary>Draws page intPage into the viewer at 96 dpi.</summary>
    Private Sub subPage_Disp(ByVal intPage As Integer)
        Dim bmp As Bitmap = fncPage_Bitmap(intPage, 96)
        If mpicPage.Image IsNot Nothing Then mpicPage.Image.Dispose()
        mpicPage.Image = bmp
        mintPage = intPage
        Me.Text = gHeaderTitle & "  " & (intPage + 1) & " / " & mrptOut.Pages.Count
    End Sub

    Private Function fncPage_Bitmap(ByVal intPage As Integer, ByVal intDpi As Integer) As Bitmap
        Dim bmp As New Bitmap(CInt(mrptOut.PageWidth * intDpi), CInt(mrptOut.PageHeight * intDpi))
        bmp.SetResolution(intDpi, intDpi)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            mrptOut.DrawPage(g, intPage)
        End Using
        Return bmp
    End Function

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If mrptOut Is Nothing Then Exit Sub
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.PageDown
                If mintPage < mrptOut.Pages.Count - 1 Then subPage_Disp(mintPage + 1)
            Case Keys.PageUp
                If mintPage > 0 Then subPage_Disp(mintPage - 1)
        End Select
    End Sub

    ''' <summary>Prints every page, A4 landscape, on gstrPrinterNm (the default printer when empty).</summary>
    Private Sub subPrint()
        Using pdc As New PrintDocument
            If gstrPrinterNm <> "" Then pdc.PrinterSettings.PrinterName = gstrPrinterNm
            pdc.DocumentName = gHeaderTitle
            pdc.PrintController = New StandardPrintController
            pdc.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
            pdc.DefaultPageSettings.Landscape = True
            mintPrintPage = 0
            AddHandler pdc.PrintPage, AddressOf subPrintPage
            pdc.Print()
        End Using
    End Sub

    ''' <summary>
    ''' Draws the page as a 200 dpi image of DrawPage: the printer's Graphics under Mono places text
    ''' in other units than lines, an image it places right.
    ''' </summary>
    Private Sub subPrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        e.Graphics.PageUnit = GraphicsUnit.Display
        Using bmp As Bitmap = fncPage_Bitmap(mintPrintPage, 200)
            e.Graphics.DrawImage(bmp, 0, 0, mrptOut.PageWidth * 100, mrptOut.PageHeight * 100)
        End Using
        mintPrintPage += 1
        e.HasMorePages = (mintPrintPage < mrptOut.Pages.Count)
    End Sub

    ''' <summary>Writes one page image a page, at 150 dpi, into the chosen PDF file.</summary>
    Private Sub subPDF_Write()
        Using pdf As New PdfDocument
            For intPage As Integer = 0 To mrptOut.Pages.Count - 1
                Dim pag As PdfPage = pdf.AddPage()
                pag.Width = XUnit.FromInch(mrptOut.PageWidth)
                pag.Height = XUnit.FromInch(mrptOut.PageHeight)
                Using bmp As Bitmap = fncPage_Bitmap(intPage, 150), stm As New MemoryStream, xgr As XGraphics = XGraphics.FromPdfPage(pag)
                    bmp.Save(stm, Imaging.ImageFormat.Png)
                    xgr.DrawImage(XImage.FromStream(stm), 0, 0, pag.Width.Point, pag.Height.Point)
                End Using
            Next
            pdf.Save(gobjCommDB.mstrCSV_Write_File_Name)
        End Using
    End Sub

End Class
