Option Compare Text

Namespace Forms
Partial Class COutput_Frm
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(COutput_Frm))
    Me.pnlTreProject = New System.Windows.Forms.Panel
    Me.treProject = New System.Windows.Forms.TreeView
    Me.Panel3 = New System.Windows.Forms.Panel
    Me.btnOutOk = New System.Windows.Forms.Button
    Me.Panel4 = New System.Windows.Forms.Panel
    Me.tabOutType = New System.Windows.Forms.TabControl
    Me.tabpOutDrawing = New System.Windows.Forms.TabPage
    Me.GroupBox2 = New System.Windows.Forms.GroupBox
    Me.PictureBox1 = New System.Windows.Forms.PictureBox
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.cboGraphType = New System.Windows.Forms.ComboBox
    Me.Label1 = New System.Windows.Forms.Label
    Me.tabSelectLine = New System.Windows.Forms.TabControl
    Me.tabpByLine = New System.Windows.Forms.TabPage
    Me.lblEndCLine = New System.Windows.Forms.Label
    Me.lblBeginCLine = New System.Windows.Forms.Label
    Me.cboEndCLine = New System.Windows.Forms.ComboBox
    Me.cboBeginCLine = New System.Windows.Forms.ComboBox
    Me.tabpByDate = New System.Windows.Forms.TabPage
    Me.Label25 = New System.Windows.Forms.Label
    Me.dtpPicEndDate = New System.Windows.Forms.DateTimePicker
    Me.Label26 = New System.Windows.Forms.Label
    Me.dtpPicBeginDate = New System.Windows.Forms.DateTimePicker
    Me.lblDrawScale = New System.Windows.Forms.Label
    Me.cboGraphTheme = New System.Windows.Forms.ComboBox
    Me.lblDrawing = New System.Windows.Forms.Label
    Me.mudDrawScale = New System.Windows.Forms.NumericUpDown
    Me.tabpOutReport = New System.Windows.Forms.TabPage
    Me.GroupBox11 = New System.Windows.Forms.GroupBox
    Me.PictureBox6 = New System.Windows.Forms.PictureBox
    Me.GroupBox9 = New System.Windows.Forms.GroupBox
    Me.tabTableSelectLine = New System.Windows.Forms.TabControl
    Me.TabPage8 = New System.Windows.Forms.TabPage
    Me.Label27 = New System.Windows.Forms.Label
    Me.Label28 = New System.Windows.Forms.Label
    Me.CboTableEndLine = New System.Windows.Forms.ComboBox
    Me.CboTableBeginLine = New System.Windows.Forms.ComboBox
    Me.TabPage9 = New System.Windows.Forms.TabPage
    Me.Label29 = New System.Windows.Forms.Label
    Me.dtpTableEndDate = New System.Windows.Forms.DateTimePicker
    Me.Label30 = New System.Windows.Forms.Label
    Me.dtpTableBeginDate = New System.Windows.Forms.DateTimePicker
    Me.CboReport = New System.Windows.Forms.ComboBox
    Me.Label18 = New System.Windows.Forms.Label
    Me.tabpPageSet = New System.Windows.Forms.TabPage
    Me.tabPageSet = New System.Windows.Forms.TabControl
    Me.tabGraphPageSet = New System.Windows.Forms.TabPage
    Me.gbGraph = New System.Windows.Forms.GroupBox
    Me.chkDrawHeightTriangle = New System.Windows.Forms.CheckBox
    Me.chkCutSpillLine = New System.Windows.Forms.CheckBox
    Me.ucplLineColor = New NorvoVel.LanviRioComponent.ucPalette
    Me.chkConsArea = New System.Windows.Forms.CheckBox
    Me.chkConsHeight = New System.Windows.Forms.CheckBox
    Me.txtGraphName = New System.Windows.Forms.TextBox
    Me.lblGraphName = New System.Windows.Forms.Label
    Me.txtUnitHead = New System.Windows.Forms.TextBox
    Me.lblunitHead = New System.Windows.Forms.Label
    Me.txtChecker = New System.Windows.Forms.TextBox
    Me.lblChecker = New System.Windows.Forms.Label
    Me.txtDrawer = New System.Windows.Forms.TextBox
    Me.lblDrawer = New System.Windows.Forms.Label
    Me.txtReview = New System.Windows.Forms.TextBox
    Me.lblReview = New System.Windows.Forms.Label
    Me.btnGraphDefault = New System.Windows.Forms.Button
    Me.txtProName = New System.Windows.Forms.TextBox
    Me.lblProName = New System.Windows.Forms.Label
    Me.chkGraphGrid = New System.Windows.Forms.CheckBox
    Me.cboDesWidth = New System.Windows.Forms.ComboBox
    Me.uclDesLine = New NorvoVel.LanviRioComponent.ucLinesCombox
    Me.btnDesColor = New System.Windows.Forms.Button
    Me.cboCurWidth = New System.Windows.Forms.ComboBox
    Me.uclCurLine = New NorvoVel.LanviRioComponent.ucLinesCombox
    Me.btnCurColor = New System.Windows.Forms.Button
    Me.cboPreWidth = New System.Windows.Forms.ComboBox
    Me.uclPreLine = New NorvoVel.LanviRioComponent.ucLinesCombox
    Me.btnPreColor = New System.Windows.Forms.Button
    Me.cboTraWidth = New System.Windows.Forms.ComboBox
    Me.uclTraLine = New NorvoVel.LanviRioComponent.ucLinesCombox
    Me.lblDesLine = New System.Windows.Forms.Label
    Me.lblCurLine = New System.Windows.Forms.Label
    Me.lblPreLine = New System.Windows.Forms.Label
    Me.lblTraLine = New System.Windows.Forms.Label
    Me.picCurLine = New System.Windows.Forms.PictureBox
    Me.picPreLine = New System.Windows.Forms.PictureBox
    Me.picTraLine = New System.Windows.Forms.PictureBox
    Me.picDesLine = New System.Windows.Forms.PictureBox
    Me.btnTraColor = New System.Windows.Forms.Button
    Me.Label6 = New System.Windows.Forms.Label
    Me.Label9 = New System.Windows.Forms.Label
    Me.Label10 = New System.Windows.Forms.Label
    Me.tabReprotPagSet = New System.Windows.Forms.TabPage
    Me.gbReport = New System.Windows.Forms.GroupBox
    Me.gbPageFoot = New System.Windows.Forms.GroupBox
    Me.txtFoot3 = New System.Windows.Forms.TextBox
    Me.txtFoot3Content = New System.Windows.Forms.TextBox
    Me.txtFoot2 = New System.Windows.Forms.TextBox
    Me.txtFoot2Content = New System.Windows.Forms.TextBox
    Me.txtFoot1 = New System.Windows.Forms.TextBox
    Me.txtFoot1Content = New System.Windows.Forms.TextBox
    Me.gbPageBrow = New System.Windows.Forms.GroupBox
    Me.txtHead5Content = New System.Windows.Forms.TextBox
    Me.txtHead5 = New System.Windows.Forms.TextBox
    Me.txtHead4Content = New System.Windows.Forms.TextBox
    Me.txtHead4 = New System.Windows.Forms.TextBox
    Me.txtHead3Content = New System.Windows.Forms.TextBox
    Me.txtHead3 = New System.Windows.Forms.TextBox
    Me.txtHead2Content = New System.Windows.Forms.TextBox
    Me.txtHead2 = New System.Windows.Forms.TextBox
    Me.txtHead1Content = New System.Windows.Forms.TextBox
    Me.txtHead1 = New System.Windows.Forms.TextBox
    Me.picLineColor = New System.Windows.Forms.PictureBox
    Me.pnlPegRange = New System.Windows.Forms.Panel
    Me.gbPegRange = New System.Windows.Forms.GroupBox
    Me.lblEndPeg = New System.Windows.Forms.Label
    Me.lblBeginPeg = New System.Windows.Forms.Label
    Me.cboBeginPeg = New System.Windows.Forms.ComboBox
    Me.cboEndPeg = New System.Windows.Forms.ComboBox
    Me.gbOutputDataType = New System.Windows.Forms.GroupBox
    Me.cboOutputLine = New System.Windows.Forms.ComboBox
    Me.pnlTreProject.SuspendLayout()
    Me.Panel3.SuspendLayout()
    Me.Panel4.SuspendLayout()
    Me.tabOutType.SuspendLayout()
    Me.tabpOutDrawing.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.tabSelectLine.SuspendLayout()
    Me.tabpByLine.SuspendLayout()
    Me.tabpByDate.SuspendLayout()
    CType(Me.mudDrawScale, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tabpOutReport.SuspendLayout()
    Me.GroupBox11.SuspendLayout()
    Me.GroupBox9.SuspendLayout()
    Me.tabTableSelectLine.SuspendLayout()
    Me.TabPage8.SuspendLayout()
    Me.TabPage9.SuspendLayout()
    Me.tabpPageSet.SuspendLayout()
    Me.tabPageSet.SuspendLayout()
    Me.tabGraphPageSet.SuspendLayout()
    Me.gbGraph.SuspendLayout()
    Me.tabReprotPagSet.SuspendLayout()
    Me.gbReport.SuspendLayout()
    Me.gbPageFoot.SuspendLayout()
    Me.gbPageBrow.SuspendLayout()
    Me.pnlPegRange.SuspendLayout()
    Me.gbPegRange.SuspendLayout()
    Me.gbOutputDataType.SuspendLayout()
    Me.SuspendLayout()
    '
    'pnlTreProject
    '
    Me.pnlTreProject.Controls.Add(Me.treProject)
    Me.pnlTreProject.Dock = System.Windows.Forms.DockStyle.Left
    Me.pnlTreProject.Location = New System.Drawing.Point(0, 0)
    Me.pnlTreProject.Name = "pnlTreProject"
    Me.pnlTreProject.Size = New System.Drawing.Size(220, 489)
    Me.pnlTreProject.TabIndex = 4
    '
    'treProject
    '
    Me.treProject.CheckBoxes = True
    Me.treProject.Dock = System.Windows.Forms.DockStyle.Fill
    Me.treProject.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.treProject.HideSelection = False
    Me.treProject.HotTracking = True
    Me.treProject.ImageIndex = -1
    Me.treProject.Indent = 19
    Me.treProject.ItemHeight = 14
    Me.treProject.Location = New System.Drawing.Point(0, 0)
    Me.treProject.Name = "treProject"
    Me.treProject.SelectedImageIndex = -1
    Me.treProject.Size = New System.Drawing.Size(220, 489)
    Me.treProject.TabIndex = 1
    '
    'Panel3
    '
    Me.Panel3.Controls.Add(Me.btnOutOk)
    Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel3.Location = New System.Drawing.Point(220, 447)
    Me.Panel3.Name = "Panel3"
    Me.Panel3.Size = New System.Drawing.Size(584, 42)
    Me.Panel3.TabIndex = 6
    '
    'btnOutOk
    '
    Me.btnOutOk.BackColor = System.Drawing.SystemColors.Control
    Me.btnOutOk.Dock = System.Windows.Forms.DockStyle.Fill
    Me.btnOutOk.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnOutOk.Location = New System.Drawing.Point(0, 0)
    Me.btnOutOk.Name = "btnOutOk"
    Me.btnOutOk.Size = New System.Drawing.Size(584, 42)
    Me.btnOutOk.TabIndex = 52
    Me.btnOutOk.Text = "输出施工图"
    '
    'Panel4
    '
    Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel4.Controls.Add(Me.tabOutType)
    Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel4.Location = New System.Drawing.Point(220, 50)
    Me.Panel4.Name = "Panel4"
    Me.Panel4.Size = New System.Drawing.Size(584, 397)
    Me.Panel4.TabIndex = 7
    '
    'tabOutType
    '
    Me.tabOutType.Controls.Add(Me.tabpOutDrawing)
    Me.tabOutType.Controls.Add(Me.tabpOutReport)
    Me.tabOutType.Controls.Add(Me.tabpPageSet)
    Me.tabOutType.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tabOutType.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.tabOutType.HotTrack = True
    Me.tabOutType.Location = New System.Drawing.Point(0, 0)
    Me.tabOutType.Name = "tabOutType"
    Me.tabOutType.SelectedIndex = 0
    Me.tabOutType.Size = New System.Drawing.Size(582, 395)
    Me.tabOutType.TabIndex = 0
    '
    'tabpOutDrawing
    '
    Me.tabpOutDrawing.Controls.Add(Me.GroupBox2)
    Me.tabpOutDrawing.Controls.Add(Me.GroupBox1)
    Me.tabpOutDrawing.Location = New System.Drawing.Point(4, 21)
    Me.tabpOutDrawing.Name = "tabpOutDrawing"
    Me.tabpOutDrawing.Size = New System.Drawing.Size(574, 370)
    Me.tabpOutDrawing.TabIndex = 0
    Me.tabpOutDrawing.Text = "输出施工图"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.PictureBox1)
    Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.GroupBox2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.GroupBox2.Location = New System.Drawing.Point(0, 116)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(574, 254)
    Me.GroupBox2.TabIndex = 5
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "图纸预览"
    '
    'PictureBox1
    '
    Me.PictureBox1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
    Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.PictureBox1.Location = New System.Drawing.Point(3, 17)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(568, 234)
    Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.PictureBox1.TabIndex = 0
    Me.PictureBox1.TabStop = False
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.cboGraphType)
    Me.GroupBox1.Controls.Add(Me.Label1)
    Me.GroupBox1.Controls.Add(Me.tabSelectLine)
    Me.GroupBox1.Controls.Add(Me.lblDrawScale)
    Me.GroupBox1.Controls.Add(Me.cboGraphTheme)
    Me.GroupBox1.Controls.Add(Me.lblDrawing)
    Me.GroupBox1.Controls.Add(Me.mudDrawScale)
    Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
    Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(574, 116)
    Me.GroupBox1.TabIndex = 4
    Me.GroupBox1.TabStop = False
    '
    'cboGraphType
    '
    Me.cboGraphType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboGraphType.Items.AddRange(New Object() {"施工断面图", "复测断面图", "戴帽图"})
    Me.cboGraphType.Location = New System.Drawing.Point(74, 18)
    Me.cboGraphType.MaxDropDownItems = 15
    Me.cboGraphType.Name = "cboGraphType"
    Me.cboGraphType.Size = New System.Drawing.Size(100, 20)
    Me.cboGraphType.TabIndex = 4
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.Label1.Location = New System.Drawing.Point(14, 22)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(54, 17)
    Me.Label1.TabIndex = 16
    Me.Label1.Text = "断面类型"
    '
    'tabSelectLine
    '
    Me.tabSelectLine.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
    Me.tabSelectLine.Controls.Add(Me.tabpByLine)
    Me.tabSelectLine.Controls.Add(Me.tabpByDate)
    Me.tabSelectLine.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.tabSelectLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.tabSelectLine.HotTrack = True
    Me.tabSelectLine.Location = New System.Drawing.Point(3, 47)
    Me.tabSelectLine.Multiline = True
    Me.tabSelectLine.Name = "tabSelectLine"
    Me.tabSelectLine.SelectedIndex = 0
    Me.tabSelectLine.Size = New System.Drawing.Size(568, 66)
    Me.tabSelectLine.TabIndex = 15
    '
    'tabpByLine
    '
    Me.tabpByLine.Controls.Add(Me.lblEndCLine)
    Me.tabpByLine.Controls.Add(Me.lblBeginCLine)
    Me.tabpByLine.Controls.Add(Me.cboEndCLine)
    Me.tabpByLine.Controls.Add(Me.cboBeginCLine)
    Me.tabpByLine.Location = New System.Drawing.Point(4, 24)
    Me.tabpByLine.Name = "tabpByLine"
    Me.tabpByLine.Size = New System.Drawing.Size(560, 38)
    Me.tabpByLine.TabIndex = 0
    Me.tabpByLine.Text = CONSLINENAME
    '
    'lblEndCLine
    '
    Me.lblEndCLine.AutoSize = True
    Me.lblEndCLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblEndCLine.Location = New System.Drawing.Point(288, 9)
    Me.lblEndCLine.Name = "lblEndCLine"
    Me.lblEndCLine.Size = New System.Drawing.Size(66, 17)
    Me.lblEndCLine.TabIndex = 3
    Me.lblEndCLine.Text = "本期施工线"
    '
    'lblBeginCLine
    '
    Me.lblBeginCLine.AutoSize = True
    Me.lblBeginCLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblBeginCLine.Location = New System.Drawing.Point(50, 9)
    Me.lblBeginCLine.Name = "lblBeginCLine"
    Me.lblBeginCLine.Size = New System.Drawing.Size(66, 17)
    Me.lblBeginCLine.TabIndex = 2
    Me.lblBeginCLine.Text = "前期施工线"
    '
    'cboEndCLine
    '
    Me.cboEndCLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboEndCLine.Location = New System.Drawing.Point(360, 6)
    Me.cboEndCLine.MaxDropDownItems = 15
    Me.cboEndCLine.Name = "cboEndCLine"
    Me.cboEndCLine.Size = New System.Drawing.Size(126, 20)
    Me.cboEndCLine.TabIndex = 8
    '
    'cboBeginCLine
    '
    Me.cboBeginCLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboBeginCLine.Location = New System.Drawing.Point(124, 6)
    Me.cboBeginCLine.MaxDropDownItems = 15
    Me.cboBeginCLine.Name = "cboBeginCLine"
    Me.cboBeginCLine.Size = New System.Drawing.Size(126, 20)
    Me.cboBeginCLine.TabIndex = 7
    '
    'tabpByDate
    '
    Me.tabpByDate.Controls.Add(Me.Label25)
    Me.tabpByDate.Controls.Add(Me.dtpPicEndDate)
    Me.tabpByDate.Controls.Add(Me.Label26)
    Me.tabpByDate.Controls.Add(Me.dtpPicBeginDate)
    Me.tabpByDate.Location = New System.Drawing.Point(4, 24)
    Me.tabpByDate.Name = "tabpByDate"
    Me.tabpByDate.Size = New System.Drawing.Size(560, 38)
    Me.tabpByDate.TabIndex = 1
    Me.tabpByDate.Text = "施工线日期"
    Me.tabpByDate.Visible = False
    '
    'Label25
    '
    Me.Label25.AutoSize = True
    Me.Label25.Location = New System.Drawing.Point(306, 10)
    Me.Label25.Name = "Label25"
    Me.Label25.Size = New System.Drawing.Size(54, 17)
    Me.Label25.TabIndex = 3
    Me.Label25.Text = "结束日期"
    '
    'dtpPicEndDate
    '
    Me.dtpPicEndDate.Location = New System.Drawing.Point(366, 6)
    Me.dtpPicEndDate.Name = "dtpPicEndDate"
    Me.dtpPicEndDate.Size = New System.Drawing.Size(119, 21)
    Me.dtpPicEndDate.TabIndex = 2
    '
    'Label26
    '
    Me.Label26.AutoSize = True
    Me.Label26.Location = New System.Drawing.Point(52, 10)
    Me.Label26.Name = "Label26"
    Me.Label26.Size = New System.Drawing.Size(54, 17)
    Me.Label26.TabIndex = 1
    Me.Label26.Text = "开始日期"
    '
    'dtpPicBeginDate
    '
    Me.dtpPicBeginDate.Location = New System.Drawing.Point(116, 6)
    Me.dtpPicBeginDate.Name = "dtpPicBeginDate"
    Me.dtpPicBeginDate.Size = New System.Drawing.Size(118, 21)
    Me.dtpPicBeginDate.TabIndex = 1
    '
    'lblDrawScale
    '
    Me.lblDrawScale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblDrawScale.AutoSize = True
    Me.lblDrawScale.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblDrawScale.Location = New System.Drawing.Point(436, 22)
    Me.lblDrawScale.Name = "lblDrawScale"
    Me.lblDrawScale.Size = New System.Drawing.Size(54, 17)
    Me.lblDrawScale.TabIndex = 13
    Me.lblDrawScale.Text = "比例: 1:"
    '
    'cboGraphTheme
    '
    Me.cboGraphTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboGraphTheme.Items.AddRange(New Object() {"图框一", "图框二", "图框三"})
    Me.cboGraphTheme.Location = New System.Drawing.Point(274, 18)
    Me.cboGraphTheme.MaxDropDownItems = 15
    Me.cboGraphTheme.Name = "cboGraphTheme"
    Me.cboGraphTheme.Size = New System.Drawing.Size(128, 20)
    Me.cboGraphTheme.TabIndex = 5
    '
    'lblDrawing
    '
    Me.lblDrawing.AutoSize = True
    Me.lblDrawing.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblDrawing.Location = New System.Drawing.Point(200, 22)
    Me.lblDrawing.Name = "lblDrawing"
    Me.lblDrawing.Size = New System.Drawing.Size(66, 17)
    Me.lblDrawing.TabIndex = 10
    Me.lblDrawing.Text = "施工图图框"
    '
    'mudDrawScale
    '
    Me.mudDrawScale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.mudDrawScale.BackColor = System.Drawing.SystemColors.ActiveCaptionText
    Me.mudDrawScale.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.mudDrawScale.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.mudDrawScale.Location = New System.Drawing.Point(496, 22)
    Me.mudDrawScale.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
    Me.mudDrawScale.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.mudDrawScale.Name = "mudDrawScale"
    Me.mudDrawScale.Size = New System.Drawing.Size(56, 14)
    Me.mudDrawScale.TabIndex = 6
    Me.mudDrawScale.Value = New Decimal(New Integer() {500, 0, 0, 0})
    '
    'tabpOutReport
    '
    Me.tabpOutReport.Controls.Add(Me.GroupBox11)
    Me.tabpOutReport.Controls.Add(Me.GroupBox9)
    Me.tabpOutReport.Location = New System.Drawing.Point(4, 21)
    Me.tabpOutReport.Name = "tabpOutReport"
    Me.tabpOutReport.Size = New System.Drawing.Size(574, 370)
    Me.tabpOutReport.TabIndex = 1
    Me.tabpOutReport.Text = "输出报表"
    '
    'GroupBox11
    '
    Me.GroupBox11.Controls.Add(Me.PictureBox6)
    Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Fill
    Me.GroupBox11.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.GroupBox11.Location = New System.Drawing.Point(0, 116)
    Me.GroupBox11.Name = "GroupBox11"
    Me.GroupBox11.Size = New System.Drawing.Size(574, 254)
    Me.GroupBox11.TabIndex = 1
    Me.GroupBox11.TabStop = False
    Me.GroupBox11.Text = "模板预览"
    '
    'PictureBox6
    '
    Me.PictureBox6.BackColor = System.Drawing.SystemColors.ActiveCaptionText
    Me.PictureBox6.Dock = System.Windows.Forms.DockStyle.Fill
    Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
    Me.PictureBox6.Location = New System.Drawing.Point(3, 17)
    Me.PictureBox6.Name = "PictureBox6"
    Me.PictureBox6.Size = New System.Drawing.Size(568, 234)
    Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.PictureBox6.TabIndex = 0
    Me.PictureBox6.TabStop = False
    '
    'GroupBox9
    '
    Me.GroupBox9.Controls.Add(Me.gbOutputDataType)
    Me.GroupBox9.Controls.Add(Me.tabTableSelectLine)
    Me.GroupBox9.Controls.Add(Me.CboReport)
    Me.GroupBox9.Controls.Add(Me.Label18)
    Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
    Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
    Me.GroupBox9.Name = "GroupBox9"
    Me.GroupBox9.Size = New System.Drawing.Size(574, 116)
    Me.GroupBox9.TabIndex = 0
    Me.GroupBox9.TabStop = False
    '
    'tabTableSelectLine
    '
    Me.tabTableSelectLine.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
    Me.tabTableSelectLine.Controls.Add(Me.TabPage8)
    Me.tabTableSelectLine.Controls.Add(Me.TabPage9)
    Me.tabTableSelectLine.HotTrack = True
    Me.tabTableSelectLine.Location = New System.Drawing.Point(3, 48)
    Me.tabTableSelectLine.Multiline = True
    Me.tabTableSelectLine.Name = "tabTableSelectLine"
    Me.tabTableSelectLine.SelectedIndex = 0
    Me.tabTableSelectLine.Size = New System.Drawing.Size(149, 64)
    Me.tabTableSelectLine.TabIndex = 16
    '
    'TabPage8
    '
    Me.TabPage8.Controls.Add(Me.Label27)
    Me.TabPage8.Controls.Add(Me.Label28)
    Me.TabPage8.Controls.Add(Me.CboTableEndLine)
    Me.TabPage8.Controls.Add(Me.CboTableBeginLine)
    Me.TabPage8.Location = New System.Drawing.Point(4, 24)
    Me.TabPage8.Name = "TabPage8"
    Me.TabPage8.Size = New System.Drawing.Size(141, 36)
    Me.TabPage8.TabIndex = 0
    Me.TabPage8.Text = CONSLINENAME
    '
    'Label27
    '
    Me.Label27.AutoSize = True
    Me.Label27.Location = New System.Drawing.Point(306, 10)
    Me.Label27.Name = "Label27"
    Me.Label27.Size = New System.Drawing.Size(66, 17)
    Me.Label27.TabIndex = 3
    Me.Label27.Text = "结束施工线"
    '
    'Label28
    '
    Me.Label28.AutoSize = True
    Me.Label28.Location = New System.Drawing.Point(52, 10)
    Me.Label28.Name = "Label28"
    Me.Label28.Size = New System.Drawing.Size(66, 17)
    Me.Label28.TabIndex = 2
    Me.Label28.Text = "开始施工线"
    '
    'CboTableEndLine
    '
    Me.CboTableEndLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CboTableEndLine.Items.AddRange(New Object() {TRALINENAME, "施工线一", "施工线二", "施工线三", "设计线"})
    Me.CboTableEndLine.Location = New System.Drawing.Point(378, 6)
    Me.CboTableEndLine.MaxDropDownItems = 15
    Me.CboTableEndLine.Name = "CboTableEndLine"
    Me.CboTableEndLine.Size = New System.Drawing.Size(126, 20)
    Me.CboTableEndLine.TabIndex = 11
    '
    'CboTableBeginLine
    '
    Me.CboTableBeginLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CboTableBeginLine.Items.AddRange(New Object() {TRALINENAME, "施工线一", "施工线二", "施工线三", "设计线"})
    Me.CboTableBeginLine.Location = New System.Drawing.Point(124, 6)
    Me.CboTableBeginLine.MaxDropDownItems = 15
    Me.CboTableBeginLine.Name = "CboTableBeginLine"
    Me.CboTableBeginLine.Size = New System.Drawing.Size(126, 20)
    Me.CboTableBeginLine.TabIndex = 10
    '
    'TabPage9
    '
    Me.TabPage9.Controls.Add(Me.Label29)
    Me.TabPage9.Controls.Add(Me.dtpTableEndDate)
    Me.TabPage9.Controls.Add(Me.Label30)
    Me.TabPage9.Controls.Add(Me.dtpTableBeginDate)
    Me.TabPage9.Location = New System.Drawing.Point(4, 24)
    Me.TabPage9.Name = "TabPage9"
    Me.TabPage9.Size = New System.Drawing.Size(560, 38)
    Me.TabPage9.TabIndex = 1
    Me.TabPage9.Text = "施工线日期"
    Me.TabPage9.Visible = False
    '
    'Label29
    '
    Me.Label29.AutoSize = True
    Me.Label29.Location = New System.Drawing.Point(306, 10)
    Me.Label29.Name = "Label29"
    Me.Label29.Size = New System.Drawing.Size(54, 17)
    Me.Label29.TabIndex = 3
    Me.Label29.Text = "结束日期"
    '
    'dtpTableEndDate
    '
    Me.dtpTableEndDate.Location = New System.Drawing.Point(366, 6)
    Me.dtpTableEndDate.Name = "dtpTableEndDate"
    Me.dtpTableEndDate.Size = New System.Drawing.Size(117, 21)
    Me.dtpTableEndDate.TabIndex = 2
    '
    'Label30
    '
    Me.Label30.AutoSize = True
    Me.Label30.Location = New System.Drawing.Point(52, 10)
    Me.Label30.Name = "Label30"
    Me.Label30.Size = New System.Drawing.Size(54, 17)
    Me.Label30.TabIndex = 1
    Me.Label30.Text = "开始日期"
    '
    'dtpTableBeginDate
    '
    Me.dtpTableBeginDate.Location = New System.Drawing.Point(116, 6)
    Me.dtpTableBeginDate.Name = "dtpTableBeginDate"
    Me.dtpTableBeginDate.Size = New System.Drawing.Size(118, 21)
    Me.dtpTableBeginDate.TabIndex = 1
    '
    'CboReport
    '
    Me.CboReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.CboReport.Enabled = False
    Me.CboReport.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.CboReport.ItemHeight = 12
    Me.CboReport.Items.AddRange(New Object() {"设计断面表", "清草除表方量表", "横断面坐标表（平距、高程）", "横断面坐标表（平距、高差）", "横断面坐标表（相对平距、相对高差）", "填方土石方量计算表", "挖方土石方量计算表", "工程变更工程量表1", "工程变更工程量表2"})
    Me.CboReport.Location = New System.Drawing.Point(72, 18)
    Me.CboReport.MaxDropDownItems = 15
    Me.CboReport.Name = "CboReport"
    Me.CboReport.Size = New System.Drawing.Size(192, 20)
    Me.CboReport.TabIndex = 9
    '
    'Label18
    '
    Me.Label18.AutoSize = True
    Me.Label18.Location = New System.Drawing.Point(14, 22)
    Me.Label18.Name = "Label18"
    Me.Label18.Size = New System.Drawing.Size(54, 17)
    Me.Label18.TabIndex = 13
    Me.Label18.Text = "报表模板"
    '
    'tabpPageSet
    '
    Me.tabpPageSet.Controls.Add(Me.tabPageSet)
    Me.tabpPageSet.Location = New System.Drawing.Point(4, 21)
    Me.tabpPageSet.Name = "tabpPageSet"
    Me.tabpPageSet.Size = New System.Drawing.Size(574, 370)
    Me.tabpPageSet.TabIndex = 4
    Me.tabpPageSet.Text = "页面设置"
    '
    'tabPageSet
    '
    Me.tabPageSet.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
    Me.tabPageSet.Controls.Add(Me.tabGraphPageSet)
    Me.tabPageSet.Controls.Add(Me.tabReprotPagSet)
    Me.tabPageSet.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tabPageSet.HotTrack = True
    Me.tabPageSet.Location = New System.Drawing.Point(0, 0)
    Me.tabPageSet.Multiline = True
    Me.tabPageSet.Name = "tabPageSet"
    Me.tabPageSet.SelectedIndex = 0
    Me.tabPageSet.Size = New System.Drawing.Size(574, 370)
    Me.tabPageSet.TabIndex = 0
    '
    'tabGraphPageSet
    '
    Me.tabGraphPageSet.Controls.Add(Me.gbGraph)
    Me.tabGraphPageSet.Location = New System.Drawing.Point(4, 24)
    Me.tabGraphPageSet.Name = "tabGraphPageSet"
    Me.tabGraphPageSet.Size = New System.Drawing.Size(566, 342)
    Me.tabGraphPageSet.TabIndex = 1
    Me.tabGraphPageSet.Text = "施工图"
    '
    'gbGraph
    '
    Me.gbGraph.Controls.Add(Me.chkDrawHeightTriangle)
    Me.gbGraph.Controls.Add(Me.chkCutSpillLine)
    Me.gbGraph.Controls.Add(Me.ucplLineColor)
    Me.gbGraph.Controls.Add(Me.chkConsArea)
    Me.gbGraph.Controls.Add(Me.chkConsHeight)
    Me.gbGraph.Controls.Add(Me.txtGraphName)
    Me.gbGraph.Controls.Add(Me.lblGraphName)
    Me.gbGraph.Controls.Add(Me.txtUnitHead)
    Me.gbGraph.Controls.Add(Me.lblunitHead)
    Me.gbGraph.Controls.Add(Me.txtChecker)
    Me.gbGraph.Controls.Add(Me.lblChecker)
    Me.gbGraph.Controls.Add(Me.txtDrawer)
    Me.gbGraph.Controls.Add(Me.lblDrawer)
    Me.gbGraph.Controls.Add(Me.txtReview)
    Me.gbGraph.Controls.Add(Me.lblReview)
    Me.gbGraph.Controls.Add(Me.btnGraphDefault)
    Me.gbGraph.Controls.Add(Me.txtProName)
    Me.gbGraph.Controls.Add(Me.lblProName)
    Me.gbGraph.Controls.Add(Me.chkGraphGrid)
    Me.gbGraph.Controls.Add(Me.cboDesWidth)
    Me.gbGraph.Controls.Add(Me.uclDesLine)
    Me.gbGraph.Controls.Add(Me.btnDesColor)
    Me.gbGraph.Controls.Add(Me.cboCurWidth)
    Me.gbGraph.Controls.Add(Me.uclCurLine)
    Me.gbGraph.Controls.Add(Me.btnCurColor)
    Me.gbGraph.Controls.Add(Me.cboPreWidth)
    Me.gbGraph.Controls.Add(Me.uclPreLine)
    Me.gbGraph.Controls.Add(Me.btnPreColor)
    Me.gbGraph.Controls.Add(Me.cboTraWidth)
    Me.gbGraph.Controls.Add(Me.uclTraLine)
    Me.gbGraph.Controls.Add(Me.lblDesLine)
    Me.gbGraph.Controls.Add(Me.lblCurLine)
    Me.gbGraph.Controls.Add(Me.lblPreLine)
    Me.gbGraph.Controls.Add(Me.lblTraLine)
    Me.gbGraph.Controls.Add(Me.picCurLine)
    Me.gbGraph.Controls.Add(Me.picPreLine)
    Me.gbGraph.Controls.Add(Me.picTraLine)
    Me.gbGraph.Controls.Add(Me.picDesLine)
    Me.gbGraph.Controls.Add(Me.btnTraColor)
    Me.gbGraph.Controls.Add(Me.Label6)
    Me.gbGraph.Controls.Add(Me.Label9)
    Me.gbGraph.Controls.Add(Me.Label10)
    Me.gbGraph.Dock = System.Windows.Forms.DockStyle.Fill
    Me.gbGraph.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.gbGraph.Location = New System.Drawing.Point(0, 0)
    Me.gbGraph.Name = "gbGraph"
    Me.gbGraph.Size = New System.Drawing.Size(566, 342)
    Me.gbGraph.TabIndex = 10
    Me.gbGraph.TabStop = False
    Me.gbGraph.Text = "施工图"
    '
    'chkDrawHeightTriangle
    '
    Me.chkDrawHeightTriangle.Checked = True
    Me.chkDrawHeightTriangle.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkDrawHeightTriangle.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.chkDrawHeightTriangle.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.chkDrawHeightTriangle.Location = New System.Drawing.Point(132, 245)
    Me.chkDrawHeightTriangle.Name = "chkDrawHeightTriangle"
    Me.chkDrawHeightTriangle.Size = New System.Drawing.Size(50, 20)
    Me.chkDrawHeightTriangle.TabIndex = 53
    Me.chkDrawHeightTriangle.Text = "标高"
    '
    'chkCutSpillLine
    '
    Me.chkCutSpillLine.Checked = True
    Me.chkCutSpillLine.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkCutSpillLine.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.chkCutSpillLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.chkCutSpillLine.Location = New System.Drawing.Point(132, 218)
    Me.chkCutSpillLine.Name = "chkCutSpillLine"
    Me.chkCutSpillLine.Size = New System.Drawing.Size(108, 20)
    Me.chkCutSpillLine.TabIndex = 50
    Me.chkCutSpillLine.Text = "截去多出地面线"
    '
    'ucplLineColor
    '
    Me.ucplLineColor.BeCustomColor = True
    Me.ucplLineColor.Location = New System.Drawing.Point(432, 216)
    Me.ucplLineColor.Name = "ucplLineColor"
    Me.ucplLineColor.SelectedHide = False
    Me.ucplLineColor.Size = New System.Drawing.Size(70, 70)
    Me.ucplLineColor.TabIndex = 0
    Me.ucplLineColor.Visible = False
    '
    'chkConsArea
    '
    Me.chkConsArea.Checked = True
    Me.chkConsArea.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkConsArea.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.chkConsArea.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.chkConsArea.Location = New System.Drawing.Point(16, 272)
    Me.chkConsArea.Name = "chkConsArea"
    Me.chkConsArea.Size = New System.Drawing.Size(72, 20)
    Me.chkConsArea.TabIndex = 49
    Me.chkConsArea.Text = "施工面积"
    '
    'chkConsHeight
    '
    Me.chkConsHeight.Checked = True
    Me.chkConsHeight.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkConsHeight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.chkConsHeight.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.chkConsHeight.Location = New System.Drawing.Point(16, 245)
    Me.chkConsHeight.Name = "chkConsHeight"
    Me.chkConsHeight.Size = New System.Drawing.Size(74, 20)
    Me.chkConsHeight.TabIndex = 48
    Me.chkConsHeight.Text = "施工高程"
    '
    'txtGraphName
    '
    Me.txtGraphName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtGraphName.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtGraphName.Location = New System.Drawing.Point(70, 54)
    Me.txtGraphName.Name = "txtGraphName"
    Me.txtGraphName.Size = New System.Drawing.Size(86, 21)
    Me.txtGraphName.TabIndex = 30
    Me.txtGraphName.Text = ""
    '
    'lblGraphName
    '
    Me.lblGraphName.AutoSize = True
    Me.lblGraphName.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblGraphName.Location = New System.Drawing.Point(32, 58)
    Me.lblGraphName.Name = "lblGraphName"
    Me.lblGraphName.Size = New System.Drawing.Size(29, 17)
    Me.lblGraphName.TabIndex = 52
    Me.lblGraphName.Text = "图名"
    '
    'txtUnitHead
    '
    Me.txtUnitHead.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtUnitHead.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtUnitHead.Location = New System.Drawing.Point(378, 20)
    Me.txtUnitHead.Name = "txtUnitHead"
    Me.txtUnitHead.Size = New System.Drawing.Size(152, 21)
    Me.txtUnitHead.TabIndex = 29
    Me.txtUnitHead.Text = ""
    '
    'lblunitHead
    '
    Me.lblunitHead.AutoSize = True
    Me.lblunitHead.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblunitHead.Location = New System.Drawing.Point(296, 24)
    Me.lblunitHead.Name = "lblunitHead"
    Me.lblunitHead.Size = New System.Drawing.Size(66, 17)
    Me.lblunitHead.TabIndex = 50
    Me.lblunitHead.Text = "单位负责人"
    '
    'txtChecker
    '
    Me.txtChecker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtChecker.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtChecker.Location = New System.Drawing.Point(452, 54)
    Me.txtChecker.Name = "txtChecker"
    Me.txtChecker.Size = New System.Drawing.Size(78, 21)
    Me.txtChecker.TabIndex = 33
    Me.txtChecker.Text = ""
    '
    'lblChecker
    '
    Me.lblChecker.AutoSize = True
    Me.lblChecker.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblChecker.Location = New System.Drawing.Point(414, 58)
    Me.lblChecker.Name = "lblChecker"
    Me.lblChecker.Size = New System.Drawing.Size(29, 17)
    Me.lblChecker.TabIndex = 48
    Me.lblChecker.Text = "审核"
    '
    'txtDrawer
    '
    Me.txtDrawer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtDrawer.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtDrawer.Location = New System.Drawing.Point(198, 54)
    Me.txtDrawer.Name = "txtDrawer"
    Me.txtDrawer.Size = New System.Drawing.Size(86, 21)
    Me.txtDrawer.TabIndex = 31
    Me.txtDrawer.Text = ""
    '
    'lblDrawer
    '
    Me.lblDrawer.AutoSize = True
    Me.lblDrawer.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblDrawer.Location = New System.Drawing.Point(166, 58)
    Me.lblDrawer.Name = "lblDrawer"
    Me.lblDrawer.Size = New System.Drawing.Size(29, 17)
    Me.lblDrawer.TabIndex = 46
    Me.lblDrawer.Text = "绘图"
    '
    'txtReview
    '
    Me.txtReview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtReview.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtReview.Location = New System.Drawing.Point(328, 54)
    Me.txtReview.Name = "txtReview"
    Me.txtReview.Size = New System.Drawing.Size(78, 21)
    Me.txtReview.TabIndex = 32
    Me.txtReview.Text = ""
    '
    'lblReview
    '
    Me.lblReview.AutoSize = True
    Me.lblReview.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblReview.Location = New System.Drawing.Point(296, 58)
    Me.lblReview.Name = "lblReview"
    Me.lblReview.Size = New System.Drawing.Size(29, 17)
    Me.lblReview.TabIndex = 44
    Me.lblReview.Text = "复核"
    '
    'btnGraphDefault
    '
    Me.btnGraphDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnGraphDefault.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnGraphDefault.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.btnGraphDefault.Location = New System.Drawing.Point(524, 317)
    Me.btnGraphDefault.Name = "btnGraphDefault"
    Me.btnGraphDefault.Size = New System.Drawing.Size(38, 22)
    Me.btnGraphDefault.TabIndex = 46
    Me.btnGraphDefault.Text = "默认"
    '
    'txtProName
    '
    Me.txtProName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtProName.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtProName.Location = New System.Drawing.Point(72, 20)
    Me.txtProName.Name = "txtProName"
    Me.txtProName.Size = New System.Drawing.Size(212, 21)
    Me.txtProName.TabIndex = 28
    Me.txtProName.Text = ""
    '
    'lblProName
    '
    Me.lblProName.AutoSize = True
    Me.lblProName.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblProName.Location = New System.Drawing.Point(8, 24)
    Me.lblProName.Name = "lblProName"
    Me.lblProName.Size = New System.Drawing.Size(54, 17)
    Me.lblProName.TabIndex = 42
    Me.lblProName.Text = "工程名称"
    '
    'chkGraphGrid
    '
    Me.chkGraphGrid.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.chkGraphGrid.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.chkGraphGrid.Location = New System.Drawing.Point(16, 218)
    Me.chkGraphGrid.Name = "chkGraphGrid"
    Me.chkGraphGrid.Size = New System.Drawing.Size(84, 20)
    Me.chkGraphGrid.TabIndex = 47
    Me.chkGraphGrid.Text = "带网格图纸"
    '
    'cboDesWidth
    '
    Me.cboDesWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboDesWidth.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.cboDesWidth.Items.AddRange(New Object() {"加粗", "粗", "中粗", "细"})
    Me.cboDesWidth.Location = New System.Drawing.Point(346, 190)
    Me.cboDesWidth.Name = "cboDesWidth"
    Me.cboDesWidth.Size = New System.Drawing.Size(54, 20)
    Me.cboDesWidth.TabIndex = 43
    '
    'uclDesLine
    '
    Me.uclDesLine.Font = New System.Drawing.Font("宋体", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.uclDesLine.LineWidth = 2
    Me.uclDesLine.Location = New System.Drawing.Point(406, 190)
    Me.uclDesLine.Name = "uclDesLine"
    Me.uclDesLine.SelectedIndex = -1
    Me.uclDesLine.Size = New System.Drawing.Size(54, 19)
    Me.uclDesLine.TabIndex = 44
    '
    'btnDesColor
    '
    Me.btnDesColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnDesColor.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.btnDesColor.Location = New System.Drawing.Point(466, 190)
    Me.btnDesColor.Name = "btnDesColor"
    Me.btnDesColor.Size = New System.Drawing.Size(38, 18)
    Me.btnDesColor.TabIndex = 45
    Me.btnDesColor.Text = "调"
    Me.btnDesColor.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'cboCurWidth
    '
    Me.cboCurWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboCurWidth.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.cboCurWidth.Items.AddRange(New Object() {"加粗", "粗", "中粗", "细"})
    Me.cboCurWidth.Location = New System.Drawing.Point(346, 166)
    Me.cboCurWidth.Name = "cboCurWidth"
    Me.cboCurWidth.Size = New System.Drawing.Size(54, 20)
    Me.cboCurWidth.TabIndex = 40
    '
    'uclCurLine
    '
    Me.uclCurLine.Font = New System.Drawing.Font("宋体", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.uclCurLine.LineWidth = 2
    Me.uclCurLine.Location = New System.Drawing.Point(406, 166)
    Me.uclCurLine.Name = "uclCurLine"
    Me.uclCurLine.SelectedIndex = -1
    Me.uclCurLine.Size = New System.Drawing.Size(54, 19)
    Me.uclCurLine.TabIndex = 41
    '
    'btnCurColor
    '
    Me.btnCurColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnCurColor.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.btnCurColor.Location = New System.Drawing.Point(466, 166)
    Me.btnCurColor.Name = "btnCurColor"
    Me.btnCurColor.Size = New System.Drawing.Size(38, 18)
    Me.btnCurColor.TabIndex = 42
    Me.btnCurColor.Text = "调"
    Me.btnCurColor.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'cboPreWidth
    '
    Me.cboPreWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPreWidth.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.cboPreWidth.Items.AddRange(New Object() {"加粗", "粗", "中粗", "细"})
    Me.cboPreWidth.Location = New System.Drawing.Point(346, 142)
    Me.cboPreWidth.Name = "cboPreWidth"
    Me.cboPreWidth.Size = New System.Drawing.Size(54, 20)
    Me.cboPreWidth.TabIndex = 37
    '
    'uclPreLine
    '
    Me.uclPreLine.Font = New System.Drawing.Font("宋体", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.uclPreLine.LineWidth = 2
    Me.uclPreLine.Location = New System.Drawing.Point(406, 142)
    Me.uclPreLine.Name = "uclPreLine"
    Me.uclPreLine.SelectedIndex = -1
    Me.uclPreLine.Size = New System.Drawing.Size(54, 19)
    Me.uclPreLine.TabIndex = 38
    '
    'btnPreColor
    '
    Me.btnPreColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnPreColor.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.btnPreColor.Location = New System.Drawing.Point(466, 142)
    Me.btnPreColor.Name = "btnPreColor"
    Me.btnPreColor.Size = New System.Drawing.Size(38, 18)
    Me.btnPreColor.TabIndex = 39
    Me.btnPreColor.Text = "调"
    Me.btnPreColor.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'cboTraWidth
    '
    Me.cboTraWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboTraWidth.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.cboTraWidth.Items.AddRange(New Object() {"加粗", "粗", "中粗", "细"})
    Me.cboTraWidth.Location = New System.Drawing.Point(346, 118)
    Me.cboTraWidth.Name = "cboTraWidth"
    Me.cboTraWidth.Size = New System.Drawing.Size(54, 20)
    Me.cboTraWidth.TabIndex = 34
    '
    'uclTraLine
    '
    Me.uclTraLine.Font = New System.Drawing.Font("宋体", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.uclTraLine.LineWidth = 2
    Me.uclTraLine.Location = New System.Drawing.Point(406, 118)
    Me.uclTraLine.Name = "uclTraLine"
    Me.uclTraLine.SelectedIndex = -1
    Me.uclTraLine.Size = New System.Drawing.Size(54, 19)
    Me.uclTraLine.TabIndex = 35
    '
    'lblDesLine
    '
    Me.lblDesLine.AutoSize = True
    Me.lblDesLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblDesLine.Location = New System.Drawing.Point(14, 190)
    Me.lblDesLine.Name = "lblDesLine"
    Me.lblDesLine.Size = New System.Drawing.Size(42, 17)
    Me.lblDesLine.TabIndex = 19
    Me.lblDesLine.Text = "设计线"
    '
    'lblCurLine
    '
    Me.lblCurLine.AutoSize = True
    Me.lblCurLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblCurLine.Location = New System.Drawing.Point(14, 166)
    Me.lblCurLine.Name = "lblCurLine"
    Me.lblCurLine.Size = New System.Drawing.Size(66, 17)
    Me.lblCurLine.TabIndex = 18
    Me.lblCurLine.Text = "本期施工线"
    '
    'lblPreLine
    '
    Me.lblPreLine.AutoSize = True
    Me.lblPreLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblPreLine.Location = New System.Drawing.Point(14, 142)
    Me.lblPreLine.Name = "lblPreLine"
    Me.lblPreLine.Size = New System.Drawing.Size(66, 17)
    Me.lblPreLine.TabIndex = 17
    Me.lblPreLine.Text = "前期施工线"
    '
    'lblTraLine
    '
    Me.lblTraLine.AutoSize = True
    Me.lblTraLine.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblTraLine.Location = New System.Drawing.Point(14, 118)
    Me.lblTraLine.Name = "lblTraLine"
    Me.lblTraLine.Size = New System.Drawing.Size(42, 17)
    Me.lblTraLine.TabIndex = 16
    Me.lblTraLine.Text = TRALINENAME
    '
    'picCurLine
    '
    Me.picCurLine.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.picCurLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.picCurLine.Location = New System.Drawing.Point(96, 166)
    Me.picCurLine.Name = "picCurLine"
    Me.picCurLine.Size = New System.Drawing.Size(240, 18)
    Me.picCurLine.TabIndex = 14
    Me.picCurLine.TabStop = False
    '
    'picPreLine
    '
    Me.picPreLine.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.picPreLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.picPreLine.Location = New System.Drawing.Point(96, 142)
    Me.picPreLine.Name = "picPreLine"
    Me.picPreLine.Size = New System.Drawing.Size(240, 18)
    Me.picPreLine.TabIndex = 13
    Me.picPreLine.TabStop = False
    '
    'picTraLine
    '
    Me.picTraLine.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.picTraLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.picTraLine.Location = New System.Drawing.Point(96, 118)
    Me.picTraLine.Name = "picTraLine"
    Me.picTraLine.Size = New System.Drawing.Size(240, 18)
    Me.picTraLine.TabIndex = 12
    Me.picTraLine.TabStop = False
    '
    'picDesLine
    '
    Me.picDesLine.BackColor = System.Drawing.SystemColors.ControlLightLight
    Me.picDesLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.picDesLine.Location = New System.Drawing.Point(96, 190)
    Me.picDesLine.Name = "picDesLine"
    Me.picDesLine.Size = New System.Drawing.Size(240, 18)
    Me.picDesLine.TabIndex = 11
    Me.picDesLine.TabStop = False
    '
    'btnTraColor
    '
    Me.btnTraColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.btnTraColor.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.btnTraColor.Location = New System.Drawing.Point(466, 118)
    Me.btnTraColor.Name = "btnTraColor"
    Me.btnTraColor.Size = New System.Drawing.Size(38, 18)
    Me.btnTraColor.TabIndex = 36
    Me.btnTraColor.Text = "调"
    Me.btnTraColor.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.Label6.Location = New System.Drawing.Point(468, 96)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(29, 17)
    Me.Label6.TabIndex = 8
    Me.Label6.Text = "颜色"
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.Label9.Location = New System.Drawing.Point(414, 96)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(29, 17)
    Me.Label9.TabIndex = 6
    Me.Label9.Text = "类型"
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.Label10.Location = New System.Drawing.Point(352, 96)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(29, 17)
    Me.Label10.TabIndex = 4
    Me.Label10.Text = "宽度"
    '
    'tabReprotPagSet
    '
    Me.tabReprotPagSet.Controls.Add(Me.gbReport)
    Me.tabReprotPagSet.Location = New System.Drawing.Point(4, 24)
    Me.tabReprotPagSet.Name = "tabReprotPagSet"
    Me.tabReprotPagSet.Size = New System.Drawing.Size(566, 342)
    Me.tabReprotPagSet.TabIndex = 0
    Me.tabReprotPagSet.Text = "报表"
    '
    'gbReport
    '
    Me.gbReport.Controls.Add(Me.gbPageFoot)
    Me.gbReport.Controls.Add(Me.gbPageBrow)
    Me.gbReport.Dock = System.Windows.Forms.DockStyle.Fill
    Me.gbReport.Font = New System.Drawing.Font("宋体", 9.75!, System.Drawing.FontStyle.Bold)
    Me.gbReport.Location = New System.Drawing.Point(0, 0)
    Me.gbReport.Name = "gbReport"
    Me.gbReport.Size = New System.Drawing.Size(566, 342)
    Me.gbReport.TabIndex = 11
    Me.gbReport.TabStop = False
    '
    'gbPageFoot
    '
    Me.gbPageFoot.Controls.Add(Me.txtFoot3)
    Me.gbPageFoot.Controls.Add(Me.txtFoot3Content)
    Me.gbPageFoot.Controls.Add(Me.txtFoot2)
    Me.gbPageFoot.Controls.Add(Me.txtFoot2Content)
    Me.gbPageFoot.Controls.Add(Me.txtFoot1)
    Me.gbPageFoot.Controls.Add(Me.txtFoot1Content)
    Me.gbPageFoot.Dock = System.Windows.Forms.DockStyle.Fill
    Me.gbPageFoot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.gbPageFoot.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.gbPageFoot.Location = New System.Drawing.Point(3, 216)
    Me.gbPageFoot.Name = "gbPageFoot"
    Me.gbPageFoot.Size = New System.Drawing.Size(560, 123)
    Me.gbPageFoot.TabIndex = 8
    Me.gbPageFoot.TabStop = False
    Me.gbPageFoot.Text = "页脚"
    '
    'txtFoot3
    '
    Me.txtFoot3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtFoot3.Font = New System.Drawing.Font("宋体", 9.0!)
    Me.txtFoot3.Location = New System.Drawing.Point(368, 24)
    Me.txtFoot3.Name = "txtFoot3"
    Me.txtFoot3.Size = New System.Drawing.Size(65, 21)
    Me.txtFoot3.TabIndex = 26
    Me.txtFoot3.Text = "监理："
    '
    'txtFoot3Content
    '
    Me.txtFoot3Content.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtFoot3Content.Font = New System.Drawing.Font("宋体", 9.0!)
    Me.txtFoot3Content.Location = New System.Drawing.Point(432, 24)
    Me.txtFoot3Content.Name = "txtFoot3Content"
    Me.txtFoot3Content.Size = New System.Drawing.Size(104, 21)
    Me.txtFoot3Content.TabIndex = 27
    Me.txtFoot3Content.Text = ""
    '
    'txtFoot2
    '
    Me.txtFoot2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtFoot2.Font = New System.Drawing.Font("宋体", 9.0!)
    Me.txtFoot2.Location = New System.Drawing.Point(184, 24)
    Me.txtFoot2.Name = "txtFoot2"
    Me.txtFoot2.Size = New System.Drawing.Size(66, 21)
    Me.txtFoot2.TabIndex = 24
    Me.txtFoot2.Text = "审核："
    '
    'txtFoot2Content
    '
    Me.txtFoot2Content.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtFoot2Content.Font = New System.Drawing.Font("宋体", 9.0!)
    Me.txtFoot2Content.Location = New System.Drawing.Point(248, 24)
    Me.txtFoot2Content.Name = "txtFoot2Content"
    Me.txtFoot2Content.Size = New System.Drawing.Size(104, 21)
    Me.txtFoot2Content.TabIndex = 25
    Me.txtFoot2Content.Text = ""
    '
    'txtFoot1
    '
    Me.txtFoot1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtFoot1.Font = New System.Drawing.Font("宋体", 9.0!)
    Me.txtFoot1.Location = New System.Drawing.Point(8, 24)
    Me.txtFoot1.Name = "txtFoot1"
    Me.txtFoot1.Size = New System.Drawing.Size(66, 21)
    Me.txtFoot1.TabIndex = 22
    Me.txtFoot1.Text = "计算计算："
    '
    'txtFoot1Content
    '
    Me.txtFoot1Content.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtFoot1Content.Font = New System.Drawing.Font("宋体", 9.0!)
    Me.txtFoot1Content.Location = New System.Drawing.Point(72, 24)
    Me.txtFoot1Content.Name = "txtFoot1Content"
    Me.txtFoot1Content.Size = New System.Drawing.Size(104, 21)
    Me.txtFoot1Content.TabIndex = 23
    Me.txtFoot1Content.Text = ""
    '
    'gbPageBrow
    '
    Me.gbPageBrow.Controls.Add(Me.txtHead5Content)
    Me.gbPageBrow.Controls.Add(Me.txtHead5)
    Me.gbPageBrow.Controls.Add(Me.txtHead4Content)
    Me.gbPageBrow.Controls.Add(Me.txtHead4)
    Me.gbPageBrow.Controls.Add(Me.txtHead3Content)
    Me.gbPageBrow.Controls.Add(Me.txtHead3)
    Me.gbPageBrow.Controls.Add(Me.txtHead2Content)
    Me.gbPageBrow.Controls.Add(Me.txtHead2)
    Me.gbPageBrow.Controls.Add(Me.txtHead1Content)
    Me.gbPageBrow.Controls.Add(Me.txtHead1)
    Me.gbPageBrow.Dock = System.Windows.Forms.DockStyle.Top
    Me.gbPageBrow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.gbPageBrow.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.gbPageBrow.Location = New System.Drawing.Point(3, 18)
    Me.gbPageBrow.Name = "gbPageBrow"
    Me.gbPageBrow.Size = New System.Drawing.Size(560, 198)
    Me.gbPageBrow.TabIndex = 7
    Me.gbPageBrow.TabStop = False
    Me.gbPageBrow.Text = "页眉"
    '
    'txtHead5Content
    '
    Me.txtHead5Content.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead5Content.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead5Content.Location = New System.Drawing.Point(104, 96)
    Me.txtHead5Content.Name = "txtHead5Content"
    Me.txtHead5Content.Size = New System.Drawing.Size(152, 21)
    Me.txtHead5Content.TabIndex = 21
    Me.txtHead5Content.Text = ""
    '
    'txtHead5
    '
    Me.txtHead5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead5.Location = New System.Drawing.Point(16, 96)
    Me.txtHead5.Name = "txtHead5"
    Me.txtHead5.Size = New System.Drawing.Size(90, 21)
    Me.txtHead5.TabIndex = 20
    Me.txtHead5.Text = ""
    '
    'txtHead4Content
    '
    Me.txtHead4Content.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead4Content.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead4Content.Location = New System.Drawing.Point(384, 64)
    Me.txtHead4Content.Name = "txtHead4Content"
    Me.txtHead4Content.Size = New System.Drawing.Size(152, 21)
    Me.txtHead4Content.TabIndex = 19
    Me.txtHead4Content.Text = ""
    '
    'txtHead4
    '
    Me.txtHead4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead4.Location = New System.Drawing.Point(296, 64)
    Me.txtHead4.Name = "txtHead4"
    Me.txtHead4.Size = New System.Drawing.Size(90, 21)
    Me.txtHead4.TabIndex = 18
    Me.txtHead4.Text = "日期："
    '
    'txtHead3Content
    '
    Me.txtHead3Content.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead3Content.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead3Content.Location = New System.Drawing.Point(104, 64)
    Me.txtHead3Content.Name = "txtHead3Content"
    Me.txtHead3Content.Size = New System.Drawing.Size(152, 21)
    Me.txtHead3Content.TabIndex = 17
    Me.txtHead3Content.Text = ""
    '
    'txtHead3
    '
    Me.txtHead3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead3.Location = New System.Drawing.Point(16, 64)
    Me.txtHead3.Name = "txtHead3"
    Me.txtHead3.Size = New System.Drawing.Size(90, 21)
    Me.txtHead3.TabIndex = 16
    Me.txtHead3.Text = "分项工程名称："
    '
    'txtHead2Content
    '
    Me.txtHead2Content.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead2Content.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead2Content.Location = New System.Drawing.Point(384, 32)
    Me.txtHead2Content.Name = "txtHead2Content"
    Me.txtHead2Content.Size = New System.Drawing.Size(152, 21)
    Me.txtHead2Content.TabIndex = 15
    Me.txtHead2Content.Text = ""
    '
    'txtHead2
    '
    Me.txtHead2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead2.Location = New System.Drawing.Point(296, 32)
    Me.txtHead2.Name = "txtHead2"
    Me.txtHead2.Size = New System.Drawing.Size(90, 21)
    Me.txtHead2.TabIndex = 14
    Me.txtHead2.Text = "合同号："
    '
    'txtHead1Content
    '
    Me.txtHead1Content.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead1Content.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead1Content.Location = New System.Drawing.Point(104, 32)
    Me.txtHead1Content.Name = "txtHead1Content"
    Me.txtHead1Content.Size = New System.Drawing.Size(151, 21)
    Me.txtHead1Content.TabIndex = 13
    Me.txtHead1Content.Text = ""
    '
    'txtHead1
    '
    Me.txtHead1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtHead1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.txtHead1.Location = New System.Drawing.Point(16, 32)
    Me.txtHead1.Name = "txtHead1"
    Me.txtHead1.Size = New System.Drawing.Size(90, 21)
    Me.txtHead1.TabIndex = 12
    Me.txtHead1.Text = "项目名称："
    '
    'picLineColor
    '
    Me.picLineColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.picLineColor.Location = New System.Drawing.Point(340, 22)
    Me.picLineColor.Name = "picLineColor"
    Me.picLineColor.Size = New System.Drawing.Size(44, 18)
    Me.picLineColor.TabIndex = 17
    Me.picLineColor.TabStop = False
    '
    'pnlPegRange
    '
    Me.pnlPegRange.Controls.Add(Me.gbPegRange)
    Me.pnlPegRange.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlPegRange.Location = New System.Drawing.Point(220, 0)
    Me.pnlPegRange.Name = "pnlPegRange"
    Me.pnlPegRange.Size = New System.Drawing.Size(584, 50)
    Me.pnlPegRange.TabIndex = 8
    '
    'gbPegRange
    '
    Me.gbPegRange.Controls.Add(Me.lblEndPeg)
    Me.gbPegRange.Controls.Add(Me.lblBeginPeg)
    Me.gbPegRange.Controls.Add(Me.cboBeginPeg)
    Me.gbPegRange.Controls.Add(Me.cboEndPeg)
    Me.gbPegRange.Dock = System.Windows.Forms.DockStyle.Fill
    Me.gbPegRange.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.gbPegRange.Location = New System.Drawing.Point(0, 0)
    Me.gbPegRange.Name = "gbPegRange"
    Me.gbPegRange.Size = New System.Drawing.Size(584, 50)
    Me.gbPegRange.TabIndex = 0
    Me.gbPegRange.TabStop = False
    Me.gbPegRange.Text = "桩号区间"
    '
    'lblEndPeg
    '
    Me.lblEndPeg.AutoSize = True
    Me.lblEndPeg.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblEndPeg.Location = New System.Drawing.Point(316, 21)
    Me.lblEndPeg.Name = "lblEndPeg"
    Me.lblEndPeg.Size = New System.Drawing.Size(54, 17)
    Me.lblEndPeg.TabIndex = 7
    Me.lblEndPeg.Text = "结束桩号"
    '
    'lblBeginPeg
    '
    Me.lblBeginPeg.AutoSize = True
    Me.lblBeginPeg.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblBeginPeg.Location = New System.Drawing.Point(66, 21)
    Me.lblBeginPeg.Name = "lblBeginPeg"
    Me.lblBeginPeg.Size = New System.Drawing.Size(54, 17)
    Me.lblBeginPeg.TabIndex = 6
    Me.lblBeginPeg.Text = "开始桩号"
    '
    'cboBeginPeg
    '
    Me.cboBeginPeg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboBeginPeg.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.cboBeginPeg.ItemHeight = 12
    Me.cboBeginPeg.Location = New System.Drawing.Point(124, 16)
    Me.cboBeginPeg.MaxDropDownItems = 15
    Me.cboBeginPeg.Name = "cboBeginPeg"
    Me.cboBeginPeg.Size = New System.Drawing.Size(135, 20)
    Me.cboBeginPeg.TabIndex = 2
    '
    'cboEndPeg
    '
    Me.cboEndPeg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboEndPeg.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.cboEndPeg.ItemHeight = 12
    Me.cboEndPeg.Location = New System.Drawing.Point(378, 16)
    Me.cboEndPeg.MaxDropDownItems = 15
    Me.cboEndPeg.Name = "cboEndPeg"
    Me.cboEndPeg.Size = New System.Drawing.Size(135, 20)
    Me.cboEndPeg.TabIndex = 3
    '
    'gbOutputDataType
    '
    Me.gbOutputDataType.Controls.Add(Me.cboOutputLine)
    Me.gbOutputDataType.Location = New System.Drawing.Point(164, 47)
    Me.gbOutputDataType.Name = "gbOutputDataType"
    Me.gbOutputDataType.Size = New System.Drawing.Size(160, 65)
    Me.gbOutputDataType.TabIndex = 17
    Me.gbOutputDataType.TabStop = False
    Me.gbOutputDataType.Text = "数据类型"
    '
    'cboOutputLine
    '
    Me.cboOutputLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboOutputLine.Location = New System.Drawing.Point(12, 24)
    Me.cboOutputLine.MaxDropDownItems = 15
    Me.cboOutputLine.Name = "cboOutputLine"
    Me.cboOutputLine.Size = New System.Drawing.Size(126, 20)
    Me.cboOutputLine.TabIndex = 11
    '
    'COutput_Frm
    '
    Me.Controls.Add(Me.Panel4)
    Me.Controls.Add(Me.pnlPegRange)
    Me.Controls.Add(Me.Panel3)
    Me.Controls.Add(Me.pnlTreProject)
    Me.Name = "COutput_Frm"
    Me.Size = New System.Drawing.Size(804, 489)
    Me.pnlTreProject.ResumeLayout(False)
    Me.Panel3.ResumeLayout(False)
    Me.Panel4.ResumeLayout(False)
    Me.tabOutType.ResumeLayout(False)
    Me.tabpOutDrawing.ResumeLayout(False)
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox1.ResumeLayout(False)
    Me.tabSelectLine.ResumeLayout(False)
    Me.tabpByLine.ResumeLayout(False)
    Me.tabpByDate.ResumeLayout(False)
    CType(Me.mudDrawScale, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tabpOutReport.ResumeLayout(False)
    Me.GroupBox11.ResumeLayout(False)
    Me.GroupBox9.ResumeLayout(False)
    Me.tabTableSelectLine.ResumeLayout(False)
    Me.TabPage8.ResumeLayout(False)
    Me.TabPage9.ResumeLayout(False)
    Me.tabpPageSet.ResumeLayout(False)
    Me.tabPageSet.ResumeLayout(False)
    Me.tabGraphPageSet.ResumeLayout(False)
    Me.gbGraph.ResumeLayout(False)
    Me.tabReprotPagSet.ResumeLayout(False)
    Me.gbReport.ResumeLayout(False)
    Me.gbPageFoot.ResumeLayout(False)
    Me.gbPageBrow.ResumeLayout(False)
    Me.pnlPegRange.ResumeLayout(False)
    Me.gbPegRange.ResumeLayout(False)
    Me.gbOutputDataType.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

    'InitializeComponent 创建、其它部分未声明的控件
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents tabpOutDrawing As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tabpByLine As System.Windows.Forms.TabPage
    Friend WithEvents lblEndCLine As System.Windows.Forms.Label
    Friend WithEvents lblBeginCLine As System.Windows.Forms.Label
    Friend WithEvents tabpByDate As System.Windows.Forms.TabPage
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lblDrawScale As System.Windows.Forms.Label
    Friend WithEvents lblDrawing As System.Windows.Forms.Label
    Friend WithEvents tabpOutReport As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents tabTableSelectLine As System.Windows.Forms.TabControl
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents tabpPageSet As System.Windows.Forms.TabPage
    Friend WithEvents tabPageSet As System.Windows.Forms.TabControl
    Friend WithEvents tabGraphPageSet As System.Windows.Forms.TabPage
    Friend WithEvents gbGraph As System.Windows.Forms.GroupBox
    Friend WithEvents lblGraphName As System.Windows.Forms.Label
    Friend WithEvents lblunitHead As System.Windows.Forms.Label
    Friend WithEvents lblChecker As System.Windows.Forms.Label
    Friend WithEvents lblDrawer As System.Windows.Forms.Label
    Friend WithEvents lblReview As System.Windows.Forms.Label
    Friend WithEvents btnGraphDefault As System.Windows.Forms.Button
    Friend WithEvents lblProName As System.Windows.Forms.Label
    Friend WithEvents btnDesColor As System.Windows.Forms.Button
    Friend WithEvents btnCurColor As System.Windows.Forms.Button
    Friend WithEvents btnPreColor As System.Windows.Forms.Button
    Friend WithEvents lblDesLine As System.Windows.Forms.Label
    Friend WithEvents lblCurLine As System.Windows.Forms.Label
    Friend WithEvents lblPreLine As System.Windows.Forms.Label
    Friend WithEvents lblTraLine As System.Windows.Forms.Label
    Friend WithEvents btnTraColor As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tabReprotPagSet As System.Windows.Forms.TabPage
    Friend WithEvents gbReport As System.Windows.Forms.GroupBox
    Friend WithEvents gbPageFoot As System.Windows.Forms.GroupBox
    Friend WithEvents gbPageBrow As System.Windows.Forms.GroupBox
    Friend WithEvents picLineColor As System.Windows.Forms.PictureBox
    Friend WithEvents pnlPegRange As System.Windows.Forms.Panel
    Friend WithEvents gbPegRange As System.Windows.Forms.GroupBox
    Friend WithEvents lblEndPeg As System.Windows.Forms.Label
    Friend WithEvents lblBeginPeg As System.Windows.Forms.Label
    Friend WithEvents gbOutputDataType As System.Windows.Forms.GroupBox

End Class
End Namespace
