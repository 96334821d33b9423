Option Compare Text

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CDLineDesign_Frm))
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(142, 28)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(41, 12)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "高度H1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtLSlotToLBaseEdge)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 17)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(306, 30)
        Me.Panel1.TabIndex = 0
        '
        'txtLSlotToLBaseEdge
        '
        Me.txtLSlotToLBaseEdge.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLSlotToLBaseEdge.Location = New System.Drawing.Point(198, 6)
        Me.txtLSlotToLBaseEdge.MaxLength = 10
        Me.txtLSlotToLBaseEdge.MaxNum = 9223372036854775800
        Me.txtLSlotToLBaseEdge.MinNum = -9223372036854775800
        Me.txtLSlotToLBaseEdge.Name = "txtLSlotToLBaseEdge"
        Me.txtLSlotToLBaseEdge.OnlyMinus = False
        Me.txtLSlotToLBaseEdge.OnlyMinusInt = False
        Me.txtLSlotToLBaseEdge.OnlyNum = True
        Me.txtLSlotToLBaseEdge.OnlyPlus = True
        Me.txtLSlotToLBaseEdge.OnlyPlusInt = False
        Me.txtLSlotToLBaseEdge.Size = New System.Drawing.Size(44, 18)
        Me.txtLSlotToLBaseEdge.TabIndex = 0
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label34.Location = New System.Drawing.Point(6, 8)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(185, 12)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "结构层边缘点距路基边缘点距离L1"
        '
        'picStruct
        '
        Me.picStruct.BackColor = System.Drawing.SystemColors.Desktop
        Me.picStruct.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picStruct.Dock = System.Windows.Forms.DockStyle.Top
        Me.picStruct.Image = CType(resources.GetObject("picStruct.Image"), System.Drawing.Image)
        Me.picStruct.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picStruct.Location = New System.Drawing.Point(0, 0)
        Me.picStruct.Name = "picStruct"
        Me.picStruct.Size = New System.Drawing.Size(645, 177)
        Me.picStruct.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picStruct.TabIndex = 0
        Me.picStruct.TabStop = False
        '
        'chkCalcShoulder
        '
        Me.chkCalcShoulder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkCalcShoulder.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkCalcShoulder.Location = New System.Drawing.Point(0, 494)
        Me.chkCalcShoulder.Name = "chkCalcShoulder"
        Me.chkCalcShoulder.Size = New System.Drawing.Size(645, 18)
        Me.chkCalcShoulder.TabIndex = 9
        Me.chkCalcShoulder.Text = "计算土路肩工程量"
        '
        'tabSideSlope
        '
        Me.tabSideSlope.Controls.Add(Me.Panel2)
        Me.tabSideSlope.Location = New System.Drawing.Point(4, 26)
        Me.tabSideSlope.Name = "tabSideSlope"
        Me.tabSideSlope.Size = New System.Drawing.Size(645, 512)
        Me.tabSideSlope.TabIndex = 1
        Me.tabSideSlope.Tag = "边坡"
        Me.tabSideSlope.Text = "边坡"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.gbRSideSlope)
        Me.Panel2.Controls.Add(Me.gbLSideSlope)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(645, 512)
        Me.Panel2.TabIndex = 0
        '
        'gbRSideSlope
        '
        Me.gbRSideSlope.Controls.Add(Me.dgdRightDig)
        Me.gbRSideSlope.Controls.Add(Me.pnlRightSlopeDig)
        Me.gbRSideSlope.Controls.Add(Me.dgdRightFill)
        Me.gbRSideSlope.Controls.Add(Me.pnlRightSlopeFill)
        Me.gbRSideSlope.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRSideSlope.Location = New System.Drawing.Point(320, 0)
        Me.gbRSideSlope.Name = "gbRSideSlope"
        Me.gbRSideSlope.Size = New System.Drawing.Size(325, 512)
        Me.gbRSideSlope.TabIndex = 1
        Me.gbRSideSlope.TabStop = False
        Me.gbRSideSlope.Text = "右侧"
        '
        'dgdRightDig
        '
        Me.dgdRightDig.BackgroundColor = System.Drawing.Color.White
        Me.dgdRightDig.CaptionBackColor = System.Drawing.Color.Gray
        Me.dgdRightDig.ColumnResize = True
        Me.dgdRightDig.DataMember = ""
        Me.dgdRightDig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgdRightDig.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgdRightDig.Location = New System.Drawing.Point(3, 203)
        Me.dgdRightDig.MultiSelect = False
        Me.dgdRightDig.Name = "dgdRightDig"
        Me.dgdRightDig.PaintRowHeader = True
        Me.dgdRightDig.RowResize = True
        Me.dgdRightDig.Size = New System.Drawing.Size(319, 306)
        Me.dgdRightDig.TabIndex = 39
        '
        'pnlRightSlopeDig
        '
        Me.pnlRightSlopeDig.Controls.Add(Me.nudRightDig)
        Me.pnlRightSlopeDig.Controls.Add(Me.Label4)
        Me.pnlRightSlopeDig.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRightSlopeDig.Location = New System.Drawing.Point(3, 172)
        Me.pnlRightSlopeDig.Name = "pnlRightSlopeDig"
        Me.pnlRightSlopeDig.Size = New System.Drawing.Size(319, 31)
        Me.pnlRightSlopeDig.TabIndex = 41
        '
        'nudRightDig
        '
        Me.nudRightDig.Location = New System.Drawing.Point(100, 4)
        Me.nudRightDig.Maximum = New Decimal(New Integer() {SLOPE_MAXLEVEL, 0, 0, 0})
        Me.nudRightDig.Name = "nudRightDig"
        Me.nudRightDig.Size = New System.Drawing.Size(59, 21)
        Me.nudRightDig.TabIndex = 38
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(18, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "挖边坡级数："
        '
        'dgdRightFill
        '
        Me.dgdRightFill.BackgroundColor = System.Drawing.Color.White
        Me.dgdRightFill.CaptionBackColor = System.Drawing.Color.Gray
        Me.dgdRightFill.ColumnResize = True
        Me.dgdRightFill.DataMember = ""
        Me.dgdRightFill.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgdRightFill.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgdRightFill.Location = New System.Drawing.Point(3, 46)
        Me.dgdRightFill.MultiSelect = False
        Me.dgdRightFill.Name = "dgdRightFill"
        Me.dgdRightFill.PaintRowHeader = True
        Me.dgdRightFill.RowResize = True
        Me.dgdRightFill.Size = New System.Drawing.Size(319, 126)
        Me.dgdRightFill.TabIndex = 37
        '
        'pnlRightSlopeFill
        '
        Me.pnlRightSlopeFill.Controls.Add(Me.nudRightFill)
        Me.pnlRightSlopeFill.Controls.Add(Me.Label3)
        Me.pnlRightSlopeFill.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRightSlopeFill.Location = New System.Drawing.Point(3, 17)
        Me.pnlRightSlopeFill.Name = "pnlRightSlopeFill"
        Me.pnlRightSlopeFill.Size = New System.Drawing.Size(319, 29)
        Me.pnlRightSlopeFill.TabIndex = 40
        '
        'nudRightFill
        '
        Me.nudRightFill.Location = New System.Drawing.Point(100, 2)
        Me.nudRightFill.Maximum = New Decimal(New Integer() {SLOPE_MAXLEVEL, 0, 0, 0})
        Me.nudRightFill.Name = "nudRightFill"
        Me.nudRightFill.Size = New System.Drawing.Size(59, 21)
        Me.nudRightFill.TabIndex = 36
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(18, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "填边坡级数："
        '
        'gbLSideSlope
        '
        Me.gbLSideSlope.Controls.Add(Me.dgdLeftDig)
        Me.gbLSideSlope.Controls.Add(Me.pnlLeftSlopeDig)
        Me.gbLSideSlope.Controls.Add(Me.dgdLeftFill)
        Me.gbLSideSlope.Controls.Add(Me.pnlLeftSlopeFill)
        Me.gbLSideSlope.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLSideSlope.Location = New System.Drawing.Point(0, 0)
        Me.gbLSideSlope.Name = "gbLSideSlope"
        Me.gbLSideSlope.Size = New System.Drawing.Size(320, 512)
        Me.gbLSideSlope.TabIndex = 0
        Me.gbLSideSlope.TabStop = False
        Me.gbLSideSlope.Text = "左侧"
        '
        'dgdLeftDig
        '
        Me.dgdLeftDig.BackgroundColor = System.Drawing.Color.White
        Me.dgdLeftDig.CaptionBackColor = System.Drawing.Color.Gray
        Me.dgdLeftDig.ColumnResize = True
        Me.dgdLeftDig.DataMember = ""
        Me.dgdLeftDig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgdLeftDig.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgdLeftDig.Location = New System.Drawing.Point(3, 205)
        Me.dgdLeftDig.MultiSelect = False
        Me.dgdLeftDig.Name = "dgdLeftDig"
        Me.dgdLeftDig.PaintRowHeader = True
        Me.dgdLeftDig.RowResize = True
        Me.dgdLeftDig.Size = New System.Drawing.Size(314, 304)
        Me.dgdLeftDig.TabIndex = 35
        '
        'pnlLeftSlopeDig
        '
        Me.pnlLeftSlopeDig.Controls.Add(Me.Label2)
        Me.pnlLeftSlopeDig.Controls.Add(Me.nudLeftDig)
        Me.pnlLeftSlopeDig.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLeftSlopeDig.Location = New System.Drawing.Point(3, 174)
        Me.pnlLeftSlopeDig.Name = "pnlLeftSlopeDig"
        Me.pnlLeftSlopeDig.Size = New System.Drawing.Size(314, 31)
        Me.pnlLeftSlopeDig.TabIndex = 37
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(16, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "挖边坡级数："
        '
        'nudLeftDig
        '
        Me.nudLeftDig.Location = New System.Drawing.Point(96, 4)
        Me.nudLeftDig.Maximum = New Decimal(New Integer() {SLOPE_MAXLEVEL, 0, 0, 0})
        Me.nudLeftDig.Name = "nudLeftDig"
        Me.nudLeftDig.Size = New System.Drawing.Size(59, 21)
        Me.nudLeftDig.TabIndex = 34
        '
        'dgdLeftFill
        '
        Me.dgdLeftFill.BackgroundColor = System.Drawing.Color.White
        Me.dgdLeftFill.CaptionBackColor = System.Drawing.Color.Gray
        Me.dgdLeftFill.ColumnResize = True
        Me.dgdLeftFill.DataMember = ""
        Me.dgdLeftFill.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgdLeftFill.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgdLeftFill.Location = New System.Drawing.Point(3, 46)
        Me.dgdLeftFill.MultiSelect = False
        Me.dgdLeftFill.Name = "dgdLeftFill"
        Me.dgdLeftFill.PaintRowHeader = True
        Me.dgdLeftFill.RowResize = True
        Me.dgdLeftFill.Size = New System.Drawing.Size(314, 128)
        Me.dgdLeftFill.TabIndex = 33
        '
        'pnlLeftSlopeFill
        '
        Me.pnlLeftSlopeFill.Controls.Add(Me.Label1)
        Me.pnlLeftSlopeFill.Controls.Add(Me.nudLeftFill)
        Me.pnlLeftSlopeFill.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLeftSlopeFill.Location = New System.Drawing.Point(3, 17)
        Me.pnlLeftSlopeFill.Name = "pnlLeftSlopeFill"
        Me.pnlLeftSlopeFill.Size = New System.Drawing.Size(314, 29)
        Me.pnlLeftSlopeFill.TabIndex = 36
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(16, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "填边坡级数："
        '
        'nudLeftFill
        '
        Me.nudLeftFill.Location = New System.Drawing.Point(96, 2)
        Me.nudLeftFill.Maximum = New Decimal(New Integer() {SLOPE_MAXLEVEL, 0, 0, 0})
        Me.nudLeftFill.Name = "nudLeftFill"
        Me.nudLeftFill.Size = New System.Drawing.Size(59, 21)
        Me.nudLeftFill.TabIndex = 32
        '
        'tabSideChimb
        '
        Me.tabSideChimb.Controls.Add(Me.gbRGutter)
        Me.tabSideChimb.Controls.Add(Me.gbLGutter)
        Me.tabSideChimb.Controls.Add(Me.picSideChimb)
        Me.tabSideChimb.Location = New System.Drawing.Point(4, 26)
        Me.tabSideChimb.Name = "tabSideChimb"
        Me.tabSideChimb.Size = New System.Drawing.Size(645, 504)
        Me.tabSideChimb.TabIndex = 5
        Me.tabSideChimb.Tag = "边沟"
        Me.tabSideChimb.Text = "边沟"
        '
        'gbRGutter
        '
        Me.gbRGutter.Controls.Add(Me.txtSROuterHeight)
        Me.gbRGutter.Controls.Add(Me.txtSROuterGrade)
        Me.gbRGutter.Controls.Add(Me.txtSRBottomWidth)
        Me.gbRGutter.Controls.Add(Me.txtSRInnerHeight)
        Me.gbRGutter.Controls.Add(Me.txtSRInnerGrade)
        Me.gbRGutter.Controls.Add(Me.lblSROuterHeight)
        Me.gbRGutter.Controls.Add(Me.lblSROuterGrade)
        Me.gbRGutter.Controls.Add(Me.lblSRBottomWidth)
        Me.gbRGutter.Controls.Add(Me.lblSRInnerHeight)
        Me.gbRGutter.Controls.Add(Me.lblSRInnerGrade)
        Me.gbRGutter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRGutter.Location = New System.Drawing.Point(288, 177)
        Me.gbRGutter.Name = "gbRGutter"
        Me.gbRGutter.Size = New System.Drawing.Size(357, 327)
        Me.gbRGutter.TabIndex = 5
        Me.gbRGutter.TabStop = False
        Me.gbRGutter.Text = "右侧"
        '
        'txtSROuterHeight
        '
        Me.txtSROuterHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSROuterHeight.Location = New System.Drawing.Point(162, 146)
        Me.txtSROuterHeight.MaxLength = 10
        Me.txtSROuterHeight.MaxNum = 9223372036854775800
        Me.txtSROuterHeight.MinNum = -9223372036854775800
        Me.txtSROuterHeight.Name = "txtSROuterHeight"
        Me.txtSROuterHeight.OnlyMinus = False
        Me.txtSROuterHeight.OnlyMinusInt = False
        Me.txtSROuterHeight.OnlyNum = True
        Me.txtSROuterHeight.OnlyPlus = True
        Me.txtSROuterHeight.OnlyPlusInt = False
        Me.txtSROuterHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtSROuterHeight.TabIndex = 49
        '
        'txtSROuterGrade
        '
        Me.txtSROuterGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSROuterGrade.Location = New System.Drawing.Point(162, 118)
        Me.txtSROuterGrade.MaxLength = 10
        Me.txtSROuterGrade.MaxNum = 9223372036854775800
        Me.txtSROuterGrade.MinNum = -9223372036854775800
        Me.txtSROuterGrade.Name = "txtSROuterGrade"
        Me.txtSROuterGrade.OnlyMinus = False
        Me.txtSROuterGrade.OnlyMinusInt = False
        Me.txtSROuterGrade.OnlyNum = True
        Me.txtSROuterGrade.OnlyPlus = True
        Me.txtSROuterGrade.OnlyPlusInt = False
        Me.txtSROuterGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtSROuterGrade.TabIndex = 48
        '
        'txtSRBottomWidth
        '
        Me.txtSRBottomWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSRBottomWidth.Location = New System.Drawing.Point(162, 91)
        Me.txtSRBottomWidth.MaxLength = 10
        Me.txtSRBottomWidth.MaxNum = 9223372036854775800
        Me.txtSRBottomWidth.MinNum = -9223372036854775800
        Me.txtSRBottomWidth.Name = "txtSRBottomWidth"
        Me.txtSRBottomWidth.OnlyMinus = False
        Me.txtSRBottomWidth.OnlyMinusInt = False
        Me.txtSRBottomWidth.OnlyNum = True
        Me.txtSRBottomWidth.OnlyPlus = True
        Me.txtSRBottomWidth.OnlyPlusInt = False
        Me.txtSRBottomWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtSRBottomWidth.TabIndex = 47
        '
        'txtSRInnerHeight
        '
        Me.txtSRInnerHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSRInnerHeight.Location = New System.Drawing.Point(162, 64)
        Me.txtSRInnerHeight.MaxLength = 10
        Me.txtSRInnerHeight.MaxNum = 9223372036854775800
        Me.txtSRInnerHeight.MinNum = -9223372036854775800
        Me.txtSRInnerHeight.Name = "txtSRInnerHeight"
        Me.txtSRInnerHeight.OnlyMinus = False
        Me.txtSRInnerHeight.OnlyMinusInt = False
        Me.txtSRInnerHeight.OnlyNum = True
        Me.txtSRInnerHeight.OnlyPlus = True
        Me.txtSRInnerHeight.OnlyPlusInt = False
        Me.txtSRInnerHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtSRInnerHeight.TabIndex = 46
        '
        'txtSRInnerGrade
        '
        Me.txtSRInnerGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSRInnerGrade.Location = New System.Drawing.Point(162, 36)
        Me.txtSRInnerGrade.MaxLength = 10
        Me.txtSRInnerGrade.MaxNum = 9223372036854775800
        Me.txtSRInnerGrade.MinNum = -9223372036854775800
        Me.txtSRInnerGrade.Name = "txtSRInnerGrade"
        Me.txtSRInnerGrade.OnlyMinus = False
        Me.txtSRInnerGrade.OnlyMinusInt = False
        Me.txtSRInnerGrade.OnlyNum = True
        Me.txtSRInnerGrade.OnlyPlus = True
        Me.txtSRInnerGrade.OnlyPlusInt = False
        Me.txtSRInnerGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtSRInnerGrade.TabIndex = 45
        '
        'lblSROuterHeight
        '
        Me.lblSROuterHeight.AutoSize = True
        Me.lblSROuterHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSROuterHeight.Location = New System.Drawing.Point(92, 148)
        Me.lblSROuterHeight.Name = "lblSROuterHeight"
        Me.lblSROuterHeight.Size = New System.Drawing.Size(53, 12)
        Me.lblSROuterHeight.TabIndex = 15
        Me.lblSROuterHeight.Text = "外侧高度"
        '
        'lblSROuterGrade
        '
        Me.lblSROuterGrade.AutoSize = True
        Me.lblSROuterGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSROuterGrade.Location = New System.Drawing.Point(62, 121)
        Me.lblSROuterGrade.Name = "lblSROuterGrade"
        Me.lblSROuterGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblSROuterGrade.TabIndex = 14
        Me.lblSROuterGrade.Text = "外侧坡度(1:Y)"
        '
        'lblSRBottomWidth
        '
        Me.lblSRBottomWidth.AutoSize = True
        Me.lblSRBottomWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSRBottomWidth.Location = New System.Drawing.Point(74, 95)
        Me.lblSRBottomWidth.Name = "lblSRBottomWidth"
        Me.lblSRBottomWidth.Size = New System.Drawing.Size(71, 12)
        Me.lblSRBottomWidth.TabIndex = 13
        Me.lblSRBottomWidth.Text = "内侧底宽(B)"
        '
        'lblSRInnerHeight
        '
        Me.lblSRInnerHeight.AutoSize = True
        Me.lblSRInnerHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSRInnerHeight.Location = New System.Drawing.Point(75, 68)
        Me.lblSRInnerHeight.Name = "lblSRInnerHeight"
        Me.lblSRInnerHeight.Size = New System.Drawing.Size(71, 12)
        Me.lblSRInnerHeight.TabIndex = 12
        Me.lblSRInnerHeight.Text = "内侧高度(H)"
        '
        'lblSRInnerGrade
        '
        Me.lblSRInnerGrade.AutoSize = True
        Me.lblSRInnerGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSRInnerGrade.Location = New System.Drawing.Point(62, 41)
        Me.lblSRInnerGrade.Name = "lblSRInnerGrade"
        Me.lblSRInnerGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblSRInnerGrade.TabIndex = 10
        Me.lblSRInnerGrade.Text = "内侧坡度(1:X)"
        '
        'gbLGutter
        '
        Me.gbLGutter.Controls.Add(Me.txtSLOuterHeight)
        Me.gbLGutter.Controls.Add(Me.txtSLOuterGrade)
        Me.gbLGutter.Controls.Add(Me.txtSLBottomWidth)
        Me.gbLGutter.Controls.Add(Me.txtSLInnerHeight)
        Me.gbLGutter.Controls.Add(Me.txtSLInnerGrade)
        Me.gbLGutter.Controls.Add(Me.lblSLOuterHeight)
        Me.gbLGutter.Controls.Add(Me.lblSLOuterGrade)
        Me.gbLGutter.Controls.Add(Me.lblSLBottomWidth)
        Me.gbLGutter.Controls.Add(Me.lblSLInnerHeight)
        Me.gbLGutter.Controls.Add(Me.lblSLInnerGrade)
        Me.gbLGutter.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLGutter.Location = New System.Drawing.Point(0, 177)
        Me.gbLGutter.Name = "gbLGutter"
        Me.gbLGutter.Size = New System.Drawing.Size(288, 327)
        Me.gbLGutter.TabIndex = 4
        Me.gbLGutter.TabStop = False
        Me.gbLGutter.Text = "左侧"
        '
        'txtSLOuterHeight
        '
        Me.txtSLOuterHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSLOuterHeight.Location = New System.Drawing.Point(151, 146)
        Me.txtSLOuterHeight.MaxLength = 10
        Me.txtSLOuterHeight.MaxNum = 9223372036854775800
        Me.txtSLOuterHeight.MinNum = -9223372036854775800
        Me.txtSLOuterHeight.Name = "txtSLOuterHeight"
        Me.txtSLOuterHeight.OnlyMinus = False
        Me.txtSLOuterHeight.OnlyMinusInt = False
        Me.txtSLOuterHeight.OnlyNum = True
        Me.txtSLOuterHeight.OnlyPlus = True
        Me.txtSLOuterHeight.OnlyPlusInt = False
        Me.txtSLOuterHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtSLOuterHeight.TabIndex = 44
        '
        'txtSLOuterGrade
        '
        Me.txtSLOuterGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSLOuterGrade.Location = New System.Drawing.Point(151, 119)
        Me.txtSLOuterGrade.MaxLength = 10
        Me.txtSLOuterGrade.MaxNum = 9223372036854775800
        Me.txtSLOuterGrade.MinNum = -9223372036854775800
        Me.txtSLOuterGrade.Name = "txtSLOuterGrade"
        Me.txtSLOuterGrade.OnlyMinus = False
        Me.txtSLOuterGrade.OnlyMinusInt = False
        Me.txtSLOuterGrade.OnlyNum = True
        Me.txtSLOuterGrade.OnlyPlus = True
        Me.txtSLOuterGrade.OnlyPlusInt = False
        Me.txtSLOuterGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtSLOuterGrade.TabIndex = 43
        '
        'txtSLBottomWidth
        '
        Me.txtSLBottomWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSLBottomWidth.Location = New System.Drawing.Point(151, 92)
        Me.txtSLBottomWidth.MaxLength = 10
        Me.txtSLBottomWidth.MaxNum = 9223372036854775800
        Me.txtSLBottomWidth.MinNum = -9223372036854775800
        Me.txtSLBottomWidth.Name = "txtSLBottomWidth"
        Me.txtSLBottomWidth.OnlyMinus = False
        Me.txtSLBottomWidth.OnlyMinusInt = False
        Me.txtSLBottomWidth.OnlyNum = True
        Me.txtSLBottomWidth.OnlyPlus = True
        Me.txtSLBottomWidth.OnlyPlusInt = False
        Me.txtSLBottomWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtSLBottomWidth.TabIndex = 42
        '
        'txtSLInnerHeight
        '
        Me.txtSLInnerHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSLInnerHeight.Location = New System.Drawing.Point(151, 65)
        Me.txtSLInnerHeight.MaxLength = 10
        Me.txtSLInnerHeight.MaxNum = 9223372036854775800
        Me.txtSLInnerHeight.MinNum = -9223372036854775800
        Me.txtSLInnerHeight.Name = "txtSLInnerHeight"
        Me.txtSLInnerHeight.OnlyMinus = False
        Me.txtSLInnerHeight.OnlyMinusInt = False
        Me.txtSLInnerHeight.OnlyNum = True
        Me.txtSLInnerHeight.OnlyPlus = True
        Me.txtSLInnerHeight.OnlyPlusInt = False
        Me.txtSLInnerHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtSLInnerHeight.TabIndex = 41
        '
        'txtSLInnerGrade
        '
        Me.txtSLInnerGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSLInnerGrade.Location = New System.Drawing.Point(151, 37)
        Me.txtSLInnerGrade.MaxLength = 10
        Me.txtSLInnerGrade.MaxNum = 9223372036854775800
        Me.txtSLInnerGrade.MinNum = -9223372036854775800
        Me.txtSLInnerGrade.Name = "txtSLInnerGrade"
        Me.txtSLInnerGrade.OnlyMinus = False
        Me.txtSLInnerGrade.OnlyMinusInt = False
        Me.txtSLInnerGrade.OnlyNum = True
        Me.txtSLInnerGrade.OnlyPlus = True
        Me.txtSLInnerGrade.OnlyPlusInt = False
        Me.txtSLInnerGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtSLInnerGrade.TabIndex = 40
        '
        'lblSLOuterHeight
        '
        Me.lblSLOuterHeight.AutoSize = True
        Me.lblSLOuterHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSLOuterHeight.Location = New System.Drawing.Point(82, 148)
        Me.lblSLOuterHeight.Name = "lblSLOuterHeight"
        Me.lblSLOuterHeight.Size = New System.Drawing.Size(53, 12)
        Me.lblSLOuterHeight.TabIndex = 5
        Me.lblSLOuterHeight.Text = "外侧高度"
        '
        'lblSLOuterGrade
        '
        Me.lblSLOuterGrade.AutoSize = True
        Me.lblSLOuterGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSLOuterGrade.Location = New System.Drawing.Point(52, 122)
        Me.lblSLOuterGrade.Name = "lblSLOuterGrade"
        Me.lblSLOuterGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblSLOuterGrade.TabIndex = 4
        Me.lblSLOuterGrade.Text = "外侧坡度(1:Y)"
        '
        'lblSLBottomWidth
        '
        Me.lblSLBottomWidth.AutoSize = True
        Me.lblSLBottomWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSLBottomWidth.Location = New System.Drawing.Point(64, 93)
        Me.lblSLBottomWidth.Name = "lblSLBottomWidth"
        Me.lblSLBottomWidth.Size = New System.Drawing.Size(71, 12)
        Me.lblSLBottomWidth.TabIndex = 3
        Me.lblSLBottomWidth.Text = "内侧底宽(B)"
        '
        'lblSLInnerHeight
        '
        Me.lblSLInnerHeight.AutoSize = True
        Me.lblSLInnerHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSLInnerHeight.Location = New System.Drawing.Point(64, 65)
        Me.lblSLInnerHeight.Name = "lblSLInnerHeight"
        Me.lblSLInnerHeight.Size = New System.Drawing.Size(71, 12)
        Me.lblSLInnerHeight.TabIndex = 2
        Me.lblSLInnerHeight.Text = "内侧高度(H)"
        '
        'lblSLInnerGrade
        '
        Me.lblSLInnerGrade.AutoSize = True
        Me.lblSLInnerGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSLInnerGrade.Location = New System.Drawing.Point(52, 41)
        Me.lblSLInnerGrade.Name = "lblSLInnerGrade"
        Me.lblSLInnerGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblSLInnerGrade.TabIndex = 0
        Me.lblSLInnerGrade.Text = "内侧坡度(1:X)"
        '
        'picSideChimb
        '
        Me.picSideChimb.BackColor = System.Drawing.SystemColors.Desktop
        Me.picSideChimb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSideChimb.Dock = System.Windows.Forms.DockStyle.Top
        Me.picSideChimb.Image = CType(resources.GetObject("picSideChimb.Image"), System.Drawing.Image)
        Me.picSideChimb.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picSideChimb.Location = New System.Drawing.Point(0, 0)
        Me.picSideChimb.Name = "picSideChimb"
        Me.picSideChimb.Size = New System.Drawing.Size(645, 177)
        Me.picSideChimb.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSideChimb.TabIndex = 3
        Me.picSideChimb.TabStop = False
        '
        'tabDrain
        '
        Me.tabDrain.Controls.Add(Me.Panel6)
        Me.tabDrain.Location = New System.Drawing.Point(4, 26)
        Me.tabDrain.Name = "tabDrain"
        Me.tabDrain.Size = New System.Drawing.Size(645, 512)
        Me.tabDrain.TabIndex = 3
        Me.tabDrain.Tag = "排水沟"
        Me.tabDrain.Text = "排水沟"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.gbRDrain)
        Me.Panel6.Controls.Add(Me.gbLDrain)
        Me.Panel6.Controls.Add(Me.picDrain)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(645, 512)
        Me.Panel6.TabIndex = 0
        '
        'gbRDrain
        '
        Me.gbRDrain.Controls.Add(Me.Label18)
        Me.gbRDrain.Controls.Add(Me.txtRightDtnGrade)
        Me.gbRDrain.Controls.Add(Me.Label16)
        Me.gbRDrain.Controls.Add(Me.txtRightDtnInnerWidth)
        Me.gbRDrain.Controls.Add(Me.Label13)
        Me.gbRDrain.Controls.Add(Me.txtRightOuterHeight)
        Me.gbRDrain.Controls.Add(Me.Label14)
        Me.gbRDrain.Controls.Add(Me.chkAutoCalcRInnerFootPoint)
        Me.gbRDrain.Controls.Add(Me.txtDRInnerPointHeight)
        Me.gbRDrain.Controls.Add(Me.lblDRInnerPointHeight)
        Me.gbRDrain.Controls.Add(Me.Label6)
        Me.gbRDrain.Controls.Add(Me.txtRSlopeFootToDrain)
        Me.gbRDrain.Controls.Add(Me.txtRGradeFootToDrain)
        Me.gbRDrain.Controls.Add(Me.lblRSlopeFootToDrain)
        Me.gbRDrain.Controls.Add(Me.lblRGradeFootToDrain)
        Me.gbRDrain.Controls.Add(Me.txtDROuterGrade)
        Me.gbRDrain.Controls.Add(Me.txtDRBottomWidth)
        Me.gbRDrain.Controls.Add(Me.txtDRInnerHeight)
        Me.gbRDrain.Controls.Add(Me.txtDRInnerGrade)
        Me.gbRDrain.Controls.Add(Me.lblDRInnerHeight)
        Me.gbRDrain.Controls.Add(Me.lblDRInnerGrade)
        Me.gbRDrain.Controls.Add(Me.lblDRBottomWidth)
        Me.gbRDrain.Controls.Add(Me.lblDROuterGrade)
        Me.gbRDrain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRDrain.Location = New System.Drawing.Point(310, 156)
        Me.gbRDrain.Name = "gbRDrain"
        Me.gbRDrain.Size = New System.Drawing.Size(335, 356)
        Me.gbRDrain.TabIndex = 3
        Me.gbRDrain.TabStop = False
        Me.gbRDrain.Text = "右侧"
        '
        'Label18
        '
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label18.Location = New System.Drawing.Point(50, 215)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(250, 2)
        Me.Label18.TabIndex = 70
        '
        'txtRightDtnGrade
        '
        Me.txtRightDtnGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRightDtnGrade.Location = New System.Drawing.Point(184, 284)
        Me.txtRightDtnGrade.MaxLength = 10
        Me.txtRightDtnGrade.MaxNum = 9223372036854775800
        Me.txtRightDtnGrade.MinNum = -9223372036854775800
        Me.txtRightDtnGrade.Name = "txtRightDtnGrade"
        Me.txtRightDtnGrade.OnlyMinus = False
        Me.txtRightDtnGrade.OnlyMinusInt = False
        Me.txtRightDtnGrade.OnlyNum = True
        Me.txtRightDtnGrade.OnlyPlus = True
        Me.txtRightDtnGrade.OnlyPlusInt = False
        Me.txtRightDtnGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtRightDtnGrade.TabIndex = 91
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(78, 286)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(95, 12)
        Me.Label16.TabIndex = 68
        Me.Label16.Text = "挡土埝坡度(1:Z)"
        '
        'txtRightDtnInnerWidth
        '
        Me.txtRightDtnInnerWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRightDtnInnerWidth.Location = New System.Drawing.Point(184, 256)
        Me.txtRightDtnInnerWidth.MaxLength = 10
        Me.txtRightDtnInnerWidth.MaxNum = 9223372036854775800
        Me.txtRightDtnInnerWidth.MinNum = -9223372036854775800
        Me.txtRightDtnInnerWidth.Name = "txtRightDtnInnerWidth"
        Me.txtRightDtnInnerWidth.OnlyMinus = False
        Me.txtRightDtnInnerWidth.OnlyMinusInt = False
        Me.txtRightDtnInnerWidth.OnlyNum = True
        Me.txtRightDtnInnerWidth.OnlyPlus = True
        Me.txtRightDtnInnerWidth.OnlyPlusInt = False
        Me.txtRightDtnInnerWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtRightDtnInnerWidth.TabIndex = 90
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(90, 258)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(83, 12)
        Me.Label13.TabIndex = 66
        Me.Label13.Text = "挡土埝内宽(W)"
        '
        'txtRightOuterHeight
        '
        Me.txtRightOuterHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRightOuterHeight.Location = New System.Drawing.Point(184, 229)
        Me.txtRightOuterHeight.MaxLength = 10
        Me.txtRightOuterHeight.MaxNum = 9223372036854775800
        Me.txtRightOuterHeight.MinNum = -9223372036854775800
        Me.txtRightOuterHeight.Name = "txtRightOuterHeight"
        Me.txtRightOuterHeight.OnlyMinus = False
        Me.txtRightOuterHeight.OnlyMinusInt = False
        Me.txtRightOuterHeight.OnlyNum = True
        Me.txtRightOuterHeight.OnlyPlus = True
        Me.txtRightOuterHeight.OnlyPlusInt = False
        Me.txtRightOuterHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtRightOuterHeight.TabIndex = 89
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(48, 231)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(125, 12)
        Me.Label14.TabIndex = 64
        Me.Label14.Text = "挡土埝与沟底高差(H2)"
        '
        'chkAutoCalcRInnerFootPoint
        '
        Me.chkAutoCalcRInnerFootPoint.AutoSize = True
        Me.chkAutoCalcRInnerFootPoint.Location = New System.Drawing.Point(234, 132)
        Me.chkAutoCalcRInnerFootPoint.Name = "chkAutoCalcRInnerFootPoint"
        Me.chkAutoCalcRInnerFootPoint.Size = New System.Drawing.Size(72, 16)
        Me.chkAutoCalcRInnerFootPoint.TabIndex = 86
        Me.chkAutoCalcRInnerFootPoint.Text = "自动计算"
        Me.chkAutoCalcRInnerFootPoint.UseVisualStyleBackColor = True
        '
        'txtDRInnerPointHeight
        '
        Me.txtDRInnerPointHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDRInnerPointHeight.Location = New System.Drawing.Point(184, 131)
        Me.txtDRInnerPointHeight.MaxLength = 10
        Me.txtDRInnerPointHeight.MaxNum = 9223372036854775800
        Me.txtDRInnerPointHeight.MinNum = -9223372036854775800
        Me.txtDRInnerPointHeight.Name = "txtDRInnerPointHeight"
        Me.txtDRInnerPointHeight.OnlyMinus = False
        Me.txtDRInnerPointHeight.OnlyMinusInt = False
        Me.txtDRInnerPointHeight.OnlyNum = True
        Me.txtDRInnerPointHeight.OnlyPlus = True
        Me.txtDRInnerPointHeight.OnlyPlusInt = False
        Me.txtDRInnerPointHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtDRInnerPointHeight.TabIndex = 85
        '
        'lblDRInnerPointHeight
        '
        Me.lblDRInnerPointHeight.AutoSize = True
        Me.lblDRInnerPointHeight.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDRInnerPointHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDRInnerPointHeight.Location = New System.Drawing.Point(96, 133)
        Me.lblDRInnerPointHeight.Name = "lblDRInnerPointHeight"
        Me.lblDRInnerPointHeight.Size = New System.Drawing.Size(77, 12)
        Me.lblDRInnerPointHeight.TabIndex = 63
        Me.lblDRInnerPointHeight.Text = "内侧脚点高程"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(222, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(11, 17)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "%"
        '
        'txtRSlopeFootToDrain
        '
        Me.txtRSlopeFootToDrain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRSlopeFootToDrain.Location = New System.Drawing.Point(184, 49)
        Me.txtRSlopeFootToDrain.MaxLength = 10
        Me.txtRSlopeFootToDrain.MaxNum = 9223372036854775800
        Me.txtRSlopeFootToDrain.MinNum = -9223372036854775800
        Me.txtRSlopeFootToDrain.Name = "txtRSlopeFootToDrain"
        Me.txtRSlopeFootToDrain.OnlyMinus = False
        Me.txtRSlopeFootToDrain.OnlyMinusInt = False
        Me.txtRSlopeFootToDrain.OnlyNum = True
        Me.txtRSlopeFootToDrain.OnlyPlus = True
        Me.txtRSlopeFootToDrain.OnlyPlusInt = False
        Me.txtRSlopeFootToDrain.Size = New System.Drawing.Size(44, 18)
        Me.txtRSlopeFootToDrain.TabIndex = 82
        '
        'txtRGradeFootToDrain
        '
        Me.txtRGradeFootToDrain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRGradeFootToDrain.Location = New System.Drawing.Point(184, 22)
        Me.txtRGradeFootToDrain.MaxLength = 10
        Me.txtRGradeFootToDrain.MaxNum = 9223372036854775800
        Me.txtRGradeFootToDrain.MinNum = -9223372036854775800
        Me.txtRGradeFootToDrain.Name = "txtRGradeFootToDrain"
        Me.txtRGradeFootToDrain.OnlyMinus = False
        Me.txtRGradeFootToDrain.OnlyMinusInt = False
        Me.txtRGradeFootToDrain.OnlyNum = True
        Me.txtRGradeFootToDrain.OnlyPlus = False
        Me.txtRGradeFootToDrain.OnlyPlusInt = False
        Me.txtRGradeFootToDrain.Size = New System.Drawing.Size(37, 18)
        Me.txtRGradeFootToDrain.TabIndex = 81
        '
        'lblRSlopeFootToDrain
        '
        Me.lblRSlopeFootToDrain.AutoSize = True
        Me.lblRSlopeFootToDrain.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblRSlopeFootToDrain.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRSlopeFootToDrain.Location = New System.Drawing.Point(90, 51)
        Me.lblRSlopeFootToDrain.Name = "lblRSlopeFootToDrain"
        Me.lblRSlopeFootToDrain.Size = New System.Drawing.Size(83, 12)
        Me.lblRSlopeFootToDrain.TabIndex = 23
        Me.lblRSlopeFootToDrain.Text = "护坡道宽度(L)"
        '
        'lblRGradeFootToDrain
        '
        Me.lblRGradeFootToDrain.AutoSize = True
        Me.lblRGradeFootToDrain.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblRGradeFootToDrain.Location = New System.Drawing.Point(108, 26)
        Me.lblRGradeFootToDrain.Name = "lblRGradeFootToDrain"
        Me.lblRGradeFootToDrain.Size = New System.Drawing.Size(65, 12)
        Me.lblRGradeFootToDrain.TabIndex = 60
        Me.lblRGradeFootToDrain.Text = "护坡道坡度"
        '
        'txtDROuterGrade
        '
        Me.txtDROuterGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDROuterGrade.Location = New System.Drawing.Point(184, 185)
        Me.txtDROuterGrade.MaxLength = 10
        Me.txtDROuterGrade.MaxNum = 9223372036854775800
        Me.txtDROuterGrade.MinNum = -9223372036854775800
        Me.txtDROuterGrade.Name = "txtDROuterGrade"
        Me.txtDROuterGrade.OnlyMinus = False
        Me.txtDROuterGrade.OnlyMinusInt = False
        Me.txtDROuterGrade.OnlyNum = True
        Me.txtDROuterGrade.OnlyPlus = True
        Me.txtDROuterGrade.OnlyPlusInt = False
        Me.txtDROuterGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtDROuterGrade.TabIndex = 88
        '
        'txtDRBottomWidth
        '
        Me.txtDRBottomWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDRBottomWidth.Location = New System.Drawing.Point(184, 159)
        Me.txtDRBottomWidth.MaxLength = 10
        Me.txtDRBottomWidth.MaxNum = 9223372036854775800
        Me.txtDRBottomWidth.MinNum = -9223372036854775800
        Me.txtDRBottomWidth.Name = "txtDRBottomWidth"
        Me.txtDRBottomWidth.OnlyMinus = False
        Me.txtDRBottomWidth.OnlyMinusInt = False
        Me.txtDRBottomWidth.OnlyNum = True
        Me.txtDRBottomWidth.OnlyPlus = True
        Me.txtDRBottomWidth.OnlyPlusInt = False
        Me.txtDRBottomWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtDRBottomWidth.TabIndex = 87
        '
        'txtDRInnerHeight
        '
        Me.txtDRInnerHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDRInnerHeight.Location = New System.Drawing.Point(184, 103)
        Me.txtDRInnerHeight.MaxLength = 10
        Me.txtDRInnerHeight.MaxNum = 9223372036854775800
        Me.txtDRInnerHeight.MinNum = -9223372036854775800
        Me.txtDRInnerHeight.Name = "txtDRInnerHeight"
        Me.txtDRInnerHeight.OnlyMinus = False
        Me.txtDRInnerHeight.OnlyMinusInt = False
        Me.txtDRInnerHeight.OnlyNum = True
        Me.txtDRInnerHeight.OnlyPlus = True
        Me.txtDRInnerHeight.OnlyPlusInt = False
        Me.txtDRInnerHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtDRInnerHeight.TabIndex = 84
        '
        'txtDRInnerGrade
        '
        Me.txtDRInnerGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDRInnerGrade.Location = New System.Drawing.Point(184, 77)
        Me.txtDRInnerGrade.MaxLength = 10
        Me.txtDRInnerGrade.MaxNum = 9223372036854775800
        Me.txtDRInnerGrade.MinNum = -9223372036854775800
        Me.txtDRInnerGrade.Name = "txtDRInnerGrade"
        Me.txtDRInnerGrade.OnlyMinus = False
        Me.txtDRInnerGrade.OnlyMinusInt = False
        Me.txtDRInnerGrade.OnlyNum = True
        Me.txtDRInnerGrade.OnlyPlus = True
        Me.txtDRInnerGrade.OnlyPlusInt = False
        Me.txtDRInnerGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtDRInnerGrade.TabIndex = 83
        '
        'lblDRInnerHeight
        '
        Me.lblDRInnerHeight.AutoSize = True
        Me.lblDRInnerHeight.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDRInnerHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDRInnerHeight.Location = New System.Drawing.Point(102, 105)
        Me.lblDRInnerHeight.Name = "lblDRInnerHeight"
        Me.lblDRInnerHeight.Size = New System.Drawing.Size(71, 12)
        Me.lblDRInnerHeight.TabIndex = 38
        Me.lblDRInnerHeight.Text = "内侧高度(H)"
        '
        'lblDRInnerGrade
        '
        Me.lblDRInnerGrade.AutoSize = True
        Me.lblDRInnerGrade.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDRInnerGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDRInnerGrade.Location = New System.Drawing.Point(90, 79)
        Me.lblDRInnerGrade.Name = "lblDRInnerGrade"
    End Sub

End Class
End Namespace
