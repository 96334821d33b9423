Namespace Forms
Partial Class CBaseInfo_Frm
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    ''注意:  以下过程是 Windows 窗体设计器所必需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstContract = New System.Windows.Forms.ListBox
        Me.lblContractList = New System.Windows.Forms.Label
        Me.grpContract = New System.Windows.Forms.GroupBox
        Me.lblContractName = New System.Windows.Forms.Label
        Me.txtContractName = New System.Windows.Forms.TextBox
        Me.lblContractNo = New System.Windows.Forms.Label
        Me.txtContractNo = New System.Windows.Forms.TextBox
        Me.lblContractType = New System.Windows.Forms.Label
        Me.cboContractType = New System.Windows.Forms.ComboBox
        Me.lblCorpName = New System.Windows.Forms.Label
        Me.txtCorpName = New System.Windows.Forms.TextBox
        Me.lblContractor = New System.Windows.Forms.Label
        Me.txtContractor = New System.Windows.Forms.TextBox
        Me.lblEngineer = New System.Windows.Forms.Label
        Me.txtEngineer = New System.Windows.Forms.TextBox
        Me.lblSuperEngineer = New System.Windows.Forms.Label
        Me.txtSuperEngineer = New System.Windows.Forms.TextBox
        Me.lblBeginPegNo = New System.Windows.Forms.Label
        Me.txtBeginPegNo = New System.Windows.Forms.TextBox
        Me.lblEndPegNo = New System.Windows.Forms.Label
        Me.txtEndPegNo = New System.Windows.Forms.TextBox
        Me.lblBeginDate = New System.Windows.Forms.Label
        Me.dtpBeginDate = New System.Windows.Forms.DateTimePicker
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblFillType1 = New System.Windows.Forms.Label
        Me.txtFillType1 = New System.Windows.Forms.TextBox
        Me.lblFillType2 = New System.Windows.Forms.Label
        Me.txtFillType2 = New System.Windows.Forms.TextBox
        Me.lblFillType3 = New System.Windows.Forms.Label
        Me.txtFillType3 = New System.Windows.Forms.TextBox
        Me.lblFillType4 = New System.Windows.Forms.Label
        Me.txtFillType4 = New System.Windows.Forms.TextBox
        Me.lblDigType1 = New System.Windows.Forms.Label
        Me.txtDigType1 = New System.Windows.Forms.TextBox
        Me.lblDigType2 = New System.Windows.Forms.Label
        Me.txtDigType2 = New System.Windows.Forms.TextBox
        Me.lblDigType3 = New System.Windows.Forms.Label
        Me.txtDigType3 = New System.Windows.Forms.TextBox
        Me.lblDigType4 = New System.Windows.Forms.Label
        Me.txtDigType4 = New System.Windows.Forms.TextBox
        Me.btnAddContract = New System.Windows.Forms.Button
        Me.btnSaveContract = New System.Windows.Forms.Button
        Me.btnDelContract = New System.Windows.Forms.Button
        Me.grpSubContract = New System.Windows.Forms.GroupBox
        Me.lstSubContract = New System.Windows.Forms.ListBox
        Me.lblSubContractName = New System.Windows.Forms.Label
        Me.txtSubContractName = New System.Windows.Forms.TextBox
        Me.lblSubBeginPegNo = New System.Windows.Forms.Label
        Me.txtSubBeginPegNo = New System.Windows.Forms.TextBox
        Me.lblSubEndPegNo = New System.Windows.Forms.Label
        Me.txtSubEndPegNo = New System.Windows.Forms.TextBox
        Me.lblGrassHeight = New System.Windows.Forms.Label
        Me.txtGrassHeight = New System.Windows.Forms.TextBox
        Me.btnAddSubContract = New System.Windows.Forms.Button
        Me.btnSaveSubContract = New System.Windows.Forms.Button
        Me.btnDelSubContract = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstContract
        '
        Me.lstContract.Location = New System.Drawing.Point(8, 28)
        Me.lstContract.Size = New System.Drawing.Size(180, 420)
        Me.lstContract.IntegralHeight = False
        Me.lstContract.Name = "lstContract"
        '
        'lblContractList
        '
        Me.lblContractList.Location = New System.Drawing.Point(8, 8)
        Me.lblContractList.Size = New System.Drawing.Size(180, 18)
        Me.lblContractList.Text = "合同列表"
        Me.lblContractList.Name = "lblContractList"
        '
        'grpContract
        '
        Me.grpContract.Location = New System.Drawing.Point(196, 4)
        Me.grpContract.Size = New System.Drawing.Size(500, 370)
        Me.grpContract.Text = "合同信息"
        Me.grpContract.Name = "grpContract"
        '
        'lblContractName
        '
        Me.lblContractName.Location = New System.Drawing.Point(10, 25)
        Me.lblContractName.Size = New System.Drawing.Size(90, 18)
        Me.lblContractName.Text = "合同名称："
        Me.lblContractName.Name = "lblContractName"
        Me.grpContract.Controls.Add(Me.lblContractName)
        '
        'txtContractName
        '
        Me.txtContractName.Location = New System.Drawing.Point(100, 22)
        Me.txtContractName.Size = New System.Drawing.Size(150, 21)
        Me.txtContractName.TabIndex = 0
        Me.txtContractName.Name = "txtContractName"
        Me.grpContract.Controls.Add(Me.txtContractName)
        '
        'lblContractNo
        '
        Me.lblContractNo.Location = New System.Drawing.Point(10, 53)
        Me.lblContractNo.Size = New System.Drawing.Size(90, 18)
        Me.lblContractNo.Text = "合同编号："
        Me.lblContractNo.Name = "lblContractNo"
        Me.grpContract.Controls.Add(Me.lblContractNo)
        '
        'txtContractNo
        '
        Me.txtContractNo.Location = New System.Drawing.Point(100, 50)
        Me.txtContractNo.Size = New System.Drawing.Size(150, 21)
        Me.txtContractNo.TabIndex = 1
        Me.txtContractNo.Name = "txtContractNo"
        Me.grpContract.Controls.Add(Me.txtContractNo)
        '
        'lblContractType
        '
        Me.lblContractType.Location = New System.Drawing.Point(10, 81)
        Me.lblContractType.Size = New System.Drawing.Size(90, 18)
        Me.lblContractType.Text = "工程类型："
        Me.lblContractType.Name = "lblContractType"
        Me.grpContract.Controls.Add(Me.lblContractType)
        '
        'cboContractType
        '
        Me.cboContractType.Location = New System.Drawing.Point(100, 78)
        Me.cboContractType.Size = New System.Drawing.Size(150, 21)
        Me.cboContractType.TabIndex = 2
        Me.cboContractType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContractType.Name = "cboContractType"
        Me.grpContract.Controls.Add(Me.cboContractType)
        '
        'lblCorpName
        '
        Me.lblCorpName.Location = New System.Drawing.Point(10, 109)
        Me.lblCorpName.Size = New System.Drawing.Size(90, 18)
        Me.lblCorpName.Text = "建设单位："
        Me.lblCorpName.Name = "lblCorpName"
        Me.grpContract.Controls.Add(Me.lblCorpName)
        '
        'txtCorpName
        '
        Me.txtCorpName.Location = New System.Drawing.Point(100, 106)
        Me.txtCorpName.Size = New System.Drawing.Size(150, 21)
        Me.txtCorpName.TabIndex = 3
        Me.txtCorpName.Name = "txtCorpName"
        Me.grpContract.Controls.Add(Me.txtCorpName)
        '
        'lblContractor
        '
        Me.lblContractor.Location = New System.Drawing.Point(10, 137)
        Me.lblContractor.Size = New System.Drawing.Size(90, 18)
        Me.lblContractor.Text = "承包单位："
        Me.lblContractor.Name = "lblContractor"
        Me.grpContract.Controls.Add(Me.lblContractor)
        '
        'txtContractor
        '
        Me.txtContractor.Location = New System.Drawing.Point(100, 134)
        Me.txtContractor.Size = New System.Drawing.Size(150, 21)
        Me.txtContractor.TabIndex = 4
        Me.txtContractor.Name = "txtContractor"
        Me.grpContract.Controls.Add(Me.txtContractor)
        '
        'lblEngineer
        '
        Me.lblEngineer.Location = New System.Drawing.Point(10, 165)
        Me.lblEngineer.Size = New System.Drawing.Size(90, 18)
        Me.lblEngineer.Text = "监理工程师："
        Me.lblEngineer.Name = "lblEngineer"
        Me.grpContract.Controls.Add(Me.lblEngineer)
        '
        'txtEngineer
        '
        Me.txtEngineer.Location = New System.Drawing.Point(100, 162)
        Me.txtEngineer.Size = New System.Drawing.Size(150, 21)
        Me.txtEngineer.TabIndex = 5
        Me.txtEngineer.Name = "txtEngineer"
        Me.grpContract.Controls.Add(Me.txtEngineer)
        '
        'lblSuperEngineer
        '
        Me.lblSuperEngineer.Location = New System.Drawing.Point(10, 193)
        Me.lblSuperEngineer.Size = New System.Drawing.Size(90, 18)
        Me.lblSuperEngineer.Text = "总监理工程师："
        Me.lblSuperEngineer.Name = "lblSuperEngineer"
        Me.grpContract.Controls.Add(Me.lblSuperEngineer)
        '
        'txtSuperEngineer
        '
        Me.txtSuperEngineer.Location = New System.Drawing.Point(100, 190)
        Me.txtSuperEngineer.Size = New System.Drawing.Size(150, 21)
        Me.txtSuperEngineer.TabIndex = 6
        Me.txtSuperEngineer.Name = "txtSuperEngineer"
        Me.grpContract.Controls.Add(Me.txtSuperEngineer)
        '
        'lblBeginPegNo
        '
        Me.lblBeginPegNo.Location = New System.Drawing.Point(10, 221)
        Me.lblBeginPegNo.Size = New System.Drawing.Size(90, 18)
        Me.lblBeginPegNo.Text = "起点桩号："
        Me.lblBeginPegNo.Name = "lblBeginPegNo"
        Me.grpContract.Controls.Add(Me.lblBeginPegNo)
        '
        'txtBeginPegNo
        '
        Me.txtBeginPegNo.Location = New System.Drawing.Point(100, 218)
        Me.txtBeginPegNo.Size = New System.Drawing.Size(150, 21)
        Me.txtBeginPegNo.TabIndex = 7
        Me.txtBeginPegNo.Name = "txtBeginPegNo"
        Me.grpContract.Controls.Add(Me.txtBeginPegNo)
        '
        'lblEndPegNo
        '
        Me.lblEndPegNo.Location = New System.Drawing.Point(10, 249)
        Me.lblEndPegNo.Size = New System.Drawing.Size(90, 18)
        Me.lblEndPegNo.Text = "终点桩号："
        Me.lblEndPegNo.Name = "lblEndPegNo"
        Me.grpContract.Controls.Add(Me.lblEndPegNo)
        '
        'txtEndPegNo
        '
        Me.txtEndPegNo.Location = New System.Drawing.Point(100, 246)
        Me.txtEndPegNo.Size = New System.Drawing.Size(150, 21)
        Me.txtEndPegNo.TabIndex = 8
        Me.txtEndPegNo.Name = "txtEndPegNo"
        Me.grpContract.Controls.Add(Me.txtEndPegNo)
        '
        'lblBeginDate
        '
        Me.lblBeginDate.Location = New System.Drawing.Point(10, 277)
        Me.lblBeginDate.Size = New System.Drawing.Size(90, 18)
        Me.lblBeginDate.Text = "开工日期："
        Me.lblBeginDate.Name = "lblBeginDate"
        Me.grpContract.Controls.Add(Me.lblBeginDate)
        '
        'dtpBeginDate
        '
        Me.dtpBeginDate.Location = New System.Drawing.Point(100, 274)
        Me.dtpBeginDate.Size = New System.Drawing.Size(150, 21)
        Me.dtpBeginDate.TabIndex = 9
        Me.dtpBeginDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpBeginDate.Name = "dtpBeginDate"
        Me.grpContract.Controls.Add(Me.dtpBeginDate)
        '
        'lblEndDate
        '
        Me.lblEndDate.Location = New System.Drawing.Point(10, 305)
        Me.lblEndDate.Size = New System.Drawing.Size(90, 18)
        Me.lblEndDate.Text = "完工日期："
        Me.lblEndDate.Name = "lblEndDate"
        Me.grpContract.Controls.Add(Me.lblEndDate)
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Location = New System.Drawing.Point(100, 302)
        Me.dtpEndDate.Size = New System.Drawing.Size(150, 21)
        Me.dtpEndDate.TabIndex = 10
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.grpContract.Controls.Add(Me.dtpEndDate)
        '
        'lblFillType1
        '
        Me.lblFillType1.Location = New System.Drawing.Point(260, 25)
        Me.lblFillType1.Size = New System.Drawing.Size(80, 18)
        Me.lblFillType1.Text = "填方类型1："
        Me.lblFillType1.Name = "lblFillType1"
        Me.grpContract.Controls.Add(Me.lblFillType1)
        '
        'txtFillType1
        '
        Me.txtFillType1.Location = New System.Drawing.Point(340, 22)
        Me.txtFillType1.Size = New System.Drawing.Size(140, 21)
        Me.txtFillType1.TabIndex = 20
        Me.txtFillType1.Name = "txtFillType1"
        Me.grpContract.Controls.Add(Me.txtFillType1)
        '
        'lblFillType2
        '
        Me.lblFillType2.Location = New System.Drawing.Point(260, 53)
        Me.lblFillType2.Size = New System.Drawing.Size(80, 18)
        Me.lblFillType2.Text = "填方类型2："
        Me.lblFillType2.Name = "lblFillType2"
        Me.grpContract.Controls.Add(Me.lblFillType2)
        '
        'txtFillType2
        '
        Me.txtFillType2.Location = New System.Drawing.Point(340, 50)
        Me.txtFillType2.Size = New System.Drawing.Size(140, 21)
        Me.txtFillType2.TabIndex = 21
        Me.txtFillType2.Name = "txtFillType2"
        Me.grpContract.Controls.Add(Me.txtFillType2)
        '
        'lblFillType3
        '
        Me.lblFillType3.Location = New System.Drawing.Point(260, 81)
        Me.lblFillType3.Size = New System.Drawing.Size(80, 18)
        Me.lblFillType3.Text = "填方类型3："
        Me.lblFillType3.Name = "lblFillType3"
        Me.grpContract.Controls.Add(Me.lblFillType3)
        '
        'txtFillType3
        '
        Me.txtFillType3.Location = New System.Drawing.Point(340, 78)
        Me.txtFillType3.Size = New System.Drawing.Size(140, 21)
        Me.txtFillType3.TabIndex = 22
        Me.txtFillType3.Name = "txtFillType3"
        Me.grpContract.Controls.Add(Me.txtFillType3)
        '
        'lblFillType4
        '
        Me.lblFillType4.Location = New System.Drawing.Point(260, 109)
        Me.lblFillType4.Size = New System.Drawing.Size(80, 18)
        Me.lblFillType4.Text = "填方类型4："
        Me.lblFillType4.Name = "lblFillType4"
        Me.grpContract.Controls.Add(Me.lblFillType4)
        '
        'txtFillType4
        '
        Me.txtFillType4.Location = New System.Drawing.Point(340, 106)
        Me.txtFillType4.Size = New System.Drawing.Size(140, 21)
        Me.txtFillType4.TabIndex = 23
        Me.txtFillType4.Name = "txtFillType4"
        Me.grpContract.Controls.Add(Me.txtFillType4)
        '
        'lblDigType1
        '
        Me.lblDigType1.Location = New System.Drawing.Point(260, 137)
        Me.lblDigType1.Size = New System.Drawing.Size(80, 18)
        Me.lblDigType1.Text = "挖方类型1："
        Me.lblDigType1.Name = "lblDigType1"
        Me.grpContract.Controls.Add(Me.lblDigType1)
        '
        'txtDigType1
        '
        Me.txtDigType1.Location = New System.Drawing.Point(340, 134)
        Me.txtDigType1.Size = New System.Drawing.Size(140, 21)
        Me.txtDigType1.TabIndex = 24
        Me.txtDigType1.Name = "txtDigType1"
        Me.grpContract.Controls.Add(Me.txtDigType1)
        '
        'lblDigType2
        '
        Me.lblDigType2.Location = New System.Drawing.Point(260, 165)
        Me.lblDigType2.Size = New System.Drawing.Size(80, 18)
        Me.lblDigType2.Text = "挖方类型2："
        Me.lblDigType2.Name = "lblDigType2"
        Me.grpContract.Controls.Add(Me.lblDigType2)
        '
        'txtDigType2
        '
        Me.txtDigType2.Location = New System.Drawing.Point(340, 162)
        Me.txtDigType2.Size = New System.Drawing.Size(140, 21)
        Me.txtDigType2.TabIndex = 25
        Me.txtDigType2.Name = "txtDigType2"
        Me.grpContract.Controls.Add(Me.txtDigType2)
        '
        'lblDigType3
        '
        Me.lblDigType3.Location = New System.Drawing.Point(260, 193)
        Me.lblDigType3.Size = New System.Drawing.Size(80, 18)
        Me.lblDigType3.Text = "挖方类型3："
        Me.lblDigType3.Name = "lblDigType3"
        Me.grpContract.Controls.Add(Me.lblDigType3)
        '
        'txtDigType3
        '
        Me.txtDigType3.Location = New System.Drawing.Point(340, 190)
        Me.txtDigType3.Size = New System.Drawing.Size(140, 21)
        Me.txtDigType3.TabIndex = 26
        Me.txtDigType3.Name = "txtDigType3"
        Me.grpContract.Controls.Add(Me.txtDigType3)
        '
        'lblDigType4
        '
        Me.lblDigType4.Location = New System.Drawing.Point(260, 221)
        Me.lblDigType4.Size = New System.Drawing.Size(80, 18)
        Me.lblDigType4.Text = "挖方类型4："
        Me.lblDigType4.Name = "lblDigType4"
        Me.grpContract.Controls.Add(Me.lblDigType4)
        '
        'txtDigType4
        '
        Me.txtDigType4.Location = New System.Drawing.Point(340, 218)
        Me.txtDigType4.Size = New System.Drawing.Size(140, 21)
        Me.txtDigType4.TabIndex = 27
        Me.txtDigType4.Name = "txtDigType4"
        Me.grpContract.Controls.Add(Me.txtDigType4)
        '
        'btnAddContract
        '
        Me.btnAddContract.Location = New System.Drawing.Point(270, 330)
        Me.btnAddContract.Size = New System.Drawing.Size(70, 26)
        Me.btnAddContract.Text = "新增合同"
        Me.btnAddContract.Name = "btnAddContract"
        Me.grpContract.Controls.Add(Me.btnAddContract)
        '
        'btnSaveContract
        '
        Me.btnSaveContract.Location = New System.Drawing.Point(346, 330)
        Me.btnSaveContract.Size = New System.Drawing.Size(70, 26)
        Me.btnSaveContract.Text = "保存合同"
        Me.btnSaveContract.Name = "btnSaveContract"
        Me.grpContract.Controls.Add(Me.btnSaveContract)
        '
        'btnDelContract
        '
        Me.btnDelContract.Location = New System.Drawing.Point(422, 330)
        Me.btnDelContract.Size = New System.Drawing.Size(70, 26)
        Me.btnDelContract.Text = "删除合同"
        Me.btnDelContract.Name = "btnDelContract"
        Me.grpContract.Controls.Add(Me.btnDelContract)
        '
        'grpSubContract
        '
        Me.grpSubContract.Location = New System.Drawing.Point(704, 4)
        Me.grpSubContract.Size = New System.Drawing.Size(270, 370)
        Me.grpSubContract.Text = "路段信息"
        Me.grpSubContract.Name = "grpSubContract"
        '
        'lstSubContract
        '
        Me.lstSubContract.Location = New System.Drawing.Point(10, 20)
        Me.lstSubContract.Size = New System.Drawing.Size(250, 160)
        Me.lstSubContract.IntegralHeight = False
        Me.lstSubContract.Name = "lstSubContract"
        Me.grpSubContract.Controls.Add(Me.lstSubContract)
        '
        'lblSubContractName
        '
        Me.lblSubContractName.Location = New System.Drawing.Point(10, 193)
        Me.lblSubContractName.Size = New System.Drawing.Size(90, 18)
        Me.lblSubContractName.Text = "路段名称："
        Me.lblSubContractName.Name = "lblSubContractName"
        Me.grpSubContract.Controls.Add(Me.lblSubContractName)
        '
        'txtSubContractName
        '
        Me.txtSubContractName.Location = New System.Drawing.Point(100, 190)
        Me.txtSubContractName.Size = New System.Drawing.Size(150, 21)
        Me.txtSubContractName.TabIndex = 40
        Me.txtSubContractName.Name = "txtSubContractName"
        Me.grpSubContract.Controls.Add(Me.txtSubContractName)
        '
        'lblSubBeginPegNo
        '
        Me.lblSubBeginPegNo.Location = New System.Drawing.Point(10, 221)
        Me.lblSubBeginPegNo.Size = New System.Drawing.Size(90, 18)
        Me.lblSubBeginPegNo.Text = "起点桩号："
        Me.lblSubBeginPegNo.Name = "lblSubBeginPegNo"
        Me.grpSubContract.Controls.Add(Me.lblSubBeginPegNo)
        '
        'txtSubBeginPegNo
        '
        Me.txtSubBeginPegNo.Location = New System.Drawing.Point(100, 218)
        Me.txtSubBeginPegNo.Size = New System.Drawing.Size(150, 21)
        Me.txtSubBeginPegNo.TabIndex = 41
        Me.txtSubBeginPegNo.Name = "txtSubBeginPegNo"
        Me.grpSubContract.Controls.Add(Me.txtSubBeginPegNo)
        '
        'lblSubEndPegNo
        '
        Me.lblSubEndPegNo.Location = New System.Drawing.Point(10, 249)
        Me.lblSubEndPegNo.Size = New System.Drawing.Size(90, 18)
        Me.lblSubEndPegNo.Text = "终点桩号："
        Me.lblSubEndPegNo.Name = "lblSubEndPegNo"
        Me.grpSubContract.Controls.Add(Me.lblSubEndPegNo)
        '
        'txtSubEndPegNo
        '
        Me.txtSubEndPegNo.Location = New System.Drawing.Point(100, 246)
        Me.txtSubEndPegNo.Size = New System.Drawing.Size(150, 21)
        Me.txtSubEndPegNo.TabIndex = 42
        Me.txtSubEndPegNo.Name = "txtSubEndPegNo"
        Me.grpSubContract.Controls.Add(Me.txtSubEndPegNo)
        '
        'lblGrassHeight
        '
        Me.lblGrassHeight.Location = New System.Drawing.Point(10, 277)
        Me.lblGrassHeight.Size = New System.Drawing.Size(90, 18)
        Me.lblGrassHeight.Text = "草皮厚度(m)："
        Me.lblGrassHeight.Name = "lblGrassHeight"
        Me.grpSubContract.Controls.Add(Me.lblGrassHeight)
        '
        'txtGrassHeight
        '
        Me.txtGrassHeight.Location = New System.Drawing.Point(100, 274)
        Me.txtGrassHeight.Size = New System.Drawing.Size(150, 21)
        Me.txtGrassHeight.TabIndex = 43
        Me.txtGrassHeight.Name = "txtGrassHeight"
        Me.grpSubContract.Controls.Add(Me.txtGrassHeight)
        '
        'btnAddSubContract
        '
        Me.btnAddSubContract.Location = New System.Drawing.Point(10, 330)
        Me.btnAddSubContract.Size = New System.Drawing.Size(78, 26)
        Me.btnAddSubContract.Text = "新增路段"
        Me.btnAddSubContract.Name = "btnAddSubContract"
        Me.grpSubContract.Controls.Add(Me.btnAddSubContract)
        '
        'btnSaveSubContract
        '
        Me.btnSaveSubContract.Location = New System.Drawing.Point(94, 330)
        Me.btnSaveSubContract.Size = New System.Drawing.Size(78, 26)
        Me.btnSaveSubContract.Text = "保存路段"
        Me.btnSaveSubContract.Name = "btnSaveSubContract"
        Me.grpSubContract.Controls.Add(Me.btnSaveSubContract)
        '
        'btnDelSubContract
        '
        Me.btnDelSubContract.Location = New System.Drawing.Point(178, 330)
        Me.btnDelSubContract.Size = New System.Drawing.Size(78, 26)
        Me.btnDelSubContract.Text = "删除路段"
        Me.btnDelSubContract.Name = "btnDelSubContract"
        Me.grpSubContract.Controls.Add(Me.btnDelSubContract)
        '
        'CBaseInfo_Frm
        '
        Me.Controls.Add(Me.lstContract)
        Me.Controls.Add(Me.lblContractList)
        Me.Controls.Add(Me.grpContract)
        Me.Controls.Add(Me.grpSubContract)
        Me.Name = "CBaseInfo_Frm"
        Me.Size = New System.Drawing.Size(980, 460)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstContract As System.Windows.Forms.ListBox
    Friend WithEvents lblContractList As System.Windows.Forms.Label
    Friend WithEvents grpContract As System.Windows.Forms.GroupBox
    Friend WithEvents lblContractName As System.Windows.Forms.Label
    Friend WithEvents txtContractName As System.Windows.Forms.TextBox
    Friend WithEvents lblContractNo As System.Windows.Forms.Label
    Friend WithEvents txtContractNo As System.Windows.Forms.TextBox
    Friend WithEvents lblContractType As System.Windows.Forms.Label
    Friend WithEvents cboContractType As System.Windows.Forms.ComboBox
    Friend WithEvents lblCorpName As System.Windows.Forms.Label
    Friend WithEvents txtCorpName As System.Windows.Forms.TextBox
    Friend WithEvents lblContractor As System.Windows.Forms.Label
    Friend WithEvents txtContractor As System.Windows.Forms.TextBox
    Friend WithEvents lblEngineer As System.Windows.Forms.Label
    Friend WithEvents txtEngineer As System.Windows.Forms.TextBox
    Friend WithEvents lblSuperEngineer As System.Windows.Forms.Label
    Friend WithEvents txtSuperEngineer As System.Windows.Forms.TextBox
    Friend WithEvents lblBeginPegNo As System.Windows.Forms.Label
    Friend WithEvents txtBeginPegNo As System.Windows.Forms.TextBox
    Friend WithEvents lblEndPegNo As System.Windows.Forms.Label
    Friend WithEvents txtEndPegNo As System.Windows.Forms.TextBox
    Friend WithEvents lblBeginDate As System.Windows.Forms.Label
    Friend WithEvents dtpBeginDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblFillType1 As System.Windows.Forms.Label
    Friend WithEvents txtFillType1 As System.Windows.Forms.TextBox
    Friend WithEvents lblFillType2 As System.Windows.Forms.Label
    Friend WithEvents txtFillType2 As System.Windows.Forms.TextBox
    Friend WithEvents lblFillType3 As System.Windows.Forms.Label
    Friend WithEvents txtFillType3 As System.Windows.Forms.TextBox
    Friend WithEvents lblFillType4 As System.Windows.Forms.Label
    Friend WithEvents txtFillType4 As System.Windows.Forms.TextBox
    Friend WithEvents lblDigType1 As System.Windows.Forms.Label
    Friend WithEvents txtDigType1 As System.Windows.Forms.TextBox
    Friend WithEvents lblDigType2 As System.Windows.Forms.Label
    Friend WithEvents txtDigType2 As System.Windows.Forms.TextBox
    Friend WithEvents lblDigType3 As System.Windows.Forms.Label
    Friend WithEvents txtDigType3 As System.Windows.Forms.TextBox
    Friend WithEvents lblDigType4 As System.Windows.Forms.Label
    Friend WithEvents txtDigType4 As System.Windows.Forms.TextBox
    Friend WithEvents btnAddContract As System.Windows.Forms.Button
    Friend WithEvents btnSaveContract As System.Windows.Forms.Button
    Friend WithEvents btnDelContract As System.Windows.Forms.Button
    Friend WithEvents grpSubContract As System.Windows.Forms.GroupBox
    Friend WithEvents lstSubContract As System.Windows.Forms.ListBox
    Friend WithEvents lblSubContractName As System.Windows.Forms.Label
    Friend WithEvents txtSubContractName As System.Windows.Forms.TextBox
    Friend WithEvents lblSubBeginPegNo As System.Windows.Forms.Label
    Friend WithEvents txtSubBeginPegNo As System.Windows.Forms.TextBox
    Friend WithEvents lblSubEndPegNo As System.Windows.Forms.Label
    Friend WithEvents txtSubEndPegNo As System.Windows.Forms.TextBox
    Friend WithEvents lblGrassHeight As System.Windows.Forms.Label
    Friend WithEvents txtGrassHeight As System.Windows.Forms.TextBox
    Friend WithEvents btnAddSubContract As System.Windows.Forms.Button
    Friend WithEvents btnSaveSubContract As System.Windows.Forms.Button
    Friend WithEvents btnDelSubContract As System.Windows.Forms.Button
End Class
End Namespace
