' Previews, prints and exports paged cross-section drawings inside a user control. Loaded
' transects are first rescaled in place from measured units to drawing units and can be trimmed a
' fixed distance beyond the design extent; TransectPage then holds the data split into pages. Page
' navigation through cboPage, the buttons and the menus keeps PageCurNo_A, TableInfo_A.CurPage and
' ReportNo in step, and InitSkipPage enables those controls from the combo box selection. Printing
' runs through the PrintDocument events: BeginPrint resets the counters that PrintPage advances,
' and EndPrint restores the number of the displayed page. Zoom and page setup size picPaper from
' the shared CurPageBound and then place it with LocatePaper.
Imports System.Drawing.Printing
#Region " Imports/Namespace "
Imports System
Imports System.Drawing
Imports System.Math
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D

#End Region
Namespace LanviRioComponent
Partial Public Class ucDrawingOutput
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Header values for the drawn table. CurPage and ReportNo are rewritten whenever the page
    ''' changes or a page is printed, and are set back to the displayed page after printing.
    ''' </summary>
    Private TableInfo_A As CDataType.TTableInfo
    ''' <summary>
    ''' Source transects as loaded. InitInputTransect scales and trims these in place, so their
    ''' coordinates are in drawing units only after it has run.
    ''' </summary>
    Private Transects_A() As CDataType.TTransectOut
    ''' <summary>
    ''' When True, GetTransectRectangleWH measures width from the design-line extent instead of from
    ''' every point.
    ''' </summary>
    Private isOverlap_A As Boolean
    ''' <summary>
    ''' When True, InitInputTransect trims LineID 0 lines at HeightExtend beyond the design extent
    ''' on both sides.
    ''' </summary>
    Private isCutSpillLine_A As Boolean
    ''' <summary>
    ''' Printable area of the page: the page bounds minus the four margins, set by InitPage.
    ''' </summary>
    Private ValidBound_A As RectangleF
    ''' <summary>
    ''' Zero-based index of the page shown; the page number shown to the user is this plus one.
    ''' </summary>
    Private PageCurNo_A As Integer
    ''' <summary>
    ''' Divisor in the unit conversion of InitInputTransect and in the paddings of
    ''' GetTransectRectangleWH.
    ''' </summary>
    Private DrawingScale_A As Single
    Private CurZoomScale_A As Single  '当前纸张的大小缩放比例
    Public objProcess As ProgressBar
    Private frmBeforePrintSet As frmBeforePrintSet
    ''' <summary>
    ''' Shared across every instance of the control, so page setup in one instance changes the size
    ''' used by all of them.
    ''' </summary>
    Friend Shared CurPageBound As Rectangle
    Private ValidDrawBound As RectangleF
    Private Initialed As Boolean    '数据初始化标志，如果该值为True,则表示数据已经初始化,不再初始化，该标志在加载数据时自动置为False,改变了横断面的Y方向比
    Protected TransectPage As CDataType.TTransectPage()  '转换后的横断面数据，按页分割
    Private Const HeightExtend As Single = 2000 '图幅上下高度延长  '单位cm
    ''' <summary>
    ''' A value of -1 in both PrintBeginNo and PrintEndNo marks a job that prints only the current
    ''' page.
    ''' </summary>
    Private PrintBeginNo As Integer '打印页的开始编号（从0开始）
    Private PrintEndNo As Integer   '打印划的结束编号（从0开始，表示第一页）
    Private PrintAmount As Integer  '打印份数
    ''' <summary>
    ''' Zero-based index of the page last printed in range mode. BeginPrint sets it one below
    ''' PrintBeginNo, so the first increment lands on the first page.
    ''' </summary>
    Private PrintCount As Integer
    ''' <summary>
    ''' Copies still to print. It is counted down once per finished copy in range mode, and once per
    ''' page in current-page mode.
    ''' </summary>
    Private PrintAmountCount As Integer

    Friend WithEvents pdocDrawOutput As System.Drawing.Printing.PrintDocument
    Friend WithEvents cboPage As System.Windows.Forms.ComboBox
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents picPaper As System.Windows.Forms.PictureBox
    Friend WithEvents pnlPaper As System.Windows.Forms.Panel
    Friend WithEvents mnuFirstPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrePage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNextPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLastPage As System.Windows.Forms.MenuItem
    Friend WithEvents btnNextPage As System.Windows.Forms.Button
    Friend WithEvents btnPrePage As System.Windows.Forms.Button
    Friend WithEvents btnFirstPage As System.Windows.Forms.Button
    Friend WithEvents btnLastPage As System.Windows.Forms.Button
    Friend WithEvents picPaperShadow As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Enter with a number from 1 to the page count jumps to that page. A non-numeric entry makes
    ''' CInt throw; the Catch absorbs it and the page stays unchanged.
    ''' </summary>
    Private Sub cboPage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboPage.KeyDown
        Try
            If e.KeyCode = Keys.Enter AndAlso (Not TransectPage Is Nothing) Then
                If CInt(cboPage.Text) <= TransectPage.Length AndAlso CInt(cboPage.Text) > 0 Then
                    ' For example, typing 3 gives index 2, report number 003 and CurPage 3.
                    PageCurNo_A = CInt(cboPage.Text - 1)
                    lblPage.Text = "第" & CInt(PageCurNo + 1) & "页  共" & TransectPage.Length & "页"
                    TableInfo_A.ReportNo = Format(PageCurNo_A + 1, "000")
                    TableInfo_A.CurPage = PageCurNo_A + 1
                    Refresh()
                    '更新控制按钮
                    InitSkipPage()
                End If
            End If
            ' Key values 48 to 57 are the digit keys on the main keyboard row.
            If e.KeyValue < 48 OrElse e.KeyValue > 57 Then
                e.Handled = False
            End If
        Catch ex As Exception

        End Try
    End Sub
#Region " PrintModule "
    ''' <summary>
    ''' 打印
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Shows the page-selection dialog with the copy count visible and turns the chosen option
        ' into zero-based PrintBeginNo and PrintEndNo. Print then drives BeginPrint, PrintPage for
        ' each page, and EndPrint.
        Try
            If Not TransectPage Is Nothing Then
                frmBeforePrintSet.MaxPage = TransectPage.Length
            End If
            frmBeforePrintSet.Text = "选择打印页面"
            frmBeforePrintSet.lblAmount.Visible = True
            frmBeforePrintSet.udAmount.Visible = True
            frmBeforePrintSet.ShowDialog()
            If frmBeforePrintSet.PrintingCancel = False Then
                If frmBeforePrintSet.PrintAllPage = True Then
                    PrintBeginNo = 0
                    ' Printing all pages needs TransectPage to be loaded; if it is Nothing,
                    ' GetUpperBound throws and the Catch shows the failure message.
                    PrintEndNo = TransectPage.GetUpperBound(0)
                ElseIf frmBeforePrintSet.PrintRangePage = True Then
                    ' The dialog's page numbers are one-based, so pages 2 to 4 become indices 1 to
                    ' 3.
                    PrintBeginNo = frmBeforePrintSet.PrintBegin - 1
                    PrintEndNo = frmBeforePrintSet.PrintEnd - 1
                ElseIf frmBeforePrintSet.PrintCurPage = True Then   '只打印当前页面
                    PrintBeginNo = -1                               '只打印当前页面标志
                    PrintEndNo = -1
                End If
                PrintAmount = frmBeforePrintSet.PrintAmount
                pdocDrawOutput.Print()
            End If
        Catch ex As Exception
            MessageBox.Show("打印失败：" & ex.Message, "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            pdocDrawOutput.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' 输出为AutoCad20007文件，
    ''' </summary>
    ''' <remarks>
    ''' 每个测段存为一个文件，包括在内的所有断面
    ''' </remarks>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Uses the same dialog as printing but hides the copy count. The current-page choice here
        ' passes PageCurNo_A directly instead of the -1 marker, because SaveToDwg takes a plain
        ' index range.
        Try
            If Not TransectPage Is Nothing Then
                frmBeforePrintSet.MaxPage = TransectPage.Length
            End If
            frmBeforePrintSet.Text = "选择保存页面"
            frmBeforePrintSet.lblAmount.Visible = False
            frmBeforePrintSet.udAmount.Visible = False
            frmBeforePrintSet.ShowDialog()
            Dim PrintBegin As Integer '保存打印页的开始编号（从0开始）
            Dim PrintEnd As Integer   '保存打印划的结束编号（从0开始，表示第一页）
            If frmBeforePrintSet.PrintAllPage = True Then
                PrintBegin = 0
                ' As with printing, a missing TransectPage makes this throw; Finally still puts
                ' the cursor back.
                PrintEnd = TransectPage.GetUpperBound(0)
            ElseIf frmBeforePrintSet.PrintRangePage = True Then
                PrintBegin = frmBeforePrintSet.PrintBegin - 1
                PrintEnd = frmBeforePrintSet.PrintEnd - 1
            ElseIf frmBeforePrintSet.PrintCurPage = True Then   '只打印当前页面
                PrintBegin = PageCurNo_A                        '只打印当前页面标志
                PrintEnd = PageCurNo_A
            End If

            ' The range is worked out before the cancel check but is used only when the dialog was
            ' not cancelled.
            If frmBeforePrintSet.PrintingCancel = False Then
                Me.Cursor = Cursors.WaitCursor
                SaveToDwg(PrintBegin, PrintEnd)
            End If
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' 打印当前页面
    ''' </summary>
    Private Sub pdocDrawOutput_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdocDrawOutput.PrintPage
        ' Runs once per physical page. e.HasMorePages decides whether the event fires again, so
        ' the counters here alone decide how many pages come out.
        Try
            Dim myGraphics As System.Drawing.Graphics
            Application.DoEvents()
            myGraphics = e.Graphics
            ' Graphics units are switched to millimetres before anything is drawn on this page.
            myGraphics.PageUnit = GraphicsUnit.Millimeter
            If PrintBeginNo = -1 AndAlso PrintEndNo = -1 Then
                ' Current-page mode prints the same page once per copy. With 3 copies,
                ' PrintAmountCount goes 2, 1, 0, and three pages print.
                PrintAmountCount = PrintAmountCount - 1
                pdocDrawOutput.DocumentName = PrintAmount
                DrawingStart(myGraphics, PageCurNo_A, True)
                If PrintAmountCount > 0 Then
                    e.HasMorePages = True
                Else
                    e.HasMorePages = False
                End If
            Else
                ' Total pages in the job; for example, pages 0 to 4 with 2 copies gives 10.
                pdocDrawOutput.DocumentName = (Abs(PrintEndNo - PrintBeginNo) + 1) * PrintAmount
                PrintCount = PrintCount + 1
                ' The header numbers follow the page being printed, counted from one.
                TableInfo_A.CurPage = PrintCount + 1
                TableInfo_A.ReportNo = Format((PrintCount + 1), "000")
                DrawingStart(myGraphics, PrintCount, True)
                ' Reaching the end of the range finishes one copy. Resetting PrintCount to
                ' PrintBeginNo - 1 makes the next call start the range again, so range 1 to 2 with
                ' 2 copies prints 1, 2, 1, 2.
                If PrintCount >= PrintEndNo Then
                    PrintAmountCount = PrintAmountCount - 1
                    If PrintAmountCount > 0 Then
                        PrintCount = PrintBeginNo - 1
                        e.HasMorePages = True
                    Else
                        e.HasMorePages = False
                    End If
                Else
                    e.HasMorePages = True
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the first PrintPage, so each print job starts its counters afresh.
    ''' </summary>
    Private Sub pdocDrawOutput_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdocDrawOutput.BeginPrint
        pdocDrawOutput.DocumentName = ""
        PrintCount = PrintBeginNo - 1
        PrintAmountCount = PrintAmount
    End Sub

    ''' <summary>
    ''' Puts back the single-page marker and rewrites the header from the displayed page, replacing
    ''' the per-page values that PrintPage wrote.
    ''' </summary>
    Private Sub pdocDrawOutput_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdocDrawOutput.EndPrint
        PrintBeginNo = -1
        PrintEndNo = -1
        TableInfo_A.CurPage = PageCurNo_A + 1
        TableInfo_A.ReportNo = Format((PageCurNo_A + 1), "000")
    End Sub
#End Region
#Region " Initiate Code "
    ''' <summary>
    ''' 初始化横断面数据源
    ''' </summary>
    ''' <remarks>
    ''' 此处将数据源转换为厘米单位，缩放比例因子
    ''' </remarks>
    Protected Sub InitTransect()
        ' InitInputTransect multiplies coordinates in place, so running it twice on the same data
        ' would scale them twice. This check skips it when Initialed is True.
        If Not Initialed Then
            InitInputTransect()
            LocateTransectToScreen(0, 0)
        End If
    End Sub

    Public Function InitPage() As Boolean
        ' Under On Error Resume Next, a failing statement is skipped and the function carries on
        ' to the following statements.
        On Error Resume Next
        Dim PageMargin As Margins

        SetPrinter()
        ' Without margins no printable area can be derived, so setup stops here and the caller
        ' gets False.
        If pdocDrawOutput.DefaultPageSettings.Margins Is Nothing Then
            MessageBox.Show("纸张大小未设置，请先进行打印机设置！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        PageMargin = pdocDrawOutput.DefaultPageSettings.Margins
        ' PageSettings.Bounds and Margins are both in hundredths of an inch, so ValidBound_A is in
        ' those units too.
        CurPageBound = pdocDrawOutput.DefaultPageSettings.Bounds
        With ValidBound_A
            .X = PageMargin.Left
            .Y = PageMargin.Top
            .Width = CurPageBound.Width - PageMargin.Left - PageMargin.Right
            .Height = CurPageBound.Height - PageMargin.Top - PageMargin.Bottom
        End With
        ' The preview size is the page size times the zoom factor; for example, a width of 850 at
        ' zoom 0.5 gives 425 pixels.
        picPaper.Width = CurPageBound.Width * CurZoomScale
        picPaper.Height = CurPageBound.Height * CurZoomScale
        LocatePaper()
        Return True
    End Function

    ''' <summary>
    ''' 初始化页面控制按钮值
    ''' </summary>
    Private Sub InitSkipPage()
        ' Driven only by cboPage. With no items, all eight navigation controls are disabled.
        ' Otherwise, first and previous are off on the first item, and next and last are off on
        ' the final item.
        Try
            If cboPage.Items.Count <= 0 Then
                mnuFirstPage.Enabled = False
                mnuLastPage.Enabled = False
                mnuPrePage.Enabled = False
                mnuNextPage.Enabled = False
                btnFirstPage.Enabled = False
                btnPrePage.Enabled = False
                btnNextPage.Enabled = False
                btnLastPage.Enabled = False
                Return
            End If
            ' With a single item, index 0 is both the first and the last, so both groups end up
            ' disabled.
            If cboPage.SelectedIndex = 0 Then
                mnuFirstPage.Enabled = False
                mnuPrePage.Enabled = False
                btnFirstPage.Enabled = False
                btnPrePage.Enabled = False
            Else
                mnuFirstPage.Enabled = True
                mnuPrePage.Enabled = True
                btnFirstPage.Enabled = True
                btnPrePage.Enabled = True
            End If
            If cboPage.SelectedIndex = cboPage.Items.Count - 1 Then
                mnuLastPage.Enabled = False
                mnuNextPage.Enabled = False
                btnNextPage.Enabled = False
                btnLastPage.Enabled = False
            Else
                mnuLastPage.Enabled = True
                mnuNextPage.Enabled = True
                btnNextPage.Enabled = True
                btnLastPage.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region " Normal Code "
    ''' <summary>
    ''' 缩放
    ''' </summary>
    ''' <param name="pZoom">Zoom是一个文本，表示为'110%'</param>
    ''' <remarks>
    ''' 用文本替换文本中用于转换的无用字符后返回一个ZoomScale值
    ''' </remarks>
    Private Sub Zoom(ByVal pZoom As String)
        ' GetZoomScale returns 1 for text it cannot parse, so a bad zoom value shows the page at
        ' full size.
        On Error Resume Next
        CurZoomScale = GetZoomScale(pZoom)
        picPaper.Width = CurPageBound.Width * CurZoomScale
        picPaper.Height = CurPageBound.Height * CurZoomScale
        ' Recentering is needed because the preview size has just changed.
        LocatePaper()
        picPaper.Refresh()
    End Sub

    ''' <summary>
    ''' 跳到指定页
    ''' </summary>
    ''' <remarks>
    ''' 触发RefreshTransect事件
    ''' </remarks>
    Private Sub GoPage(ByVal pPageNo As Integer)
        ' Indices beyond the last page or below zero are ignored. Setting SelectedIndex raises the
        ' combo box's SelectedIndexChanged event, so any page change happens through that event.
        Try
            If TransectPage Is Nothing OrElse pPageNo > TransectPage.GetUpperBound(0) Then Exit Sub
            If pPageNo >= 0 Then cboPage.SelectedIndex = pPageNo
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 初始化输入横断面数据
    ''' </summary>
    Private Sub InitInputTransect()
        ' Rescales every transect from measured units to drawing units and makes heights relative
        ' to TraHeight. Fields are multiplied in place, so this must run only once per loaded data
        ' set.
        On Error Resume Next
        Dim PageIndex As Integer
        Dim LineIndex As Integer
        Dim PointIndex As Integer
        Dim LeftCoordinate As Single
        Dim RightCoordinate As Single
        Dim UnitConvert As Single

        If Transects_A Is Nothing Then Exit Sub
        ' For example, a DrawingScale_A of 200 gives a UnitConvert of about 0.019685. The 1000 *
        ' UnitConvert factor is then about 19.685, and an X of 10 becomes about 196.85.
        UnitConvert = 3.937008F / DrawingScale_A  '实际距离转换相对于图纸的距离的缩放系数
        For PageIndex = 0 To Transects_A.GetUpperBound(0)
            LeftCoordinate = 0
            RightCoordinate = 0
            ' TraHeight is scaled first, because every later height subtracts the already scaled
            ' value.
            Transects_A(PageIndex).Transects.TraHeight *= 1000 * UnitConvert
            If Not Transects_A(PageIndex).Transects.TransectLines Is Nothing Then
                For LineIndex = 0 To Transects_A(PageIndex).Transects.TransectLines.GetUpperBound(0)
                    ' One progress step per line. Raising a ProgressBar's Value above its Maximum
                    ' throws, and On Error Resume Next then skips the increment.
                    objProcess.Value += 1
                    Transects_A(PageIndex).Transects.TransectLines(LineIndex).CenterHeight *= 1000 * UnitConvert
                    Transects_A(PageIndex).Transects.TransectLines(LineIndex).CenterHeight = Transects_A(PageIndex).Transects.TransectLines(LineIndex).CenterHeight - Transects_A(PageIndex).Transects.TraHeight
                    If Not Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points Is Nothing Then
                        For PointIndex = 0 To Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points.GetUpperBound(0)
                            Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointIndex).X *= 1000 * UnitConvert
                            Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointIndex).Y *= 1000 * UnitConvert
                            Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointIndex).Y = Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointIndex).Y - Transects_A(PageIndex).Transects.TraHeight
                            ' Each point records the LineID of the line that owns it.
                            Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointIndex).OfLineID = Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID  '为了边坡约束控制
                            ' Only the listed LineIDs widen LeftCoordinate and RightCoordinate.
                            ' Both start at 0, so the range always contains 0, and a line lying
                            ' entirely on one side leaves the other bound at 0.
                            If Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 220 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 207 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 205 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 206 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 203 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 204 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 201 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 202 Then
                                If Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointIndex).X < LeftCoordinate Then
                                    LeftCoordinate = Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointIndex).X
                                ElseIf Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointIndex).X > RightCoordinate Then
                                    RightCoordinate = Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointIndex).X
                                End If
                            End If
                        Next
                    ElseIf Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 220 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 207 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 205 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 206 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 203 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 204 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 201 OrElse Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 202 Then
                        ' A listed line with no points marks the page's extent as unknown. Every
                        ' comparison with NaN is False, so the bounds stay NaN for the rest of the
                        ' page and trimming is skipped.
                        LeftCoordinate = Single.NaN
                        RightCoordinate = Single.NaN
                    End If
                Next
            End If
            '是否用线外上下2m截断断面
            If isCutSpillLine_A AndAlso (Not LeftCoordinate.Equals(Single.NaN)) AndAlso (Not RightCoordinate.Equals(Single.NaN)) Then
                Dim PointCurNo As Integer = 0
                ' The cut lines sit HeightExtend, converted by UnitConvert, outside the extent.
                ' For example, with UnitConvert 0.019685 the offset is about 39.37, so a left
                ' extent of -100 cuts at about -139.37.
                Dim ExtendLeft As Single = LeftCoordinate - HeightExtend * UnitConvert
                Dim ExtendRight As Single = RightCoordinate + HeightExtend * UnitConvert
                Dim DelPointStruct As CDataType.TTransectPoint
                Dim AddPointStruct As CDataType.TTransectPoint
                For LineIndex = 0 To Transects_A(PageIndex).Transects.TransectLines.GetUpperBound(0)
                    ' Only LineID 0 lines with at least two points are trimmed, because each step
                    ' compares a point with the next one.
                    If (Not Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points Is Nothing) AndAlso Transects_A(PageIndex).Transects.TransectLines(LineIndex).LineID = 0 AndAlso Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points.GetUpperBound(0) > 0 Then
                        '无论断面左右两边多少，只取贴近中心线一断面的X轴坐标
                        Do While PointCurNo < Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points.GetUpperBound(0)
                            '1  当前点在左循环
                            If Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo).X < 0 Then
                                '如果当前两个点都小于判断点的X坐标时，前点删除
                                If Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo + 1).X < ExtendLeft Then
                                    '不在当前地平线内,删除该点
                                    DelPointInArray(Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points, PointCurNo)
                                    ' Stepping back cancels the increment below, so the same index
                                    ' is checked again against the point that moved into it. For
                                    ' example, X values -300, -200, -50 with a cut at -150: -300
                                    ' is deleted, then -200 is moved to the crossing at -150.
                                    PointCurNo = PointCurNo - 1
                                Else '前点小于判断点，后点大于等于判断点，即线跨越了判断线
                                    '1  跨界左，计算交点坐标，改写该点坐标，删除后续点
                                    DelPointStruct = GetInterPoint(Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo), Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo + 1), ExtendLeft)
                                    ' GetInterPoint gives NaN when the cut line lies outside this
                                    ' segment; in that case the point is left as it is.
                                    If Not DelPointStruct.X.Equals(Single.NaN) AndAlso Not DelPointStruct.Y.Equals(Single.NaN) Then
                                        Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo).X = DelPointStruct.X
                                        Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo).Y = DelPointStruct.Y
                                    End If
                                End If
                                PointCurNo = PointCurNo + 1
                            ElseIf Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo).X >= 0 Then
                                '2  当前点在右循环
                                If Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo + 1).X > ExtendRight Then
                                    '该点前点在右，后点跨出右，则要计算交点坐标，然后删除后点 
                                    AddPointStruct = GetInterPoint(Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo), Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo + 1), ExtendRight)
                                    If Not AddPointStruct.X.Equals(Single.NaN) AndAlso Not AddPointStruct.Y.Equals(Single.NaN) Then
                                        Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo + 1).X = AddPointStruct.X
                                        Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo + 1).Y = AddPointStruct.Y
                                        ' Cuts the array right after the moved point, dropping
                                        ' everything further right. For example, 0, 50, 120, 200
                                        ' with a cut at 100 becomes 0, 50, 100, with Y
                                        ' interpolated.
                                        ReDim Preserve Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points(PointCurNo + 1)
                                        ' Jumping to the last index ends the loop once the right
                                        ' cut is made.
                                        PointCurNo = Transects_A(PageIndex).Transects.TransectLines(LineIndex).Points.GetUpperBound(0)
                                    End If
                                End If
                                PointCurNo = PointCurNo + 1
                            End If
                        Loop
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes one element by copying each later element down one slot, then shrinking the array by
    ''' one; through ByRef, the caller's array variable is replaced. A Nothing array or an
    ''' out-of-range index leaves it untouched.
    ''' </summary>
    Private Sub DelPointInArray(ByRef pArray() As CDataType.TTransectPoint, ByVal pIndex As Integer)
        Try
            If Not pArray Is Nothing Then
                If pIndex < 0 Then Exit Sub
                If pIndex > UBound(pArray) Then Exit Sub
            Else
                Exit Sub
            End If
            For i As Integer = pIndex To UBound(pArray)
                If i < UBound(pArray) Then
                    With pArray(i)
                        ' The pen is cloned, so the shifted element gets its own Pen object
                        ' instead of the neighbour's.
                        .DrawPen = pArray(i + 1).DrawPen.Clone
                        .Modifiable = pArray(i + 1).Modifiable
                        .OfLineID = pArray(i + 1).OfLineID
                        .OfLineName = pArray(i + 1).OfLineName
                        .OfPegID = pArray(i + 1).OfPegID
                        .PointID = pArray(i + 1).PointID
                        .UnVisible = pArray(i + 1).UnVisible
                        .X = pArray(i + 1).X
                        .Y = pArray(i + 1).Y
                    End With
                End If
            Next
            ReDim Preserve pArray(UBound(pArray) - 1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Measures a transect's box around the origin and pads it: pExtendW on each side, pExtendH
    ''' above and half of that below, all divided by DrawingScale_A. Widths, heights and paddings
    ''' are multiplied by CurZoomScale_A unless pIsPrint is set.
    ''' </summary>
    Private Function GetTransectRectangleWH(ByRef pTransect As CDataType.TTransect, Optional ByVal pIsPrint As Boolean = False, Optional ByVal pExtendW As Single = 500, Optional ByVal pExtendH As Single = 2000) As CDataType.TTranRectangleF
        Dim TransectMaxXR As Double
        Dim TransectMaxXL As Double
        Dim TransectMaxY As Double
        Dim TransectMinY As Double
        Dim TransectWidth As Double
        Dim TransectHeight As Double
        Dim DesMaxXL As Double
        Dim DesMaxXR As Double
        Dim UnitConvert As Single
        Dim ExtendWR As Single
        Dim ExtendHDown As Single
        Dim ExtendHTop As Single
        Dim LineIndex As Integer
        Dim PointIndex As Integer
        Dim ResultRec As New CDataType.TTranRectangleF

        Try
            ' With no lines, the empty rectangle is returned unchanged.
            If pTransect.TransectLines Is Nothing Then Return ResultRec
            ExtendWR = 3 '3m mm为单位
            If Not pIsPrint Then
                UnitConvert = CurZoomScale_A    '实际距离转换到相对于图纸的距离的缩放系数  1/100=0.01  0.2646/0.01=26.46pixe=1m
                ExtendWR = ExtendWR * 3.937008F / UnitConvert  '实际距离转换到相对于图纸的距离的缩放系数  相当于实际测量1cm
            Else
                UnitConvert = 1
            End If
            ' Maxima and minima start at 0, so the box always includes the origin. The ElseIf
            ' never misses a value, because no value can be both above a maximum of at least 0 and
            ' below a minimum of at most 0.
            For LineIndex = 0 To pTransect.TransectLines.GetUpperBound(0)
                If Not pTransect.TransectLines(LineIndex).Points Is Nothing Then
                    For PointIndex = 0 To pTransect.TransectLines(LineIndex).Points.GetUpperBound(0)
                        If pTransect.TransectLines(LineIndex).Points(PointIndex).X > TransectMaxXR Then
                            TransectMaxXR = pTransect.TransectLines(LineIndex).Points(PointIndex).X
                        ElseIf pTransect.TransectLines(LineIndex).Points(PointIndex).X < TransectMaxXL Then
                            TransectMaxXL = pTransect.TransectLines(LineIndex).Points(PointIndex).X
                        End If
                        If pTransect.TransectLines(LineIndex).Points(PointIndex).Y > TransectMaxY Then
                            TransectMaxY = pTransect.TransectLines(LineIndex).Points(PointIndex).Y
                        ElseIf pTransect.TransectLines(LineIndex).Points(PointIndex).Y < TransectMinY Then
                            TransectMinY = pTransect.TransectLines(LineIndex).Points(PointIndex).Y
                        End If
                        ' The design line and its parts (the IDs that give the design extent when
                        ' the transects are scaled) give the extents that overlap mode measures.
                        Select Case pTransect.TransectLines(LineIndex).LineID
                            Case 220, 207, 205, 206, 203, 204, 201, 202
                                If pTransect.TransectLines(LineIndex).Points(PointIndex).X > DesMaxXR Then
                                    DesMaxXR = pTransect.TransectLines(LineIndex).Points(PointIndex).X
                                ElseIf pTransect.TransectLines(LineIndex).Points(PointIndex).X < DesMaxXL Then
                                    DesMaxXL = pTransect.TransectLines(LineIndex).Points(PointIndex).X
                                End If
                        End Select
                    Next
                End If
            Next
            If isOverlap_A = False Then
                ' Width is the sum of both sides' distances from the origin; for example, extents
                ' -150 and 250 give 400 before conversion.
                TransectWidth = (Abs(TransectMaxXR) + Abs(TransectMaxXL)) * UnitConvert
            Else
                TransectWidth = (Abs(DesMaxXR) + Abs(DesMaxXL)) * UnitConvert
            End If
            TransectHeight = (Abs(TransectMaxY) + Abs(TransectMinY)) * UnitConvert
            ExtendWR = pExtendW / DrawingScale_A * 3.937008F * UnitConvert
            ExtendHTop = pExtendH / DrawingScale_A * 3.937008F * UnitConvert
            ' The lower padding is half of pExtendH. With the default 2000 at a DrawingScale_A of
            ' 200 in print mode, the top padding is about 39.37 and the bottom about 19.69.
            ExtendHDown = (pExtendH - pExtendH / 2) / DrawingScale_A * 3.937008F * UnitConvert
            With ResultRec.Bound
                .Width = TransectWidth + ExtendWR * 2
                ' Widths below this floor are raised to it, so even a very narrow transect gets at
                ' least this width.
                If .Width < 236.22047F Then
                    .Width = 236.22047F
                End If
                ' Each side of the design extent is widened to at least this distance from 0
                ' before padding, so DesMaxMinusX and DesMaxPlusX lie at least this plus ExtendWR
                ' from the origin.
                If DesMaxXR < 118.11023712158203 Then '10m
                    DesMaxXR = 118.11023712158203  '10m
                End If
                If DesMaxXL > -118.11023712158203 Then  '10m
                    DesMaxXL = -118.11023712158203  '10m
                End If
                .Height = TransectHeight + ExtendHTop + ExtendHDown
                ' The Y and X limits below are the raw extents plus the converted padding.
                ResultRec.MaxPlusY = TransectMaxY + ExtendHTop
                ResultRec.MaxMinusY = TransectMinY - ExtendHDown
                ResultRec.MaxMinusX = TransectMaxXL - ExtendWR
                ResultRec.MaxPlusX = TransectMaxXR + ExtendWR
                ResultRec.DesMaxMinusX = DesMaxXL - ExtendWR
                ResultRec.DesMaxPlusX = DesMaxXR + ExtendWR
            End With
            Return ResultRec
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Picks the widest transect on page pPageNo that belongs to that page and to column pColNo.
    ''' The scan runs from the end and only a strictly wider transect replaces the current pick, so
    ''' the highest index wins ties.
    ''' </summary>
    Private Function GetMaxWidthTransect(ByVal pTransects As CDataType.TTransectPage(), ByVal pPageNo As Integer, ByVal pColNo As Integer) As CDataType.TTransectOut
        Dim MaxIndex As Integer
        Dim TransectCurNo As Integer
        Dim ResultTransect As New CDataType.TTransectOut
        Dim MaxWidth As Single
        Dim IsHaveValue As Boolean = True

        Try
            If pTransects Is Nothing OrElse pTransects.GetUpperBound(0) < pPageNo OrElse pTransects(pPageNo).Transects Is Nothing Then
                '游标越界或为空时返回空引用
                IsHaveValue = False
            End If
            If IsHaveValue Then
                IsHaveValue = False
                ' MaxWidth starts at 0, so a zero-width transect is never chosen, and a page
                ' holding only such transects yields the placeholder.
                For TransectCurNo = pTransects(pPageNo).Transects.GetUpperBound(0) To 0 Step -1
                    '只取只存在第二个表的最宽
                    If pTransects(pPageNo).Transects(TransectCurNo).OfPage = pPageNo AndAlso pTransects(pPageNo).Transects(TransectCurNo).OfCol = pColNo AndAlso pTransects(pPageNo).Transects(TransectCurNo).Border.Bound.Width > MaxWidth Then
                        MaxWidth = pTransects(pPageNo).Transects(TransectCurNo).Border.Bound.Width
                        MaxIndex = TransectCurNo
                        IsHaveValue = True
                    End If
                Next
            End If
            If Not IsHaveValue Then
                '如果不存在则返回一个占位空断面
                ResultTransect.Border.Bound.X = Me.ValidDrawBound.X
                ResultTransect.Border.Bound.Y = Me.ValidDrawBound.Y
                ResultTransect.Border.Bound.Width = 0
                ResultTransect.Border.Bound.Height = 0
                Return ResultTransect
            End If
            Return pTransects(pPageNo).Transects(MaxIndex)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the point where the segment crosses the vertical line at pXCoordinate, using y = kx
    ''' + b. For example, (0,0) to (10,20) at x = 4 gives k = 2, b = 0 and Y = 8; the other fields
    ''' keep their defaults.
    ''' </summary>
    Function GetInterPoint(ByVal pLineBeginPoint As CDataType.TTransectPoint, ByVal pLineEndPoint As CDataType.TTransectPoint, ByVal pXCoordinate As Double) As CDataType.TTransectPoint
        On Error Resume Next
        ' An X outside the segment, or a vertical segment, yields a point with both coordinates
        ' NaN, which the callers test for before using it.
        If pXCoordinate < Me.GetMin(pLineBeginPoint.X, pLineEndPoint.X) OrElse pXCoordinate > Me.GetMax(pLineBeginPoint.X, pLineEndPoint.X) Then
            Return New CDataType.TTransectPoint With {.X = Single.NaN, .Y = Single.NaN}
        End If
        If pLineBeginPoint.X = pLineEndPoint.X Then
            Return New CDataType.TTransectPoint With {.X = Single.NaN, .Y = Single.NaN}
        End If
        Dim k As Double
        Dim b As Double
        k = (pLineBeginPoint.Y - pLineEndPoint.Y) / (pLineBeginPoint.X - pLineEndPoint.X)
        b = pLineBeginPoint.Y - k * pLineBeginPoint.X
        Return New CDataType.TTransectPoint With {.Y = k * pXCoordinate + b, .X = pXCoordinate}
    End Function

    Function GetMax(ByVal pFirst As Double, ByVal pSecond As Double) As Double
        If pFirst > pSecond Then
            Return pFirst
        Else
            Return pSecond
        End If
    End Function

    Function GetMin(ByVal pFirst As Double, ByVal pSecond As Double) As Double
        If pFirst < pSecond Then
            Return pFirst
        Else
            Return pSecond
        End If
    End Function

    ''' <summary>
    ''' 从缩放控件中获得缩放参数
    ''' </summary>
    Protected Function GetZoomScale(ByVal pZoom As String) As Single
        ' Converts zoom text into a factor where 1 is full size. "110%" gives 1.1, anything under
        ' 10% is raised to 10%, and a bare number such as "75" gives 0.75 with no floor. Any parse
        ' failure returns 1.
        Try
            Dim Zoom As String
            Dim result As Single
            Zoom = pZoom
            ' A % at index 0 fails this test and falls through to CDbl, which throws, so the
            ' result is 1.
            If Zoom.IndexOf("%") > 0 Then
                result = Zoom.Substring(0, Zoom.IndexOf("%"))
                If result < 10 Then
                    result = "10"
                End If
                result = result / 100
                Return result
            ElseIf Zoom = "整页" Then
                ' The 整页 option fits the page to the panel: along the panel's width in landscape,
                ' otherwise along its height, leaving 60 or 40 pixels of margin.
                If pdocDrawOutput.DefaultPageSettings.Landscape Then
                    result = (pnlPaper.Size.Width - 60) / (CurPageBound.Width / 0.96F)
                Else
                    result = (pnlPaper.Size.Height - 40) / (CurPageBound.Height / 0.96F)
                End If
                Return result
            Else
                result = CDbl(pZoom) / 100
                Return result
            End If
        Catch ex As Exception
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' 定位纸张
    ''' </summary>
    Protected Sub LocatePaper()
        ' The scroll position is reset to the origin first, so the positions set below are not
        ' offset by a previous scroll.
        Dim ScrollP As Point
        Try
            ScrollP.X = 0
            ScrollP.Y = 0
            pnlPaper.AutoScrollPosition = ScrollP
            ' A preview larger than the panel is pinned to the corner so scrolling can reach all
            ' of it; a smaller one is centred, so a 400-wide preview in a 600-wide panel gets a
            ' Left of 100.
            If picPaper.Width > pnlPaper.Width Then
                picPaper.Left = 0
            Else
                picPaper.Left = (pnlPaper.Width - picPaper.Width) / 2
            End If
            If picPaper.Height > pnlPaper.Height Then
                picPaper.Top = 0
            Else
                picPaper.Top = (pnlPaper.Height - picPaper.Height) / 2
            End If
            picPaperShadow.Width = picPaper.Width
            picPaperShadow.Height = picPaper.Height
            ' The shadow has the paper's size and sits 10 pixels to the right of and below the
            ' preview.
            picPaperShadow.Left = picPaper.Left + 10
            picPaperShadow.Top = picPaper.Top + 10
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
End Namespace
