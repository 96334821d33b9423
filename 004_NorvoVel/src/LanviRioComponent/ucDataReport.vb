' Provides a report print-preview control. A toolbar panel docked at the top holds print,
' print-setup, save, close, zoom and page-navigation controls, and a scrolling panel below shows
' the page as a white picture box over a darker shadow box. Callers fill in the report header data
' (units, people, contract, dig and fill types, table size) through plain properties, and setting
' ReportStyle also picks the report title. Setting PrintingSet stores the printer settings in the
' shared Common.PrintingSet_A and calls Initial, which reads the page bounds and margins, derives
' the printable rectangle and sizes the paper to the page times the current zoom.
Namespace LanviRioComponent
Partial Public Class ucDataReport
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' picPaper and picPaperShadow have the same size, and the shadow sits 18 pixels right of and
    ''' 12 pixels below the page, so its edge shows beside and under the page.
    ''' </summary>
    Friend WithEvents pnlPaper As System.Windows.Forms.Panel
    Friend WithEvents picPaper As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Initial reads the page bounds and margins from this print document's DefaultPageSettings.
    ''' </summary>
    Friend WithEvents pdocDrawOutput As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' The navigation buttons, the page combo and the page label are anchored top-right, so they
    ''' stay at the right edge when the control widens. The print, setup, zoom, save and close
    ''' controls keep their left positions.
    ''' </summary>
    Friend WithEvents pnlTools As System.Windows.Forms.Panel
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents cboPage As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The zoom choices are a whole-page entry followed by percentages from 10% to 500%, and the
    ''' combo starts on the whole-page entry.
    ''' </summary>
    Friend WithEvents cboZoom As System.Windows.Forms.ComboBox
    Friend WithEvents btnPrinter As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPre As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnLastPage As System.Windows.Forms.Button
    Friend WithEvents btnFirstPage As System.Windows.Forms.Button
    Friend WithEvents picPaperShadow As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The right-click menu holds a zoom submenu, then first, previous, next and last page items,
    ''' then printing of the current page. The groups are split by "-" separator items MenuItem13
    ''' and MenuItem19, and MenuItem23 separates the zoom submenu.
    ''' </summary>
    Friend WithEvents cmnuRightClick As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuZoom As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomIn As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomFit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFirstPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrePage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNextPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLastPage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintCurPage As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The tooltip is created with the components container, so Dispose releases it together with
    ''' that container.
    ''' </summary>
    Friend WithEvents tipInfo As System.Windows.Forms.ToolTip
    Friend WithEvents btnSave As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The print-setup form and the print dialog are created once for each control instance and
        ' kept in fields for later use.
        frmPrintSet = New frmBeforePrintSet
        frmPrintDialog = New frmPrintDialog
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the components container is released here, and it owns tipInfo. Child controls in
        ' the Controls collection are handled by the base Dispose call.
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pnlPaper = New System.Windows.Forms.Panel
        Me.picPaper = New System.Windows.Forms.PictureBox
        Me.picPaperShadow = New System.Windows.Forms.PictureBox
        Me.pdocDrawOutput = New System.Drawing.Printing.PrintDocument
        Me.pnlTools = New System.Windows.Forms.Panel
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnLastPage = New System.Windows.Forms.Button
        Me.btnFirstPage = New System.Windows.Forms.Button
        Me.lblPage = New System.Windows.Forms.Label
        Me.cboPage = New System.Windows.Forms.ComboBox
        Me.cboZoom = New System.Windows.Forms.ComboBox
        Me.btnPrinter = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPre = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.cmnuRightClick = New System.Windows.Forms.ContextMenu
        Me.mnuZoom = New System.Windows.Forms.MenuItem
        Me.mnuZoomOut = New System.Windows.Forms.MenuItem
        Me.mnuZoomIn = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.mnuZoomFit = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuFirstPage = New System.Windows.Forms.MenuItem
        Me.mnuPrePage = New System.Windows.Forms.MenuItem
        Me.mnuNextPage = New System.Windows.Forms.MenuItem
        Me.mnuLastPage = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.mnuPrintCurPage = New System.Windows.Forms.MenuItem
        Me.tipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlPaper.SuspendLayout()
        Me.pnlTools.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPaper
        '
        Me.pnlPaper.AutoScroll = True
        Me.pnlPaper.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pnlPaper.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPaper.Controls.AddRange(New System.Windows.Forms.Control() {Me.picPaper, Me.picPaperShadow})
        Me.pnlPaper.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPaper.Location = New System.Drawing.Point(0, 36)
        Me.pnlPaper.Name = "pnlPaper"
        Me.pnlPaper.Size = New System.Drawing.Size(704, 404)
        Me.pnlPaper.TabIndex = 3
        '
        'picPaper
        '
        Me.picPaper.BackColor = System.Drawing.Color.White
        Me.picPaper.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPaper.Location = New System.Drawing.Point(192, 48)
        Me.picPaper.Name = "picPaper"
        Me.picPaper.Size = New System.Drawing.Size(212, 292)
        Me.picPaper.TabIndex = 0
        Me.picPaper.TabStop = False
        '
        'picPaperShadow
        '
        Me.picPaperShadow.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.picPaperShadow.Location = New System.Drawing.Point(210, 60)
        Me.picPaperShadow.Name = "picPaperShadow"
        Me.picPaperShadow.Size = New System.Drawing.Size(212, 292)
        Me.picPaperShadow.TabIndex = 2
        Me.picPaperShadow.TabStop = False
        '
        'pdocDrawOutput
        '
        Me.pdocDrawOutput.DocumentName = "LanviRioOutput"
        '
        'pnlTools
        '
        Me.pnlTools.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTools.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSave, Me.btnLastPage, Me.btnFirstPage, Me.lblPage, Me.cboPage, Me.cboZoom, Me.btnPrinter, Me.btnNext, Me.btnPre, Me.btnClose, Me.btnPrint})
        Me.pnlTools.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTools.Name = "pnlTools"
        Me.pnlTools.Size = New System.Drawing.Size(704, 36)
        Me.pnlTools.TabIndex = 2
        '
        'btnSave
        '
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSave.Location = New System.Drawing.Point(248, 6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(64, 24)
        Me.btnSave.TabIndex = 12
        Me.btnSave.Text = "保存(&S)"
        '
        'btnLastPage
        '
        Me.btnLastPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLastPage.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLastPage.Location = New System.Drawing.Point(500, 6)
        Me.btnLastPage.Name = "btnLastPage"
        Me.btnLastPage.Size = New System.Drawing.Size(34, 24)
        Me.btnLastPage.TabIndex = 11
        Me.btnLastPage.Text = "->|"
        Me.tipInfo.SetToolTip(Me.btnLastPage, "转至尾页")
        '
        'btnFirstPage
        '
        Me.btnFirstPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFirstPage.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFirstPage.Location = New System.Drawing.Point(395, 6)
        Me.btnFirstPage.Name = "btnFirstPage"
        Me.btnFirstPage.Size = New System.Drawing.Size(34, 24)
        Me.btnFirstPage.TabIndex = 10
        Me.btnFirstPage.Text = "|<-"
        Me.tipInfo.SetToolTip(Me.btnFirstPage, "转至首页")
        '
        'lblPage
        '
        Me.lblPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPage.AutoSize = True
        Me.lblPage.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.lblPage.Location = New System.Drawing.Point(602, 12)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblPage.Size = New System.Drawing.Size(79, 14)
        Me.lblPage.TabIndex = 7
        Me.lblPage.Text = "第1页  共1页"
        Me.lblPage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboPage
        '
        Me.cboPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPage.Location = New System.Drawing.Point(545, 8)
        Me.cboPage.MaxDropDownItems = 15
        Me.cboPage.Name = "cboPage"
        Me.cboPage.Size = New System.Drawing.Size(54, 20)
        Me.cboPage.TabIndex = 6
        Me.cboPage.Text = "1"
        Me.tipInfo.SetToolTip(Me.cboPage, "页面跳转")
        '
        'cboZoom
        '
        Me.cboZoom.Items.AddRange(New Object() {"整页", "10%", "25%", "50%", "75%", "100%", "125%", "150%", "200%", "300%", "500%"})
        Me.cboZoom.Location = New System.Drawing.Point(183, 8)
        Me.cboZoom.MaxDropDownItems = 15
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(58, 20)
        Me.cboZoom.TabIndex = 5
        Me.cboZoom.Text = "整页"
        Me.tipInfo.SetToolTip(Me.cboZoom, "预览缩放")
        '
        'btnPrinter
        '
        Me.btnPrinter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPrinter.Location = New System.Drawing.Point(93, 6)
        Me.btnPrinter.Name = "btnPrinter"
        Me.btnPrinter.Size = New System.Drawing.Size(80, 24)
        Me.btnPrinter.TabIndex = 4
        Me.btnPrinter.Text = "打印设置"
        Me.tipInfo.SetToolTip(Me.btnPrinter, "设置打印机及页面")
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNext.Location = New System.Drawing.Point(464, 6)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(34, 24)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "-->"
        Me.tipInfo.SetToolTip(Me.btnNext, "转至后一页")
        '
        'btnPre
        '
        Me.btnPre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPre.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPre.Location = New System.Drawing.Point(431, 6)
        Me.btnPre.Name = "btnPre"
        Me.btnPre.Size = New System.Drawing.Size(34, 24)
        Me.btnPre.TabIndex = 2
        Me.btnPre.Text = "<--"
        Me.tipInfo.SetToolTip(Me.btnPre, "转至前一页")
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClose.Location = New System.Drawing.Point(322, 6)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(64, 24)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "关闭(&C)"
        '
        'btnPrint
        '
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPrint.Location = New System.Drawing.Point(8, 6)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(80, 24)
        Me.btnPrint.TabIndex = 0
        Me.btnPrint.Text = "打印(&P)"
        Me.tipInfo.SetToolTip(Me.btnPrint, "向打印机打印输出")
        '
        'cmnuRightClick
        '
        Me.cmnuRightClick.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuZoom, Me.MenuItem13, Me.mnuFirstPage, Me.mnuPrePage, Me.mnuNextPage, Me.mnuLastPage, Me.MenuItem19, Me.mnuPrintCurPage})
        '
        'mnuZoom
        '
        Me.mnuZoom.Index = 0
        Me.mnuZoom.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuZoomOut, Me.mnuZoomIn, Me.MenuItem23, Me.mnuZoomFit})
        Me.mnuZoom.Text = "缩放"
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Index = 0
        Me.mnuZoomOut.Text = "放大"
        '
        'mnuZoomIn
        '
        Me.mnuZoomIn.Index = 1
        Me.mnuZoomIn.Text = "缩小"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 2
        Me.MenuItem23.Text = "-"
        '
        'mnuZoomFit
        '
        Me.mnuZoomFit.Index = 3
        Me.mnuZoomFit.Text = "整页"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 1
        Me.MenuItem13.Text = "-"
        '
        'mnuFirstPage
        '
        Me.mnuFirstPage.Index = 2
        Me.mnuFirstPage.Text = "首页"
        '
        'mnuPrePage
        '
        Me.mnuPrePage.Index = 3
        Me.mnuPrePage.Text = "上一页"
        '
        'mnuNextPage
        '
        Me.mnuNextPage.Index = 4
        Me.mnuNextPage.Text = "下一页"
        '
        'mnuLastPage
        '
        Me.mnuLastPage.Index = 5
        Me.mnuLastPage.Text = "尾页"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 6
        Me.MenuItem19.Text = "-"
        '
        'mnuPrintCurPage
        '
        Me.mnuPrintCurPage.Index = 7
        Me.mnuPrintCurPage.Text = "打印当前页"
        '
        'ucDataReport
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlPaper, Me.pnlTools})
        Me.Name = "ucDataReport"
        Me.Size = New System.Drawing.Size(704, 440)
        Me.pnlPaper.ResumeLayout(False)
        Me.pnlTools.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' 报表类型 ReportStyle 属性的内部存储变量
    ''' </summary>
    Private ReportStyle_A As CDataType.TReportStyle
    ''' <summary>
    ''' 报表名称
    ''' </summary>
    Private ReportName_A As String
    ''' <summary>
    ''' 分包单位名称  SubContractName 属性的内部存储变量
    ''' </summary>
    Private SubContractName_A As String
    ''' <summary>
    ''' 合同段名称 ContractName 属性的内部存储变量
    ''' </summary>
    Private ContractName_A As String
    ''' <summary>
    ''' 合同号 ContractNo 属性的内部存储变量
    ''' </summary>
    Private ContractNo_A As String
    ''' <summary>
    ''' 报表日期 ReportDate 属性的内部存储变量
    ''' </summary>
    Private ReportDate_A As String
    ''' <summary>
    ''' 计算人员 CalPeople 属性的内部存储变量
    ''' </summary>
    Private CalPeople_A As String
    ''' <summary>
    ''' 审核人员 AuditingPeople 属性的内部存储变量
    ''' </summary>
    Private AuditingPeople_A As String
    ''' <summary>
    ''' 计量人员 EnigerPeople 属性的内部存储变量
    ''' </summary>
    Private EnigerPeople_A As String
    ''' <summary>
    ''' 变更令编号 ProChangeNo 属性的内部存储变量
    ''' </summary>
    Private ProChangeNo_A As String
    ''' <summary>
    ''' 施工单位  ConstructCor 属性的内部存储变量
    ''' </summary>
    Private ConstructCor_A As String
    ''' <summary>
    ''' 监理单位 EnigerCor 属性的内部存储变量
    ''' </summary>
    Private EnigerCor_A As String
    ''' <summary>
    ''' 建设单位 BuildCor 属性的内部存储变量
    ''' </summary>
    Private BuildCor_A As String
    ''' <summary>
    ''' 编制人员 MakeReport 属性的内部存储变量
    ''' </summary>
    Private MakeReport_A As String
    ''' <summary>
    ''' 复查人员 CheckReport 属性的内部存储变量
    ''' </summary>
    Private CheckReport_A As String
    ''' <summary>
    ''' 表头和表尾结构  HeaderAndFooter 属性的内部存储变量
    ''' </summary>
    Private HeaderAndFooter_A As CDataType.THeaderAndFooter
    ''' <summary>
    ''' 挖方类别 DigType 属性的内部存储变量
    ''' </summary>
    Private DigType_A As CDataType.TDigType
    ''' <summary>
    ''' 填方类别 FillType 属性的内部存储变量
    ''' </summary>
    Private FillType_A As CDataType.TFillType

    ''' <summary>
    ''' These back the Cols and Rows properties and are stored without any range check.
    ''' </summary>
    Private Cols_A As Integer
    Private Rows_A As Integer


    ''' <summary>
    ''' Holds the full page rectangle from the default page settings, in hundredths of an inch.
    ''' Initial uses it for both the printable area and the on-screen paper size.
    ''' </summary>
    Private CurPageBound As Rectangle
    ''' <summary>
    ''' 页面有效范围 ValidBound 属性的内部存储变量
    ''' </summary>
    Private ValidBound_A As RectangleF
    ''' <summary>
    ''' 页面宽度总数  PageTotal_A的属性
    ''' </summary>
    Private PageTotal_A As Integer
    ''' <summary>
    ''' 当前页码数 PageCurNo属性的内部存储变量
    ''' </summary>
    Private PageCurNo_A As Integer
    ''' <summary>
    ''' 图纸比例尺  DrawingScale 属性的内部存储变量
    ''' </summary>
    Private DrawingScale_A As Single

    ''' <summary>
    ''' 是否已经初始化
    ''' </summary>
    Private Initialed As Boolean
    ''' <summary>
    ''' 当前页面的放大倍数
    ''' </summary>
    Private CurZoomScale_A As Single
    ''' <summary>
    ''' 定义窗体关闭事件
    ''' </summary>
    Public Event ClosePreview As ucDataReport.ClosePreviewEventHandler
    ''' <summary>
    ''' 定义另存为嵌套表格事件
    ''' </summary>
    Public Event SaveAsExcel As ucDataReport.SaveAsExcelEventHandler
    ''' <summary>
    ''' 打印项是否有效
    ''' </summary>
    Public Property PrintEnable() As Boolean
        Get
            Return Me.btnPrint.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' The toolbar button and the right-click print-current-page item both follow this
            ' flag, so the two show the same state. The getter reads only the button.
            btnPrint.Enabled = Value
            mnuPrintCurPage.Enabled = Value
        End Set
    End Property
    ''' <summary>
    ''' 保存项是否有效
    ''' </summary>
    Public Property SaveEnable() As Boolean
        Get
            Return Me.btnSave.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' Only the toolbar button is affected, because the context menu has no save item.
            btnSave.Enabled = Value
        End Set
    End Property
    ''' <summary>
    ''' 设置报表类型
    ''' </summary>
    Public Property ReportStyle() As CDataType.TReportStyle
        Get
            Return ReportStyle_A
        End Get
        Set(ByVal Value As CDataType.TReportStyle)
            ReportStyle_A = Value
            ' The style is stored first, then the title is chosen from it. A style not listed here
            ' leaves ReportName_A with its previous value, or Nothing if it was never set.
            Select Case ReportStyle_A
                Case CDataType.TReportStyle.DigAmountReport : ReportName_A = "挖方工程数量表"
                Case CDataType.TReportStyle.FillAmountReport : ReportName_A = "填方工程数量表"
                Case CDataType.TReportStyle.CountCheckReport : ReportName_A = "复测工程量表"
                Case CDataType.TReportStyle.ConsAmountReport : ReportName_A = "施工工程量总表"
                Case CDataType.TReportStyle.ProChangeReport1 : ReportName_A = "变更工程量表1"
                Case CDataType.TReportStyle.ProChangeReport2 : ReportName_A = "变更工程量表2"
                Case CDataType.TReportStyle.ClearSurAmountReport : ReportName_A = "清表工程量表"
                Case CDataType.TReportStyle.PriTraDataReport1 : ReportName_A = "原始数据记录表1(平距、高程)"
                Case CDataType.TReportStyle.PriTraDataReport2 : ReportName_A = "原始数据记录表2(相对平距、相对高差)"
                Case CDataType.TReportStyle.PriTraDataReport3 : ReportName_A = "原始数据记录表3(平距、高差)"
            End Select
        End Set
    End Property
    ''' <summary>
    ''' 分包单位名称
    ''' </summary>
    Public Property SubContractName() As String
        Get
            Return SubContractName_A
        End Get
        Set(ByVal Value As String)
            SubContractName_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 合同段名称
    ''' </summary>
    Public Property ContractName() As String
        Get
            Return ContractName_A
        End Get
        Set(ByVal Value As String)
            ContractName_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 合同号
    ''' </summary>
    Public Property ContractNo() As String
        Get
            Return ContractNo_A
        End Get
        Set(ByVal Value As String)
            ContractNo_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 日期
    ''' </summary>
    Public Property ReportDate() As String
        Get
            Return ReportDate_A
        End Get
        Set(ByVal Value As String)
            ReportDate_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 计算人员
    ''' </summary>
    Public Property CalPeople() As String
        Get
            Return CalPeople_A
        End Get
        Set(ByVal Value As String)
            CalPeople_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 审核人员
    ''' </summary>
    Public Property AuditingPeople() As String
        Get
            Return AuditingPeople_A
        End Get
        Set(ByVal Value As String)
            AuditingPeople_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 计量人员
    ''' </summary>
    Public Property EnigerPeople() As String
        Get
            Return EnigerPeople_A
        End Get
        Set(ByVal Value As String)
            EnigerPeople_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 变更令编号 ProChangeNo
    ''' </summary>
    Public Property ProChangeNo() As String
        Get
            Return ProChangeNo_A
        End Get
        Set(ByVal Value As String)
            ProChangeNo_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 施工单位 ConstructCor
    ''' </summary>
    Public Property ConstructCor() As String
        Get
            Return ConstructCor_A
        End Get
        Set(ByVal Value As String)
            ConstructCor_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 监理单位 EnigerCor
    ''' </summary>
    Public Property EnigerCor() As String
        Get
            Return EnigerCor_A
        End Get
        Set(ByVal Value As String)
            EnigerCor_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 建设单位 BuildCor
    ''' </summary>
    Public Property BuildCor() As String
        Get
            Return BuildCor_A
        End Get
        Set(ByVal Value As String)
            BuildCor_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 编制人员 MakeReport
    ''' </summary>
    Public Property MakeReport() As String
        Get
            Return MakeReport_A
        End Get
        Set(ByVal Value As String)
            MakeReport_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 复查人员 CheckReport
    ''' </summary>
    Public Property CheckReport() As String
        Get
            Return CheckReport_A
        End Get
        Set(ByVal Value As String)
            CheckReport_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 打印机设置 PrintingSet
    ''' </summary>
    Public Property PrintingSet() As CDataType.TPrintSet
        Get
            Return Common.PrintingSet_A
        End Get
        Set(ByVal Value As CDataType.TPrintSet)
            ' The printer settings live in the shared Common.PrintingSet_A, not in this control,
            ' so other readers of that field see the change. The setter then calls Initial to
            ' recompute the page bounds and the paper size.
            Common.PrintingSet_A = Value
            Call Initial()
        End Set
    End Property
    ''' <summary>
    ''' 当前表头和表尾结构 HeaderAndFooter
    ''' </summary>
    Public Property HeaderAndFooter() As CDataType.THeaderAndFooter
        Get
            Return HeaderAndFooter_A
        End Get
        Set(ByVal Value As CDataType.THeaderAndFooter)
            HeaderAndFooter_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 挖方类别 DigType
    ''' </summary>
    Public Property DigType() As CDataType.TDigType
        Get
            Return DigType_A
        End Get
        Set(ByVal Value As CDataType.TDigType)
            DigType_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 填方类别 FillType
    ''' </summary>
    Public Property FillType() As CDataType.TFillType
        Get
            Return FillType_A
        End Get
        Set(ByVal Value As CDataType.TFillType)
            FillType_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 记录表列数 Cols
    ''' </summary>
    Public Property Cols() As Integer
        Get
            Return Cols_A
        End Get
        Set(ByVal Value As Integer)
            Cols_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 记录表行数 Rows
    ''' </summary>
    Public Property Rows() As Integer
        Get
            Return Rows_A
        End Get
        Set(ByVal Value As Integer)
            Rows_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 获取或者设置当前页面的放大倍数
    ''' </summary>
    Public Property CurZoomScale() As Single
        Get
            ' A zero or negative stored scale is treated as unset, so the getter writes 1 back and
            ' returns 1. For example, a new control has CurZoomScale_A = 0, so the first read
            ' returns 1. This keeps Initial from sizing the paper to zero or a negative width.
            If CurZoomScale_A <= 0 Then
                CurZoomScale_A = 1.0!
                Return 1.0!
            End If
            Return CurZoomScale_A
        End Get
        Set(ByVal Value As Single)
            CurZoomScale_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 获取或者设置页面有效范围
    ''' </summary>
    Public Property ValidBound() As RectangleF
        Get
            Return ValidBound_A
        End Get
        Set(ByVal Value As RectangleF)
            ' Initial overwrites this value each time it runs, so a value set here lasts only
            ' until the next Initial call, which includes each PrintingSet assignment.
            ValidBound_A = Value
        End Set
    End Property

    ''' <summary>
    ''' 获取或者设置当前页码数
    ''' </summary>
    Public Property PageCurNo() As Integer
        Get
            Return PageCurNo_A
        End Get
        Set(ByVal Value As Integer)
            ' No check against PageTotal is made, so any integer is stored.
            PageCurNo_A = Value
        End Set
    End Property

    ''' <summary>
    ''' 获取页面宽度总数
    '''  </summary>
    Public ReadOnly Property PageTotal() As Integer
        Get
            Return PageTotal_A
        End Get
    End Property
    ''' <summary>
    ''' 获取或者设置矢量图纸比例尺,比例一的表示真实比例
    ''' </summary>
    Public Property DrawingScale() As Object
        Get
            Return DrawingScale_A
        End Get
        Set(ByVal Value As Object)
            ' The value is stored as Single although the property is typed Object. CType converts
            ' numbers and numeric strings such as 5 or "0.5", turns Nothing into 0, and throws
            ' InvalidCastException for other values. The getter returns the boxed Single.
            DrawingScale_A = CType(Value, Single)
        End Set
    End Property
    ''' <summary>
    ''' 执行重新初始化
    ''' </summary>

    Public Sub Initial()

        ' SetPrinter is called before the page settings are read, so any change it makes to
        ' pdocDrawOutput shows up in the bounds and margins below.
        Call SetPrinter()
        Dim Margin As System.Drawing.Printing.Margins
        Margin = pdocDrawOutput.DefaultPageSettings.Margins
        CurPageBound = pdocDrawOutput.DefaultPageSettings.Bounds
        ' The printable area is the page rectangle inset by the margins, all in hundredths of an
        ' inch. For example, an 827 x 1169 page with margins of 100 on every side gives X = 100, Y
        ' = 100, width 627 and height 969.
        ValidBound_A.X = Margin.Left
        ValidBound_A.Y = Margin.Top
        ValidBound_A.Width = CurPageBound.Width - Margin.Left - Margin.Right
        ValidBound_A.Height = CurPageBound.Height - Margin.Top - Margin.Bottom
        ' The paper size is the page size times the zoom, and the Single product is rounded to the
        ' Integer size. For example, width 827 at zoom 0.5 gives 413.5, which becomes 414, and at
        ' zoom 1 the paper is 827 pixels wide. The zoom is read through the CurZoomScale property,
        ' so a non-positive scale becomes 1.
        picPaper.Width = CurPageBound.Width * CurZoomScale
        picPaper.Height = CurPageBound.Height * CurZoomScale
        ' LocatePaper runs only after the new paper size is set. Initialed becomes True only when
        ' the whole sequence finishes without an exception.
        Call LocatePaper()
        Initialed = True
    End Sub
End Class
End Namespace
