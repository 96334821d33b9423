Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        'gbLeft1
        '
        Me.gbLeft1.TabIndex = 0
        Me.gbLeft1.TabStop = False
        Me.gbLeft1.Text = "非机动车道"
        '
        'txtLeft1Two
        '
        Me.txtLeft1Two.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLeft1Two.Location = New System.Drawing.Point(34, 68)
        Me.txtLeft1Two.MaxLength = 10
        Me.txtLeft1Two.MaxNum = 9223372036854775800
        Me.txtLeft1Two.MinNum = -9223372036854775800
        Me.txtLeft1Two.Name = "txtLeft1Two"
        Me.txtLeft1Two.OnlyMinus = False
        Me.txtLeft1Two.OnlyMinusInt = False
        Me.txtLeft1Two.OnlyNum = True
        Me.txtLeft1Two.OnlyPlus = False
        Me.txtLeft1Two.OnlyPlusInt = False
        Me.txtLeft1Two.Size = New System.Drawing.Size(37, 18)
        Me.txtLeft1Two.TabIndex = 1
        '
        'txtLeft1One
        '
        Me.txtLeft1One.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLeft1One.Location = New System.Drawing.Point(34, 35)
        Me.txtLeft1One.MaxLength = 10
        Me.txtLeft1One.MaxNum = 9223372036854775800
        Me.txtLeft1One.MinNum = -9223372036854775800
        Me.txtLeft1One.Name = "txtLeft1One"
        Me.txtLeft1One.OnlyMinus = False
        Me.txtLeft1One.OnlyMinusInt = False
        Me.txtLeft1One.OnlyNum = True
        Me.txtLeft1One.OnlyPlus = False
        Me.txtLeft1One.OnlyPlusInt = False
        Me.txtLeft1One.Size = New System.Drawing.Size(44, 18)
        Me.txtLeft1One.TabIndex = 0
        '
        'lblLeft1Two
        '
        Me.lblLeft1Two.AutoSize = True
        Me.lblLeft1Two.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLeft1Two.Location = New System.Drawing.Point(6, 71)
        Me.lblLeft1Two.Name = "lblLeft1Two"
        Me.lblLeft1Two.Size = New System.Drawing.Size(29, 12)
        Me.lblLeft1Two.TabIndex = 2
        Me.lblLeft1Two.Text = "坡度"
        '
        'lblLeft1One
        '
        Me.lblLeft1One.AutoSize = True
        Me.lblLeft1One.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLeft1One.Location = New System.Drawing.Point(6, 36)
        Me.lblLeft1One.Name = "lblLeft1One"
        Me.lblLeft1One.Size = New System.Drawing.Size(29, 12)
        Me.lblLeft1One.TabIndex = 0
        Me.lblLeft1One.Text = "宽度"
        '
        'lblPLeft1
        '
        Me.lblPLeft1.AutoSize = True
        Me.lblPLeft1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPLeft1.Location = New System.Drawing.Point(72, 70)
        Me.lblPLeft1.Name = "lblPLeft1"
        Me.lblPLeft1.Size = New System.Drawing.Size(11, 12)
        Me.lblPLeft1.TabIndex = 14
        Me.lblPLeft1.Text = "%"
        '
        'gbRight
        '
        Me.gbRight.Controls.Add(Me.gbRight3)
        Me.gbRight.Controls.Add(Me.gbRight2)
        Me.gbRight.Controls.Add(Me.gbRight1)
        Me.gbRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.gbRight.Location = New System.Drawing.Point(368, 0)
        Me.gbRight.Name = "gbRight"
        Me.gbRight.Size = New System.Drawing.Size(272, 176)
        Me.gbRight.TabIndex = 2
        Me.gbRight.TabStop = False
        Me.gbRight.Text = "右侧"
        '
        'gbRight3
        '
        Me.gbRight3.Controls.Add(Me.txtRight3Two)
        Me.gbRight3.Controls.Add(Me.txtRight3One)
        Me.gbRight3.Controls.Add(Me.lblRight3Two)
        Me.gbRight3.Controls.Add(Me.lblRight3One)
        Me.gbRight3.Controls.Add(Me.lblPRight3)
        Me.gbRight3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRight3.Location = New System.Drawing.Point(181, 17)
        Me.gbRight3.Name = "gbRight3"
        Me.gbRight3.Size = New System.Drawing.Size(88, 156)
        Me.gbRight3.TabIndex = 2
        Me.gbRight3.TabStop = False
        Me.gbRight3.Text = "非机动车道"
        '
        'txtRight3Two
        '
        Me.txtRight3Two.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRight3Two.Location = New System.Drawing.Point(34, 67)
        Me.txtRight3Two.MaxLength = 10
        Me.txtRight3Two.MaxNum = 9223372036854775800
        Me.txtRight3Two.MinNum = -9223372036854775800
        Me.txtRight3Two.Name = "txtRight3Two"
        Me.txtRight3Two.OnlyMinus = False
        Me.txtRight3Two.OnlyMinusInt = False
        Me.txtRight3Two.OnlyNum = True
        Me.txtRight3Two.OnlyPlus = False
        Me.txtRight3Two.OnlyPlusInt = False
        Me.txtRight3Two.Size = New System.Drawing.Size(37, 18)
        Me.txtRight3Two.TabIndex = 1
        '
        'txtRight3One
        '
        Me.txtRight3One.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRight3One.Location = New System.Drawing.Point(34, 32)
        Me.txtRight3One.MaxLength = 10
        Me.txtRight3One.MaxNum = 9223372036854775800
        Me.txtRight3One.MinNum = -9223372036854775800
        Me.txtRight3One.Name = "txtRight3One"
        Me.txtRight3One.OnlyMinus = False
        Me.txtRight3One.OnlyMinusInt = False
        Me.txtRight3One.OnlyNum = True
        Me.txtRight3One.OnlyPlus = False
        Me.txtRight3One.OnlyPlusInt = False
        Me.txtRight3One.Size = New System.Drawing.Size(44, 18)
        Me.txtRight3One.TabIndex = 0
        '
        'lblRight3Two
        '
        Me.lblRight3Two.AutoSize = True
        Me.lblRight3Two.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRight3Two.Location = New System.Drawing.Point(6, 70)
        Me.lblRight3Two.Name = "lblRight3Two"
        Me.lblRight3Two.Size = New System.Drawing.Size(29, 12)
        Me.lblRight3Two.TabIndex = 2
        Me.lblRight3Two.Text = "坡度"
        '
        'lblRight3One
        '
        Me.lblRight3One.AutoSize = True
        Me.lblRight3One.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRight3One.Location = New System.Drawing.Point(6, 34)
        Me.lblRight3One.Name = "lblRight3One"
        Me.lblRight3One.Size = New System.Drawing.Size(29, 12)
        Me.lblRight3One.TabIndex = 0
        Me.lblRight3One.Text = "宽度"
        '
        'lblPRight3
        '
        Me.lblPRight3.AutoSize = True
        Me.lblPRight3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPRight3.Location = New System.Drawing.Point(72, 70)
        Me.lblPRight3.Name = "lblPRight3"
        Me.lblPRight3.Size = New System.Drawing.Size(11, 12)
        Me.lblPRight3.TabIndex = SLOPE_MAXLEVEL
        Me.lblPRight3.Text = "%"
        '
        'gbRight2
        '
        Me.gbRight2.Controls.Add(Me.lblPRight2)
        Me.gbRight2.Controls.Add(Me.txtRight2Two)
        Me.gbRight2.Controls.Add(Me.txtRight2One)
        Me.gbRight2.Controls.Add(Me.lblRight2Two)
        Me.gbRight2.Controls.Add(Me.lblRight2One)
        Me.gbRight2.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbRight2.Location = New System.Drawing.Point(94, 17)
        Me.gbRight2.Name = "gbRight2"
        Me.gbRight2.Size = New System.Drawing.Size(87, 156)
        Me.gbRight2.TabIndex = 1
        Me.gbRight2.TabStop = False
        Me.gbRight2.Text = "中央分隔带"
        '
        'lblPRight2
        '
        Me.lblPRight2.AutoSize = True
        Me.lblPRight2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPRight2.Location = New System.Drawing.Point(75, 70)
        Me.lblPRight2.Name = "lblPRight2"
        Me.lblPRight2.Size = New System.Drawing.Size(11, 12)
        Me.lblPRight2.TabIndex = SLOPE_MAXLEVEL
        Me.lblPRight2.Text = "%"
        '
        'txtRight2Two
        '
        Me.txtRight2Two.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRight2Two.Location = New System.Drawing.Point(38, 68)
        Me.txtRight2Two.MaxLength = 10
        Me.txtRight2Two.MaxNum = 9223372036854775800
        Me.txtRight2Two.MinNum = -9223372036854775800
        Me.txtRight2Two.Name = "txtRight2Two"
        Me.txtRight2Two.OnlyMinus = False
        Me.txtRight2Two.OnlyMinusInt = False
        Me.txtRight2Two.OnlyNum = True
        Me.txtRight2Two.OnlyPlus = False
        Me.txtRight2Two.OnlyPlusInt = False
        Me.txtRight2Two.Size = New System.Drawing.Size(37, 18)
        Me.txtRight2Two.TabIndex = 1
        '
        'txtRight2One
        '
        Me.txtRight2One.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRight2One.Location = New System.Drawing.Point(38, 33)
        Me.txtRight2One.MaxLength = 10
        Me.txtRight2One.MaxNum = 9223372036854775800
        Me.txtRight2One.MinNum = -9223372036854775800
        Me.txtRight2One.Name = "txtRight2One"
        Me.txtRight2One.OnlyMinus = False
        Me.txtRight2One.OnlyMinusInt = False
        Me.txtRight2One.OnlyNum = True
        Me.txtRight2One.OnlyPlus = False
        Me.txtRight2One.OnlyPlusInt = False
        Me.txtRight2One.Size = New System.Drawing.Size(44, 18)
        Me.txtRight2One.TabIndex = 0
        '
        'lblRight2Two
        '
        Me.lblRight2Two.AutoSize = True
        Me.lblRight2Two.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRight2Two.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRight2Two.Location = New System.Drawing.Point(6, 70)
        Me.lblRight2Two.Name = "lblRight2Two"
        Me.lblRight2Two.Size = New System.Drawing.Size(29, 12)
        Me.lblRight2Two.TabIndex = 10
        Me.lblRight2Two.Text = "高度"
        '
        'lblRight2One
        '
        Me.lblRight2One.AutoSize = True
        Me.lblRight2One.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRight2One.Location = New System.Drawing.Point(6, 34)
        Me.lblRight2One.Name = "lblRight2One"
        Me.lblRight2One.Size = New System.Drawing.Size(29, 12)
        Me.lblRight2One.TabIndex = 8
        Me.lblRight2One.Text = "宽度"
        '
        'gbRight1
        '
        Me.gbRight1.Controls.Add(Me.lblPRight1)
        Me.gbRight1.Controls.Add(Me.txtRight1Two)
        Me.gbRight1.Controls.Add(Me.txtRight1One)
        Me.gbRight1.Controls.Add(Me.lblRight1Two)
        Me.gbRight1.Controls.Add(Me.lblRight1One)
        Me.gbRight1.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbRight1.Location = New System.Drawing.Point(3, 17)
        Me.gbRight1.Name = "gbRight1"
        Me.gbRight1.Size = New System.Drawing.Size(91, 156)
        Me.gbRight1.TabIndex = 0
        Me.gbRight1.TabStop = False
        Me.gbRight1.Text = "机动车道"
        '
        'lblPRight1
        '
        Me.lblPRight1.AutoSize = True
        Me.lblPRight1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPRight1.Location = New System.Drawing.Point(72, 70)
        Me.lblPRight1.Name = "lblPRight1"
        Me.lblPRight1.Size = New System.Drawing.Size(11, 12)
        Me.lblPRight1.TabIndex = 21
        Me.lblPRight1.Text = "%"
        '
        'txtRight1Two
        '
        Me.txtRight1Two.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRight1Two.Location = New System.Drawing.Point(33, 68)
        Me.txtRight1Two.MaxLength = 10
        Me.txtRight1Two.MaxNum = 9223372036854775800
        Me.txtRight1Two.MinNum = -9223372036854775800
        Me.txtRight1Two.Name = "txtRight1Two"
        Me.txtRight1Two.OnlyMinus = False
        Me.txtRight1Two.OnlyMinusInt = False
        Me.txtRight1Two.OnlyNum = True
        Me.txtRight1Two.OnlyPlus = False
        Me.txtRight1Two.OnlyPlusInt = False
        Me.txtRight1Two.Size = New System.Drawing.Size(37, 18)
        Me.txtRight1Two.TabIndex = 1
        '
        'txtRight1One
        '
        Me.txtRight1One.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRight1One.Location = New System.Drawing.Point(33, 34)
        Me.txtRight1One.MaxLength = 10
        Me.txtRight1One.MaxNum = 9223372036854775800
        Me.txtRight1One.MinNum = -9223372036854775800
        Me.txtRight1One.Name = "txtRight1One"
        Me.txtRight1One.OnlyMinus = False
        Me.txtRight1One.OnlyMinusInt = False
        Me.txtRight1One.OnlyNum = True
        Me.txtRight1One.OnlyPlus = False
        Me.txtRight1One.OnlyPlusInt = False
        Me.txtRight1One.Size = New System.Drawing.Size(44, 18)
        Me.txtRight1One.TabIndex = 0
        '
        'lblRight1Two
        '
        Me.lblRight1Two.AutoSize = True
        Me.lblRight1Two.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRight1Two.Location = New System.Drawing.Point(6, 70)
        Me.lblRight1Two.Name = "lblRight1Two"
        Me.lblRight1Two.Size = New System.Drawing.Size(29, 12)
        Me.lblRight1Two.TabIndex = 6
        Me.lblRight1Two.Text = "坡度"
        '
        'lblRight1One
        '
        Me.lblRight1One.AutoSize = True
        Me.lblRight1One.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRight1One.Location = New System.Drawing.Point(6, 36)
        Me.lblRight1One.Name = "lblRight1One"
        Me.lblRight1One.Size = New System.Drawing.Size(29, 12)
        Me.lblRight1One.TabIndex = 4
        Me.lblRight1One.Text = "宽度"
        '
        'pnlRailway
        '
        Me.pnlRailway.Controls.Add(Me.gbRightRailway)
        Me.pnlRailway.Controls.Add(Me.gbLeftRailway)
        Me.pnlRailway.Controls.Add(Me.gbRailway)
        Me.pnlRailway.Location = New System.Drawing.Point(42, 130)
        Me.pnlRailway.Name = "pnlRailway"
        Me.pnlRailway.Size = New System.Drawing.Size(480, 176)
        Me.pnlRailway.TabIndex = 0
        '
        'gbRightRailway
        '
        Me.gbRightRailway.Controls.Add(Me.pnlRailRight)
        Me.gbRightRailway.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRightRailway.Location = New System.Drawing.Point(218, 44)
        Me.gbRightRailway.Name = "gbRightRailway"
        Me.gbRightRailway.Size = New System.Drawing.Size(262, 132)
        Me.gbRightRailway.TabIndex = 1
        Me.gbRightRailway.TabStop = False
        Me.gbRightRailway.Text = "右侧"
        '
        'pnlRailRight
        '
        Me.pnlRailRight.Controls.Add(Me.lblRGrade)
        Me.pnlRailRight.Controls.Add(Me.txtRRailwayGrade)
        Me.pnlRailRight.Controls.Add(Me.txtRRailwayWidth)
        Me.pnlRailRight.Controls.Add(Me.lblRRailwayWidth)
        Me.pnlRailRight.Controls.Add(Me.lblRRailwayGrade)
        Me.pnlRailRight.Location = New System.Drawing.Point(58, 30)
        Me.pnlRailRight.Name = "pnlRailRight"
        Me.pnlRailRight.Size = New System.Drawing.Size(102, 74)
        Me.pnlRailRight.TabIndex = 0
        '
        'lblRGrade
        '
        Me.lblRGrade.AutoSize = True
        Me.lblRGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRGrade.Location = New System.Drawing.Point(75, 46)
        Me.lblRGrade.Name = "lblRGrade"
        Me.lblRGrade.Size = New System.Drawing.Size(11, 12)
        Me.lblRGrade.TabIndex = 11
        Me.lblRGrade.Text = "%"
        '
        'txtRRailwayGrade
        '
        Me.txtRRailwayGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRRailwayGrade.Location = New System.Drawing.Point(40, 45)
        Me.txtRRailwayGrade.MaxLength = 10
        Me.txtRRailwayGrade.MaxNum = 9223372036854775800
        Me.txtRRailwayGrade.MinNum = -9223372036854775800
        Me.txtRRailwayGrade.Name = "txtRRailwayGrade"
        Me.txtRRailwayGrade.OnlyMinus = False
        Me.txtRRailwayGrade.OnlyMinusInt = False
        Me.txtRRailwayGrade.OnlyNum = True
        Me.txtRRailwayGrade.OnlyPlus = False
        Me.txtRRailwayGrade.OnlyPlusInt = False
        Me.txtRRailwayGrade.Size = New System.Drawing.Size(34, 18)
        Me.txtRRailwayGrade.TabIndex = 1
        '
        'txtRRailwayWidth
        '
        Me.txtRRailwayWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRRailwayWidth.Location = New System.Drawing.Point(40, 13)
        Me.txtRRailwayWidth.MaxLength = 10
        Me.txtRRailwayWidth.MaxNum = 9223372036854775800
        Me.txtRRailwayWidth.MinNum = -9223372036854775800
        Me.txtRRailwayWidth.Name = "txtRRailwayWidth"
        Me.txtRRailwayWidth.OnlyMinus = False
        Me.txtRRailwayWidth.OnlyMinusInt = False
        Me.txtRRailwayWidth.OnlyNum = True
        Me.txtRRailwayWidth.OnlyPlus = False
        Me.txtRRailwayWidth.OnlyPlusInt = False
        Me.txtRRailwayWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtRRailwayWidth.TabIndex = 0
        '
        'lblRRailwayWidth
        '
        Me.lblRRailwayWidth.AutoSize = True
        Me.lblRRailwayWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRRailwayWidth.Location = New System.Drawing.Point(6, 15)
        Me.lblRRailwayWidth.Name = "lblRRailwayWidth"
        Me.lblRRailwayWidth.Size = New System.Drawing.Size(29, 12)
        Me.lblRRailwayWidth.TabIndex = 4
        Me.lblRRailwayWidth.Text = "宽度"
        '
        'lblRRailwayGrade
        '
        Me.lblRRailwayGrade.AutoSize = True
        Me.lblRRailwayGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRRailwayGrade.Location = New System.Drawing.Point(6, 47)
        Me.lblRRailwayGrade.Name = "lblRRailwayGrade"
        Me.lblRRailwayGrade.Size = New System.Drawing.Size(29, 12)
        Me.lblRRailwayGrade.TabIndex = 6
        Me.lblRRailwayGrade.Text = "坡度"
        '
        'gbLeftRailway
        '
        Me.gbLeftRailway.Controls.Add(Me.pnlRailLeft)
        Me.gbLeftRailway.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLeftRailway.Location = New System.Drawing.Point(0, 44)
        Me.gbLeftRailway.Name = "gbLeftRailway"
        Me.gbLeftRailway.Size = New System.Drawing.Size(218, 132)
        Me.gbLeftRailway.TabIndex = 0
        Me.gbLeftRailway.TabStop = False
        Me.gbLeftRailway.Text = "左侧"
        '
        'pnlRailLeft
        '
        Me.pnlRailLeft.Controls.Add(Me.lblLGrade)
        Me.pnlRailLeft.Controls.Add(Me.txtLRailwayGrade)
        Me.pnlRailLeft.Controls.Add(Me.lblLRailwayWidth)
        Me.pnlRailLeft.Controls.Add(Me.txtLRailwayWidth)
        Me.pnlRailLeft.Controls.Add(Me.lblLRailwayGrade)
        Me.pnlRailLeft.Location = New System.Drawing.Point(64, 30)
        Me.pnlRailLeft.Name = "pnlRailLeft"
        Me.pnlRailLeft.Size = New System.Drawing.Size(102, 74)
        Me.pnlRailLeft.TabIndex = 0
        '
        'lblLGrade
        '
        Me.lblLGrade.AutoSize = True
        Me.lblLGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLGrade.Location = New System.Drawing.Point(74, 48)
        Me.lblLGrade.Name = "lblLGrade"
        Me.lblLGrade.Size = New System.Drawing.Size(11, 12)
        Me.lblLGrade.TabIndex = 9
        Me.lblLGrade.Text = "%"
        '
        'txtLRailwayGrade
        '
        Me.txtLRailwayGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLRailwayGrade.Location = New System.Drawing.Point(38, 46)
        Me.txtLRailwayGrade.MaxLength = 10
        Me.txtLRailwayGrade.MaxNum = 9223372036854775800
        Me.txtLRailwayGrade.MinNum = -9223372036854775800
        Me.txtLRailwayGrade.Name = "txtLRailwayGrade"
        Me.txtLRailwayGrade.OnlyMinus = False
        Me.txtLRailwayGrade.OnlyMinusInt = False
        Me.txtLRailwayGrade.OnlyNum = True
        Me.txtLRailwayGrade.OnlyPlus = False
        Me.txtLRailwayGrade.OnlyPlusInt = False
        Me.txtLRailwayGrade.Size = New System.Drawing.Size(34, 18)
        Me.txtLRailwayGrade.TabIndex = 1
        '
        'lblLRailwayWidth
        '
        Me.lblLRailwayWidth.AutoSize = True
        Me.lblLRailwayWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLRailwayWidth.Location = New System.Drawing.Point(4, 16)
        Me.lblLRailwayWidth.Name = "lblLRailwayWidth"
        Me.lblLRailwayWidth.Size = New System.Drawing.Size(29, 12)
        Me.lblLRailwayWidth.TabIndex = 4
        Me.lblLRailwayWidth.Text = "宽度"
        '
        'txtLRailwayWidth
        '
        Me.txtLRailwayWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLRailwayWidth.Location = New System.Drawing.Point(38, 12)
        Me.txtLRailwayWidth.MaxLength = 10
        Me.txtLRailwayWidth.MaxNum = 9223372036854775800
        Me.txtLRailwayWidth.MinNum = -9223372036854775800
        Me.txtLRailwayWidth.Name = "txtLRailwayWidth"
        Me.txtLRailwayWidth.OnlyMinus = False
        Me.txtLRailwayWidth.OnlyMinusInt = False
        Me.txtLRailwayWidth.OnlyNum = True
        Me.txtLRailwayWidth.OnlyPlus = False
        Me.txtLRailwayWidth.OnlyPlusInt = False
        Me.txtLRailwayWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtLRailwayWidth.TabIndex = 0
        '
        'lblLRailwayGrade
        '
        Me.lblLRailwayGrade.AutoSize = True
        Me.lblLRailwayGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLRailwayGrade.Location = New System.Drawing.Point(4, 50)
        Me.lblLRailwayGrade.Name = "lblLRailwayGrade"
        Me.lblLRailwayGrade.Size = New System.Drawing.Size(29, 12)
        Me.lblLRailwayGrade.TabIndex = 6
        Me.lblLRailwayGrade.Text = "坡度"
        '
        'gbRailway
        '
        Me.gbRailway.Controls.Add(Me.rdoRailWH)
        Me.gbRailway.Controls.Add(Me.rdoRailXY)
        Me.gbRailway.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbRailway.Location = New System.Drawing.Point(0, 0)
        Me.gbRailway.Name = "gbRailway"
        Me.gbRailway.Size = New System.Drawing.Size(480, 44)
        Me.gbRailway.TabIndex = 0
        Me.gbRailway.TabStop = False
        Me.gbRailway.Text = "输入方式"
        '
        'rdoRailWH
        '
        Me.rdoRailWH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoRailWH.Checked = True
        Me.rdoRailWH.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoRailWH.Location = New System.Drawing.Point(264, 16)
        Me.rdoRailWH.Name = "rdoRailWH"
        Me.rdoRailWH.Size = New System.Drawing.Size(88, SLOPE_MAXLEVEL)
        Me.rdoRailWH.TabIndex = 22
        Me.rdoRailWH.TabStop = True
        Me.rdoRailWH.Text = "宽度、坡度"
        '
        'rdoRailXY
        '
        Me.rdoRailXY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoRailXY.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoRailXY.Location = New System.Drawing.Point(384, 16)
        Me.rdoRailXY.Name = "rdoRailXY"
        Me.rdoRailXY.Size = New System.Drawing.Size(84, SLOPE_MAXLEVEL)
        Me.rdoRailXY.TabIndex = 23
        Me.rdoRailXY.Text = "平距、高程"
        '
        'picRoadTemplate
        '
        Me.picRoadTemplate.BackColor = System.Drawing.SystemColors.Desktop
        Me.picRoadTemplate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picRoadTemplate.Location = New System.Drawing.Point(0, 48)
        Me.picRoadTemplate.Name = "picRoadTemplate"
        Me.picRoadTemplate.Size = New System.Drawing.Size(645, 86)
        Me.picRoadTemplate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picRoadTemplate.TabIndex = 1
        Me.picRoadTemplate.TabStop = False
        '
        'gbRoadType
        '
        Me.gbRoadType.Controls.Add(Me.Panel4)
        Me.gbRoadType.Controls.Add(Me.rdoR4)
        Me.gbRoadType.Controls.Add(Me.rdoR3)
        Me.gbRoadType.Controls.Add(Me.rdoR2)
        Me.gbRoadType.Location = New System.Drawing.Point(0, 0)
        Me.gbRoadType.Name = "gbRoadType"
        Me.gbRoadType.Size = New System.Drawing.Size(643, 42)
        Me.gbRoadType.TabIndex = 0
        Me.gbRoadType.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.rdoXY)
        Me.Panel4.Controls.Add(Me.rdoWH)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(424, 17)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(216, 22)
        Me.Panel4.TabIndex = 0
        '
        'rdoXY
        '
        Me.rdoXY.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoXY.Location = New System.Drawing.Point(123, -2)
        Me.rdoXY.Name = "rdoXY"
        Me.rdoXY.Size = New System.Drawing.Size(84, SLOPE_MAXLEVEL)
        Me.rdoXY.TabIndex = 9
        Me.rdoXY.Text = "平距、高程"
        '
        'rdoWH
        '
        Me.rdoWH.Checked = True
        Me.rdoWH.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoWH.Location = New System.Drawing.Point(18, 0)
        Me.rdoWH.Name = "rdoWH"
        Me.rdoWH.Size = New System.Drawing.Size(88, 18)
        Me.rdoWH.TabIndex = 8
        Me.rdoWH.TabStop = True
        Me.rdoWH.Text = "宽度、坡度"
        '
        'rdoR4
        '
        Me.rdoR4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoR4.Location = New System.Drawing.Point(167, 14)
        Me.rdoR4.Name = "rdoR4"
        Me.rdoR4.Size = New System.Drawing.Size(67, 21)
        Me.rdoR4.TabIndex = 7
        Me.rdoR4.Text = "四块板"
        '
        'rdoR3
        '
        Me.rdoR3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoR3.Location = New System.Drawing.Point(89, 14)
        Me.rdoR3.Name = "rdoR3"
        Me.rdoR3.Size = New System.Drawing.Size(65, 21)
        Me.rdoR3.TabIndex = 6
        Me.rdoR3.Text = "三块板"
        '
        'rdoR2
        '
        Me.rdoR2.Checked = True
        Me.rdoR2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoR2.Location = New System.Drawing.Point(13, 14)
        Me.rdoR2.Name = "rdoR2"
        Me.rdoR2.Size = New System.Drawing.Size(60, 21)
        Me.rdoR2.TabIndex = 5
        Me.rdoR2.TabStop = True
        Me.rdoR2.Text = "两块板"
        '
        'tabStructureLayer
        '
        Me.tabStructureLayer.Controls.Add(Me.Panel7)
        Me.tabStructureLayer.Location = New System.Drawing.Point(4, 26)
        Me.tabStructureLayer.Name = "tabStructureLayer"
        Me.tabStructureLayer.Size = New System.Drawing.Size(645, 512)
        Me.tabStructureLayer.TabIndex = 2
        Me.tabStructureLayer.Tag = "结构层"
        Me.tabStructureLayer.Text = "结构层"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.gbRtrough)
        Me.Panel7.Controls.Add(Me.gbLtrough)
        Me.Panel7.Controls.Add(Me.picStruct)
        Me.Panel7.Controls.Add(Me.chkCalcShoulder)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(645, 512)
        Me.Panel7.TabIndex = 0
        '
        'gbRtrough
        '
        Me.gbRtrough.Controls.Add(Me.GroupBox2)
        Me.gbRtrough.Controls.Add(Me.GroupBox19)
        Me.gbRtrough.Controls.Add(Me.GroupBox20)
        Me.gbRtrough.Controls.Add(Me.Panel8)
        Me.gbRtrough.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRtrough.Location = New System.Drawing.Point(312, 177)
        Me.gbRtrough.Name = "gbRtrough"
        Me.gbRtrough.Size = New System.Drawing.Size(333, 317)
        Me.gbRtrough.TabIndex = 1
        Me.gbRtrough.TabStop = False
        Me.gbRtrough.Text = "右侧"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtRThirdSlotHeight)
        Me.GroupBox2.Controls.Add(Me.txtRSecondSlotWidth)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 161)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(327, 153)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "第三层"
        '
        'txtRThirdSlotHeight
        '
        Me.txtRThirdSlotHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRThirdSlotHeight.Location = New System.Drawing.Point(186, 21)
        Me.txtRThirdSlotHeight.MaxLength = 10
        Me.txtRThirdSlotHeight.MaxNum = 9223372036854775800
        Me.txtRThirdSlotHeight.MinNum = -9223372036854775800
        Me.txtRThirdSlotHeight.Name = "txtRThirdSlotHeight"
        Me.txtRThirdSlotHeight.OnlyMinus = False
        Me.txtRThirdSlotHeight.OnlyMinusInt = False
        Me.txtRThirdSlotHeight.OnlyNum = True
        Me.txtRThirdSlotHeight.OnlyPlus = True
        Me.txtRThirdSlotHeight.OnlyPlusInt = False
        Me.txtRThirdSlotHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtRThirdSlotHeight.TabIndex = 7
        '
        'txtRSecondSlotWidth
        '
        Me.txtRSecondSlotWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRSecondSlotWidth.Location = New System.Drawing.Point(72, 21)
        Me.txtRSecondSlotWidth.MaxLength = 10
        Me.txtRSecondSlotWidth.MaxNum = 9223372036854775800
        Me.txtRSecondSlotWidth.MinNum = -9223372036854775800
        Me.txtRSecondSlotWidth.Name = "txtRSecondSlotWidth"
        Me.txtRSecondSlotWidth.OnlyMinus = False
        Me.txtRSecondSlotWidth.OnlyMinusInt = False
        Me.txtRSecondSlotWidth.OnlyNum = True
        Me.txtRSecondSlotWidth.OnlyPlus = False
        Me.txtRSecondSlotWidth.OnlyPlusInt = False
        Me.txtRSecondSlotWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtRSecondSlotWidth.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(142, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "高度H3"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(28, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(41, 12)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "宽度L3"
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.txtRSecondSlotHeight)
        Me.GroupBox19.Controls.Add(Me.txtRFirstSlotWidth)
        Me.GroupBox19.Controls.Add(Me.Label42)
        Me.GroupBox19.Controls.Add(Me.Label41)
        Me.GroupBox19.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox19.Location = New System.Drawing.Point(3, 103)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(327, 58)
        Me.GroupBox19.TabIndex = 2
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "第二层"
        '
        'txtRSecondSlotHeight
        '
        Me.txtRSecondSlotHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRSecondSlotHeight.Location = New System.Drawing.Point(186, 25)
        Me.txtRSecondSlotHeight.MaxLength = 10
        Me.txtRSecondSlotHeight.MaxNum = 9223372036854775800
        Me.txtRSecondSlotHeight.MinNum = -9223372036854775800
        Me.txtRSecondSlotHeight.Name = "txtRSecondSlotHeight"
        Me.txtRSecondSlotHeight.OnlyMinus = False
        Me.txtRSecondSlotHeight.OnlyMinusInt = False
        Me.txtRSecondSlotHeight.OnlyNum = True
        Me.txtRSecondSlotHeight.OnlyPlus = True
        Me.txtRSecondSlotHeight.OnlyPlusInt = False
        Me.txtRSecondSlotHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtRSecondSlotHeight.TabIndex = 7
        '
        'txtRFirstSlotWidth
        '
        Me.txtRFirstSlotWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRFirstSlotWidth.Location = New System.Drawing.Point(72, 25)
        Me.txtRFirstSlotWidth.MaxLength = 10
        Me.txtRFirstSlotWidth.MaxNum = 9223372036854775800
        Me.txtRFirstSlotWidth.MinNum = -9223372036854775800
        Me.txtRFirstSlotWidth.Name = "txtRFirstSlotWidth"
        Me.txtRFirstSlotWidth.OnlyMinus = False
        Me.txtRFirstSlotWidth.OnlyMinusInt = False
        Me.txtRFirstSlotWidth.OnlyNum = True
        Me.txtRFirstSlotWidth.OnlyPlus = False
        Me.txtRFirstSlotWidth.OnlyPlusInt = False
        Me.txtRFirstSlotWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtRFirstSlotWidth.TabIndex = 5
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label42.Location = New System.Drawing.Point(142, 28)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(41, 12)
        Me.Label42.TabIndex = 5
        Me.Label42.Text = "高度H2"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label41.Location = New System.Drawing.Point(28, 28)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(41, 12)
        Me.Label41.TabIndex = 4
        Me.Label41.Text = "宽度L2"
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.txtRFirstSlotHeight)
        Me.GroupBox20.Controls.Add(Me.Label40)
        Me.GroupBox20.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox20.Location = New System.Drawing.Point(3, 47)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(327, 56)
        Me.GroupBox20.TabIndex = 1
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "第一层"
        '
        'txtRFirstSlotHeight
        '
        Me.txtRFirstSlotHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRFirstSlotHeight.Location = New System.Drawing.Point(186, 26)
        Me.txtRFirstSlotHeight.MaxLength = 10
        Me.txtRFirstSlotHeight.MaxNum = 9223372036854775800
        Me.txtRFirstSlotHeight.MinNum = -9223372036854775800
        Me.txtRFirstSlotHeight.Name = "txtRFirstSlotHeight"
        Me.txtRFirstSlotHeight.OnlyMinus = False
        Me.txtRFirstSlotHeight.OnlyMinusInt = False
        Me.txtRFirstSlotHeight.OnlyNum = True
        Me.txtRFirstSlotHeight.OnlyPlus = True
        Me.txtRFirstSlotHeight.OnlyPlusInt = False
        Me.txtRFirstSlotHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtRFirstSlotHeight.TabIndex = 6
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label40.Location = New System.Drawing.Point(142, 28)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(41, 12)
        Me.Label40.TabIndex = 5
        Me.Label40.Text = "高度H1"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.txtRSlotToRBaseEdge)
        Me.Panel8.Controls.Add(Me.Label35)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(3, 17)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(327, 30)
        Me.Panel8.TabIndex = 0
        '
        'txtRSlotToRBaseEdge
        '
        Me.txtRSlotToRBaseEdge.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRSlotToRBaseEdge.Location = New System.Drawing.Point(200, 6)
        Me.txtRSlotToRBaseEdge.MaxLength = 10
        Me.txtRSlotToRBaseEdge.MaxNum = 9223372036854775800
        Me.txtRSlotToRBaseEdge.MinNum = -9223372036854775800
        Me.txtRSlotToRBaseEdge.Name = "txtRSlotToRBaseEdge"
        Me.txtRSlotToRBaseEdge.OnlyMinus = False
        Me.txtRSlotToRBaseEdge.OnlyMinusInt = False
        Me.txtRSlotToRBaseEdge.OnlyNum = True
        Me.txtRSlotToRBaseEdge.OnlyPlus = True
        Me.txtRSlotToRBaseEdge.OnlyPlusInt = False
        Me.txtRSlotToRBaseEdge.Size = New System.Drawing.Size(44, 18)
        Me.txtRSlotToRBaseEdge.TabIndex = 4
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label35.Location = New System.Drawing.Point(7, 8)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(185, 12)
        Me.Label35.TabIndex = 7
        Me.Label35.Text = "结构层边缘点距路基边缘点距离L1"
        '
        'gbLtrough
        '
        Me.gbLtrough.Controls.Add(Me.GroupBox1)
        Me.gbLtrough.Controls.Add(Me.GroupBox18)
        Me.gbLtrough.Controls.Add(Me.GroupBox17)
        Me.gbLtrough.Controls.Add(Me.Panel1)
        Me.gbLtrough.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLtrough.Location = New System.Drawing.Point(0, 177)
        Me.gbLtrough.Name = "gbLtrough"
        Me.gbLtrough.Size = New System.Drawing.Size(312, 317)
        Me.gbLtrough.TabIndex = 0
        Me.gbLtrough.TabStop = False
        Me.gbLtrough.Text = "左侧"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtLThirdSlotHeight)
        Me.GroupBox1.Controls.Add(Me.txtLSecondSlotWidth)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 161)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(306, 153)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "第三层"
        '
        'txtLThirdSlotHeight
        '
        Me.txtLThirdSlotHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLThirdSlotHeight.Location = New System.Drawing.Point(186, 21)
        Me.txtLThirdSlotHeight.MaxLength = 10
        Me.txtLThirdSlotHeight.MaxNum = 9223372036854775800
        Me.txtLThirdSlotHeight.MinNum = -9223372036854775800
        Me.txtLThirdSlotHeight.Name = "txtLThirdSlotHeight"
        Me.txtLThirdSlotHeight.OnlyMinus = False
        Me.txtLThirdSlotHeight.OnlyMinusInt = False
        Me.txtLThirdSlotHeight.OnlyNum = True
        Me.txtLThirdSlotHeight.OnlyPlus = True
        Me.txtLThirdSlotHeight.OnlyPlusInt = False
        Me.txtLThirdSlotHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtLThirdSlotHeight.TabIndex = 3
        '
        'txtLSecondSlotWidth
        '
        Me.txtLSecondSlotWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLSecondSlotWidth.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.txtLSecondSlotWidth.Location = New System.Drawing.Point(60, 21)
        Me.txtLSecondSlotWidth.MaxLength = 10
        Me.txtLSecondSlotWidth.MaxNum = 9223372036854775800
        Me.txtLSecondSlotWidth.MinNum = -9223372036854775800
        Me.txtLSecondSlotWidth.Name = "txtLSecondSlotWidth"
        Me.txtLSecondSlotWidth.OnlyMinus = False
        Me.txtLSecondSlotWidth.OnlyMinusInt = False
        Me.txtLSecondSlotWidth.OnlyNum = True
        Me.txtLSecondSlotWidth.OnlyPlus = False
        Me.txtLSecondSlotWidth.OnlyPlusInt = False
        Me.txtLSecondSlotWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtLSecondSlotWidth.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(142, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "高度H3"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(16, 24)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(41, 12)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "宽度L3"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.txtLSecondSlotHeight)
        Me.GroupBox18.Controls.Add(Me.txtLFirstSlotWidth)
        Me.GroupBox18.Controls.Add(Me.Label38)
        Me.GroupBox18.Controls.Add(Me.Label36)
        Me.GroupBox18.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox18.Location = New System.Drawing.Point(3, 103)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(306, 58)
        Me.GroupBox18.TabIndex = 2
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "第二层"
        '
        'txtLSecondSlotHeight
        '
        Me.txtLSecondSlotHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLSecondSlotHeight.Location = New System.Drawing.Point(186, 25)
        Me.txtLSecondSlotHeight.MaxLength = 10
        Me.txtLSecondSlotHeight.MaxNum = 9223372036854775800
        Me.txtLSecondSlotHeight.MinNum = -9223372036854775800
        Me.txtLSecondSlotHeight.Name = "txtLSecondSlotHeight"
        Me.txtLSecondSlotHeight.OnlyMinus = False
        Me.txtLSecondSlotHeight.OnlyMinusInt = False
        Me.txtLSecondSlotHeight.OnlyNum = True
        Me.txtLSecondSlotHeight.OnlyPlus = True
        Me.txtLSecondSlotHeight.OnlyPlusInt = False
        Me.txtLSecondSlotHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtLSecondSlotHeight.TabIndex = 3
        '
        'txtLFirstSlotWidth
        '
        Me.txtLFirstSlotWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLFirstSlotWidth.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.txtLFirstSlotWidth.Location = New System.Drawing.Point(60, 25)
        Me.txtLFirstSlotWidth.MaxLength = 10
        Me.txtLFirstSlotWidth.MaxNum = 9223372036854775800
        Me.txtLFirstSlotWidth.MinNum = -9223372036854775800
        Me.txtLFirstSlotWidth.Name = "txtLFirstSlotWidth"
        Me.txtLFirstSlotWidth.OnlyMinus = False
        Me.txtLFirstSlotWidth.OnlyMinusInt = False
        Me.txtLFirstSlotWidth.OnlyNum = True
        Me.txtLFirstSlotWidth.OnlyPlus = False
        Me.txtLFirstSlotWidth.OnlyPlusInt = False
        Me.txtLFirstSlotWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtLFirstSlotWidth.TabIndex = 1
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label38.Location = New System.Drawing.Point(142, 28)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(41, 12)
        Me.Label38.TabIndex = 5
        Me.Label38.Text = "高度H2"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label36.Location = New System.Drawing.Point(16, 28)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(41, 12)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "宽度L2"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.txtLFirstSlotHeight)
        Me.GroupBox17.Controls.Add(Me.Label37)
        Me.GroupBox17.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox17.Location = New System.Drawing.Point(3, 47)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(306, 56)
        Me.GroupBox17.TabIndex = 1
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "第一层"
        '
        'txtLFirstSlotHeight
        '
        Me.txtLFirstSlotHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLFirstSlotHeight.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.txtLFirstSlotHeight.Location = New System.Drawing.Point(186, 26)
        Me.txtLFirstSlotHeight.MaxLength = 10
        Me.txtLFirstSlotHeight.MaxNum = 9223372036854775800
        Me.txtLFirstSlotHeight.MinNum = -9223372036854775800
        Me.txtLFirstSlotHeight.Name = "txtLFirstSlotHeight"
        Me.txtLFirstSlotHeight.OnlyMinus = False
        Me.txtLFirstSlotHeight.OnlyMinusInt = False
        Me.txtLFirstSlotHeight.OnlyNum = True
        Me.txtLFirstSlotHeight.OnlyPlus = True
        Me.txtLFirstSlotHeight.OnlyPlusInt = False
        Me.txtLFirstSlotHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtLFirstSlotHeight.TabIndex = 2
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.ImeMode = System.Windows.Forms.ImeMode.NoControl
    End Sub
End Class
End Namespace
