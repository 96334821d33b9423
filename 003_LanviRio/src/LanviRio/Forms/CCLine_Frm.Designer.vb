Namespace LanviRio.Forms
Partial Class CCLine_Frm
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        dtLinePoints = New DataTable("dtLinePoints")
        dgColPointNo = New DataGridTextBoxColumn
        dgColWidthToZero = New DataGridTextBoxColumn
        dgColWidthToPre = New DataGridTextBoxColumn
        dgColAbHeight = New DataGridTextBoxColumn
        dgColHeightToZero = New DataGridTextBoxColumn
        dgColHeightToPre = New DataGridTextBoxColumn
        objCLineDate_Frm = New frmiCLineDate
        objAutoBuild_Frm = New frmiCLineAutoBuild

        AddHandler Me.Load, AddressOf frmCLine_Load
        AddHandler Me.KeyDown, AddressOf CCLine_Frm_KeyDown
        AddHandler lstPegs.SelectedIndexChanged, AddressOf lstPegs_SelectedIndexChanged
        AddHandler lstPegs.MouseUp, AddressOf lstPegs_MouseUp
        AddHandler cmnuSelectAllPegs.Click, AddressOf cmnuSelectAllPegs_Click
        AddHandler tabCLine.SelectedIndexChanged, AddressOf tabCLine_SelectedIndexChanged
        AddHandler lstLineList.SelectedIndexChanged, AddressOf lstLineList_SelectedIndexChanged
        AddHandler lstConsLines.SelectedIndexChanged, AddressOf lstConsLines_SelectedIndexChanged
        AddHandler lstConsLines.DoubleClick, AddressOf lstConsLines_DoubleClick
        AddHandler ucpTransect.MouseOnLine, AddressOf ucpTransect_MouseOnLine
        AddHandler ucpTransect.LineSelected, AddressOf ucpTransect_LineSelected
        AddHandler ucpTransect.PointSelected, AddressOf ucpTransect_PointSelected
        AddHandler ucpTransect.PointMoved, AddressOf ucpTransect_PointMoved
        AddHandler ucpTransect.MouseDoubleClick, AddressOf ucpTransect_MouseDoubleClick
        AddHandler dgLinePoints.CurrentCellChanged, AddressOf dgLinePoints_CurrentCellChanged
        AddHandler dgLinePoints.Leave, AddressOf dgLinePoints_Leave
        AddHandler dgLinePoints.EnterPress, AddressOf dgLinePoints_EnterPress
        AddHandler dtLinePoints.RowChanged, AddressOf dtLinePoints_RowChanged
        AddHandler dtLinePoints.ColumnChanged, AddressOf dtLinePoints_ColumnChanged
        AddHandler ucnTxtConsHeight.Leave, AddressOf ucnTxtConsHeight_Leave
        AddHandler ucnTxtConsHeight.KeyDown, AddressOf ucnTxtConsHeight_KeyDown
        AddHandler ucnTxtConsHeight.MouseMove, AddressOf ucnTxtConsHeight_MouseMove
        AddHandler tbrPointsButtons.ButtonClick, AddressOf tbrCPointsButtons_ButtonClick
        AddHandler tbrPointsButtons.MouseDown, AddressOf tbrPointsButtons_MouseDown
        AddHandler tbrHeight.ButtonClick, AddressOf tbrHeight_ButtonClick
        AddHandler mnuiAverageMethod.Click, AddressOf mnuiAverageMethod_Click
        AddHandler mnuiPrismMethod.Click, AddressOf mnuiPrismMethod_Click
        AddHandler mnuAbHeight.Click, AddressOf mnuAbHeight_Click
        AddHandler mnuHeightToZero.Click, AddressOf mnuHeightToZero_Click
        AddHandler mnuHeightToPre.Click, AddressOf mnuHeightToPre_Click
        AddHandler tbrConsLine.ButtonClick, AddressOf tbrConsLine_ButtonClick
        AddHandler tbrLineSet.ButtonClick, AddressOf tbrLineSet_ButtonClick
        AddHandler tbrLineSet.StyleChanged, AddressOf tbrLineSet_StyleChanged
        AddHandler mnuSaveToLine.Click, AddressOf mnuSaveToLine_Click
        AddHandler mnuSaveToPeg.Click, AddressOf mnuSaveToPeg_Click
        For Each txt As Control In New Control() {uctxtFillSoil, uctxtFillStone, uctxtFillCustom1, uctxtFillCustom2}
            AddHandler txt.TextChanged, AddressOf uctxtFillSoil_TextChanged
        Next
        For Each txt As Control In New Control() {uctxtDigSoil, uctxtDigHardSoil, uctxtDigStone, uctxtDigHardStone}
            AddHandler txt.TextChanged, AddressOf uctxtDigSoil_TextChanged
        Next
        For Each txt As Control In New Control() {uctxtFillSoil, uctxtFillStone, uctxtFillCustom1, uctxtFillCustom2, uctxtDigSoil, uctxtDigHardSoil, uctxtDigStone, uctxtDigHardStone}
            AddHandler txt.KeyDown, AddressOf Percent_KeyDown
            AddHandler txt.Enter, AddressOf BeEditingPercent
        Next
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents cmnuLstPeg As System.Windows.Forms.ContextMenu
    Friend WithEvents cmnuSelectAllPegs As System.Windows.Forms.MenuItem
    Friend WithEvents tabClineDispose As System.Windows.Forms.TabPage
    Friend WithEvents pnlClineANdPoints As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tbrAddPoint As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrInsertPoint As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrDeletePoint As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrClearPoints As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrSeparator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrAutoMakeCLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuCalcMethod As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuiAverageMethod As System.Windows.Forms.MenuItem
    Friend WithEvents mnuiPrismMethod As System.Windows.Forms.MenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents mnuAbHeight As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHeightToZero As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHeightToPre As System.Windows.Forms.MenuItem
    Friend WithEvents tabSetCline As System.Windows.Forms.TabPage
    Friend WithEvents pnlPercent As System.Windows.Forms.Panel
    Friend WithEvents gbDigPercent As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents gbFillPercent As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbrSaveConsInfo As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuSaveMethod As System.Windows.Forms.ContextMenu
    Friend WithEvents tbrSeparator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrAddNewConsLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrInsertConsLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrModifyConsLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrConsSepatator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrDelConsLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrClearConsLines As System.Windows.Forms.ToolBarButton

    ''注意:  以下过程是 Windows 窗体设计器所必需的
    ''可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lstPegs = New System.Windows.Forms.ListBox
        Me.cmnuLstPeg = New System.Windows.Forms.ContextMenu
        Me.cmnuSelectAllPegs = New System.Windows.Forms.MenuItem
        Me.tabCLine = New System.Windows.Forms.TabControl
        Me.tabClineDispose = New System.Windows.Forms.TabPage
        Me.ucnTxtConsHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.ucpTransect = New NorvoVel.LanviRioComponent.ucPaint
        Me.pnlClineANdPoints = New System.Windows.Forms.Panel
        Me.dgLinePoints = New NorvoVel.LanviRioComponent.MyDataGrid
        Me.lstLineList = New System.Windows.Forms.ListBox
        Me.sbConstructInfo = New System.Windows.Forms.StatusBar
        Me.sbTraAbheight = New System.Windows.Forms.StatusBarPanel
        Me.sbDesAbHeight = New System.Windows.Forms.StatusBarPanel
        Me.sbCurConsHeight = New System.Windows.Forms.StatusBarPanel
        Me.sbCalcMethod = New System.Windows.Forms.StatusBarPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.tbrPointsButtons = New System.Windows.Forms.ToolBar
        Me.tbrAddPoint = New System.Windows.Forms.ToolBarButton
        Me.tbrInsertPoint = New System.Windows.Forms.ToolBarButton
        Me.tbrDeletePoint = New System.Windows.Forms.ToolBarButton
        Me.tbrClearPoints = New System.Windows.Forms.ToolBarButton
        Me.tbrSeparator2 = New System.Windows.Forms.ToolBarButton
        Me.tbrAutoMakeCLine = New System.Windows.Forms.ToolBarButton
        Me.tbrVerfyCline = New System.Windows.Forms.ToolBarButton
        Me.tbrCalc = New System.Windows.Forms.ToolBarButton
        Me.mnuCalcMethod = New System.Windows.Forms.ContextMenu
        Me.mnuiAverageMethod = New System.Windows.Forms.MenuItem
        Me.mnuiPrismMethod = New System.Windows.Forms.MenuItem
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.tbrHeight = New System.Windows.Forms.ToolBar
        Me.tbrHeightMode = New System.Windows.Forms.ToolBarButton
        Me.mnuHeightMode = New System.Windows.Forms.ContextMenu
        Me.mnuAbHeight = New System.Windows.Forms.MenuItem
        Me.mnuHeightToZero = New System.Windows.Forms.MenuItem
        Me.mnuHeightToPre = New System.Windows.Forms.MenuItem
        Me.tabSetCline = New System.Windows.Forms.TabPage
        Me.pnlPercent = New System.Windows.Forms.Panel
        Me.gbDigPercent = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.uctxtDigHardStone = New NorvoVel.LanviRioComponent.NumTextBox
        Me.uctxtDigStone = New NorvoVel.LanviRioComponent.NumTextBox
        Me.uctxtDigHardSoil = New NorvoVel.LanviRioComponent.NumTextBox
        Me.uctxtDigSoil = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblDigTotal = New System.Windows.Forms.Label
        Me.lblDigType4 = New System.Windows.Forms.Label
        Me.lblDigType3 = New System.Windows.Forms.Label
        Me.lblDigType2 = New System.Windows.Forms.Label
        Me.lblDigType1 = New System.Windows.Forms.Label
        Me.gbFillPercent = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.uctxtFillCustom2 = New NorvoVel.LanviRioComponent.NumTextBox
        Me.uctxtFillCustom1 = New NorvoVel.LanviRioComponent.NumTextBox
        Me.uctxtFillStone = New NorvoVel.LanviRioComponent.NumTextBox
        Me.uctxtFillSoil = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblFillType4 = New System.Windows.Forms.Label
        Me.lblFillTotal = New System.Windows.Forms.Label
        Me.lblFillType3 = New System.Windows.Forms.Label
        Me.lblFillType2 = New System.Windows.Forms.Label
        Me.lblFillType1 = New System.Windows.Forms.Label
        Me.tbrLineSet = New System.Windows.Forms.ToolBar
        Me.tbrSaveConsInfo = New System.Windows.Forms.ToolBarButton
        Me.mnuSaveMethod = New System.Windows.Forms.ContextMenu
        Me.mnuSaveToLine = New System.Windows.Forms.MenuItem
        Me.mnuSaveToPeg = New System.Windows.Forms.MenuItem
        Me.lstConsLines = New System.Windows.Forms.ListBox
        Me.tbrConsLine = New System.Windows.Forms.ToolBar
        Me.tbrSeparator1 = New System.Windows.Forms.ToolBarButton
        Me.tbrAddNewConsLine = New System.Windows.Forms.ToolBarButton
        Me.tbrInsertConsLine = New System.Windows.Forms.ToolBarButton
        Me.tbrModifyConsLine = New System.Windows.Forms.ToolBarButton
        Me.tbrConsSepatator2 = New System.Windows.Forms.ToolBarButton
        Me.tbrDelConsLine = New System.Windows.Forms.ToolBarButton
        Me.tbrClearConsLines = New System.Windows.Forms.ToolBarButton
        Me.tipInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabCLine.SuspendLayout()
        Me.tabClineDispose.SuspendLayout()
        Me.pnlClineANdPoints.SuspendLayout()
        CType(Me.dgLinePoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbTraAbheight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbDesAbHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbCurConsHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbCalcMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.tabSetCline.SuspendLayout()
        Me.pnlPercent.SuspendLayout()
        Me.gbDigPercent.SuspendLayout()
        Me.gbFillPercent.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstPegs
        '
        Me.lstPegs.ContextMenu = Me.cmnuLstPeg
        Me.lstPegs.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstPegs.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.lstPegs.IntegralHeight = False
        Me.lstPegs.ItemHeight = 14
        Me.lstPegs.Location = New System.Drawing.Point(0, 0)
        Me.lstPegs.Name = "lstPegs"
        Me.lstPegs.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstPegs.Size = New System.Drawing.Size(123, 444)
        Me.lstPegs.TabIndex = 0
        '
        'cmnuLstPeg
        '
        Me.cmnuLstPeg.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmnuSelectAllPegs})
        '
        'cmnuSelectAllPegs
        '
        Me.cmnuSelectAllPegs.Index = 0
        Me.cmnuSelectAllPegs.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.cmnuSelectAllPegs.Text = "选择所有桩号"
        '
        'tabCLine
        '
        Me.tabCLine.Controls.Add(Me.tabClineDispose)
        Me.tabCLine.Controls.Add(Me.tabSetCline)
        Me.tabCLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabCLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tabCLine.HotTrack = True
        Me.tabCLine.ItemSize = New System.Drawing.Size(72, 17)
        Me.tabCLine.Location = New System.Drawing.Point(123, 0)
        Me.tabCLine.Name = "tabCLine"
        Me.tabCLine.SelectedIndex = 0
        Me.tabCLine.Size = New System.Drawing.Size(666, 444)
        Me.tabCLine.TabIndex = 3
        '
        'tabClineDispose
        '
        Me.tabClineDispose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.tabClineDispose.Controls.Add(Me.ucnTxtConsHeight)
        Me.tabClineDispose.Controls.Add(Me.ucpTransect)
        Me.tabClineDispose.Controls.Add(Me.pnlClineANdPoints)
        Me.tabClineDispose.Controls.Add(Me.sbConstructInfo)
        Me.tabClineDispose.Controls.Add(Me.Panel1)
        Me.tabClineDispose.Location = New System.Drawing.Point(4, 21)
        Me.tabClineDispose.Name = "tabClineDispose"
        Me.tabClineDispose.Size = New System.Drawing.Size(658, 419)
        Me.tabClineDispose.TabIndex = 0
        Me.tabClineDispose.Text = "施工计算"
        '
        'ucnTxtConsHeight
        '
        Me.ucnTxtConsHeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ucnTxtConsHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ucnTxtConsHeight.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ucnTxtConsHeight.Location = New System.Drawing.Point(360, 376)
        Me.ucnTxtConsHeight.MaxLength = 10
        Me.ucnTxtConsHeight.MaxNum = 9223372036854775800L
        Me.ucnTxtConsHeight.MinNum = -9223372036854775800L
        Me.ucnTxtConsHeight.Name = "ucnTxtConsHeight"
        Me.ucnTxtConsHeight.OnlyMinus = False
        Me.ucnTxtConsHeight.OnlyMinusInt = False
        Me.ucnTxtConsHeight.OnlyNum = True
        Me.ucnTxtConsHeight.OnlyPlus = False
        Me.ucnTxtConsHeight.OnlyPlusInt = False
        Me.ucnTxtConsHeight.Size = New System.Drawing.Size(88, 17)
        Me.ucnTxtConsHeight.TabIndex = 14
        Me.ucnTxtConsHeight.WordWrap = False
        '
        'ucpTransect
        '
        Me.ucpTransect.AreaOnPaint = True
        Me.ucpTransect.ArrowNextEnable = True
        Me.ucpTransect.ArrowPreEnable = True
        Me.ucpTransect.ArrowVisible = False
        Me.ucpTransect.AutoBestScale = True
        Me.ucpTransect.CoordinateColor = System.Drawing.Color.NavajoWhite
        Me.ucpTransect.CoordinateOnPaint = True
        Me.ucpTransect.CoordinateStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.ucpTransect.CoordinateVisible = True
        Me.ucpTransect.CoordinateWidth = 1
        Me.ucpTransect.CoorLableVisible = False
        Me.ucpTransect.CurLineNo = 0
        Me.ucpTransect.DefaultDrawScale = 250
        Me.ucpTransect.DisplayCap = True
        Me.ucpTransect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucpTransect.DrawConArea = False
        Me.ucpTransect.DrawDesArea = False
        Me.ucpTransect.DrawingUnit = NorvoVel.LanviRioComponent.CDataType.TDrawingUnits.m
        Me.ucpTransect.HeightMode = NorvoVel.LanviRioComponent.THMode.hmAbH
        Me.ucpTransect.HotDotColor = System.Drawing.Color.Red
        Me.ucpTransect.HotDotLineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.ucpTransect.HotDotPrecise = 5
        Me.ucpTransect.HotDotStyle = NorvoVel.LanviRioComponent.TShape.Circle
        Me.ucpTransect.HotDotVisable = False
        Me.ucpTransect.LineCapEnable = False
        Me.ucpTransect.LineCapVisible = False
        Me.ucpTransect.Location = New System.Drawing.Point(175, 0)
        Me.ucpTransect.Name = "ucpTransect"
        Me.ucpTransect.PaintBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ucpTransect.ScaleEnable = True
        Me.ucpTransect.ScaleVisible = True
        Me.ucpTransect.Size = New System.Drawing.Size(483, 373)
        Me.ucpTransect.TabIndex = 0
        Me.ucpTransect.ToolbarEnabled = True
        Me.ucpTransect.ToolbarVisible = True
        Me.ucpTransect.ToolTip = ""
        Me.ucpTransect.TraHeight = 0
        Me.ucpTransect.TransectLines = Nothing
        Me.ucpTransect.UserDrawAble = False
        Me.ucpTransect.UserPenEnabled = True
        Me.ucpTransect.UserPenVisible = False
        Me.ucpTransect.Zero = New System.Drawing.Point(242, 174)
        Me.ucpTransect.ZoomInEnable = True
        Me.ucpTransect.ZoomOutEnable = True
        Me.ucpTransect.ZoomScale = 1
        Me.ucpTransect.ZoomScaleIndex = 4
        Me.ucpTransect.ZoomScaleValue = "100%"
        Me.ucpTransect.ZoomVisible = False
        '
        'pnlClineANdPoints
        '
        Me.pnlClineANdPoints.Controls.Add(Me.dgLinePoints)
        Me.pnlClineANdPoints.Controls.Add(Me.lstLineList)
        Me.pnlClineANdPoints.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlClineANdPoints.Location = New System.Drawing.Point(0, 0)
        Me.pnlClineANdPoints.Name = "pnlClineANdPoints"
        Me.pnlClineANdPoints.Size = New System.Drawing.Size(175, 373)
        Me.pnlClineANdPoints.TabIndex = 5
        '
        'dgLinePoints
        '
        Me.dgLinePoints.AllowNavigation = False
        Me.dgLinePoints.AllowSorting = False
        Me.dgLinePoints.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgLinePoints.CaptionBackColor = System.Drawing.Color.Gray
        Me.dgLinePoints.CaptionFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.dgLinePoints.CaptionText = "坐标点"
        Me.dgLinePoints.ColumnResize = True
        Me.dgLinePoints.DataMember = ""
        Me.dgLinePoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgLinePoints.HeaderFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.dgLinePoints.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgLinePoints.Location = New System.Drawing.Point(0, 144)
        Me.dgLinePoints.MultiSelect = True
        Me.dgLinePoints.Name = "dgLinePoints"
        Me.dgLinePoints.PaintRowHeader = False
        Me.dgLinePoints.RowResize = True
        Me.dgLinePoints.Size = New System.Drawing.Size(175, 229)
        Me.dgLinePoints.TabIndex = 2
        '
        'lstLineList
        '
        Me.lstLineList.Dock = System.Windows.Forms.DockStyle.Top
        Me.lstLineList.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.lstLineList.ItemHeight = 14
        Me.lstLineList.Location = New System.Drawing.Point(0, 0)
        Me.lstLineList.Name = "lstLineList"
        Me.lstLineList.Size = New System.Drawing.Size(175, 144)
        Me.lstLineList.TabIndex = 1
        '
        'sbConstructInfo
        '
        Me.sbConstructInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.sbConstructInfo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.sbConstructInfo.Location = New System.Drawing.Point(0, 373)
        Me.sbConstructInfo.Name = "sbConstructInfo"
        Me.sbConstructInfo.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbTraAbheight, Me.sbDesAbHeight, Me.sbCurConsHeight, Me.sbCalcMethod})
        Me.sbConstructInfo.ShowPanels = True
        Me.sbConstructInfo.Size = New System.Drawing.Size(658, 21)
        Me.sbConstructInfo.SizingGrip = False
        Me.sbConstructInfo.TabIndex = 1
        '
        'sbTraAbheight
        '
        Me.sbTraAbheight.Name = "sbTraAbheight"
        Me.sbTraAbheight.Text = "地面高程：56.764"
        Me.sbTraAbheight.Width = 150
        '
        'sbDesAbHeight
        '
        Me.sbDesAbHeight.Name = "sbDesAbHeight"
        Me.sbDesAbHeight.Text = "设计高程：60.231"
        Me.sbDesAbHeight.Width = 150
        '
        'sbCurConsHeight
        '
        Me.sbCurConsHeight.Name = "sbCurConsHeight"
        Me.sbCurConsHeight.Text = "施工高程：58.678"
        Me.sbCurConsHeight.Width = 150
        '
        'sbCalcMethod
        '
        Me.sbCalcMethod.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbCalcMethod.Name = "sbCalcMethod"
        Me.sbCalcMethod.Text = "方量计算方法：平均断面法"
        Me.sbCalcMethod.Width = 208
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.tbrPointsButtons)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 394)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(658, 25)
        Me.Panel1.TabIndex = 13
        '
        'tbrPointsButtons
        '
        Me.tbrPointsButtons.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbrPointsButtons.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbrAddPoint, Me.tbrInsertPoint, Me.tbrDeletePoint, Me.tbrClearPoints, Me.tbrSeparator2, Me.tbrAutoMakeCLine, Me.tbrVerfyCline, Me.tbrCalc})
        Me.tbrPointsButtons.ButtonSize = New System.Drawing.Size(40, 22)
        Me.tbrPointsButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbrPointsButtons.DropDownArrows = True
        Me.tbrPointsButtons.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tbrPointsButtons.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbrPointsButtons.Location = New System.Drawing.Point(158, -11)
        Me.tbrPointsButtons.Name = "tbrPointsButtons"
        Me.tbrPointsButtons.ShowToolTips = True
        Me.tbrPointsButtons.Size = New System.Drawing.Size(500, 36)
        Me.tbrPointsButtons.TabIndex = 3
        Me.tbrPointsButtons.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'tbrAddPoint
        '
        Me.tbrAddPoint.ImageIndex = 10
        Me.tbrAddPoint.Name = "tbrAddPoint"
        Me.tbrAddPoint.Tag = "AddPoint"
        Me.tbrAddPoint.Text = "增加"
        Me.tbrAddPoint.ToolTipText = "或双击设计器空白处"
        '
        'tbrInsertPoint
        '
        Me.tbrInsertPoint.ImageIndex = 6
        Me.tbrInsertPoint.Name = "tbrInsertPoint"
        Me.tbrInsertPoint.Tag = "InsertPoint"
        Me.tbrInsertPoint.Text = "插入"
        '
        'tbrDeletePoint
        '
        Me.tbrDeletePoint.ImageIndex = 9
        Me.tbrDeletePoint.Name = "tbrDeletePoint"
        Me.tbrDeletePoint.Tag = "DelPoint"
        Me.tbrDeletePoint.Text = "删除"
        '
        'tbrClearPoints
        '
        Me.tbrClearPoints.ImageIndex = 14
        Me.tbrClearPoints.Name = "tbrClearPoints"
        Me.tbrClearPoints.Tag = "ClearPoints"
        Me.tbrClearPoints.Text = "清空"
        '
        'tbrSeparator2
        '
        Me.tbrSeparator2.Name = "tbrSeparator2"
        Me.tbrSeparator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbrAutoMakeCLine
        '
        Me.tbrAutoMakeCLine.ImageIndex = 0
        Me.tbrAutoMakeCLine.Name = "tbrAutoMakeCLine"
        Me.tbrAutoMakeCLine.Tag = "AutoMake"
        Me.tbrAutoMakeCLine.Text = "生成"
        '
        'tbrVerfyCline
        '
        Me.tbrVerfyCline.ImageIndex = 5
        Me.tbrVerfyCline.Name = "tbrVerfyCline"
        Me.tbrVerfyCline.Tag = "VerfyPoint"
        Me.tbrVerfyCline.Text = "验证"
        Me.tbrVerfyCline.Visible = False
        '
        'tbrCalc
        '
        Me.tbrCalc.DropDownMenu = Me.mnuCalcMethod
        Me.tbrCalc.ImageIndex = 4
        Me.tbrCalc.Name = "tbrCalc"
        Me.tbrCalc.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbrCalc.Tag = "Average"
        Me.tbrCalc.Text = "计算"
        '
        'mnuCalcMethod
        '
        Me.mnuCalcMethod.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuiAverageMethod, Me.mnuiPrismMethod})
        '
        'mnuiAverageMethod
        '
        Me.mnuiAverageMethod.Index = 0
        Me.mnuiAverageMethod.Text = "平均断面法"
        '
        'mnuiPrismMethod
        '
        Me.mnuiPrismMethod.Index = 1
        Me.mnuiPrismMethod.Text = "棱台法"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tbrHeight)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(158, 25)
        Me.Panel2.TabIndex = 0
        '
        'tbrHeight
        '
        Me.tbrHeight.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbrHeight.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.tbrHeight.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbrHeightMode})
        Me.tbrHeight.ButtonSize = New System.Drawing.Size(132, 22)
        Me.tbrHeight.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbrHeight.DropDownArrows = True
        Me.tbrHeight.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tbrHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbrHeight.Location = New System.Drawing.Point(0, -11)
        Me.tbrHeight.Name = "tbrHeight"
        Me.tbrHeight.ShowToolTips = True
        Me.tbrHeight.Size = New System.Drawing.Size(158, 36)
        Me.tbrHeight.TabIndex = 3
        Me.tbrHeight.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'tbrHeightMode
        '
        Me.tbrHeightMode.DropDownMenu = Me.mnuHeightMode
        Me.tbrHeightMode.Name = "tbrHeightMode"
        Me.tbrHeightMode.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbrHeightMode.Tag = "0"
        Me.tbrHeightMode.Text = "平距-高程"
        '
        'mnuHeightMode
        '
        Me.mnuHeightMode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbHeight, Me.mnuHeightToZero, Me.mnuHeightToPre})
        '
        'mnuAbHeight
        '
        Me.mnuAbHeight.Index = 0
        Me.mnuAbHeight.Text = "平距-高程"
        '
        'mnuHeightToZero
        '
        Me.mnuHeightToZero.Index = 1
        Me.mnuHeightToZero.Text = "平距-高差"
        '
        'mnuHeightToPre
        '
        Me.mnuHeightToPre.Index = 2
        Me.mnuHeightToPre.Text = "相对平距-相对高差"
        '
        'tabSetCline
        '
        Me.tabSetCline.Controls.Add(Me.pnlPercent)
        Me.tabSetCline.Controls.Add(Me.lstConsLines)
        Me.tabSetCline.Controls.Add(Me.tbrConsLine)
        Me.tabSetCline.Location = New System.Drawing.Point(4, 21)
        Me.tabSetCline.Name = "tabSetCline"
        Me.tabSetCline.Size = New System.Drawing.Size(658, 419)
        Me.tabSetCline.TabIndex = 1
        Me.tabSetCline.Text = "设置施工线及土石成份比"
        '
        'pnlPercent
        '
        Me.pnlPercent.Controls.Add(Me.gbDigPercent)
        Me.pnlPercent.Controls.Add(Me.gbFillPercent)
        Me.pnlPercent.Controls.Add(Me.tbrLineSet)
        Me.pnlPercent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPercent.Location = New System.Drawing.Point(175, 0)
        Me.pnlPercent.Name = "pnlPercent"
        Me.pnlPercent.Size = New System.Drawing.Size(483, 391)
        Me.pnlPercent.TabIndex = 9
        '
        'gbDigPercent
        '
        Me.gbDigPercent.Controls.Add(Me.Label9)
        Me.gbDigPercent.Controls.Add(Me.Label8)
        Me.gbDigPercent.Controls.Add(Me.Label7)
        Me.gbDigPercent.Controls.Add(Me.Label6)
        Me.gbDigPercent.Controls.Add(Me.uctxtDigHardStone)
        Me.gbDigPercent.Controls.Add(Me.uctxtDigStone)
        Me.gbDigPercent.Controls.Add(Me.uctxtDigHardSoil)
        Me.gbDigPercent.Controls.Add(Me.uctxtDigSoil)
        Me.gbDigPercent.Controls.Add(Me.lblDigTotal)
        Me.gbDigPercent.Controls.Add(Me.lblDigType4)
        Me.gbDigPercent.Controls.Add(Me.lblDigType3)
        Me.gbDigPercent.Controls.Add(Me.lblDigType2)
        Me.gbDigPercent.Controls.Add(Me.lblDigType1)
        Me.gbDigPercent.Dock = System.Windows.Forms.DockStyle.Right
        Me.gbDigPercent.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.gbDigPercent.Location = New System.Drawing.Point(323, 0)
        Me.gbDigPercent.Name = "gbDigPercent"
        Me.gbDigPercent.Size = New System.Drawing.Size(160, 363)
        Me.gbDigPercent.TabIndex = 14
        Me.gbDigPercent.TabStop = False
        Me.gbDigPercent.Text = "挖百分比"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(140, 44)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 14)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "%"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(140, 90)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 14)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "%"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(140, 134)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 14)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "%"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(140, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 14)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "%"
        '
        'uctxtDigHardStone
        '
        Me.uctxtDigHardStone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uctxtDigHardStone.Location = New System.Drawing.Point(92, 174)
        Me.uctxtDigHardStone.MaxLength = 10
        Me.uctxtDigHardStone.MaxNum = 9223372036854775800L
        Me.uctxtDigHardStone.MinNum = -9223372036854775800L
        Me.uctxtDigHardStone.Name = "uctxtDigHardStone"
        Me.uctxtDigHardStone.OnlyMinus = False
        Me.uctxtDigHardStone.OnlyMinusInt = False
        Me.uctxtDigHardStone.OnlyNum = True
        Me.uctxtDigHardStone.OnlyPlus = False
        Me.uctxtDigHardStone.OnlyPlusInt = False
        Me.uctxtDigHardStone.Size = New System.Drawing.Size(44, 21)
        Me.uctxtDigHardStone.TabIndex = 33
        '
        'uctxtDigStone
        '
        Me.uctxtDigStone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uctxtDigStone.Location = New System.Drawing.Point(92, 132)
        Me.uctxtDigStone.MaxLength = 10
        Me.uctxtDigStone.MaxNum = 9223372036854775800L
        Me.uctxtDigStone.MinNum = -9223372036854775800L
        Me.uctxtDigStone.Name = "uctxtDigStone"
        Me.uctxtDigStone.OnlyMinus = False
        Me.uctxtDigStone.OnlyMinusInt = False
        Me.uctxtDigStone.OnlyNum = True
        Me.uctxtDigStone.OnlyPlus = False
        Me.uctxtDigStone.OnlyPlusInt = False
        Me.uctxtDigStone.Size = New System.Drawing.Size(44, 21)
        Me.uctxtDigStone.TabIndex = 32
        '
        'uctxtDigHardSoil
        '
        Me.uctxtDigHardSoil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uctxtDigHardSoil.Location = New System.Drawing.Point(92, 88)
        Me.uctxtDigHardSoil.MaxLength = 10
        Me.uctxtDigHardSoil.MaxNum = 9223372036854775800L
        Me.uctxtDigHardSoil.MinNum = -9223372036854775800L
        Me.uctxtDigHardSoil.Name = "uctxtDigHardSoil"
        Me.uctxtDigHardSoil.OnlyMinus = False
        Me.uctxtDigHardSoil.OnlyMinusInt = False
        Me.uctxtDigHardSoil.OnlyNum = True
        Me.uctxtDigHardSoil.OnlyPlus = False
        Me.uctxtDigHardSoil.OnlyPlusInt = False
        Me.uctxtDigHardSoil.Size = New System.Drawing.Size(44, 21)
        Me.uctxtDigHardSoil.TabIndex = 31
        '
        'uctxtDigSoil
        '
        Me.uctxtDigSoil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uctxtDigSoil.Location = New System.Drawing.Point(92, 42)
        Me.uctxtDigSoil.MaxLength = 10
        Me.uctxtDigSoil.MaxNum = 9223372036854775800L
        Me.uctxtDigSoil.MinNum = -9223372036854775800L
        Me.uctxtDigSoil.Name = "uctxtDigSoil"
        Me.uctxtDigSoil.OnlyMinus = False
        Me.uctxtDigSoil.OnlyMinusInt = False
        Me.uctxtDigSoil.OnlyNum = True
        Me.uctxtDigSoil.OnlyPlus = False
        Me.uctxtDigSoil.OnlyPlusInt = False
        Me.uctxtDigSoil.Size = New System.Drawing.Size(44, 21)
        Me.uctxtDigSoil.TabIndex = 30
        '
        'lblDigTotal
        '
        Me.lblDigTotal.AutoSize = True
        Me.lblDigTotal.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDigTotal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDigTotal.Location = New System.Drawing.Point(56, 248)
        Me.lblDigTotal.Name = "lblDigTotal"
        Me.lblDigTotal.Size = New System.Drawing.Size(65, 12)
        Me.lblDigTotal.TabIndex = 24
        Me.lblDigTotal.Text = "合计：100%"
        '
        'lblDigType4
        '
        Me.lblDigType4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDigType4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDigType4.Location = New System.Drawing.Point(20, 176)
        Me.lblDigType4.Name = "lblDigType4"
        Me.lblDigType4.Size = New System.Drawing.Size(69, 18)
        Me.lblDigType4.TabIndex = 17
        Me.lblDigType4.Text = "坚石"
        Me.lblDigType4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDigType3
        '
        Me.lblDigType3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDigType3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDigType3.Location = New System.Drawing.Point(20, 134)
        Me.lblDigType3.Name = "lblDigType3"
        Me.lblDigType3.Size = New System.Drawing.Size(69, 18)
        Me.lblDigType3.TabIndex = 16
        Me.lblDigType3.Text = "次坚石"
        Me.lblDigType3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDigType2
        '
        Me.lblDigType2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDigType2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDigType2.Location = New System.Drawing.Point(20, 92)
        Me.lblDigType2.Name = "lblDigType2"
        Me.lblDigType2.Size = New System.Drawing.Size(69, 18)
        Me.lblDigType2.TabIndex = 14
        Me.lblDigType2.Text = "硬土"
        Me.lblDigType2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDigType1
        '
        Me.lblDigType1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDigType1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDigType1.Location = New System.Drawing.Point(20, 44)
        Me.lblDigType1.Name = "lblDigType1"
        Me.lblDigType1.Size = New System.Drawing.Size(69, 18)
        Me.lblDigType1.TabIndex = 13
        Me.lblDigType1.Text = "普通土"
        Me.lblDigType1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbFillPercent
        '
        Me.gbFillPercent.Controls.Add(Me.Label5)
        Me.gbFillPercent.Controls.Add(Me.Label4)
        Me.gbFillPercent.Controls.Add(Me.Label3)
        Me.gbFillPercent.Controls.Add(Me.Label2)
        Me.gbFillPercent.Controls.Add(Me.uctxtFillCustom2)
        Me.gbFillPercent.Controls.Add(Me.uctxtFillCustom1)
        Me.gbFillPercent.Controls.Add(Me.uctxtFillStone)
        Me.gbFillPercent.Controls.Add(Me.uctxtFillSoil)
        Me.gbFillPercent.Controls.Add(Me.lblFillType4)
        Me.gbFillPercent.Controls.Add(Me.lblFillTotal)
        Me.gbFillPercent.Controls.Add(Me.lblFillType3)
        Me.gbFillPercent.Controls.Add(Me.lblFillType2)
        Me.gbFillPercent.Controls.Add(Me.lblFillType1)
        Me.gbFillPercent.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbFillPercent.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.gbFillPercent.Location = New System.Drawing.Point(0, 0)
        Me.gbFillPercent.Name = "gbFillPercent"
        Me.gbFillPercent.Size = New System.Drawing.Size(168, 363)
        Me.gbFillPercent.TabIndex = 15
        Me.gbFillPercent.TabStop = False
        Me.gbFillPercent.Text = "填百分比"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(146, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 14)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "%"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(146, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(14, 14)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "%"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(146, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 14)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "%"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(146, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 14)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "%"
        '
        'uctxtFillCustom2
        '
        Me.uctxtFillCustom2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uctxtFillCustom2.Location = New System.Drawing.Point(98, 178)
        Me.uctxtFillCustom2.MaxLength = 10
        Me.uctxtFillCustom2.MaxNum = 9223372036854775800L
        Me.uctxtFillCustom2.MinNum = -9223372036854775800L
        Me.uctxtFillCustom2.Name = "uctxtFillCustom2"
        Me.uctxtFillCustom2.OnlyMinus = False
        Me.uctxtFillCustom2.OnlyMinusInt = False
        Me.uctxtFillCustom2.OnlyNum = True
        Me.uctxtFillCustom2.OnlyPlus = False
        Me.uctxtFillCustom2.OnlyPlusInt = False
        Me.uctxtFillCustom2.Size = New System.Drawing.Size(44, 21)
        Me.uctxtFillCustom2.TabIndex = 29
        '
        'uctxtFillCustom1
        '
        Me.uctxtFillCustom1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uctxtFillCustom1.Location = New System.Drawing.Point(98, 134)
        Me.uctxtFillCustom1.MaxLength = 10
        Me.uctxtFillCustom1.MaxNum = 9223372036854775800L
        Me.uctxtFillCustom1.MinNum = -9223372036854775800L
        Me.uctxtFillCustom1.Name = "uctxtFillCustom1"
        Me.uctxtFillCustom1.OnlyMinus = False
        Me.uctxtFillCustom1.OnlyMinusInt = False
        Me.uctxtFillCustom1.OnlyNum = True
        Me.uctxtFillCustom1.OnlyPlus = False
        Me.uctxtFillCustom1.OnlyPlusInt = False
        Me.uctxtFillCustom1.Size = New System.Drawing.Size(44, 21)
        Me.uctxtFillCustom1.TabIndex = 28
        '
        'uctxtFillStone
        '
        Me.uctxtFillStone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uctxtFillStone.Location = New System.Drawing.Point(98, 90)
        Me.uctxtFillStone.MaxLength = 10
        Me.uctxtFillStone.MaxNum = 9223372036854775800L
        Me.uctxtFillStone.MinNum = -9223372036854775800L
        Me.uctxtFillStone.Name = "uctxtFillStone"
        Me.uctxtFillStone.OnlyMinus = False
        Me.uctxtFillStone.OnlyMinusInt = False
        Me.uctxtFillStone.OnlyNum = True
        Me.uctxtFillStone.OnlyPlus = False
        Me.uctxtFillStone.OnlyPlusInt = False
        Me.uctxtFillStone.Size = New System.Drawing.Size(44, 21)
        Me.uctxtFillStone.TabIndex = 27
        '
        'uctxtFillSoil
        '
        Me.uctxtFillSoil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uctxtFillSoil.Location = New System.Drawing.Point(98, 42)
        Me.uctxtFillSoil.MaxLength = 10
        Me.uctxtFillSoil.MaxNum = 9223372036854775800L
        Me.uctxtFillSoil.MinNum = -9223372036854775800L
        Me.uctxtFillSoil.Name = "uctxtFillSoil"
        Me.uctxtFillSoil.OnlyMinus = False
        Me.uctxtFillSoil.OnlyMinusInt = False
        Me.uctxtFillSoil.OnlyNum = True
        Me.uctxtFillSoil.OnlyPlus = False
        Me.uctxtFillSoil.OnlyPlusInt = False
        Me.uctxtFillSoil.Size = New System.Drawing.Size(44, 21)
        Me.uctxtFillSoil.TabIndex = 26
        '
        'lblFillType4
        '
        Me.lblFillType4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFillType4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFillType4.Location = New System.Drawing.Point(22, 180)
        Me.lblFillType4.Name = "lblFillType4"
        Me.lblFillType4.Size = New System.Drawing.Size(69, 18)
        Me.lblFillType4.TabIndex = 16
        Me.lblFillType4.Text = "自定义..."
        Me.lblFillType4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFillTotal
        '
        Me.lblFillTotal.AutoSize = True
        Me.lblFillTotal.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFillTotal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFillTotal.Location = New System.Drawing.Point(58, 248)
        Me.lblFillTotal.Name = "lblFillTotal"
        Me.lblFillTotal.Size = New System.Drawing.Size(65, 12)
        Me.lblFillTotal.TabIndex = 12
        Me.lblFillTotal.Text = "合计：100%"
        '
        'lblFillType3
        '
        Me.lblFillType3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFillType3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFillType3.Location = New System.Drawing.Point(22, 134)
        Me.lblFillType3.Name = "lblFillType3"
        Me.lblFillType3.Size = New System.Drawing.Size(69, 18)
        Me.lblFillType3.TabIndex = 2
        Me.lblFillType3.Text = "自定义..."
        Me.lblFillType3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFillType2
        '
        Me.lblFillType2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFillType2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFillType2.Location = New System.Drawing.Point(22, 92)
        Me.lblFillType2.Name = "lblFillType2"
        Me.lblFillType2.Size = New System.Drawing.Size(69, 18)
        Me.lblFillType2.TabIndex = 1
        Me.lblFillType2.Text = "石"
        Me.lblFillType2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFillType1
        '
        Me.lblFillType1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFillType1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFillType1.Location = New System.Drawing.Point(22, 44)
        Me.lblFillType1.Name = "lblFillType1"
        Me.lblFillType1.Size = New System.Drawing.Size(69, 18)
        Me.lblFillType1.TabIndex = 0
        Me.lblFillType1.Text = "土"
        Me.lblFillType1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbrLineSet
        '
        Me.tbrLineSet.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbrLineSet.AutoSize = False
        Me.tbrLineSet.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbrSaveConsInfo})
        Me.tbrLineSet.ButtonSize = New System.Drawing.Size(90, 22)
        Me.tbrLineSet.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbrLineSet.DropDownArrows = True
        Me.tbrLineSet.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tbrLineSet.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbrLineSet.Location = New System.Drawing.Point(0, 363)
        Me.tbrLineSet.Name = "tbrLineSet"
        Me.tbrLineSet.ShowToolTips = True
        Me.tbrLineSet.Size = New System.Drawing.Size(483, 28)
        Me.tbrLineSet.TabIndex = 34
        Me.tbrLineSet.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.tbrLineSet.Wrappable = False
        '
        'tbrSaveConsInfo
        '
        Me.tbrSaveConsInfo.DropDownMenu = Me.mnuSaveMethod
        Me.tbrSaveConsInfo.ImageIndex = 11
        Me.tbrSaveConsInfo.Name = "tbrSaveConsInfo"
        Me.tbrSaveConsInfo.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbrSaveConsInfo.Tag = "savetoline"
        Me.tbrSaveConsInfo.Text = " 单线保存"
        '
        'mnuSaveMethod
        '
        Me.mnuSaveMethod.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSaveToLine, Me.mnuSaveToPeg})
        '
        'mnuSaveToLine
        '
        Me.mnuSaveToLine.Index = 0
        Me.mnuSaveToLine.Text = "单线保存"
        '
        'mnuSaveToPeg
        '
        Me.mnuSaveToPeg.Index = 1
        Me.mnuSaveToPeg.Text = "整桩保存"
        '
        'lstConsLines
        '
        Me.lstConsLines.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstConsLines.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.lstConsLines.IntegralHeight = False
        Me.lstConsLines.ItemHeight = 14
        Me.lstConsLines.Location = New System.Drawing.Point(0, 0)
        Me.lstConsLines.Name = "lstConsLines"
        Me.lstConsLines.Size = New System.Drawing.Size(175, 391)
        Me.lstConsLines.TabIndex = 25
        '
        'tbrConsLine
        '
        Me.tbrConsLine.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbrConsLine.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbrSeparator1, Me.tbrAddNewConsLine, Me.tbrInsertConsLine, Me.tbrModifyConsLine, Me.tbrConsSepatator2, Me.tbrDelConsLine, Me.tbrClearConsLines})
        Me.tbrConsLine.ButtonSize = New System.Drawing.Size(40, 22)
        Me.tbrConsLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbrConsLine.DropDownArrows = True
        Me.tbrConsLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tbrConsLine.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbrConsLine.Location = New System.Drawing.Point(0, 391)
        Me.tbrConsLine.Name = "tbrConsLine"
        Me.tbrConsLine.ShowToolTips = True
        Me.tbrConsLine.Size = New System.Drawing.Size(658, 28)
        Me.tbrConsLine.TabIndex = 35
        Me.tbrConsLine.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'tbrSeparator1
        '
        Me.tbrSeparator1.Name = "tbrSeparator1"
        Me.tbrSeparator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbrAddNewConsLine
        '
        Me.tbrAddNewConsLine.ImageIndex = 5
        Me.tbrAddNewConsLine.Name = "tbrAddNewConsLine"
        Me.tbrAddNewConsLine.Tag = "Add"
        Me.tbrAddNewConsLine.Text = "新增"
        '
        'tbrInsertConsLine
        '
        Me.tbrInsertConsLine.ImageIndex = 4
        Me.tbrInsertConsLine.Name = "tbrInsertConsLine"
        Me.tbrInsertConsLine.Tag = "Insert"
        Me.tbrInsertConsLine.Text = "插入"
        '
        'tbrModifyConsLine
        '
        Me.tbrModifyConsLine.ImageIndex = 6
        Me.tbrModifyConsLine.Name = "tbrModifyConsLine"
        Me.tbrModifyConsLine.Tag = "Modify"
        Me.tbrModifyConsLine.Text = "修改"
        '
        'tbrConsSepatator2
        '
        Me.tbrConsSepatator2.Name = "tbrConsSepatator2"
        Me.tbrConsSepatator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbrDelConsLine
        '
        Me.tbrDelConsLine.ImageIndex = 14
        Me.tbrDelConsLine.Name = "tbrDelConsLine"
        Me.tbrDelConsLine.Tag = "Del"
        Me.tbrDelConsLine.Text = "删除"
        '
        'tbrClearConsLines
        '
        Me.tbrClearConsLines.ImageIndex = 9
        Me.tbrClearConsLines.Name = "tbrClearConsLines"
        Me.tbrClearConsLines.Tag = "Clear"
        Me.tbrClearConsLines.Text = "清空"
        '
        'CCLine_Frm
        '
        Me.Controls.Add(Me.tabCLine)
        Me.Controls.Add(Me.lstPegs)
        Me.Name = "CCLine_Frm"
        Me.Size = New System.Drawing.Size(789, 444)
        Me.tabCLine.ResumeLayout(False)
        Me.tabClineDispose.ResumeLayout(False)
        Me.pnlClineANdPoints.ResumeLayout(False)
        CType(Me.dgLinePoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbTraAbheight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbDesAbHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbCurConsHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbCalcMethod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.tabSetCline.ResumeLayout(False)
        Me.tabSetCline.PerformLayout()
        Me.pnlPercent.ResumeLayout(False)
        Me.gbDigPercent.ResumeLayout(False)
        Me.gbDigPercent.PerformLayout()
        Me.gbFillPercent.ResumeLayout(False)
        Me.gbFillPercent.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
