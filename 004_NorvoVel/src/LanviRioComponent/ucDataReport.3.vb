' Previews a multi-page report on picPaper inside the scrolling pnlPaper and prints it through
' pdocDrawOutput. Page buttons, menu items and GoPage all end up setting cboPage.SelectedIndex,
' and its change handler updates PageCurNo_A, the page label and the enable states, then repaints.
' Screen painting and printing both go through StartDrawing, which runs the draw and fill pair for
' the current report style. Zoom text becomes a scale in GetZoomScale, Zoom resizes picPaper, and
' LocatePaper then positions it and its shadow. A print job carries its state in BeginPageNo,
' EndPageNo and PrintAmount, which are set before Print, copied into counters in BeginPrint, used
' up in PrintPage and reset in EndPrint.
Imports System.Math

Namespace LanviRioComponent
Partial Public Class ucDataReport
    Inherits System.Windows.Forms.UserControl


#Region " Windows 窗体设计器生成的代码 "

    ''' <summary>
    ''' Per-row heights and per-column widths, indexed like Cells; CombineCell sums them over a span
    ''' to size a merged cell.
    ''' </summary>
    Private ColWidth(), RowHeight() As Single
    ''' <summary>
    ''' Report grid indexed (row, column); CombineCell and DrawReportBorder read each cell's Left,
    ''' Top, Width and Height.
    ''' </summary>
    Private Cells(,) As Cell
    Private frmPrintDialog As frmPrintDialog
    Private GraphicPaper As Graphics
    ''' <summary>
    ''' Written by DrawBaseStyle: zoomed pixels when previewing, millimetres when printing.
    ''' </summary>
    Private PageFrameRect As RectangleF
    ''' <summary>
    ''' Both at -1 means print only the current page; any other pair is a 1-based inclusive page
    ''' range for PrintPage.
    ''' </summary>
    Private BeginPageNo, EndPageNo As Integer
    Private PrintAmount As Integer
    ''' <summary>
    ''' Point where the right button went down, in pnlPaper client coordinates; it is the origin for
    ''' drag panning in picPaper_MouseMove.
    ''' </summary>
    Private ClickPaintPos As Point
    ''' <summary>
    ''' PrintCount is the last page printed in range mode; PrintAmountCount is how many copies
    ''' remain, counted down in PrintPage.
    ''' </summary>
    Private PrintCount, PrintAmountCount As Integer

    ''' <summary>
    ''' Disables the next-page menu item when this move lands on the last page, and enables the
    ''' previous-page item based on btnPre's state. The cboPage change that GoPage triggers then
    ''' recomputes every state through InitSkipPage.
    ''' </summary>
    Private Sub mnuNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNextPage.Click
        Try
            If PageCurNo_A + 1 = PageTotal_A Then
                mnuNextPage.Enabled = False
            End If
            If btnPre.Enabled = False Then
                mnuPrePage.Enabled = True
            End If
            GoPage(PageCurNo_A + 1)
        Catch ex As Exception
            MsgBox("ucDrawingOutput:mnuNextPage:" & ex.Message)
        End Try
    End Sub

  
    ''' <summary>
    ''' The -1 pair selects PrintPage's current-page branch, and a copy count of 1 prints one sheet.
    ''' </summary>
    Private Sub mnuPrintCurPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintCurPage.Click
        BeginPageNo = -1
        EndPageNo = -1
        PrintAmount = 1
        pdocDrawOutput.Print()
    End Sub

    ''' <summary>
    ''' Runs only after initialization. It fits the whole page using the "整页" option, sizes picPaper
    ''' from the page bounds, and calls LocatePaper after the resize so the paper is positioned by
    ''' its new size.
    ''' </summary>
    Private Sub ucDrawingOutput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            picPaper.Parent = pnlPaper
            If Initialed = True Then
                CurZoomScale_A = GetZoomScale("整页")
                picPaper.Width = CurPageBound.Width * CurZoomScale_A
                picPaper.Height = CurPageBound.Height * CurZoomScale_A
                LocatePaper()
                InitSkipPage()
            End If
        Catch ex As Exception
            MsgBox("ucReport:Load:" & ex.Message)
        End Try
    End Sub

    Private Sub ucDataReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Puts the button's right edge at the control's centre: a width of 800 and a button of 80
        ' give Left 320, right edge 400.
        btnClose.Left = Me.Width / 2 - btnClose.Width
    End Sub


    ''' <summary>
    ''' PageUnit is set to Millimeter and then straight to Pixel, so preview drawing uses pixels.
    ''' GraphicPaper holds the event's Graphics, which is valid only while this Paint runs.
    ''' </summary>
    Private Sub picPaper_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picPaper.Paint
        If Initialed = True Then
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            GraphicPaper = e.Graphics
            GraphicPaper.PageUnit = GraphicsUnit.Pixel
            StartDrawing(GraphicPaper, PageCurNo_A, ReportStyle_A)
        End If
    End Sub

    ''' <summary>
    ''' Right-drag panning. Context menus are detached so releasing after a drag shows no menu, and
    ''' each move scrolls by a third of the pointer's distance from the press point.
    ''' </summary>
    Private Sub picPaper_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPaper.MouseMove
        Try
            If e.Button = MouseButtons.Right Then
                picPaper.ContextMenu = Nothing
                pnlPaper.ContextMenu = Nothing
                picPaper.Cursor = Cursors.SizeAll
                Dim mouseLocation As Point
                mouseLocation = MousePosition
                mouseLocation = pnlPaper.PointToClient(mouseLocation)
                ' AutoScrollPosition reads back negative, so Abs turns it into a positive offset.
                ' Example: press X 100, pointer X 160, scroll -50 gives 60/3 + 50 = 70.
                mouseLocation.X = (CInt(mouseLocation.X - ClickPaintPos.X) / 3) + Abs(pnlPaper.AutoScrollPosition.X)
                mouseLocation.Y = CInt(CInt(mouseLocation.Y - ClickPaintPos.Y) / 3 + Abs(pnlPaper.AutoScrollPosition.Y))
                pnlPaper.AutoScrollPosition = mouseLocation
                Me.Refresh()
            End If
        Catch ex As Exception
            MsgBox("ucDrawingOutput:picPaper_MouseMove:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A right press re-attaches the context menu so a click without a drag still shows it, and
    ''' records the press point in the same panel frame that MouseMove uses.
    ''' </summary>
    Private Sub picPaper_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPaper.MouseDown
        If e.Button = MouseButtons.Right Then
            picPaper.ContextMenu = cmnuRightClick
            pnlPaper.ContextMenu = cmnuRightClick
            ClickPaintPos = MousePosition
            ClickPaintPos = pnlPaper.PointToClient(ClickPaintPos)
        Else
            picPaper.ContextMenu = Nothing
        End If
    End Sub

    Private Sub picPaper_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPaper.MouseUp
        picPaper.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Opens the printer setup dialog next to the printer button with the current shared settings.
    ''' If it is not cancelled, the layout is rebuilt at 100% with Initialed cleared, and the zoom
    ''' chosen in the combo is then applied again.
    ''' </summary>
    Private Sub btnPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinter.Click
        Try
            Me.frmPrintDialog.ucpdlgPrinter.PrinterSet = Common.PrintingSet_A
            Me.frmPrintDialog.ucpdlgPrinter.isReportForTextSet = True
            Dim ParentFormLoc As Point
            ParentFormLoc = pnlPaper.PointToScreen(pnlPaper.Location)
            ParentFormLoc.X = ParentFormLoc.X + btnPrinter.Left
            Me.frmPrintDialog.Location = ParentFormLoc
            Me.frmPrintDialog.ucpdlgPrinter.PaperOrientEnable = True
            Me.frmPrintDialog.ShowDialog()
            If Common.PrintSettingCancel = False Then
                Zoom("100%")
                Initialed = False
                Initial()
                Zoom(cboZoom.Text)
            End If
        Catch ex As Exception
            MsgBox("ucDrawingOutput:btnPrinter_Click:" & ex.Message)
        End Try
    End Sub

    Private Sub cboZoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZoom.SelectedIndexChanged
        ' Before initialization the page bounds are not set up, so zoom changes are ignored.
        If Initialed = True Then 'picPaper_Paint事件需要用到CurZoomScale 变量
            Zoom(cboZoom.Text)
        End If
    End Sub

    ''' <summary>
    ''' Asks for all pages, a range or the current page, plus a copy count. It maps the choice onto
    ''' BeginPageNo/EndPageNo (current page = -1 pair) and starts the print; nothing prints if the
    ''' dialog is cancelled.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Me.frmPrintSet.MaxPage = PageTotal_A
            Me.frmPrintSet.Text = "选择打印页面"
            Me.frmPrintSet.lblAmount.Visible = True
            Me.frmPrintSet.udAmount.Visible = True
            Me.frmPrintSet.ShowDialog()
            If frmPrintSet.PrintingCancel = False Then
                If frmPrintSet.PrintAllPage = True Then
                    BeginPageNo = 1
                    EndPageNo = PageTotal_A
                ElseIf frmPrintSet.PrintRangePage = True Then
                    BeginPageNo = frmPrintSet.PrintBegin
                    EndPageNo = frmPrintSet.PrintEnd
                ElseIf Me.frmPrintSet.PrintCurPage = True Then
                    BeginPageNo = -1
                    EndPageNo = -1
                End If
                PrintAmount = frmPrintSet.PrintAmount
                pdocDrawOutput.Print()
            End If
        Catch ex As Exception
            pdocDrawOutput.Dispose()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every page change funnels through here. It converts the zero-based index to a 1-based page
    ''' number, updates the label, and then InitSkipPage resets all eight navigation controls before
    ''' the repaint draws the new page.
    ''' </summary>
    Private Sub cboPage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPage.SelectedIndexChanged
        Try
            PageCurNo_A = cboPage.SelectedIndex + 1
            ' With one page the first branch wins, leaving previous enabled; InitSkipPage then
            ' disables it, because index 0 is both the first and the last index.
            If PageCurNo_A = PageTotal_A Then '到了末尾
                btnNext.Enabled = False
                btnPre.Enabled = True
            ElseIf PageCurNo_A = 1 Then  '到了页首
                btnPre.Enabled = False
                btnNext.Enabled = True
            Else
                btnPre.Enabled = True
                btnNext.Enabled = True
            End If
            lblPage.Text = "第" & PageCurNo_A & "页  共" & PageTotal_A & "页"
            InitSkipPage()
            Me.Refresh()
        Catch ex As Exception
            MsgBox("ucDataReport:cboPage_SelectedIndexChanged:" & ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent ClosePreview()

    End Sub
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        RaiseEvent SaveAsExcel()
    End Sub
    ''' <summary>
    ''' Disables next when stepping onto the last page and re-enables previous; GoPage does the
    ''' actual move.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            If PageCurNo_A + 1 = PageTotal_A Then
                btnNext.Enabled = False
            End If
            If btnPre.Enabled = False Then
                btnPre.Enabled = True
            End If
            GoPage(PageCurNo_A + 1)
        Catch ex As Exception
            MsgBox("ucDrawingOutput:btnNext:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to the final page and sets the button pair for the end position.
    ''' </summary>
    Private Sub btnLastPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastPage.Click
        Try
            GoPage(PageTotal_A)
            btnNext.Enabled = False
            btnPre.Enabled = True
        Catch ex As Exception
            MsgBox("ucDrawingOutput:btnLastPage:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Disables previous when stepping onto page 1; next is always left enabled after moving back.
    ''' </summary>
    Private Sub btnPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPre.Click
        Try
            If PageCurNo_A - 1 = 1 Then
                btnPre.Enabled = False
            Else
            End If
            GoPage(PageCurNo_A - 1)
            If btnNext.Enabled = False Then
                btnNext.Enabled = True
            Else
            End If
        Catch ex As Exception
            MsgBox("ucDrawingOutput:btnPre:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to page 1 and sets the button pair for the start position.
    ''' </summary>
    Private Sub btnFirstPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirstPage.Click
        Try
            GoPage(1)
            btnPre.Enabled = False
            btnNext.Enabled = True
        Catch ex As Exception
            MsgBox("cuDrawingOutPut:btnFist:btnFistPage" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Called once per sheet. In current-page mode it prints PageCurNo_A and counts copies down:
    ''' with PrintAmount 3 the counter goes 2, 1, 0, giving three sheets. In range mode it advances
    ''' PrintCount, and when it reaches EndPageNo it uses up one copy and rewinds to the start of
    ''' the range.
    ''' </summary>
    Private Sub pdocDrawOutput_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdocDrawOutput.PrintPage
        Try
            ' Lets pending UI messages run between sheets.
            Application.DoEvents()
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            If BeginPageNo <= 0 AndAlso EndPageNo <= 0 Then
                PrintAmountCount = PrintAmountCount - 1
                ' The document name becomes the sheet total as text, here just the copy count.
                pdocDrawOutput.DocumentName = PrintAmount
                StartDrawing(e.Graphics, PageCurNo_A, ReportStyle_A, True)
                If PrintAmountCount > 0 Then
                    e.HasMorePages = True
                Else
                    e.HasMorePages = False
                End If
            Else
                ' Sheets in the range times copies: Begin 2, End 4, two copies gives 3 × 2 = 6.
                pdocDrawOutput.DocumentName = (Abs(EndPageNo - BeginPageNo) + 1) * PrintAmount
                PrintCount = PrintCount + 1
                StartDrawing(e.Graphics, PrintCount, ReportStyle_A, True)
                If PrintCount >= EndPageNo Then
                    PrintAmountCount = PrintAmountCount - 1
                    If PrintAmountCount > 0 Then
                        ' Rewinds so the next call prints BeginPageNo again. Begin 2, End 4 with
                        ' two copies prints 2, 3, 4, 2, 3, 4.
                        PrintCount = BeginPageNo - 1
                        e.HasMorePages = True
                    Else
                        e.HasMorePages = False
                    End If
                Else
                    e.HasMorePages = True
                End If
            End If
        Catch ex As Exception
            MsgBox("ucDrawingOutput:DrawingStart:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Starts each job's counters fresh, so BeginPageNo and PrintAmount must be set before Print is
    ''' called. In current-page mode PrintCount starts at -2 and is never read.
    ''' </summary>
    Private Sub pdocDrawOutput_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdocDrawOutput.BeginPrint
        pdocDrawOutput.DocumentName = ""
        PrintCount = BeginPageNo - 1
        PrintAmountCount = PrintAmount
    End Sub

    ''' <summary>
    ''' Restores the current-page sentinel after every job.
    ''' </summary>
    Private Sub pdocDrawOutput_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdocDrawOutput.EndPrint
        BeginPageNo = -1
        EndPageNo = -1
    End Sub

    ''' <summary>
    ''' Derives the enable state of the four buttons and four menu items from cboPage's position.
    ''' With no items everything is disabled; index 0 disables the backward controls, and the last
    ''' index disables the forward ones.
    ''' </summary>
    Private Sub InitSkipPage()
        Try
            If cboPage.Items.Count <= 0 Then
                mnuFirstPage.Enabled = False
                mnuLastPage.Enabled = False
                mnuPrePage.Enabled = False
                mnuNextPage.Enabled = False
                btnFirstPage.Enabled = False
                btnPre.Enabled = False
                btnNext.Enabled = False
                btnLastPage.Enabled = False
                Exit Sub
            Else
                If cboPage.SelectedIndex = 0 Then
                    mnuFirstPage.Enabled = False
                    mnuPrePage.Enabled = False
                    btnFirstPage.Enabled = False
                    btnPre.Enabled = False
                Else
                    mnuFirstPage.Enabled = True
                    mnuPrePage.Enabled = True
                    btnFirstPage.Enabled = True
                    btnPre.Enabled = True
                End If
                If cboPage.SelectedIndex = cboPage.Items.Count - 1 Then
                    mnuLastPage.Enabled = False
                    mnuNextPage.Enabled = False
                    btnNext.Enabled = False
                    btnLastPage.Enabled = False
                Else
                    mnuLastPage.Enabled = True
                    mnuNextPage.Enabled = True
                    btnNext.Enabled = True
                    btnLastPage.Enabled = True
                End If
            End If

        Catch ex As Exception
            MsgBox("ucDrawingOutput:InitRightMenu:" & ex.Message)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Turns zoom text into a scale factor. "150%" gives 1.5, and percentages below 10 are raised
    ''' to 10, so "5%" gives 0.1. "整页" fits the page to the panel, and any other text is read as a
    ''' bare percentage, so "80" gives 0.8.
    ''' </summary>
    Protected Function GetZoomScale(ByVal pZoom As String) As Single
        Try
            Dim strZoom, sPercent As String
            Dim sglPercent As Single
            sPercent = pZoom
            ' IndexOf > 0 requires digits before the '%', so text starting with '%' falls through
            ' to the numeric parse and its error path.
            If sPercent.IndexOf("%") > 0 Then
                strZoom = sPercent.Substring(0, sPercent.IndexOf("%"))
                If CSng(strZoom) < 10 Then
                    strZoom = "10"
                Else
                End If
                sglPercent = CSng(strZoom) / 100
            Else
                If sPercent = "整页" Then
                    If pdocDrawOutput.DefaultPageSettings.Landscape Then
                        ' Fits the panel with a margin. A portrait panel 700 high and a page bound
                        ' 1100 high give 660 / (1100 / 0.96) ≈ 0.576.
                        strZoom = (pnlPaper.Size.Width - 60) / (CurPageBound.Width / 0.96!)
                    Else
                        strZoom = (pnlPaper.Size.Height - 40) / (CurPageBound.Height / 0.96!)
                    End If
                    sglPercent = CSng(strZoom)
                Else
                    strZoom = (CDbl(pZoom) / 100)
                    sglPercent = CSng(strZoom)
                End If
            End If
            Return sglPercent
        Catch ex As Exception
            MsgBox("ucDrawingOutput:GetZoomScale:" & ex.Message)
            ' On a parse failure it shows a message and falls back to 100%.
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Errors are skipped, so the remaining layout steps still run; the refresh repaints at the new
    ''' scale.
    ''' </summary>
    Private Sub Zoom(ByVal pZoom As String)
        On Error Resume Next
        CurZoomScale = GetZoomScale(pZoom)
        picPaper.Width = CurPageBound.Width * CurZoomScale
        picPaper.Height = CurPageBound.Height * CurZoomScale
        LocatePaper()
        picPaper.Refresh()
    End Sub

    ''' <summary>
    ''' Merges a rectangular range into its top-left cell. It first redraws each covered cell with
    ''' its pen set to white, then restores the anchor's saved pen colour. The anchor is sized to
    ''' the summed spans and drawn again. Errors are skipped line by line, so an index outside the
    ''' grid quietly stops the steps that touch it.
    ''' </summary>
    Protected Sub CombineCell(ByVal pRowFirst As Integer, ByVal pRowEnd As Integer, ByVal pColFirst As Integer, ByVal pColEnd As Integer)
        Dim RowLoop As Integer
        Dim ColLoop As Integer
        Dim ColorLine As Color
        On Error Resume Next
        ColorLine = Cells(pRowFirst, pColFirst).DrawPen.Color
        For RowLoop = pRowFirst To pRowEnd
            For ColLoop = pColFirst To pColEnd
                Cells(RowLoop, ColLoop).DrawPen.Color = Color.White
                Cells(RowLoop, ColLoop).Draw()
              Next
        Next

        Cells(pRowFirst, pColFirst).Top = Cells(pRowFirst, pColFirst).Top
        Cells(pRowFirst, pColFirst).Left = Cells(pRowFirst, pColFirst).Left
        Cells(pRowFirst, pColFirst).DrawFont = Cells(pRowFirst, pColFirst).DrawFont
        Cells(pRowFirst, pColFirst).DrawBrush = Cells(pRowFirst, pColFirst).DrawBrush
        Cells(pRowFirst, pColFirst).DrawPen.Color = ColorLine
        Dim CellWidth, CellHeight As Single
        CellHeight = 0
        CellWidth = 0
        ' Rows 2–3 with heights 20 and 25 and columns 1–2 with widths 40 and 60 give a merged cell
        ' 100 wide and 45 high.
        For RowLoop = pRowFirst To pRowEnd
            CellHeight = RowHeight(RowLoop) + CellHeight
        Next
        For ColLoop = pColFirst To pColEnd
            CellWidth = ColWidth(ColLoop) + CellWidth
        Next
        Cells(pRowFirst, pColFirst).Width = CellWidth
        Cells(pRowFirst, pColFirst).Height = CellHeight
        Cells(pRowFirst, pColFirst).Draw()
    End Sub

    ''' <summary>
    ''' Reads cboZoom directly, with no lower clamp, no margin and no error handling. Any text
    ''' without '%' is treated as fit-to-page, and the page bound is multiplied by 0.96 here rather
    ''' than divided.
    ''' </summary>
    Protected Function GetZoomScale() As Single
        Dim strZoom, sPercent As String
        Dim sglPercent As Single
        sPercent = cboZoom.Text
        If sPercent.IndexOf("%") > 0 Then
            strZoom = sPercent.Substring(0, sPercent.IndexOf("%"))
            sglPercent = CSng(strZoom) / 100
        Else
            If pdocDrawOutput.DefaultPageSettings.Landscape Then
                strZoom = pnlPaper.Size.Width / (CurPageBound.Width * 0.96!)
            Else
                strZoom = pnlPaper.Size.Height / (CurPageBound.Height * 0.96!)
            End If
            sglPercent = CSng(strZoom)
        End If
        Return sglPercent

    End Function

    '人因缩放设定会影响到picpaper.with sestpaper要在缩放设定后运行
    Protected Sub LocatePaper()
        ' Errors are skipped. Scrolling is reset to the origin first so that Left and Top are set
        ' in unscrolled coordinates. A paper larger than the panel is pinned to 0, otherwise it is
        ' centred: panel 800 and paper 600 give Left 100.
        On Error Resume Next

        '定位整个picPaper的位置
        Dim AutoPagePosition As Point
        AutoPagePosition.X = 0
        AutoPagePosition.Y = 0

        pnlPaper.AutoScrollPosition = AutoPagePosition
        If (picPaper.Width > pnlPaper.Width) Then
            picPaper.Left = 0

        Else
            picPaper.Left = (pnlPaper.Width - picPaper.Width) / 2
          
        End If
        If (picPaper.Height > pnlPaper.Height) Then
            pnlPaper.AutoScrollPosition = AutoPagePosition
            picPaper.Top = 0

        Else
            picPaper.Top = (pnlPaper.Height - picPaper.Height) / 2
        End If
        picPaperShadow.Width = picPaper.Width
        picPaperShadow.Height = picPaper.Height
        ' The shadow is the same size as the paper and sits 10 pixels right and down of it.
        picPaperShadow.Left = picPaper.Left + 10
        picPaperShadow.Top = picPaper.Top + 10
    End Sub

    ''' <summary>
    ''' Only positive page numbers are applied. Setting SelectedIndex fires
    ''' cboPage_SelectedIndexChanged, which does the redraw. An index past the item count makes
    ''' ComboBox throw, and that is caught here.
    ''' </summary>
    Private Sub GoPage(ByVal pPageNo As Integer)
        Try
            If pPageNo > 0 Then
                cboPage.SelectedIndex = pPageNo - 1
            End If
        Catch ex As Exception
            MsgBox("ucDrawingOutput:GoPage:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the draw step and then the fill step for the given report style; a style not listed
    ''' draws nothing. Errors are skipped, so a failing draw still lets the fill run.
    ''' </summary>
    Protected Sub StartDrawing(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, ByVal pstyle As Integer, Optional ByVal pIsPrint As Boolean = False)
        On Error Resume Next
        Select Case pstyle
            Case CDataType.TReportStyle.DigitalReport
                DrawDigReport(pGraphic, pPageNo, pIsPrint)
                FillDigReport(pPageNo, pIsPrint)
            Case CDataType.TReportStyle.FillReport
                DrawFillReport(pGraphic, pPageNo, pIsPrint)
                FillFillReport(pPageNo, pIsPrint)
            Case CDataType.TReportStyle.ClearSurAmountReport
                DrawClearSurAmountReport(pGraphic, pPageNo, pIsPrint)
                FillClearSurAmountReport(pPageNo, pIsPrint)
            Case CDataType.TReportStyle.ConsAmountReport
                DrawConsAmountReport(pGraphic, pPageNo, pIsPrint)
                FillConsAmountReport(pPageNo, pIsPrint)
            Case CDataType.TReportStyle.CountCheckReport
                DrawCountCheckReport(pGraphic, pPageNo, pIsPrint)
                FillCountCheckReport(pPageNo, pIsPrint)
             Case CDataType.TReportStyle.ProChangReportA
                DrawProChange1Report(pGraphic, pPageNo, pIsPrint)
                FillProChangeReport1(pPageNo, pIsPrint)
            Case CDataType.TReportStyle.ProChangReportB
                DrawProChange2Report(pGraphic, pPageNo, pIsPrint)
                FillProChangeReport2(pPageNo, pIsPrint)
            Case CDataType.TReportStyle.PriTraReport1
                DrawPriTraDataReport1(pGraphic, pPageNo, pIsPrint)
                FillPriTraDataReport1(pPageNo, pIsPrint)
            Case CDataType.TReportStyle.PriTraReport2
                DrawPriTraDataReport2(pGraphic, pPageNo, pIsPrint)
                FillPriTraDataReport2(pPageNo, pIsPrint)
            Case CDataType.TReportStyle.PriTraReport3
                DrawPriTraDataReport3(pGraphic, pPageNo, pIsPrint)
                FillPriTraDataReport3(pPageNo, pIsPrint)
        End Select
    End Sub

    ''' <summary>
    ''' Only computes PageFrameRect. For the preview it scales ValidBound_A by the zoom and shifts
    ''' it 1 pixel up and left.
    ''' </summary>
    Protected Sub DrawBaseStyle(ByVal pGraphic As Graphics, Optional ByVal pIsPrint As Boolean = False)
        Try
            If pIsPrint = False Then
                PageFrameRect.X = ValidBound_A.X * CurZoomScale - 1.0F
                PageFrameRect.Y = ValidBound_A.Y * CurZoomScale - 1.0F
                PageFrameRect.Width = ValidBound_A.Width * CurZoomScale
                PageFrameRect.Height = ValidBound_A.Height * CurZoomScale
            Else
                ' 3.937008 is 100/25.4, so dividing turns hundredths of an inch into millimetres
                ' to match the Millimeter unit PrintPage sets. The frame is then shifted 5 mm up
                ' and left: X 100 gives 25.4 − 5 = 20.4.
                PageFrameRect.X = ValidBound_A.X / 3.937008F - 5.0F
                PageFrameRect.Y = ValidBound_A.Y / 3.937008F - 5.0F
                PageFrameRect.Width = ValidBound_A.Width / 3.937008F
                PageFrameRect.Height = ValidBound_A.Height / 3.937008F
            End If

        Catch ex As Exception
            MsgBox("ucDataReport:DrawBaseStyle:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Outlines a block of cells. Height is summed down the first column and width across the first
    ''' row, and the rectangle starts at the first cell's Left and Top. Errors are skipped, so the
    ''' pen is still disposed.
    ''' </summary>
    Protected Sub DrawReportBorder(ByVal pGraphic As Graphics, ByVal pFirstRow As Integer, ByVal pEndRow As Integer, _
                   ByVal pFirstCol As Integer, ByVal pEndCol As Integer, Optional ByVal pIsPrint As Boolean = False)
        Dim rowloop, colloop As Integer
        Dim rectangle As RectangleF
        Dim rectheight, rectwidth As Single
        Dim rectborder As New Pen(Color.Black)
        On Error Resume Next
        rectheight = 0
        rectwidth = 0
        For rowloop = pFirstRow To pEndRow
            rectheight = rectheight + Cells(rowloop, pFirstCol).Height
        Next
        For colloop = pFirstCol To pEndCol
            rectwidth = rectwidth + Cells(pFirstRow, colloop).Width
        Next

        rectangle.X = Cells(pFirstRow, pFirstCol).Left
        rectangle.Y = Cells(pFirstRow, pFirstCol).Top
        rectangle.Width = rectwidth
        rectangle.Height = rectheight
        If pIsPrint = True Then
            ' Printing draws in millimetres, so this is a 0.5 mm line; on screen the line is 1
            ' pixel.
            rectborder.Width = 0.5
        Else
            rectborder.Width = 1
        End If
        pGraphic.DrawRectangle(rectborder, rectangle.X, rectangle.Y, rectangle.Width, rectangle.Height)
        rectborder.Dispose()
    End Sub



End Class
End Namespace
