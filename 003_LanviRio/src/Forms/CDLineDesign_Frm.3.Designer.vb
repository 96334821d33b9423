Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CDLineDesign_Frm))
        ' 
        'lblDRInnerGrade
        ' 
        Me.lblDRInnerGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblDRInnerGrade.TabIndex = 37
        Me.lblDRInnerGrade.Text = "内侧坡度(1:X)"
        ' 
        'lblDRBottomWidth
        ' 
        Me.lblDRBottomWidth.AutoSize = True
        Me.lblDRBottomWidth.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDRBottomWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDRBottomWidth.Location = New System.Drawing.Point(114, 161)
        Me.lblDRBottomWidth.Name = "lblDRBottomWidth"
        Me.lblDRBottomWidth.Size = New System.Drawing.Size(59, 12)
        Me.lblDRBottomWidth.TabIndex = 27
        Me.lblDRBottomWidth.Text = "沟底宽(B)"
        ' 
        'lblDROuterGrade
        ' 
        Me.lblDROuterGrade.AutoSize = True
        Me.lblDROuterGrade.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDROuterGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDROuterGrade.Location = New System.Drawing.Point(90, 187)
        Me.lblDROuterGrade.Name = "lblDROuterGrade"
        Me.lblDROuterGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblDROuterGrade.TabIndex = 25
        Me.lblDROuterGrade.Text = "外侧坡度(1:Y)"
        ' 
        'gbLDrain
        ' 
        Me.gbLDrain.Controls.Add(Me.Label17)
        Me.gbLDrain.Controls.Add(Me.txtLeftDtnGrade)
        Me.gbLDrain.Controls.Add(Me.Label15)
        Me.gbLDrain.Controls.Add(Me.txtLeftDtnInnerWidth)
        Me.gbLDrain.Controls.Add(Me.Label12)
        Me.gbLDrain.Controls.Add(Me.txtLeftOuterHeight)
        Me.gbLDrain.Controls.Add(Me.Label11)
        Me.gbLDrain.Controls.Add(Me.chkAutoCalcLInnerFootPoint)
        Me.gbLDrain.Controls.Add(Me.txtDLInnerPointHeight)
        Me.gbLDrain.Controls.Add(Me.lblLSlopeFootToDrain)
        Me.gbLDrain.Controls.Add(Me.lblDLInnerPointHeight)
        Me.gbLDrain.Controls.Add(Me.txtLSlopeFootToDrain)
        Me.gbLDrain.Controls.Add(Me.Label5)
        Me.gbLDrain.Controls.Add(Me.txtLGradeFootToDrain)
        Me.gbLDrain.Controls.Add(Me.lblLGradeFootToDrain)
        Me.gbLDrain.Controls.Add(Me.txtDLOuterGrade)
        Me.gbLDrain.Controls.Add(Me.txtDLBottomWidth)
        Me.gbLDrain.Controls.Add(Me.txtDLInnerHeight)
        Me.gbLDrain.Controls.Add(Me.txtDLInnerGrade)
        Me.gbLDrain.Controls.Add(Me.lblDLInnerHeight)
        Me.gbLDrain.Controls.Add(Me.lblDLInnerGrade)
        Me.gbLDrain.Controls.Add(Me.lblDLBottomWidth)
        Me.gbLDrain.Controls.Add(Me.lblDLOuterGrade)
        Me.gbLDrain.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLDrain.Location = New System.Drawing.Point(0, 156)
        Me.gbLDrain.Name = "gbLDrain"
        Me.gbLDrain.Size = New System.Drawing.Size(310, 356)
        Me.gbLDrain.TabIndex = 2
        Me.gbLDrain.TabStop = False
        Me.gbLDrain.Text = "左侧"
        ' 
        'Label17
        ' 
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.Location = New System.Drawing.Point(48, 215)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(250, 2)
        Me.Label17.TabIndex = 66
        ' 
        'txtLeftDtnGrade
        ' 
        Me.txtLeftDtnGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLeftDtnGrade.Location = New System.Drawing.Point(180, 285)
        Me.txtLeftDtnGrade.MaxLength = 10
        Me.txtLeftDtnGrade.MaxNum = 9223372036854775800
        Me.txtLeftDtnGrade.MinNum = -9223372036854775800
        Me.txtLeftDtnGrade.Name = "txtLeftDtnGrade"
        Me.txtLeftDtnGrade.OnlyMinus = False
        Me.txtLeftDtnGrade.OnlyMinusInt = False
        Me.txtLeftDtnGrade.OnlyNum = True
        Me.txtLeftDtnGrade.OnlyPlus = True
        Me.txtLeftDtnGrade.OnlyPlusInt = False
        Me.txtLeftDtnGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtLeftDtnGrade.TabIndex = 80
        ' 
        'Label15
        ' 
        Me.Label15.AutoSize = True
        Me.Label15.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(74, 287)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(95, 12)
        Me.Label15.TabIndex = 64
        Me.Label15.Text = "挡土埝坡度(1:Z)"
        ' 
        'txtLeftDtnInnerWidth
        ' 
        Me.txtLeftDtnInnerWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLeftDtnInnerWidth.Location = New System.Drawing.Point(180, 256)
        Me.txtLeftDtnInnerWidth.MaxLength = 10
        Me.txtLeftDtnInnerWidth.MaxNum = 9223372036854775800
        Me.txtLeftDtnInnerWidth.MinNum = -9223372036854775800
        Me.txtLeftDtnInnerWidth.Name = "txtLeftDtnInnerWidth"
        Me.txtLeftDtnInnerWidth.OnlyMinus = False
        Me.txtLeftDtnInnerWidth.OnlyMinusInt = False
        Me.txtLeftDtnInnerWidth.OnlyNum = True
        Me.txtLeftDtnInnerWidth.OnlyPlus = True
        Me.txtLeftDtnInnerWidth.OnlyPlusInt = False
        Me.txtLeftDtnInnerWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtLeftDtnInnerWidth.TabIndex = 79
        ' 
        'Label12
        ' 
        Me.Label12.AutoSize = True
        Me.Label12.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(87, 258)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 12)
        Me.Label12.TabIndex = 62
        Me.Label12.Text = "挡土埝内宽(W)"
        ' 
        'txtLeftOuterHeight
        ' 
        Me.txtLeftOuterHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLeftOuterHeight.Location = New System.Drawing.Point(180, 228)
        Me.txtLeftOuterHeight.MaxLength = 10
        Me.txtLeftOuterHeight.MaxNum = 9223372036854775800
        Me.txtLeftOuterHeight.MinNum = -9223372036854775800
        Me.txtLeftOuterHeight.Name = "txtLeftOuterHeight"
        Me.txtLeftOuterHeight.OnlyMinus = False
        Me.txtLeftOuterHeight.OnlyMinusInt = False
        Me.txtLeftOuterHeight.OnlyNum = True
        Me.txtLeftOuterHeight.OnlyPlus = True
        Me.txtLeftOuterHeight.OnlyPlusInt = False
        Me.txtLeftOuterHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtLeftOuterHeight.TabIndex = 78
        ' 
        'Label11
        ' 
        Me.Label11.AutoSize = True
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(45, 230)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(125, 12)
        Me.Label11.TabIndex = 60
        Me.Label11.Text = "挡土埝与沟底高差(H2)"
        ' 
        'chkAutoCalcLInnerFootPoint
        ' 
        Me.chkAutoCalcLInnerFootPoint.AutoSize = True
        Me.chkAutoCalcLInnerFootPoint.Location = New System.Drawing.Point(230, 133)
        Me.chkAutoCalcLInnerFootPoint.Name = "chkAutoCalcLInnerFootPoint"
        Me.chkAutoCalcLInnerFootPoint.Size = New System.Drawing.Size(72, 16)
        Me.chkAutoCalcLInnerFootPoint.TabIndex = 75
        Me.chkAutoCalcLInnerFootPoint.Text = "自动计算"
        Me.chkAutoCalcLInnerFootPoint.UseVisualStyleBackColor = True
        ' 
        'txtDLInnerPointHeight
        ' 
        Me.txtDLInnerPointHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDLInnerPointHeight.Location = New System.Drawing.Point(180, 132)
        Me.txtDLInnerPointHeight.MaxLength = 10
        Me.txtDLInnerPointHeight.MaxNum = 9223372036854775800
        Me.txtDLInnerPointHeight.MinNum = -9223372036854775800
        Me.txtDLInnerPointHeight.Name = "txtDLInnerPointHeight"
        Me.txtDLInnerPointHeight.OnlyMinus = False
        Me.txtDLInnerPointHeight.OnlyMinusInt = False
        Me.txtDLInnerPointHeight.OnlyNum = True
        Me.txtDLInnerPointHeight.OnlyPlus = True
        Me.txtDLInnerPointHeight.OnlyPlusInt = False
        Me.txtDLInnerPointHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtDLInnerPointHeight.TabIndex = 74
        ' 
        'lblLSlopeFootToDrain
        ' 
        Me.lblLSlopeFootToDrain.AutoSize = True
        Me.lblLSlopeFootToDrain.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblLSlopeFootToDrain.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLSlopeFootToDrain.Location = New System.Drawing.Point(88, 55)
        Me.lblLSlopeFootToDrain.Name = "lblLSlopeFootToDrain"
        Me.lblLSlopeFootToDrain.Size = New System.Drawing.Size(83, 12)
        Me.lblLSlopeFootToDrain.TabIndex = 0
        Me.lblLSlopeFootToDrain.Text = "护坡道宽度(L)"
        ' 
        'lblDLInnerPointHeight
        ' 
        Me.lblDLInnerPointHeight.AutoSize = True
        Me.lblDLInnerPointHeight.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDLInnerPointHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDLInnerPointHeight.Location = New System.Drawing.Point(93, 136)
        Me.lblDLInnerPointHeight.Name = "lblDLInnerPointHeight"
        Me.lblDLInnerPointHeight.Size = New System.Drawing.Size(77, 12)
        Me.lblDLInnerPointHeight.TabIndex = 58
        Me.lblDLInnerPointHeight.Text = "内侧脚点高程"
        ' 
        'txtLSlopeFootToDrain
        ' 
        Me.txtLSlopeFootToDrain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLSlopeFootToDrain.Location = New System.Drawing.Point(180, 51)
        Me.txtLSlopeFootToDrain.MaxLength = 10
        Me.txtLSlopeFootToDrain.MaxNum = 9223372036854775800
        Me.txtLSlopeFootToDrain.MinNum = -9223372036854775800
        Me.txtLSlopeFootToDrain.Name = "txtLSlopeFootToDrain"
        Me.txtLSlopeFootToDrain.OnlyMinus = False
        Me.txtLSlopeFootToDrain.OnlyMinusInt = False
        Me.txtLSlopeFootToDrain.OnlyNum = True
        Me.txtLSlopeFootToDrain.OnlyPlus = True
        Me.txtLSlopeFootToDrain.OnlyPlusInt = False
        Me.txtLSlopeFootToDrain.Size = New System.Drawing.Size(44, 18)
        Me.txtLSlopeFootToDrain.TabIndex = 71
        ' 
        'Label5
        ' 
        Me.Label5.Location = New System.Drawing.Point(218, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(11, 17)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "%"
        ' 
        'txtLGradeFootToDrain
        ' 
        Me.txtLGradeFootToDrain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLGradeFootToDrain.Location = New System.Drawing.Point(180, 23)
        Me.txtLGradeFootToDrain.MaxLength = 10
        Me.txtLGradeFootToDrain.MaxNum = 9223372036854775800
        Me.txtLGradeFootToDrain.MinNum = -9223372036854775800
        Me.txtLGradeFootToDrain.Name = "txtLGradeFootToDrain"
        Me.txtLGradeFootToDrain.OnlyMinus = False
        Me.txtLGradeFootToDrain.OnlyMinusInt = False
        Me.txtLGradeFootToDrain.OnlyNum = True
        Me.txtLGradeFootToDrain.OnlyPlus = False
        Me.txtLGradeFootToDrain.OnlyPlusInt = False
        Me.txtLGradeFootToDrain.Size = New System.Drawing.Size(37, 18)
        Me.txtLGradeFootToDrain.TabIndex = 70
        ' 
        'lblLGradeFootToDrain
        ' 
        Me.lblLGradeFootToDrain.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblLGradeFootToDrain.Location = New System.Drawing.Point(106, 26)
        Me.lblLGradeFootToDrain.Name = "lblLGradeFootToDrain"
        Me.lblLGradeFootToDrain.Size = New System.Drawing.Size(66, 18)
        Me.lblLGradeFootToDrain.TabIndex = 55
        Me.lblLGradeFootToDrain.Text = "护坡道坡度"
        ' 
        'txtDLOuterGrade
        ' 
        Me.txtDLOuterGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDLOuterGrade.Location = New System.Drawing.Point(180, 185)
        Me.txtDLOuterGrade.MaxLength = 10
        Me.txtDLOuterGrade.MaxNum = 9223372036854775800
        Me.txtDLOuterGrade.MinNum = -9223372036854775800
        Me.txtDLOuterGrade.Name = "txtDLOuterGrade"
        Me.txtDLOuterGrade.OnlyMinus = False
        Me.txtDLOuterGrade.OnlyMinusInt = False
        Me.txtDLOuterGrade.OnlyNum = True
        Me.txtDLOuterGrade.OnlyPlus = True
        Me.txtDLOuterGrade.OnlyPlusInt = False
        Me.txtDLOuterGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtDLOuterGrade.TabIndex = 77
        ' 
        'txtDLBottomWidth
        ' 
        Me.txtDLBottomWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDLBottomWidth.Location = New System.Drawing.Point(180, 159)
        Me.txtDLBottomWidth.MaxLength = 10
        Me.txtDLBottomWidth.MaxNum = 9223372036854775800
        Me.txtDLBottomWidth.MinNum = -9223372036854775800
        Me.txtDLBottomWidth.Name = "txtDLBottomWidth"
        Me.txtDLBottomWidth.OnlyMinus = False
        Me.txtDLBottomWidth.OnlyMinusInt = False
        Me.txtDLBottomWidth.OnlyNum = True
        Me.txtDLBottomWidth.OnlyPlus = True
        Me.txtDLBottomWidth.OnlyPlusInt = False
        Me.txtDLBottomWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtDLBottomWidth.TabIndex = 76
        ' 
        'txtDLInnerHeight
        ' 
        Me.txtDLInnerHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDLInnerHeight.Location = New System.Drawing.Point(180, 105)
        Me.txtDLInnerHeight.MaxLength = 10
        Me.txtDLInnerHeight.MaxNum = 9223372036854775800
        Me.txtDLInnerHeight.MinNum = -9223372036854775800
        Me.txtDLInnerHeight.Name = "txtDLInnerHeight"
        Me.txtDLInnerHeight.OnlyMinus = False
        Me.txtDLInnerHeight.OnlyMinusInt = False
        Me.txtDLInnerHeight.OnlyNum = True
        Me.txtDLInnerHeight.OnlyPlus = True
        Me.txtDLInnerHeight.OnlyPlusInt = False
        Me.txtDLInnerHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtDLInnerHeight.TabIndex = 73
        ' 
        'txtDLInnerGrade
        ' 
        Me.txtDLInnerGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDLInnerGrade.Location = New System.Drawing.Point(180, 79)
        Me.txtDLInnerGrade.MaxLength = 10
        Me.txtDLInnerGrade.MaxNum = 9223372036854775800
        Me.txtDLInnerGrade.MinNum = -9223372036854775800
        Me.txtDLInnerGrade.Name = "txtDLInnerGrade"
        Me.txtDLInnerGrade.OnlyMinus = False
        Me.txtDLInnerGrade.OnlyMinusInt = False
        Me.txtDLInnerGrade.OnlyNum = True
        Me.txtDLInnerGrade.OnlyPlus = True
        Me.txtDLInnerGrade.OnlyPlusInt = False
        Me.txtDLInnerGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtDLInnerGrade.TabIndex = 72
        ' 
        'lblDLInnerHeight
        ' 
        Me.lblDLInnerHeight.AutoSize = True
        Me.lblDLInnerHeight.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDLInnerHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDLInnerHeight.Location = New System.Drawing.Point(100, 107)
        Me.lblDLInnerHeight.Name = "lblDLInnerHeight"
        Me.lblDLInnerHeight.Size = New System.Drawing.Size(71, 12)
        Me.lblDLInnerHeight.TabIndex = SLOPE_MAXLEVEL
        Me.lblDLInnerHeight.Text = "内侧高度(H)"
        ' 
        'lblDLInnerGrade
        ' 
        Me.lblDLInnerGrade.AutoSize = True
        Me.lblDLInnerGrade.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDLInnerGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDLInnerGrade.Location = New System.Drawing.Point(88, 81)
        Me.lblDLInnerGrade.Name = "lblDLInnerGrade"
        Me.lblDLInnerGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblDLInnerGrade.TabIndex = 18
        Me.lblDLInnerGrade.Text = "内侧坡度(1:X)"
        ' 
        'lblDLBottomWidth
        ' 
        Me.lblDLBottomWidth.AutoSize = True
        Me.lblDLBottomWidth.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDLBottomWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDLBottomWidth.Location = New System.Drawing.Point(110, 161)
        Me.lblDLBottomWidth.Name = "lblDLBottomWidth"
        Me.lblDLBottomWidth.Size = New System.Drawing.Size(59, 12)
        Me.lblDLBottomWidth.TabIndex = 4
        Me.lblDLBottomWidth.Text = "沟底宽(B)"
        ' 
        'lblDLOuterGrade
        ' 
        Me.lblDLOuterGrade.AutoSize = True
        Me.lblDLOuterGrade.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDLOuterGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDLOuterGrade.Location = New System.Drawing.Point(87, 187)
        Me.lblDLOuterGrade.Name = "lblDLOuterGrade"
        Me.lblDLOuterGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblDLOuterGrade.TabIndex = 2
        Me.lblDLOuterGrade.Text = "外侧坡度(1:Y)"
        ' 
        'picDrain
        ' 
        Me.picDrain.BackColor = System.Drawing.SystemColors.Desktop
        Me.picDrain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picDrain.Dock = System.Windows.Forms.DockStyle.Top
        Me.picDrain.Image = CType(resources.GetObject("picDrain.Image"), System.Drawing.Image)
        Me.picDrain.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picDrain.Location = New System.Drawing.Point(0, 0)
        Me.picDrain.Name = "picDrain"
        Me.picDrain.Size = New System.Drawing.Size(645, 156)
        Me.picDrain.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picDrain.TabIndex = 1
        Me.picDrain.TabStop = False
        ' 
        'tabCatchWater
        ' 
        Me.tabCatchWater.Controls.Add(Me.Panel5)
        Me.tabCatchWater.Location = New System.Drawing.Point(4, 26)
        Me.tabCatchWater.Name = "tabCatchWater"
        Me.tabCatchWater.Size = New System.Drawing.Size(645, 512)
        Me.tabCatchWater.TabIndex = 4
        Me.tabCatchWater.Tag = "截水沟"
        Me.tabCatchWater.Text = "截水沟"
        ' 
        'Panel5
        ' 
        Me.Panel5.Controls.Add(Me.gbRCatchWater)
        Me.Panel5.Controls.Add(Me.gbLCatchWater)
        Me.Panel5.Controls.Add(Me.picCatchWater)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(645, 512)
        Me.Panel5.TabIndex = 0
        ' 
        'gbRCatchWater
        ' 
        Me.gbRCatchWater.Controls.Add(Me.Label8)
        Me.gbRCatchWater.Controls.Add(Me.lblRGradeTopToCatch)
        Me.gbRCatchWater.Controls.Add(Me.txtRGradeTopToCatch)
        Me.gbRCatchWater.Controls.Add(Me.txtCROuterGrade)
        Me.gbRCatchWater.Controls.Add(Me.txtCRBottomWidth)
        Me.gbRCatchWater.Controls.Add(Me.txtCRInnerHeight)
        Me.gbRCatchWater.Controls.Add(Me.txtCRInnerGrade)
        Me.gbRCatchWater.Controls.Add(Me.txtRSlopeTopToCatch)
        Me.gbRCatchWater.Controls.Add(Me.lblCRInnerGrade)
        Me.gbRCatchWater.Controls.Add(Me.lblCROuterGrade)
        Me.gbRCatchWater.Controls.Add(Me.lblCRBottomWidth)
        Me.gbRCatchWater.Controls.Add(Me.lblCRInnerHeight)
        Me.gbRCatchWater.Controls.Add(Me.lblRSlopeTopToCatch)
        Me.gbRCatchWater.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbRCatchWater.Location = New System.Drawing.Point(254, 180)
        Me.gbRCatchWater.Name = "gbRCatchWater"
        Me.gbRCatchWater.Size = New System.Drawing.Size(391, 332)
        Me.gbRCatchWater.TabIndex = 5
        Me.gbRCatchWater.TabStop = False
        Me.gbRCatchWater.Text = "右侧"
        ' 
        'Label8
        ' 
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(205, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(11, 12)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "%"
        ' 
        'lblRGradeTopToCatch
        ' 
        Me.lblRGradeTopToCatch.AutoSize = True
        Me.lblRGradeTopToCatch.Location = New System.Drawing.Point(67, 30)
        Me.lblRGradeTopToCatch.Name = "lblRGradeTopToCatch"
        Me.lblRGradeTopToCatch.Size = New System.Drawing.Size(95, 12)
        Me.lblRGradeTopToCatch.TabIndex = 71
        Me.lblRGradeTopToCatch.Text = "护坡道坡度(1:X)"
        ' 
        'txtRGradeTopToCatch
        ' 
        Me.txtRGradeTopToCatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRGradeTopToCatch.Location = New System.Drawing.Point(168, 28)
        Me.txtRGradeTopToCatch.MaxLength = 10
        Me.txtRGradeTopToCatch.MaxNum = 9223372036854775800
        Me.txtRGradeTopToCatch.MinNum = -9223372036854775800
        Me.txtRGradeTopToCatch.Name = "txtRGradeTopToCatch"
        Me.txtRGradeTopToCatch.OnlyMinus = False
        Me.txtRGradeTopToCatch.OnlyMinusInt = False
        Me.txtRGradeTopToCatch.OnlyNum = True
        Me.txtRGradeTopToCatch.OnlyPlus = False
        Me.txtRGradeTopToCatch.OnlyPlusInt = False
        Me.txtRGradeTopToCatch.Size = New System.Drawing.Size(37, 18)
        Me.txtRGradeTopToCatch.TabIndex = 66
        ' 
        'txtCROuterGrade
        ' 
        Me.txtCROuterGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCROuterGrade.Location = New System.Drawing.Point(168, 161)
        Me.txtCROuterGrade.MaxLength = 10
        Me.txtCROuterGrade.MaxNum = 9223372036854775800
        Me.txtCROuterGrade.MinNum = -9223372036854775800
        Me.txtCROuterGrade.Name = "txtCROuterGrade"
        Me.txtCROuterGrade.OnlyMinus = False
        Me.txtCROuterGrade.OnlyMinusInt = False
        Me.txtCROuterGrade.OnlyNum = True
        Me.txtCROuterGrade.OnlyPlus = True
        Me.txtCROuterGrade.OnlyPlusInt = False
        Me.txtCROuterGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtCROuterGrade.TabIndex = 71
        ' 
        'txtCRBottomWidth
        ' 
        Me.txtCRBottomWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCRBottomWidth.Location = New System.Drawing.Point(168, 134)
        Me.txtCRBottomWidth.MaxLength = 10
        Me.txtCRBottomWidth.MaxNum = 9223372036854775800
        Me.txtCRBottomWidth.MinNum = -9223372036854775800
        Me.txtCRBottomWidth.Name = "txtCRBottomWidth"
        Me.txtCRBottomWidth.OnlyMinus = False
        Me.txtCRBottomWidth.OnlyMinusInt = False
        Me.txtCRBottomWidth.OnlyNum = True
        Me.txtCRBottomWidth.OnlyPlus = True
        Me.txtCRBottomWidth.OnlyPlusInt = False
        Me.txtCRBottomWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtCRBottomWidth.TabIndex = 70
        ' 
        'txtCRInnerHeight
        ' 
        Me.txtCRInnerHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCRInnerHeight.Location = New System.Drawing.Point(168, 106)
        Me.txtCRInnerHeight.MaxLength = 10
        Me.txtCRInnerHeight.MaxNum = 9223372036854775800
        Me.txtCRInnerHeight.MinNum = -9223372036854775800
        Me.txtCRInnerHeight.Name = "txtCRInnerHeight"
        Me.txtCRInnerHeight.OnlyMinus = False
        Me.txtCRInnerHeight.OnlyMinusInt = False
        Me.txtCRInnerHeight.OnlyNum = True
        Me.txtCRInnerHeight.OnlyPlus = True
        Me.txtCRInnerHeight.OnlyPlusInt = False
        Me.txtCRInnerHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtCRInnerHeight.TabIndex = 69
        ' 
        'txtCRInnerGrade
        ' 
        Me.txtCRInnerGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCRInnerGrade.Location = New System.Drawing.Point(168, 78)
        Me.txtCRInnerGrade.MaxLength = 10
        Me.txtCRInnerGrade.MaxNum = 9223372036854775800
        Me.txtCRInnerGrade.MinNum = -9223372036854775800
        Me.txtCRInnerGrade.Name = "txtCRInnerGrade"
        Me.txtCRInnerGrade.OnlyMinus = False
        Me.txtCRInnerGrade.OnlyMinusInt = False
        Me.txtCRInnerGrade.OnlyNum = True
        Me.txtCRInnerGrade.OnlyPlus = True
        Me.txtCRInnerGrade.OnlyPlusInt = False
        Me.txtCRInnerGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtCRInnerGrade.TabIndex = 68
        ' 
        'txtRSlopeTopToCatch
        ' 
        Me.txtRSlopeTopToCatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRSlopeTopToCatch.Location = New System.Drawing.Point(168, 52)
        Me.txtRSlopeTopToCatch.MaxLength = 10
        Me.txtRSlopeTopToCatch.MaxNum = 9223372036854775800
        Me.txtRSlopeTopToCatch.MinNum = -9223372036854775800
        Me.txtRSlopeTopToCatch.Name = "txtRSlopeTopToCatch"
        Me.txtRSlopeTopToCatch.OnlyMinus = False
        Me.txtRSlopeTopToCatch.OnlyMinusInt = False
        Me.txtRSlopeTopToCatch.OnlyNum = True
        Me.txtRSlopeTopToCatch.OnlyPlus = True
        Me.txtRSlopeTopToCatch.OnlyPlusInt = False
        Me.txtRSlopeTopToCatch.Size = New System.Drawing.Size(44, 18)
        Me.txtRSlopeTopToCatch.TabIndex = 67
        ' 
        'lblCRInnerGrade
        ' 
        Me.lblCRInnerGrade.AutoSize = True
        Me.lblCRInnerGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCRInnerGrade.Location = New System.Drawing.Point(78, 82)
        Me.lblCRInnerGrade.Name = "lblCRInnerGrade"
        Me.lblCRInnerGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblCRInnerGrade.TabIndex = 30
        Me.lblCRInnerGrade.Text = "内侧坡度(1:Y)"
        ' 
        'lblCROuterGrade
        ' 
        Me.lblCROuterGrade.AutoSize = True
        Me.lblCROuterGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCROuterGrade.Location = New System.Drawing.Point(78, 164)
        Me.lblCROuterGrade.Name = "lblCROuterGrade"
        Me.lblCROuterGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblCROuterGrade.TabIndex = 28
        Me.lblCROuterGrade.Text = "外侧坡度(1:Z)"
        ' 
        'lblCRBottomWidth
        ' 
        Me.lblCRBottomWidth.AutoSize = True
        Me.lblCRBottomWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCRBottomWidth.Location = New System.Drawing.Point(102, 137)
        Me.lblCRBottomWidth.Name = "lblCRBottomWidth"
        Me.lblCRBottomWidth.Size = New System.Drawing.Size(59, 12)
        Me.lblCRBottomWidth.TabIndex = 27
        Me.lblCRBottomWidth.Text = "沟底宽(B)"
        ' 
        'lblCRInnerHeight
        ' 
        Me.lblCRInnerHeight.AutoSize = True
        Me.lblCRInnerHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCRInnerHeight.Location = New System.Drawing.Point(90, 108)
        Me.lblCRInnerHeight.Name = "lblCRInnerHeight"
        Me.lblCRInnerHeight.Size = New System.Drawing.Size(71, 12)
        Me.lblCRInnerHeight.TabIndex = 26
        Me.lblCRInnerHeight.Text = "内侧高度(H)"
        ' 
        'lblRSlopeTopToCatch
        ' 
        Me.lblRSlopeTopToCatch.AutoSize = True
        Me.lblRSlopeTopToCatch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRSlopeTopToCatch.Location = New System.Drawing.Point(78, 55)
        Me.lblRSlopeTopToCatch.Name = "lblRSlopeTopToCatch"
        Me.lblRSlopeTopToCatch.Size = New System.Drawing.Size(83, 12)
        Me.lblRSlopeTopToCatch.TabIndex = 22
        Me.lblRSlopeTopToCatch.Text = "护坡道宽度(l)"
        ' 
        'gbLCatchWater
        ' 
        Me.gbLCatchWater.Controls.Add(Me.Label7)
        Me.gbLCatchWater.Controls.Add(Me.lblLGradeTopToCatch)
        Me.gbLCatchWater.Controls.Add(Me.txtLGradeTopToCatch)
        Me.gbLCatchWater.Controls.Add(Me.txtCLOuterGrade)
        Me.gbLCatchWater.Controls.Add(Me.txtCLBottomWidth)
        Me.gbLCatchWater.Controls.Add(Me.txtCLInnerHeight)
        Me.gbLCatchWater.Controls.Add(Me.txtCLInnerGrade)
        Me.gbLCatchWater.Controls.Add(Me.txtLSlopeTopToCatch)
        Me.gbLCatchWater.Controls.Add(Me.lblCLInnerGrade)
        Me.gbLCatchWater.Controls.Add(Me.lblCLOuterGrade)
        Me.gbLCatchWater.Controls.Add(Me.lblCLBottomWidth)
        Me.gbLCatchWater.Controls.Add(Me.lblCLInnerHeight)
        Me.gbLCatchWater.Controls.Add(Me.lblLSlopeTopToCatch)
        Me.gbLCatchWater.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLCatchWater.Location = New System.Drawing.Point(0, 180)
        Me.gbLCatchWater.Name = "gbLCatchWater"
        Me.gbLCatchWater.Size = New System.Drawing.Size(254, 332)
        Me.gbLCatchWater.TabIndex = 4
        Me.gbLCatchWater.TabStop = False
        Me.gbLCatchWater.Text = "左侧"
        ' 
        'Label7
        ' 
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(202, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(11, 12)
        Me.Label7.TabIndex = 67
        Me.Label7.Text = "%"
        ' 
        'lblLGradeTopToCatch
        ' 
        Me.lblLGradeTopToCatch.AutoSize = True
        Me.lblLGradeTopToCatch.Location = New System.Drawing.Point(63, 28)
        Me.lblLGradeTopToCatch.Name = "lblLGradeTopToCatch"
        Me.lblLGradeTopToCatch.Size = New System.Drawing.Size(95, 12)
        Me.lblLGradeTopToCatch.TabIndex = 66
        Me.lblLGradeTopToCatch.Text = "护坡道坡度(1:X)"
        ' 
        'txtLGradeTopToCatch
        ' 
        Me.txtLGradeTopToCatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLGradeTopToCatch.Location = New System.Drawing.Point(164, 26)
        Me.txtLGradeTopToCatch.MaxLength = 10
        Me.txtLGradeTopToCatch.MaxNum = 9223372036854775800
        Me.txtLGradeTopToCatch.MinNum = -9223372036854775800
        Me.txtLGradeTopToCatch.Name = "txtLGradeTopToCatch"
        Me.txtLGradeTopToCatch.OnlyMinus = False
        Me.txtLGradeTopToCatch.OnlyMinusInt = False
        Me.txtLGradeTopToCatch.OnlyNum = True
        Me.txtLGradeTopToCatch.OnlyPlus = False
        Me.txtLGradeTopToCatch.OnlyPlusInt = False
        Me.txtLGradeTopToCatch.Size = New System.Drawing.Size(37, 18)
        Me.txtLGradeTopToCatch.TabIndex = 60
        ' 
        'txtCLOuterGrade
        ' 
        Me.txtCLOuterGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCLOuterGrade.Location = New System.Drawing.Point(164, 160)
        Me.txtCLOuterGrade.MaxLength = 10
        Me.txtCLOuterGrade.MaxNum = 9223372036854775800
        Me.txtCLOuterGrade.MinNum = -9223372036854775800
        Me.txtCLOuterGrade.Name = "txtCLOuterGrade"
        Me.txtCLOuterGrade.OnlyMinus = False
        Me.txtCLOuterGrade.OnlyMinusInt = False
        Me.txtCLOuterGrade.OnlyNum = True
        Me.txtCLOuterGrade.OnlyPlus = True
        Me.txtCLOuterGrade.OnlyPlusInt = False
        Me.txtCLOuterGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtCLOuterGrade.TabIndex = 65
        ' 
        'txtCLBottomWidth
        ' 
        Me.txtCLBottomWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCLBottomWidth.Location = New System.Drawing.Point(164, 134)
        Me.txtCLBottomWidth.MaxLength = 10
        Me.txtCLBottomWidth.MaxNum = 9223372036854775800
        Me.txtCLBottomWidth.MinNum = -9223372036854775800
        Me.txtCLBottomWidth.Name = "txtCLBottomWidth"
        Me.txtCLBottomWidth.OnlyMinus = False
        Me.txtCLBottomWidth.OnlyMinusInt = False
        Me.txtCLBottomWidth.OnlyNum = True
        Me.txtCLBottomWidth.OnlyPlus = True
        Me.txtCLBottomWidth.OnlyPlusInt = False
        Me.txtCLBottomWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtCLBottomWidth.TabIndex = 64
        ' 
        'txtCLInnerHeight
        ' 
        Me.txtCLInnerHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCLInnerHeight.Location = New System.Drawing.Point(164, 106)
        Me.txtCLInnerHeight.MaxLength = 10
        Me.txtCLInnerHeight.MaxNum = 9223372036854775800
        Me.txtCLInnerHeight.MinNum = -9223372036854775800
        Me.txtCLInnerHeight.Name = "txtCLInnerHeight"
        Me.txtCLInnerHeight.OnlyMinus = False
        Me.txtCLInnerHeight.OnlyMinusInt = False
        Me.txtCLInnerHeight.OnlyNum = True
        Me.txtCLInnerHeight.OnlyPlus = True
        Me.txtCLInnerHeight.OnlyPlusInt = False
        Me.txtCLInnerHeight.Size = New System.Drawing.Size(44, 18)
        Me.txtCLInnerHeight.TabIndex = 63
        ' 
        'txtCLInnerGrade
        ' 
        Me.txtCLInnerGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCLInnerGrade.Location = New System.Drawing.Point(164, 78)
        Me.txtCLInnerGrade.MaxLength = 10
        Me.txtCLInnerGrade.MaxNum = 9223372036854775800
        Me.txtCLInnerGrade.MinNum = -9223372036854775800
        Me.txtCLInnerGrade.Name = "txtCLInnerGrade"
        Me.txtCLInnerGrade.OnlyMinus = False
        Me.txtCLInnerGrade.OnlyMinusInt = False
        Me.txtCLInnerGrade.OnlyNum = True
        Me.txtCLInnerGrade.OnlyPlus = True
        Me.txtCLInnerGrade.OnlyPlusInt = False
        Me.txtCLInnerGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtCLInnerGrade.TabIndex = 62
        ' 
        'txtLSlopeTopToCatch
        ' 
        Me.txtLSlopeTopToCatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLSlopeTopToCatch.Location = New System.Drawing.Point(164, 52)
        Me.txtLSlopeTopToCatch.MaxLength = 10
        Me.txtLSlopeTopToCatch.MaxNum = 9223372036854775800
        Me.txtLSlopeTopToCatch.MinNum = -9223372036854775800
        Me.txtLSlopeTopToCatch.Name = "txtLSlopeTopToCatch"
        Me.txtLSlopeTopToCatch.OnlyMinus = False
        Me.txtLSlopeTopToCatch.OnlyMinusInt = False
        Me.txtLSlopeTopToCatch.OnlyNum = True
        Me.txtLSlopeTopToCatch.OnlyPlus = True
        Me.txtLSlopeTopToCatch.OnlyPlusInt = False
        Me.txtLSlopeTopToCatch.Size = New System.Drawing.Size(44, 18)
        Me.txtLSlopeTopToCatch.TabIndex = 61
        ' 
        'lblCLInnerGrade
        ' 
        Me.lblCLInnerGrade.AutoSize = True
        Me.lblCLInnerGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCLInnerGrade.Location = New System.Drawing.Point(73, 82)
        Me.lblCLInnerGrade.Name = "lblCLInnerGrade"
        Me.lblCLInnerGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblCLInnerGrade.TabIndex = 18
        Me.lblCLInnerGrade.Text = "内侧坡度(1:Y)"
        ' 
        'lblCLOuterGrade
        ' 
        Me.lblCLOuterGrade.AutoSize = True
        Me.lblCLOuterGrade.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCLOuterGrade.Location = New System.Drawing.Point(73, 163)
        Me.lblCLOuterGrade.Name = "lblCLOuterGrade"
        Me.lblCLOuterGrade.Size = New System.Drawing.Size(83, 12)
        Me.lblCLOuterGrade.TabIndex = 10
        Me.lblCLOuterGrade.Text = "外侧坡度(1:Z)"
        ' 
        'lblCLBottomWidth
        ' 
        Me.lblCLBottomWidth.AutoSize = True
        Me.lblCLBottomWidth.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCLBottomWidth.Location = New System.Drawing.Point(97, 137)
        Me.lblCLBottomWidth.Name = "lblCLBottomWidth"
        Me.lblCLBottomWidth.Size = New System.Drawing.Size(59, 12)
        Me.lblCLBottomWidth.TabIndex = 8
        Me.lblCLBottomWidth.Text = "沟底宽(B)"
        ' 
        'lblCLInnerHeight
        ' 
        Me.lblCLInnerHeight.AutoSize = True
        Me.lblCLInnerHeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCLInnerHeight.Location = New System.Drawing.Point(85, 109)
        Me.lblCLInnerHeight.Name = "lblCLInnerHeight"
        Me.lblCLInnerHeight.Size = New System.Drawing.Size(71, 12)
        Me.lblCLInnerHeight.TabIndex = 6
        Me.lblCLInnerHeight.Text = "内侧高度(H)"
        ' 
        'lblLSlopeTopToCatch
        ' 
        Me.lblLSlopeTopToCatch.AutoSize = True
        Me.lblLSlopeTopToCatch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLSlopeTopToCatch.Location = New System.Drawing.Point(73, 54)
        Me.lblLSlopeTopToCatch.Name = "lblLSlopeTopToCatch"
        Me.lblLSlopeTopToCatch.Size = New System.Drawing.Size(83, 12)
        Me.lblLSlopeTopToCatch.TabIndex = 0
        Me.lblLSlopeTopToCatch.Text = "护坡道宽度(l)"
        ' 
        'picCatchWater
        ' 
        Me.picCatchWater.BackColor = System.Drawing.SystemColors.Desktop
        Me.picCatchWater.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCatchWater.Dock = System.Windows.Forms.DockStyle.Top
        Me.picCatchWater.Image = CType(resources.GetObject("picCatchWater.Image"), System.Drawing.Image)
        Me.picCatchWater.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picCatchWater.Location = New System.Drawing.Point(0, 0)
        Me.picCatchWater.Name = "picCatchWater"
        Me.picCatchWater.Size = New System.Drawing.Size(645, 180)
        Me.picCatchWater.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCatchWater.TabIndex = 2
        Me.picCatchWater.TabStop = False
        ' 
        'tabKeepOutWall
        ' 
        Me.tabKeepOutWall.Controls.Add(Me.Panel3)
        Me.tabKeepOutWall.Location = New System.Drawing.Point(4, 26)
        Me.tabKeepOutWall.Name = "tabKeepOutWall"
        Me.tabKeepOutWall.Size = New System.Drawing.Size(645, 512)
        Me.tabKeepOutWall.TabIndex = 6
        Me.tabKeepOutWall.Tag = "挡土墙"
        Me.tabKeepOutWall.Text = "挡土墙"
        ' 
        'Panel3
        ' 
        Me.Panel3.Controls.Add(Me.Panel9)
        Me.Panel3.Controls.Add(Me.gbLShieldWall)
        Me.Panel3.Controls.Add(Me.gbRShieldWall)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(645, 512)
        Me.Panel3.TabIndex = 0
        ' 
        'Panel9
        ' 
        Me.Panel9.Controls.Add(Me.picWallTemplate)
        Me.Panel9.Controls.Add(Me.ucWall)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(164, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(317, 512)
        Me.Panel9.TabIndex = 9
        ' 
        'picWallTemplate
        ' 
        Me.picWallTemplate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.picWallTemplate.Location = New System.Drawing.Point(6, 6)
        Me.picWallTemplate.Name = "picWallTemplate"
        Me.picWallTemplate.Size = New System.Drawing.Size(276, 334)
        Me.picWallTemplate.TabIndex = 1
        Me.picWallTemplate.TabStop = False
        ' 
        'ucWall
        ' 
        Me.ucWall.AreaOnPaint = False
        Me.ucWall.ArrowNextEnable = False
        Me.ucWall.ArrowPreEnable = False
        Me.ucWall.ArrowVisible = False
        Me.ucWall.AutoBestScale = True
        Me.ucWall.CoordinateColor = System.Drawing.Color.White
        Me.ucWall.CoordinateOnPaint = False
        Me.ucWall.CoordinateStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.ucWall.CoordinateVisible = False
        Me.ucWall.CoordinateWidth = 1
        Me.ucWall.CoorLableVisible = False
        Me.ucWall.CurLineNo = 0
        Me.ucWall.DefaultDrawScale = 500
        Me.ucWall.DisplayCap = True
        Me.ucWall.DrawConArea = False
        Me.ucWall.DrawDesArea = False
        Me.ucWall.DrawingUnit = CType(3780, NorvoVel.LanviRioComponent.CDataType.TDrawingUnits)
        Me.ucWall.HeightMode = NorvoVel.LanviRioComponent.THMode.HMAutoFit
        Me.ucWall.HotDotColor = System.Drawing.Color.Red
        Me.ucWall.HotDotLineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.ucWall.HotDotPrecise = 5
        Me.ucWall.HotDotStyle = NorvoVel.LanviRioComponent.TShape.tsquare
        Me.ucWall.HotDotVisable = False
        Me.ucWall.LineCapEnable = True
        Me.ucWall.LineCapVisible = True
        Me.ucWall.Location = New System.Drawing.Point(6, 8)
        Me.ucWall.Name = "ucWall"
        Me.ucWall.PaintBackColor = System.Drawing.Color.FromArgb((CInt((CByte(64)))), (CInt((CByte(64)))), (CInt((CByte(64)))))
        Me.ucWall.ScaleEnable = True
        Me.ucWall.ScaleVisible = False
        Me.ucWall.Size = New System.Drawing.Size(306, 350)
        Me.ucWall.TabIndex = 0
        Me.ucWall.ToolbarEnabled = True
        Me.ucWall.ToolbarVisible = False
        Me.ucWall.ToolTip = ""
        Me.ucWall.TraHeight = -10000000000
        Me.ucWall.TransectLines = Nothing
        Me.ucWall.UserDrawAble = False
        Me.ucWall.UserPenEnabled = True
        Me.ucWall.UserPenVisible = False
        Me.ucWall.Zero = New System.Drawing.Point(153, 175)
        Me.ucWall.ZoomInEnable = True
        Me.ucWall.ZoomOutEnable = True
        Me.ucWall.ZoomScale = 1
        Me.ucWall.ZoomScaleIndex = 4
        Me.ucWall.ZoomScaleValue = "100%"
        Me.ucWall.ZoomVisible = False
        ' 
        'gbLShieldWall
        ' 
        Me.gbLShieldWall.Controls.Add(Me.btnLWall)
        Me.gbLShieldWall.Controls.Add(Me.txtLWallBottomGrade)
        Me.gbLShieldWall.Controls.Add(Me.txtLWallToeWidth)
        Me.gbLShieldWall.Controls.Add(Me.txtLWallToeHeight)
        Me.gbLShieldWall.Controls.Add(Me.txtLWallHeightH2)
        Me.gbLShieldWall.Controls.Add(Me.txtLWallHeightH1)
        Me.gbLShieldWall.Controls.Add(Me.txtLWallChestGrade)
        Me.gbLShieldWall.Controls.Add(Me.txtLPoiseWeightStageWidth)
        Me.gbLShieldWall.Controls.Add(Me.txtLWallBackGrade)
        Me.gbLShieldWall.Controls.Add(Me.txtLWallTopWidth)
        Me.gbLShieldWall.Controls.Add(Me.txtLWallTopHeight)
        Me.gbLShieldWall.Controls.Add(Me.lblLWallBottomGrade)
        Me.gbLShieldWall.Controls.Add(Me.lblLWallToeWidth)
        Me.gbLShieldWall.Controls.Add(Me.lblLWallToeHeight)
        Me.gbLShieldWall.Controls.Add(Me.lblLWallHeightH2)
        Me.gbLShieldWall.Controls.Add(Me.lblLWallHeightH1)
        Me.gbLShieldWall.Controls.Add(Me.lblLWallChestGrade)
        Me.gbLShieldWall.Controls.Add(Me.lblLPoiseWeightStageWidth)
        Me.gbLShieldWall.Controls.Add(Me.lblLWallBackGrade)
        Me.gbLShieldWall.Controls.Add(Me.lblLWallTopWidth)
        Me.gbLShieldWall.Controls.Add(Me.lblLWallTopHeight)
        Me.gbLShieldWall.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLShieldWall.Location = New System.Drawing.Point(0, 0)
        Me.gbLShieldWall.Name = "gbLShieldWall"
        Me.gbLShieldWall.Size = New System.Drawing.Size(164, 512)
        Me.gbLShieldWall.TabIndex = 7
        Me.gbLShieldWall.TabStop = False
        Me.gbLShieldWall.Text = "左挡土墙"
        ' 
        'btnLWall
        ' 
        Me.btnLWall.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnLWall.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLWall.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnLWall.Location = New System.Drawing.Point(3, 484)
        Me.btnLWall.Name = "btnLWall"
        Me.btnLWall.Size = New System.Drawing.Size(158, 25)
        Me.btnLWall.TabIndex = 80
        Me.btnLWall.Text = "生成左侧挡土墙图形"
        ' 
        'txtLWallBottomGrade
        ' 
        Me.txtLWallBottomGrade.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLWallBottomGrade.Location = New System.Drawing.Point(98, 296)
        Me.txtLWallBottomGrade.MaxLength = 10
        Me.txtLWallBottomGrade.MaxNum = 9223372036854775800
        Me.txtLWallBottomGrade.MinNum = -9223372036854775800
        Me.txtLWallBottomGrade.Name = "txtLWallBottomGrade"
        Me.txtLWallBottomGrade.OnlyMinus = False
        Me.txtLWallBottomGrade.OnlyMinusInt = False
        Me.txtLWallBottomGrade.OnlyNum = True
        Me.txtLWallBottomGrade.OnlyPlus = False
        Me.txtLWallBottomGrade.OnlyPlusInt = False
        Me.txtLWallBottomGrade.Size = New System.Drawing.Size(44, 18)
        Me.txtLWallBottomGrade.TabIndex = 79
        ' 
        'txtLWallToeWidth
        ' 
        Me.txtLWallToeWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLWallToeWidth.Location = New System.Drawing.Point(98, 266)
        Me.txtLWallToeWidth.MaxLength = 10
        Me.txtLWallToeWidth.MaxNum = 9223372036854775800
        Me.txtLWallToeWidth.MinNum = -9223372036854775800
        Me.txtLWallToeWidth.Name = "txtLWallToeWidth"
        Me.txtLWallToeWidth.OnlyMinus = False
        Me.txtLWallToeWidth.OnlyMinusInt = False
        Me.txtLWallToeWidth.OnlyNum = True
        Me.txtLWallToeWidth.OnlyPlus = True
        Me.txtLWallToeWidth.OnlyPlusInt = False
        Me.txtLWallToeWidth.Size = New System.Drawing.Size(44, 18)
        Me.txtLWallToeWidth.TabIndex = 78
        ' 
        'txtLWallToeHeight
        ' 
        Me.txtLWallToeHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLWallToeHeight.Location = New System.Drawing.Point(98, 236)
        Me.txtLWallToeHeight.MaxLength = 10
        Me.txtLWallToeHeight.MaxNum = 9223372036854775800
        Me.txtLWallToeHeight.MinNum = -9223372036854775800
        Me.txtLWallToeHeight.Name = "txtLWallToeHeight"
        Me.txtLWallToeHeight.OnlyMinus = False
        Me.txtLWallToeHeight.OnlyMinusInt = False
        Me.txtLWallToeHeight.OnlyNum = True
        Me.txtLWallToeHeight.OnlyPlus = True
        Me.txtLWallToeHeight.OnlyPlusInt = False
        Me.txtLWallToeHeight.Size = New System.Drawing.Size(44, 18)
    End Sub
End Class
End Namespace
