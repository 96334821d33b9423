Option Compare Text

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  不要
    '使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()

        Me.txtLWallToeHeight.TabIndex = 77
        Me.txtLWallHeightH2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLWallHeightH2.Location = New System.Drawing.Point(98, 206)
        Me.txtLWallHeightH2.MaxLength = 10
        Me.txtLWallHeightH2.MaxNum = 9223372036854775800
        Me.txtLWallHeightH2.MinNum = -9223372036854775800
        Me.txtLWallHeightH2.Name = "txtLWallHeightH2"
        Me.txtLWallHeightH2.OnlyMinus = False
        Me.txtLWallHeightH2.OnlyMinusInt = False
        Me.txtLWallHeightH2.OnlyNum = True
        Me.txtLWallHeightH2.OnlyPlus = True
        Me.txtLWallHeightH2.OnlyPlusInt = False
        Me.txtLWallHeightH2.Size = New System.Drawing.Size(44, 18)
        Me.txtLWallHeightH2.TabIndex = 76
        Me.txtLWallHeightH1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLWallHeightH1.Location = New System.Drawing.Point(98, 176)
        Me.txtLWallHeightH1.MaxLength = 10
        Me.txtLWallHeightH1.MaxNum = 9223372036854775800
        Me.txtLWallHeightH1.MinNum = -9223372036854775800
        Me.txtLWallHeightH1.Name = "txtLWallHeightH1"
        Me.txtLWallHeightH1.OnlyMinus = False
        Me.txtLWallHeightH1.OnlyMinusInt = False
        Me.txtLWallHeightH1.OnlyNum = True
        Me.txtLWallHeightH1.OnlyPlus = True
        Me.txtLWallHeightH1.OnlyPlusInt = False
        Me.txtLWallHeightH1.Size = New System.Drawing.Size(44, 18)
        Me.txtLWallHeightH1.TabIndex = 75
        Me.txtLWallChestGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLWallChestGrade.Location = New System.Drawing.Point(98, 146)
        Me.txtLWallChestGrade.MaxLength = 10
        Me.txtLWallChestGrade.MaxNum = 9223372036854775800
        Me.txtLWallChestGrade.MinNum = -9223372036854775800
        Me.txtLWallChestGrade.Name = "txtLWallChestGrade"
        Me.txtLWallChestGrade.OnlyMinus = False
        Me.txtLWallChestGrade.OnlyMinusInt = False
        Me.txtLWallChestGrade.OnlyNum = True
        Me.txtLWallChestGrade.OnlyPlus = False
        Me.txtLWallChestGrade.OnlyPlusInt = False
        Me.txtLWallChestGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtLWallChestGrade.TabIndex = 74
        Me.txtLPoiseWeightStageWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLPoiseWeightStageWidth.Location = New System.Drawing.Point(98, 116)
        Me.txtLPoiseWeightStageWidth.MaxLength = 10
        Me.txtLPoiseWeightStageWidth.MaxNum = 9223372036854775800
        Me.txtLPoiseWeightStageWidth.MinNum = -9223372036854775800
        Me.txtLPoiseWeightStageWidth.Name = "txtLPoiseWeightStageWidth"
        Me.txtLPoiseWeightStageWidth.OnlyMinus = False
        Me.txtLPoiseWeightStageWidth.OnlyMinusInt = False
        Me.txtLPoiseWeightStageWidth.OnlyNum = True
        Me.txtLPoiseWeightStageWidth.OnlyPlus = True
        Me.txtLPoiseWeightStageWidth.OnlyPlusInt = False
        Me.txtLPoiseWeightStageWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtLPoiseWeightStageWidth.TabIndex = 73
        Me.txtLWallBackGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLWallBackGrade.Location = New System.Drawing.Point(98, 88)
        Me.txtLWallBackGrade.MaxLength = 10
        Me.txtLWallBackGrade.MaxNum = 9223372036854775800
        Me.txtLWallBackGrade.MinNum = -9223372036854775800
        Me.txtLWallBackGrade.Name = "txtLWallBackGrade"
        Me.txtLWallBackGrade.OnlyMinus = False
        Me.txtLWallBackGrade.OnlyMinusInt = False
        Me.txtLWallBackGrade.OnlyNum = True
        Me.txtLWallBackGrade.OnlyPlus = False
        Me.txtLWallBackGrade.OnlyPlusInt = False
        Me.txtLWallBackGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtLWallBackGrade.TabIndex = 72
        Me.txtLWallTopWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLWallTopWidth.Location = New System.Drawing.Point(98, 58)
        Me.txtLWallTopWidth.MaxLength = 10
        Me.txtLWallTopWidth.MaxNum = 9223372036854775800
        Me.txtLWallTopWidth.MinNum = -9223372036854775800
        Me.txtLWallTopWidth.Name = "txtLWallTopWidth"
        Me.txtLWallTopWidth.OnlyMinus = False
        Me.txtLWallTopWidth.OnlyMinusInt = False
        Me.txtLWallTopWidth.OnlyNum = True
        Me.txtLWallTopWidth.OnlyPlus = True
        Me.txtLWallTopWidth.OnlyPlusInt = False
        Me.txtLWallTopWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtLWallTopWidth.TabIndex = 71
        Me.txtLWallTopHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLWallTopHeight.Location = New System.Drawing.Point(98, 28)
        Me.txtLWallTopHeight.MaxLength = 10
        Me.txtLWallTopHeight.MaxNum = 9223372036854775800
        Me.txtLWallTopHeight.MinNum = -9223372036854775800
        Me.txtLWallTopHeight.Name = "txtLWallTopHeight"
        Me.txtLWallTopHeight.OnlyMinus = False
        Me.txtLWallTopHeight.OnlyMinusInt = False
        Me.txtLWallTopHeight.OnlyNum = True
        Me.txtLWallTopHeight.OnlyPlus = True
        Me.txtLWallTopHeight.OnlyPlusInt = False
        Me.txtLWallTopHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtLWallTopHeight.TabIndex = 70
        Me.lblLWallBottomGrade.AutoSize = True
        Me.lblLWallBottomGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLWallBottomGrade.Location = New System.Drawing.Point(10, 299)
        Me.lblLWallBottomGrade.Name = "lblLWallBottomGrade"
        Me.lblLWallBottomGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblLWallBottomGrade.TabIndex = 26
        Me.lblLWallBottomGrade.Text = "墙底坡度n2:10"
        Me.lblLWallToeWidth.AutoSize = True
        Me.lblLWallToeWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLWallToeWidth.Location = New System.Drawing.Point(22, 270)
        Me.lblLWallToeWidth.Name = "lblLWallToeWidth"
        Me.lblLWallToeWidth.Size = New System.Drawing.Size(71, 12)
        Me.lblLWallToeWidth.TabIndex = 24
        Me.lblLWallToeWidth.Text = "墙趾宽度B21"
        Me.lblLWallToeHeight.AutoSize = True
        Me.lblLWallToeHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLWallToeHeight.Location = New System.Drawing.Point(28, 240)
        Me.lblLWallToeHeight.Name = "lblLWallToeHeight"
        Me.lblLWallToeHeight.Size = New System.Drawing.Size(65, 12)
        Me.lblLWallToeHeight.TabIndex = 8
        Me.lblLWallToeHeight.Text = "墙趾高度H3"
        Me.lblLWallHeightH2.AutoSize = True
        Me.lblLWallHeightH2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLWallHeightH2.Location = New System.Drawing.Point(52, 210)
        Me.lblLWallHeightH2.Name = "lblLWallHeightH2"
        Me.lblLWallHeightH2.Size = New System.Drawing.Size(41, 12)
        Me.lblLWallHeightH2.TabIndex = 7
        Me.lblLWallHeightH2.Text = "墙高H2"
        Me.lblLWallHeightH1.AutoSize = True
        Me.lblLWallHeightH1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLWallHeightH1.Location = New System.Drawing.Point(52, 180)
        Me.lblLWallHeightH1.Name = "lblLWallHeightH1"
        Me.lblLWallHeightH1.Size = New System.Drawing.Size(41, 12)
        Me.lblLWallHeightH1.TabIndex = 5
        Me.lblLWallHeightH1.Text = "墙高H1"
        Me.lblLWallChestGrade.AutoSize = True
        Me.lblLWallChestGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLWallChestGrade.Location = New System.Drawing.Point(34, 150)
        Me.lblLWallChestGrade.Name = "lblLWallChestGrade"
        Me.lblLWallChestGrade.Size = New System.Drawing.Size(59, 12)
        Me.lblLWallChestGrade.TabIndex = 4
        Me.lblLWallChestGrade.Text = "墙胸斜率n"
        Me.lblLPoiseWeightStageWidth.AutoSize = True
        Me.lblLPoiseWeightStageWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLPoiseWeightStageWidth.Location = New System.Drawing.Point(10, 120)
        Me.lblLPoiseWeightStageWidth.Name = "lblLPoiseWeightStageWidth"
        Me.lblLPoiseWeightStageWidth.Size = New System.Drawing.Size(83, 12)
        Me.lblLPoiseWeightStageWidth.TabIndex = 3
        Me.lblLPoiseWeightStageWidth.Text = "衡重台宽度B11"
        Me.lblLWallBackGrade.AutoSize = True
        Me.lblLWallBackGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLWallBackGrade.Location = New System.Drawing.Point(28, 90)
        Me.lblLWallBackGrade.Name = "lblLWallBackGrade"
        Me.lblLWallBackGrade.Size = New System.Drawing.Size(65, 12)
        Me.lblLWallBackGrade.TabIndex = 2
        Me.lblLWallBackGrade.Text = "墙背斜率n1"
        Me.lblLWallTopWidth.AutoSize = True
        Me.lblLWallTopWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLWallTopWidth.Location = New System.Drawing.Point(34, 60)
        Me.lblLWallTopWidth.Name = "lblLWallTopWidth"
        Me.lblLWallTopWidth.Size = New System.Drawing.Size(59, 12)
        Me.lblLWallTopWidth.TabIndex = 1
        Me.lblLWallTopWidth.Text = "墙顶宽度B"
        Me.lblLWallTopHeight.AutoSize = True
        Me.lblLWallTopHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLWallTopHeight.Location = New System.Drawing.Point(40, 30)
        Me.lblLWallTopHeight.Name = "lblLWallTopHeight"
        Me.lblLWallTopHeight.Size = New System.Drawing.Size(53, 12)
        Me.lblLWallTopHeight.TabIndex = 0
        Me.lblLWallTopHeight.Text = "墙顶标高"
        Me.gbRShieldWall.Controls.Add(Me.btnRWall)
        Me.gbRShieldWall.Controls.Add(Me.txtRWallBottomGrade)
        Me.gbRShieldWall.Controls.Add(Me.txtRWallToeWidth)
        Me.gbRShieldWall.Controls.Add(Me.txtRWallToeHeight)
        Me.gbRShieldWall.Controls.Add(Me.txtRWallHeightH2)
        Me.gbRShieldWall.Controls.Add(Me.txtRWallHeightH1)
        Me.gbRShieldWall.Controls.Add(Me.txtRWallChestGrade)
        Me.gbRShieldWall.Controls.Add(Me.txtRPoiseWeightStageWidth)
        Me.gbRShieldWall.Controls.Add(Me.txtRWallBackGrade)
        Me.gbRShieldWall.Controls.Add(Me.txtRWallTopWidth)
        Me.gbRShieldWall.Controls.Add(Me.txtRWallTopHeight)
        Me.gbRShieldWall.Controls.Add(Me.lblRWallBottomGrade)
        Me.gbRShieldWall.Controls.Add(Me.lblRWallToeWidth)
        Me.gbRShieldWall.Controls.Add(Me.lblRWallToeHeight)
        Me.gbRShieldWall.Controls.Add(Me.lblRWallHeightH2)
        Me.gbRShieldWall.Controls.Add(Me.lblRWallHeightH1)
        Me.gbRShieldWall.Controls.Add(Me.lblRWallChestGrade)
        Me.gbRShieldWall.Controls.Add(Me.lblRPoiseWeightStageWidth)
        Me.gbRShieldWall.Controls.Add(Me.lblRWallBackGrade)
        Me.gbRShieldWall.Controls.Add(Me.lblRWallTopWidth)
        Me.gbRShieldWall.Controls.Add(Me.lblRWallTopHeight)
        Me.gbRShieldWall.Dock = System.Windows.Forms.DockStyle.Right
        Me.gbRShieldWall.Location = New System.Drawing.Point(481, 0)
        Me.gbRShieldWall.Name = "gbRShieldWall"
        Me.gbRShieldWall.Size = New System.Drawing.Size(164, 512)
        Me.gbRShieldWall.TabIndex = 8
        Me.gbRShieldWall.TabStop = False
        Me.gbRShieldWall.Text = "右挡土墙"
        Me.btnRWall.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnRWall.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRWall.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRWall.Location = New System.Drawing.Point(3, 484)
        Me.btnRWall.Name = "btnRWall"
        Me.btnRWall.Size = New System.Drawing.Size(158, 25)
        Me.btnRWall.TabIndex = 91
        Me.btnRWall.Text = "生成右侧挡土墙图形"
        Me.txtRWallBottomGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRWallBottomGrade.Location = New System.Drawing.Point(98, 295)
        Me.txtRWallBottomGrade.MaxLength = 10
        Me.txtRWallBottomGrade.MaxNum = 9223372036854775800
        Me.txtRWallBottomGrade.MinNum = -9223372036854775800
        Me.txtRWallBottomGrade.Name = "txtRWallBottomGrade"
        Me.txtRWallBottomGrade.OnlyMinus = False
        Me.txtRWallBottomGrade.OnlyMinusInt = False
        Me.txtRWallBottomGrade.OnlyNum = True
        Me.txtRWallBottomGrade.OnlyPlus = False
        Me.txtRWallBottomGrade.OnlyPlusInt = False
        Me.txtRWallBottomGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtRWallBottomGrade.TabIndex = 90
        Me.txtRWallToeWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRWallToeWidth.Location = New System.Drawing.Point(98, 265)
        Me.txtRWallToeWidth.MaxLength = 10
        Me.txtRWallToeWidth.MaxNum = 9223372036854775800
        Me.txtRWallToeWidth.MinNum = -9223372036854775800
        Me.txtRWallToeWidth.Name = "txtRWallToeWidth"
        Me.txtRWallToeWidth.OnlyMinus = False
        Me.txtRWallToeWidth.OnlyMinusInt = False
        Me.txtRWallToeWidth.OnlyNum = True
        Me.txtRWallToeWidth.OnlyPlus = True
        Me.txtRWallToeWidth.OnlyPlusInt = False
        Me.txtRWallToeWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtRWallToeWidth.TabIndex = 89
        Me.txtRWallToeHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRWallToeHeight.Location = New System.Drawing.Point(98, 236)
        Me.txtRWallToeHeight.MaxLength = 10
        Me.txtRWallToeHeight.MaxNum = 9223372036854775800
        Me.txtRWallToeHeight.MinNum = -9223372036854775800
        Me.txtRWallToeHeight.Name = "txtRWallToeHeight"
        Me.txtRWallToeHeight.OnlyMinus = False
        Me.txtRWallToeHeight.OnlyMinusInt = False
        Me.txtRWallToeHeight.OnlyNum = True
        Me.txtRWallToeHeight.OnlyPlus = True
        Me.txtRWallToeHeight.OnlyPlusInt = False
        Me.txtRWallToeHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtRWallToeHeight.TabIndex = 88
        Me.txtRWallHeightH2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRWallHeightH2.Location = New System.Drawing.Point(98, 207)
        Me.txtRWallHeightH2.MaxLength = 10
        Me.txtRWallHeightH2.MaxNum = 9223372036854775800
        Me.txtRWallHeightH2.MinNum = -9223372036854775800
        Me.txtRWallHeightH2.Name = "txtRWallHeightH2"
        Me.txtRWallHeightH2.OnlyMinus = False
        Me.txtRWallHeightH2.OnlyMinusInt = False
        Me.txtRWallHeightH2.OnlyNum = True
        Me.txtRWallHeightH2.OnlyPlus = True
        Me.txtRWallHeightH2.OnlyPlusInt = False
        Me.txtRWallHeightH2.Size = New System.Drawing.Size(44, 18)
        Me.txtRWallHeightH2.TabIndex = 87
        Me.txtRWallHeightH1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRWallHeightH1.Location = New System.Drawing.Point(98, 176)
        Me.txtRWallHeightH1.MaxLength = 10
        Me.txtRWallHeightH1.MaxNum = 9223372036854775800
        Me.txtRWallHeightH1.MinNum = -9223372036854775800
        Me.txtRWallHeightH1.Name = "txtRWallHeightH1"
        Me.txtRWallHeightH1.OnlyMinus = False
        Me.txtRWallHeightH1.OnlyMinusInt = False
        Me.txtRWallHeightH1.OnlyNum = True
        Me.txtRWallHeightH1.OnlyPlus = True
        Me.txtRWallHeightH1.OnlyPlusInt = False
        Me.txtRWallHeightH1.Size = New System.Drawing.Size(44, 18)
        Me.txtRWallHeightH1.TabIndex = 86
        Me.txtRWallChestGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRWallChestGrade.Location = New System.Drawing.Point(98, 146)
        Me.txtRWallChestGrade.MaxLength = 10
        Me.txtRWallChestGrade.MaxNum = 9223372036854775800
        Me.txtRWallChestGrade.MinNum = -9223372036854775800
        Me.txtRWallChestGrade.Name = "txtRWallChestGrade"
        Me.txtRWallChestGrade.OnlyMinus = False
        Me.txtRWallChestGrade.OnlyMinusInt = False
        Me.txtRWallChestGrade.OnlyNum = True
        Me.txtRWallChestGrade.OnlyPlus = False
        Me.txtRWallChestGrade.OnlyPlusInt = False
        Me.txtRWallChestGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtRWallChestGrade.TabIndex = 85
        Me.txtRPoiseWeightStageWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRPoiseWeightStageWidth.Location = New System.Drawing.Point(98, 116)
        Me.txtRPoiseWeightStageWidth.MaxLength = 10
        Me.txtRPoiseWeightStageWidth.MaxNum = 9223372036854775800
        Me.txtRPoiseWeightStageWidth.MinNum = -9223372036854775800
        Me.txtRPoiseWeightStageWidth.Name = "txtRPoiseWeightStageWidth"
        Me.txtRPoiseWeightStageWidth.OnlyMinus = False
        Me.txtRPoiseWeightStageWidth.OnlyMinusInt = False
        Me.txtRPoiseWeightStageWidth.OnlyNum = True
        Me.txtRPoiseWeightStageWidth.OnlyPlus = True
        Me.txtRPoiseWeightStageWidth.OnlyPlusInt = False
        Me.txtRPoiseWeightStageWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtRPoiseWeightStageWidth.TabIndex = 84
        Me.txtRWallBackGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRWallBackGrade.Location = New System.Drawing.Point(98, 86)
        Me.txtRWallBackGrade.MaxLength = 10
        Me.txtRWallBackGrade.MaxNum = 9223372036854775800
        Me.txtRWallBackGrade.MinNum = -9223372036854775800
        Me.txtRWallBackGrade.Name = "txtRWallBackGrade"
        Me.txtRWallBackGrade.OnlyMinus = False
        Me.txtRWallBackGrade.OnlyMinusInt = False
        Me.txtRWallBackGrade.OnlyNum = True
        Me.txtRWallBackGrade.OnlyPlus = False
        Me.txtRWallBackGrade.OnlyPlusInt = False
        Me.txtRWallBackGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtRWallBackGrade.TabIndex = 83
        Me.txtRWallTopWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRWallTopWidth.Location = New System.Drawing.Point(98, 57)
        Me.txtRWallTopWidth.MaxLength = 10
        Me.txtRWallTopWidth.MaxNum = 9223372036854775800
        Me.txtRWallTopWidth.MinNum = -9223372036854775800
        Me.txtRWallTopWidth.Name = "txtRWallTopWidth"
        Me.txtRWallTopWidth.OnlyMinus = False
        Me.txtRWallTopWidth.OnlyMinusInt = False
        Me.txtRWallTopWidth.OnlyNum = True
        Me.txtRWallTopWidth.OnlyPlus = True
        Me.txtRWallTopWidth.OnlyPlusInt = False
        Me.txtRWallTopWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtRWallTopWidth.TabIndex = 82
        Me.txtRWallTopHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRWallTopHeight.Location = New System.Drawing.Point(98, 26)
        Me.txtRWallTopHeight.MaxLength = 10
        Me.txtRWallTopHeight.MaxNum = 9223372036854775800
        Me.txtRWallTopHeight.MinNum = -9223372036854775800
        Me.txtRWallTopHeight.Name = "txtRWallTopHeight"
        Me.txtRWallTopHeight.OnlyMinus = False
        Me.txtRWallTopHeight.OnlyMinusInt = False
        Me.txtRWallTopHeight.OnlyNum = True
        Me.txtRWallTopHeight.OnlyPlus = True
        Me.txtRWallTopHeight.OnlyPlusInt = False
        Me.txtRWallTopHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtRWallTopHeight.TabIndex = 80
        Me.lblRWallBottomGrade.AutoSize = True
        Me.lblRWallBottomGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRWallBottomGrade.Location = New System.Drawing.Point(10, 298)
        Me.lblRWallBottomGrade.Name = "lblRWallBottomGrade"
        Me.lblRWallBottomGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblRWallBottomGrade.TabIndex = 46
        Me.lblRWallBottomGrade.Text = "墙底坡度n2:10"
        Me.lblRWallToeWidth.AutoSize = True
        Me.lblRWallToeWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRWallToeWidth.Location = New System.Drawing.Point(22, 270)
        Me.lblRWallToeWidth.Name = "lblRWallToeWidth"
        Me.lblRWallToeWidth.Size = New System.Drawing.Size(71, 12)
        Me.lblRWallToeWidth.TabIndex = 44
        Me.lblRWallToeWidth.Text = "墙趾宽度B21"
        Me.lblRWallToeHeight.AutoSize = True
        Me.lblRWallToeHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRWallToeHeight.Location = New System.Drawing.Point(28, 240)
        Me.lblRWallToeHeight.Name = "lblRWallToeHeight"
        Me.lblRWallToeHeight.Size = New System.Drawing.Size(65, 12)
        Me.lblRWallToeHeight.TabIndex = 35
        Me.lblRWallToeHeight.Text = "墙趾高度H3"
        Me.lblRWallHeightH2.AutoSize = True
        Me.lblRWallHeightH2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRWallHeightH2.Location = New System.Drawing.Point(52, 210)
        Me.lblRWallHeightH2.Name = "lblRWallHeightH2"
        Me.lblRWallHeightH2.Size = New System.Drawing.Size(41, 12)
        Me.lblRWallHeightH2.TabIndex = 34
        Me.lblRWallHeightH2.Text = "墙高H2"
        Me.lblRWallHeightH1.AutoSize = True
        Me.lblRWallHeightH1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRWallHeightH1.Location = New System.Drawing.Point(52, 180)
        Me.lblRWallHeightH1.Name = "lblRWallHeightH1"
        Me.lblRWallHeightH1.Size = New System.Drawing.Size(41, 12)
        Me.lblRWallHeightH1.TabIndex = 33
        Me.lblRWallHeightH1.Text = "墙高H1"
        Me.lblRWallChestGrade.AutoSize = True
        Me.lblRWallChestGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRWallChestGrade.Location = New System.Drawing.Point(34, 150)
        Me.lblRWallChestGrade.Name = "lblRWallChestGrade"
        Me.lblRWallChestGrade.Size = New System.Drawing.Size(59, 12)
        Me.lblRWallChestGrade.TabIndex = 32
        Me.lblRWallChestGrade.Text = "墙胸斜率n"
        Me.lblRPoiseWeightStageWidth.AutoSize = True
        Me.lblRPoiseWeightStageWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRPoiseWeightStageWidth.Location = New System.Drawing.Point(10, 120)
        Me.lblRPoiseWeightStageWidth.Name = "lblRPoiseWeightStageWidth"
        Me.lblRPoiseWeightStageWidth.Size = New System.Drawing.Size(83, 12)
        Me.lblRPoiseWeightStageWidth.TabIndex = 31
        Me.lblRPoiseWeightStageWidth.Text = "衡重台宽度B11"
        Me.lblRWallBackGrade.AutoSize = True
        Me.lblRWallBackGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRWallBackGrade.Location = New System.Drawing.Point(28, 90)
        Me.lblRWallBackGrade.Name = "lblRWallBackGrade"
        Me.lblRWallBackGrade.Size = New System.Drawing.Size(65, 12)
        Me.lblRWallBackGrade.TabIndex = 30
        Me.lblRWallBackGrade.Text = "墙背斜率n1"
        Me.lblRWallTopWidth.AutoSize = True
        Me.lblRWallTopWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRWallTopWidth.Location = New System.Drawing.Point(34, 60)
        Me.lblRWallTopWidth.Name = "lblRWallTopWidth"
        Me.lblRWallTopWidth.Size = New System.Drawing.Size(59, 12)
        Me.lblRWallTopWidth.TabIndex = 29
        Me.lblRWallTopWidth.Text = "墙顶宽度B"
        Me.lblRWallTopHeight.AutoSize = True
        Me.lblRWallTopHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRWallTopHeight.Location = New System.Drawing.Point(40, 30)
        Me.lblRWallTopHeight.Name = "lblRWallTopHeight"
        Me.lblRWallTopHeight.Size = New System.Drawing.Size(53, 12)
        Me.lblRWallTopHeight.TabIndex = 28
        Me.lblRWallTopHeight.Text = "墙顶标高"
        Me.tbrDesPara.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbrDesPara.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbSymmetry, Me.tbbDelete, Me.tbbSave, Me.tbbClear})
        Me.tbrDesPara.ButtonSize = New System.Drawing.Size(80, 22)
        Me.tbrDesPara.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbrDesPara.DropDownArrows = True
        Me.tbrDesPara.ImageList = Me.imglstDesign
        Me.tbrDesPara.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbrDesPara.Location = New System.Drawing.Point(0, 534)
        Me.tbrDesPara.Name = "tbrDesPara"
        Me.tbrDesPara.ShowToolTips = True
        Me.tbrDesPara.Size = New System.Drawing.Size(653, 36)
        Me.tbrDesPara.TabIndex = 1
        Me.tbrDesPara.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.tbbSymmetry.Name = "tbbSymmetry"
        Me.tbbSymmetry.Text = "左右对称"
        Me.tbbDelete.Name = "tbbDelete"
        Me.tbbDelete.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbbDelete.Text = "删除"
        Me.tbbSave.Name = "tbbSave"
        Me.tbbSave.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbbSave.Text = "保存"
        Me.tbbClear.Name = "tbbClear"
        Me.tbbClear.Text = "重置"
        Me.Label33.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label33.Location = New System.Drawing.Point(16, 188)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(68, 16)
        Me.Label33.TabIndex = 15
        Me.Label33.Text = "挖边坡级数"
        Me.Label31.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label31.Location = New System.Drawing.Point(16, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(72, 15)
        Me.Label31.TabIndex = 13
        Me.Label31.Text = "填边坡级数"
        Me.Label32.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label32.Location = New System.Drawing.Point(16, 186)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(66, 15)
        Me.Label32.TabIndex = 12
        Me.Label32.Text = "挖边坡级数"
        Me.Label30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label30.Location = New System.Drawing.Point(16, 23)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 15)
        Me.Label30.TabIndex = 10
        Me.Label30.Text = "填边坡级数"
        Me.dlgImport.Filter = "(*.CSV)|*.CSV|(*.TXT)|*.TXT"
        Me.dlgExport.Filter = "(*.CSV)|*.CSV|(*.TXT)|*.TXT"
        Me.Controls.Add(Me.tabDesign)
        Me.Controls.Add(Me.lstPegs)
        Me.Name = "CDLineDesign_Frm"
        Me.Size = New System.Drawing.Size(784, 600)
        Me.tabDesign.ResumeLayout(False)
        Me.tabDesignCalc.ResumeLayout(False)
        Me.tabDesignCalc.PerformLayout()
        Me.pnlPoints.ResumeLayout(False)
        CType(Me.dgDLinePoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgGLinePoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDesignPara.ResumeLayout(False)
        Me.tabDesignPara.PerformLayout()
        Me.tabDParaItem.ResumeLayout(False)
        Me.tabSurface.ResumeLayout(False)
        Me.pnlRoadSurface.ResumeLayout(False)
        Me.pnlRoad.ResumeLayout(False)
        Me.gbMiddle.ResumeLayout(False)
        Me.pnlMiddle.ResumeLayout(False)
        Me.pnlMiddle.PerformLayout()
        Me.gbLeft.ResumeLayout(False)
        Me.gbLeft3.ResumeLayout(False)
        Me.gbLeft3.PerformLayout()
        Me.gbLeft2.ResumeLayout(False)
        Me.gbLeft2.PerformLayout()
        Me.gbLeft1.ResumeLayout(False)
        Me.gbLeft1.PerformLayout()
        Me.gbRight.ResumeLayout(False)
        Me.gbRight3.ResumeLayout(False)
        Me.gbRight3.PerformLayout()
        Me.gbRight2.ResumeLayout(False)
        Me.gbRight2.PerformLayout()
        Me.gbRight1.ResumeLayout(False)
        Me.gbRight1.PerformLayout()
        Me.pnlRailway.ResumeLayout(False)
        Me.gbRightRailway.ResumeLayout(False)
        Me.pnlRailRight.ResumeLayout(False)
        Me.pnlRailRight.PerformLayout()
        Me.gbLeftRailway.ResumeLayout(False)
        Me.pnlRailLeft.ResumeLayout(False)
        Me.pnlRailLeft.PerformLayout()
        Me.gbRailway.ResumeLayout(False)
        CType(Me.picRoadTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbRoadType.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.tabStructureLayer.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.gbRtrough.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.gbLtrough.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picStruct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSideSlope.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.gbRSideSlope.ResumeLayout(False)
        CType(Me.dgdRightDig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRightSlopeDig.ResumeLayout(False)
        Me.pnlRightSlopeDig.PerformLayout()
        CType(Me.nudRightDig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgdRightFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRightSlopeFill.ResumeLayout(False)
        Me.pnlRightSlopeFill.PerformLayout()
        CType(Me.nudRightFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLSideSlope.ResumeLayout(False)
        CType(Me.dgdLeftDig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeftSlopeDig.ResumeLayout(False)
        Me.pnlLeftSlopeDig.PerformLayout()
        CType(Me.nudLeftDig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgdLeftFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeftSlopeFill.ResumeLayout(False)
        Me.pnlLeftSlopeFill.PerformLayout()
        CType(Me.nudLeftFill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSideChimb.ResumeLayout(False)
        Me.gbRGutter.ResumeLayout(False)
        Me.gbRGutter.PerformLayout()
        Me.gbLGutter.ResumeLayout(False)
        Me.gbLGutter.PerformLayout()
        CType(Me.picSideChimb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDrain.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.gbRDrain.ResumeLayout(False)
        Me.gbRDrain.PerformLayout()
        Me.gbLDrain.ResumeLayout(False)
        Me.gbLDrain.PerformLayout()
        CType(Me.picDrain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCatchWater.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.gbRCatchWater.ResumeLayout(False)
        Me.gbRCatchWater.PerformLayout()
        Me.gbLCatchWater.ResumeLayout(False)
        Me.gbLCatchWater.PerformLayout()
        CType(Me.picCatchWater, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabKeepOutWall.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        CType(Me.picWallTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbLShieldWall.ResumeLayout(False)
        Me.gbLShieldWall.PerformLayout()
        Me.gbRShieldWall.ResumeLayout(False)
        Me.gbRShieldWall.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
