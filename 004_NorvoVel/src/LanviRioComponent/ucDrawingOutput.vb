Option Strict Off
Option Explicit On 
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Namespace LanviRioComponent
Partial Public Class ucDrawingOutput
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The constructor builds the designer controls with InitializeComponent first, and then
    ''' creates the frmBeforePrintSet instance that is held in the field of the same name.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        frmBeforePrintSet = New frmBeforePrintSet
    End Sub

    ''' <summary>
    ''' The tooltip is created with Me.components, so disposing that container also releases it. The
    ''' container is skipped when it was never created.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This container is passed to the ToolTip constructor and is released in Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Holds the Graphics object from the most recent picPaper Paint event. WinForms owns that
    ''' object, and it is only valid while that Paint handler is running.
    ''' </summary>
    Private GraphicPaper As Graphics
    ''' <summary>
    ''' The point where the right button was pressed, in pnlPaper client coordinates. MouseDown sets
    ''' it and MouseMove uses it as the drag origin when it computes the pan offset.
    ''' </summary>
    Private ClickPaintPos As Point
    Friend WithEvents pnlTools As System.Windows.Forms.Panel
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents cboZoom As System.Windows.Forms.ComboBox
    Friend WithEvents btnPrinter As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    ''' <summary>
    ''' This menu is attached to picPaper and pnlPaper only when the right button is pressed, and
    ''' MouseMove removes it when the press turns into a drag.
    ''' </summary>
    Friend WithEvents cmnuClickRight As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuZoom As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomIn As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A menu item whose text is "-" draws as a separator line. MenuItem2 and MenuItem3 work the
    ''' same way, so these three items only divide the context menu into groups.
    ''' </summary>
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomFit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintCurPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveCurPage As System.Windows.Forms.MenuItem
    Friend WithEvents tipInfo As System.Windows.Forms.ToolTip

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pdocDrawOutput = New System.Drawing.Printing.PrintDocument
        Me.pnlTools = New System.Windows.Forms.Panel
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnLastPage = New System.Windows.Forms.Button
        Me.btnFirstPage = New System.Windows.Forms.Button
        Me.lblPage = New System.Windows.Forms.Label
        Me.cboPage = New System.Windows.Forms.ComboBox
        Me.cboZoom = New System.Windows.Forms.ComboBox
        Me.btnPrinter = New System.Windows.Forms.Button
        Me.btnNextPage = New System.Windows.Forms.Button
        Me.btnPrePage = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.pnlPaper = New System.Windows.Forms.Panel
        Me.picPaper = New System.Windows.Forms.PictureBox
        Me.picPaperShadow = New System.Windows.Forms.PictureBox
        Me.cmnuClickRight = New System.Windows.Forms.ContextMenu
        Me.mnuZoom = New System.Windows.Forms.MenuItem
        Me.mnuZoomOut = New System.Windows.Forms.MenuItem
        Me.mnuZoomIn = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuZoomFit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuFirstPage = New System.Windows.Forms.MenuItem
        Me.mnuPrePage = New System.Windows.Forms.MenuItem
        Me.mnuNextPage = New System.Windows.Forms.MenuItem
        Me.mnuLastPage = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuPrintCurPage = New System.Windows.Forms.MenuItem
        Me.mnuSaveCurPage = New System.Windows.Forms.MenuItem
        Me.tipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.sdlgDWG = New System.Windows.Forms.SaveFileDialog
        Me.pnlTools.SuspendLayout()
        Me.pnlPaper.SuspendLayout()
        Me.SuspendLayout()
        Me.pdocDrawOutput.DocumentName = "LanviRioOutput"
        Me.pnlTools.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTools.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSave, Me.btnLastPage, Me.btnFirstPage, Me.lblPage, Me.cboPage, Me.cboZoom, Me.btnPrinter, Me.btnNextPage, Me.btnPrePage, Me.btnClose, Me.btnPrint})
        Me.pnlTools.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTools.Name = "pnlTools"
        Me.pnlTools.Size = New System.Drawing.Size(780, 36)
        Me.pnlTools.TabIndex = 0
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSave.Location = New System.Drawing.Point(243, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(66, 24)
        Me.btnSave.TabIndex = 10
        Me.btnSave.Text = "保存(&S)"
        Me.btnLastPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLastPage.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLastPage.Location = New System.Drawing.Point(558, 4)
        Me.btnLastPage.Name = "btnLastPage"
        Me.btnLastPage.Size = New System.Drawing.Size(34, 24)
        Me.btnLastPage.TabIndex = 9
        Me.btnLastPage.Text = "->|"
        Me.tipInfo.SetToolTip(Me.btnLastPage, "转至尾页")
        Me.btnFirstPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFirstPage.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFirstPage.Location = New System.Drawing.Point(450, 4)
        Me.btnFirstPage.Name = "btnFirstPage"
        Me.btnFirstPage.Size = New System.Drawing.Size(34, 24)
        Me.btnFirstPage.TabIndex = 8
        Me.btnFirstPage.Text = "|<-"
        Me.tipInfo.SetToolTip(Me.btnFirstPage, "转至首页")
        Me.lblPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPage.AutoSize = True
        Me.lblPage.Location = New System.Drawing.Point(674, 12)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblPage.Size = New System.Drawing.Size(79, 14)
        Me.lblPage.TabIndex = 7
        Me.lblPage.Text = "第1页  共1页"
        Me.lblPage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPage.Location = New System.Drawing.Point(610, 6)
        Me.cboPage.MaxDropDownItems = 15
        Me.cboPage.MaxLength = 8
        Me.cboPage.Name = "cboPage"
        Me.cboPage.Size = New System.Drawing.Size(54, 20)
        Me.cboPage.TabIndex = 6
        Me.cboPage.Text = "1"
        Me.tipInfo.SetToolTip(Me.cboPage, "页面跳转")
        Me.cboZoom.Items.AddRange(New Object() {"整页", "10%", "25%", "50%", "75%", "100%", "125%", "150%", "200%", "300%", "500%"})
        Me.cboZoom.Location = New System.Drawing.Point(180, 6)
        Me.cboZoom.MaxDropDownItems = 11
        Me.cboZoom.MaxLength = 8
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(58, 20)
        Me.cboZoom.TabIndex = 5
        Me.cboZoom.Text = "整页"
        Me.tipInfo.SetToolTip(Me.cboZoom, "预览缩放")
        Me.btnPrinter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPrinter.Location = New System.Drawing.Point(93, 4)
        Me.btnPrinter.Name = "btnPrinter"
        Me.btnPrinter.Size = New System.Drawing.Size(81, 24)
        Me.btnPrinter.TabIndex = 4
        Me.btnPrinter.Text = "打印设置(&S)"
        Me.tipInfo.SetToolTip(Me.btnPrinter, "设置打印机及页面")
        Me.btnNextPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNextPage.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNextPage.Location = New System.Drawing.Point(520, 4)
        Me.btnNextPage.Name = "btnNextPage"
        Me.btnNextPage.Size = New System.Drawing.Size(34, 24)
        Me.btnNextPage.TabIndex = 3
        Me.btnNextPage.Text = "-->"
        Me.tipInfo.SetToolTip(Me.btnNextPage, "转至后一页")
        Me.btnPrePage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrePage.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPrePage.Location = New System.Drawing.Point(487, 4)
        Me.btnPrePage.Name = "btnPrePage"
        Me.btnPrePage.Size = New System.Drawing.Size(34, 24)
        Me.btnPrePage.TabIndex = 2
        Me.btnPrePage.Text = "<--"
        Me.tipInfo.SetToolTip(Me.btnPrePage, "转至前一页")
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Location = New System.Drawing.Point(351, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(63, 24)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "关闭(&C)"
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPrint.Location = New System.Drawing.Point(6, 4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(81, 24)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "打印(&P)"
        Me.tipInfo.SetToolTip(Me.btnPrint, "向打印机打印输出")
        Me.pnlPaper.AutoScroll = True
        Me.pnlPaper.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlPaper.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPaper.Controls.AddRange(New System.Windows.Forms.Control() {Me.picPaper, Me.picPaperShadow})
        Me.pnlPaper.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPaper.Location = New System.Drawing.Point(0, 36)
        Me.pnlPaper.Name = "pnlPaper"
        Me.pnlPaper.Size = New System.Drawing.Size(780, 429)
        Me.pnlPaper.TabIndex = 1
        Me.picPaper.BackColor = System.Drawing.Color.White
        Me.picPaper.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPaper.Location = New System.Drawing.Point(182, 14)
        Me.picPaper.Name = "picPaper"
        Me.picPaper.Size = New System.Drawing.Size(212, 292)
        Me.picPaper.TabIndex = 0
        Me.picPaper.TabStop = False
        Me.picPaperShadow.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.picPaperShadow.Location = New System.Drawing.Point(210, 24)
        Me.picPaperShadow.Name = "picPaperShadow"
        Me.picPaperShadow.Size = New System.Drawing.Size(212, 292)
        Me.picPaperShadow.TabIndex = 1
        Me.picPaperShadow.TabStop = False
        Me.cmnuClickRight.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuZoom, Me.MenuItem2, Me.mnuFirstPage, Me.mnuPrePage, Me.mnuNextPage, Me.mnuLastPage, Me.MenuItem3, Me.mnuPrintCurPage, Me.mnuSaveCurPage})
        Me.mnuZoom.Index = 0
        Me.mnuZoom.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuZoomOut, Me.mnuZoomIn, Me.MenuItem14, Me.mnuZoomFit})
        Me.mnuZoom.Text = "缩放"
        Me.mnuZoomOut.Index = 0
        Me.mnuZoomOut.Text = "放大"
        Me.mnuZoomIn.Index = 1
        Me.mnuZoomIn.Text = "缩小"
        Me.MenuItem14.Index = 2
        Me.MenuItem14.Text = "-"
        Me.mnuZoomFit.Index = 3
        Me.mnuZoomFit.Text = "整页"
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        Me.mnuFirstPage.Index = 2
        Me.mnuFirstPage.Text = "首页"
        Me.mnuPrePage.Index = 3
        Me.mnuPrePage.Text = "上一页"
        Me.mnuNextPage.Index = 4
        Me.mnuNextPage.Text = "下一页"
        Me.mnuLastPage.Index = 5
        Me.mnuLastPage.Text = "尾页"
        Me.MenuItem3.Index = 6
        Me.MenuItem3.Text = "-"
        Me.mnuPrintCurPage.Index = 7
        Me.mnuPrintCurPage.Text = "打印当前页"
        Me.mnuSaveCurPage.Index = 8
        Me.mnuSaveCurPage.Text = "保存当前页"
        Me.sdlgDWG.DefaultExt = "*.DWG"
        Me.sdlgDWG.FileName = "LanviRioDWG"
        Me.sdlgDWG.Filter = "DWG(AutoCad格式)|*.DWG"
        Me.sdlgDWG.Title = "保存至DWG文件"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlPaper, Me.pnlTools})
        Me.Name = "ucDrawingOutput"
        Me.Size = New System.Drawing.Size(780, 465)
        Me.pnlTools.ResumeLayout(False)
        Me.pnlPaper.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Only btnClose raises this event, with no arguments. The host decides what closing the
    ''' preview means.
    ''' </summary>
    Public Event ClosePreview As ClosePreviewEventHandler

    Public Property PrintEnable() As Boolean
        Set(ByVal Value As Boolean)
            ' The button and its context-menu item are switched together. The getter reads the
            ' button only.
            btnPrint.Enabled = Value
            mnuPrintCurPage.Enabled = Value
        End Set
        Get

            Return btnPrint.Enabled
        End Get
    End Property


    ''' <summary>
    ''' Works like PrintEnable, but for the save button and the save-current-page menu item. The
    ''' getter reads only the button.
    ''' </summary>
    Public Property SaveEnable() As Boolean
        Set(ByVal Value As Boolean)
            btnSave.Enabled = Value
            mnuSaveCurPage.Enabled = Value
        End Set
        Get

            Return btnSave.Enabled
        End Get
    End Property


    ''' <summary>
    ''' Like the other drawing flags below, the setter only stores the value. It triggers no
    ''' repaint, so a change is not seen until the paper is drawn again.
    ''' </summary>
    Public Property CutSpillLine() As Boolean
        Set(ByVal Value As Boolean)
            isCutSpillLine_A = Value
        End Set
        Get

            Return isCutSpillLine_A
        End Get

    End Property
    ''' <summary>
    ''' The backing field is isDrawHeightTriagnel, spelled as in the code.
    ''' </summary>
    Public Property DrawTriangle() As Boolean
        Set(ByVal Value As Boolean)
            isDrawHeightTriagnel = Value
        End Set
        Get

            Return isDrawHeightTriagnel
        End Get

    End Property


    ''' <summary>
    ''' Overlap, Overtop, DrawTWAreaText, DrawH1Text and DrawingGrid are plain stored flags with no
    ''' side effects, so they can be set in any order before Initial.
    ''' </summary>
    Public Property Overlap() As Boolean

        Set(ByVal Value As Boolean)

            isOverlap_A = Value
        End Set
        Get

            Return isOverlap_A
        End Get
    End Property
    Public Property Overtop() As Boolean

        Set(ByVal Value As Boolean)

            isOvertop_A = Value
        End Set
        Get

            Return isOvertop_A
        End Get
    End Property


    Public Property DrawTWAreaText() As Boolean
        Set(ByVal Value As Boolean)
            isDrawTWAreaText_A = Value
        End Set
        Get
            Return isDrawTWAreaText_A
        End Get
    End Property


    Public Property DrawH1Text() As Boolean
        Set(ByVal Value As Boolean)
            isDrawH1Text_A = Value
        End Set
        Get
            Return isDrawH1Text_A
        End Get
    End Property
    Public Property DrawingGrid() As Boolean
        Set(ByVal Value As Boolean)
            isDrawingGrid_A = Value
        End Set
        Get
            Return isDrawingGrid_A
        End Get
    End Property


    ''' <summary>
    ''' Arrays are reference types, so the caller and this control share the same array. Initial
    ''' reads it to size the progress bar, so assign it before calling Initial.
    ''' </summary>
    Public Property Transect() As CDataType.TTransectOut()
        Get
            Return Transects_A
        End Get
        Set(ByVal value As CDataType.TTransectOut())
            Transects_A = value
        End Set
    End Property

    Public Property PrintingSet() As CDataType.TPrintSet
        Get
            Return PrintingSet_A
        End Get
        Set(ByVal value As CDataType.TPrintSet)
            PrintingSet_A = value
            ' Unlike the other setters, this one also updates the printer dialog and rebuilds the
            ' page layout.
            frmPrintDialog.ucpdlgPrinter.PrinterSet = value
            InitPage()
        End Set
    End Property



    ''' <summary>
    ''' The cboPage handler writes ReportNo and CurPage into this stored value whenever the selected
    ''' page changes, so reading it back gives the page-specific numbers.
    ''' </summary>
    Public Property TableInfo() As CDataType.TTableInfo
        Get
            Return TableInfo_A
        End Get
        Set(ByVal value As CDataType.TTableInfo)
            TableInfo_A = value
        End Set
    End Property

    ''' <summary>
    ''' The print-settings path passes this style to GetValidDrawBound after the page is rebuilt, so
    ''' a change takes effect on the next settings change or rebuild.
    ''' </summary>
    Public Property CurPageFrameStyle() As Integer
        Set(ByVal Value As Integer)
            CurPageFrameStyle_A = Value
        End Set
        Get
            Return CurPageFrameStyle_A
        End Get
    End Property
    '当前页面的比例尺
    Public Property CurZoomScale() As Single

        Set(ByVal Value As Single)

            ' The setter accepts any value, including zero or a negative one. The correction to 1
            ' happens only in the getter.
            CurZoomScale_A = Value
        End Set

        Get
            ' The getter replaces a zero or negative scale with 1 and stores it, so sizes
            ' multiplied by this scale never collapse or flip sign.
            If CurZoomScale_A <= 0 Then
                CurZoomScale_A = 1
                Return 1
            End If
            Return CurZoomScale_A
        End Get
    End Property
    '当前页面的图纸范围（宽度等于或略大于断面图宽度，高度略大于断面图和表格的高度）
    Public Property ValidBound() As RectangleF
        Get
            Return ValidBound_A
        End Get
        Set(ByVal Value As RectangleF)
            ValidBound_A = Value
        End Set
    End Property

    '当前显示页码
    Public Property PageCurNo() As Integer
        Set(ByVal Value As Integer)
            ' Only the field is stored here. There is no range check or repaint, and the page
            ' combo box and label are not updated.
            PageCurNo_A = Value
        End Set
        Get
            Return PageCurNo_A
        End Get
    End Property


    '总页码
    Public ReadOnly Property PageTotal() As Integer
        Get
            If TransectPage Is Nothing Then Return 0
            ' Zero pages when no page array exists. Otherwise this is the array length.
            Return TransectPage.GetUpperBound(0) + 1
        End Get
    End Property


    Public Property DrawingScale() As Single
        Get
            Return DrawingScale_A
        End Get
        Set(ByVal Value As Single)

            ' Only large values are capped, at 10000000. There is no lower bound.
            If Value > 9999999 Then
                DrawingScale_A = 10000000
            Else : DrawingScale_A = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' 初始化
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initial()
        ' Errors do not stop initialization, so Initialed is still set to True after a failed
        ' step.
        On Error Resume Next
        ' Lets pending window messages run before the longer setup below, so the UI can paint
        ' first.
        Application.DoEvents()
        ' The progress count starts from zero. Each completed setup stage raises it.
        objProcess.Value = 0
        Dim i As Integer
        If Not Transects_A Is Nothing Then
            ' The maximum is raised once per transect. For example, two transects with 5 and 3
            ' lines raise it by 8.
            For i = 0 To Transects_A.GetUpperBound(0)
                ' The progress maximum grows by the number of transect lines in every transect.
                objProcess.Maximum += Transects_A(i).Transects.TransectLines.Length
            Next
        Else
            ' With no transects, the bar has no range, and the page and transect setup still run.
            objProcess.Maximum = 0
        End If

        '初始化页面大小方向 及页码缩放菜单
        InitPage()
        ' One step for the page setup, before the transects are initialised.
        objProcess.Value += 1

        '初始化断面 
        InitTransect()
        ' The Load and zoom-combo handlers do nothing until this flag is set.
        Initialed = True
    End Sub

    Public Overrides Sub Refresh()
        ' Only the paper is repainted, not the toolbar.
        picPaper.Refresh()
    End Sub

    ''' <summary>
    ''' 设置打印机和纸张
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetPrinter()
        ' Each printer assignment is still tried when an earlier one fails. For example, an
        ' unknown printer name does not stop the copies, paper size, orientation and margins from
        ' being applied.
        On Error Resume Next
        pdocDrawOutput.PrinterSettings.PrinterName = PrintingSet_A.PrinterName
        With pdocDrawOutput.DefaultPageSettings
            .PrinterSettings.Copies = PrintingSet_A.Copies
            ' The paper size is written both to the printer's default page settings and to the
            ' document's default page settings, so the two do not disagree.
            .PrinterSettings.DefaultPageSettings.PaperSize = PrintingSet_A.PaperSize
            .PaperSize = PrintingSet_A.PaperSize
            .Landscape = PrintingSet_A.LandScape
            .Margins = PrintingSet_A.PaperMargins
        End With
    End Sub

    Private Sub ucDrawingOutput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        picPaper.Parent = pnlPaper

        ' The layout work runs only if Initial was called before the control was loaded. Otherwise
        ' the paper keeps its designer size.
        If Initialed Then

            '初始比例为页面满屏
            CurZoomScale_A = GetZoomScale("整页")
            ' The on-screen paper size is the page bound times the zoom, so a 1000-unit-wide page
            ' at 0.5 is 500 px wide.
            picPaper.Width = CurPageBound.Width * CurZoomScale_A
            picPaper.Height = CurPageBound.Height * CurZoomScale_A

            '找到端口图的起始位置  并将端面图定位到第一个端面的位置

            Call LocatePaper()

            InitSkipPage()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent ClosePreview()
    End Sub

    ''' <summary>
    ''' Places the close button's right edge at the horizontal centre of the control.
    ''' </summary>
    Private Sub ucDrawingOutput_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        '自动调整关闭按钮的位置
        btnClose.Left = Me.Width / 2 - btnClose.Width
    End Sub

    Private Sub picPaper_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picPaper.Paint
        '开始绘制断面 
        GraphicPaper = e.Graphics
        ' Pixel units keep drawing coordinates in step with the picture box size.
        GraphicPaper.PageUnit = GraphicsUnit.Pixel

        ' The whole current page is redrawn on every paint, using the Graphics of this event.
        DrawingStart(GraphicPaper, PageCurNo_A, False)
    End Sub


    Private Sub picPaper_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPaper.MouseMove
        Dim posCursor As Point
        Try
            If e.Button = MouseButtons.Right Then
                ' Moving with the right button held clears the context menus that MouseDown
                ' attached, so a right-drag pans without a menu and a right-click without moving
                ' still shows it.
                picPaper.ContextMenu = Nothing
                pnlPaper.ContextMenu = Nothing
                picPaper.Cursor = Cursors.SizeAll
                posCursor = System.Windows.Forms.Control.MousePosition
                posCursor = pnlPaper.PointToClient(posCursor)

                ' Pans by a third of the drag distance from the right-click point, added to the
                ' current offset. AutoScrollPosition reads back negative but is set with positive
                ' values, hence Abs. Dragging 30 px right while scrolled to -100 sets X to 10 +
                ' 100 = 110.
                posCursor.X = ((posCursor.X - ClickPaintPos.X) / 3 + System.Math.Abs(pnlPaper.AutoScrollPosition.X))
                posCursor.Y = ((posCursor.Y - ClickPaintPos.Y) / 3 + System.Math.Abs(pnlPaper.AutoScrollPosition.Y))

                pnlPaper.AutoScrollPosition = posCursor

                ' Repaints the paper after the scroll position changes, so the drawing follows the
                ' drag.
                Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A right press records the drag origin and attaches the menu to both the paper and the panel.
    ''' Any other button removes the menu from the paper only, and the panel keeps its menu.
    ''' </summary>
    Private Sub picPaper_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPaper.MouseDown
        If e.Button = MouseButtons.Right Then
            picPaper.ContextMenu = cmnuClickRight
            pnlPaper.ContextMenu = cmnuClickRight
            ClickPaintPos = System.Windows.Forms.Control.MousePosition
            ClickPaintPos = pnlPaper.PointToClient(ClickPaintPos)
        Else
            picPaper.ContextMenu = Nothing
        End If
    End Sub


    Private Sub picPaper_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPaper.MouseUp
        ' Restores the arrow cursor after a right-drag, which MouseMove had changed to SizeAll.
        picPaper.Cursor = Cursors.Arrow
    End Sub

    Private Sub mnuZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomOut.Click
        Try
            Dim zoomscale As Single
            zoomscale = GetZoomScale(cboZoom.Text) * 100
            ' Each step adds 10% of the current percentage, rounded to a whole number, so 100%
            ' becomes 110%.
            zoomscale = Format(zoomscale + zoomscale * 0.1, "0")
            ' The combo box text is set before Zoom is called, so the box shows the new percentage
            ' even if Zoom fails. Any exception is swallowed.
            cboZoom.Text = zoomscale.ToString + "%"
            Zoom(zoomscale.ToString + "%")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomIn.Click
        Try
            Dim zoomscale As Single
            zoomscale = GetZoomScale(cboZoom.Text) * 100
            zoomscale = Format(zoomscale - zoomscale * 0.1, "0")
            ' Each step removes 10% of the current percentage, with a floor of 10%, so 100%
            ' becomes 90% and 10% stays 10%.
            If zoomscale < 10 Then zoomscale = 10
            cboZoom.Text = zoomscale.ToString + "%"
            Zoom(zoomscale.ToString + "%")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuZoomFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomFit.Click
        Try
            Zoom("整页")
            ' When the new text matches a list entry, such as "整页", the combo box selects that
            ' entry, and cboZoom_SelectedIndexChanged then applies the zoom again once the control
            ' is initialised.
            cboZoom.Text = "整页"
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Page indexes are zero-based, so 0 is the first page.
    ''' </summary>
    Private Sub mnuFirstPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFirstPage.Click
        GoPage(0)
    End Sub

    Private Sub mnuLastPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLastPage.Click
        Try
            If TransectPage Is Nothing Then Exit Sub
            ' Without pages there is no last page to go to.
            GoPage(TransectPage.GetUpperBound(0))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuPrePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrePage.Click
        Try
            ' Keeps the menu from moving before the first page.
            If PageCurNo_A > 0 Then GoPage(PageCurNo_A - 1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stops at the last index. With three pages the upper bound is 2, so on page 2 nothing
    ''' happens.
    ''' </summary>
    Private Sub mnuNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNextPage.Click
        Try
            If TransectPage Is Nothing Then Exit Sub
            If PageCurNo_A < TransectPage.GetUpperBound(0) Then GoPage(PageCurNo_A + 1)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuPrintCurPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintCurPage.Click
        ' These fields must be set before Print(), which raises the document's page-printing
        ' events during the call.
        PrintBeginNo = -1
        PrintEndNo = -1
        PrintAmount = 1
        pdocDrawOutput.Print()
    End Sub

    Private Sub mnuSaveCurPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveCurPage.Click
        ' The current page is passed as both the start and the end of the range, so exactly one
        ' page is saved.
        SaveToDwg(PageCurNo_A, PageCurNo_A)

    End Sub


    Private Sub btnFirstPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirstPage.Click
        GoPage(0)

    End Sub


    Private Sub btnLastPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLastPage.Click
        ' The last page is taken from the number of entries in the page combo box.
        GoPage(cboPage.Items.Count - 1)

    End Sub

    Private Sub btnPrePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrePage.Click
        ' Unlike the context-menu handler, this does no range check. On the first page it passes
        ' -1 to GoPage.
        GoPage(PageCurNo_A - 1)

    End Sub

    Private Sub btnNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextPage.Click
        ' There is no upper check here either. On the last page it passes one past the final index
        ' to GoPage.
        GoPage(PageCurNo_A + 1)

    End Sub

    Private Sub btnPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinter.Click
        Try
            Application.DoEvents()
            Cursor = Cursors.WaitCursor
            ' The dialog is prepared with a landscape default orientation and the text-report
            ' settings turned off before it is shown.
            frmPrintDialog.ucpdlgPrinter.DefaultOrient = UcPrintDialog.TDefaultOrient.LandScape
            frmPrintDialog.ucpdlgPrinter.isReportForTextSet = False
            Dim pt As Point
            ' The dialog is placed from the panel's screen point and shifted right by the button's
            ' left offset, so it opens near the toolbar button.
            pt = pnlPaper.PointToScreen(pnlPaper.Location)
            pt.X = pt.X + btnPrinter.Left
            frmPrintDialog.Location = pt
            Cursor = Cursors.Default
            ' ShowDialog blocks until the dialog closes, so PrintSettingCancel is read only after
            ' the user has finished.
            frmPrintDialog.ShowDialog()
            ' When the dialog is not cancelled, the page is reset to 100% before it is rebuilt,
            ' and the zoom in the combo box is applied again at the end.
            If Not PrintSettingCancel Then
                Zoom("100%")
                InitPage()
                GetValidDrawBound(CurPageFrameStyle_A)
                ' After the drawable bound is recomputed for the current frame style, the drawing
                ' is located with zero offsets before the combo box zoom is applied again.
                LocateTransectToScreen(0.0, 0.0)
                Zoom(cboZoom.Text)
            End If

        Catch ex As Exception

        Finally
            ' The progress bar is reset even when the dialog fails or is cancelled.
            If Not objProcess Is Nothing Then
                objProcess.Value = 0
            End If

            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cboZoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZoom.SelectedIndexChanged
        ' Changes made before initialization, such as the designer setting the text, are ignored.
        If Initialed Then Zoom(cboZoom.Text)
    End Sub


    Private Sub cboZoom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboZoom.KeyDown

        Try
            If e.KeyCode = Keys.Enter Then
                Dim zoomval As String
                ' Only the part before "%" is checked, so "75%" and "75" both give 75. The full
                ' text, with or without the sign, is then passed to Zoom.
                If cboZoom.Text.IndexOf("%") >= 0 Then
                    zoomval = cboZoom.Text.Substring(0, cboZoom.Text.IndexOf("%"))
                Else
                    zoomval = cboZoom.Text
                End If

                ' Text that is not numeric makes CInt throw, and the Catch ignores it. Zero or
                ' negative values are ignored too.
                If CInt(zoomval) > 0 Then
                    Zoom(cboZoom.Text)
                End If
            End If
            If e.KeyValue < 48 OrElse e.KeyValue > 57 Then
                e.Handled = False

                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboPage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPage.SelectedIndexChanged
        Try
            ' The selected index is used directly as the zero-based page number, so the combo box
            ' entries must be in page order.
            PageCurNo_A = cboPage.SelectedIndex
            ' The label is 1-based. If no page array exists, the exception is swallowed and the
            ' page does not change.
            lblPage.Text = "第" & PageCurNo + 1 & "页  共" & TransectPage.Length & "页"
            ' The report number is the 1-based page number padded to three digits, so index 4
            ' becomes "005".
            TableInfo_A.ReportNo = Format(PageCurNo_A + 1, "000")
            TableInfo_A.CurPage = PageCurNo_A + 1

            Refresh()

            ' Runs after the repaint so that the page navigation reflects the newly selected page.
            InitSkipPage()
        Catch ex As Exception
            '跳转页面

        End Try
    End Sub


End Class
End Namespace
