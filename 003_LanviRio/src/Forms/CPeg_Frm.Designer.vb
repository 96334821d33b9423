Namespace Forms
Partial Class CPeg_Frm
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    ''注意:  以下过程是 Windows 窗体设计器所必需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.btnAddRow = New System.Windows.Forms.Button
        Me.btnDelRow = New System.Windows.Forms.Button
        Me.lblSubContract = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCalMile = New System.Windows.Forms.Button
        Me.btnCalHeight = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.tabPeg = New System.Windows.Forms.TabControl
        Me.tpgPeg = New System.Windows.Forms.TabPage
        Me.dgvPeg = New System.Windows.Forms.DataGridView
        Me.tpgSlopePeg = New System.Windows.Forms.TabPage
        Me.dgvSlopePeg = New System.Windows.Forms.DataGridView
        Me.pnlTop.SuspendLayout()
        Me.tabPeg.SuspendLayout()
        Me.tpgPeg.SuspendLayout()
        Me.tpgSlopePeg.SuspendLayout()
        CType(Me.dgvPeg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSlopePeg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblSubContract)
        Me.pnlTop.Controls.Add(Me.btnSave)
        Me.pnlTop.Controls.Add(Me.btnCalMile)
        Me.pnlTop.Controls.Add(Me.btnCalHeight)
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.pnlTop.Controls.Add(Me.btnAddRow)
        Me.pnlTop.Controls.Add(Me.btnDelRow)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(800, 36)
        Me.pnlTop.TabIndex = 0
        '
        'lblSubContract
        '
        Me.lblSubContract.Location = New System.Drawing.Point(8, 10)
        Me.lblSubContract.Name = "lblSubContract"
        Me.lblSubContract.Size = New System.Drawing.Size(300, 18)
        Me.lblSubContract.Text = "路段："
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(320, 5)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 26)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "保存"
        '
        'btnCalMile
        '
        Me.btnCalMile.Location = New System.Drawing.Point(408, 5)
        Me.btnCalMile.Name = "btnCalMile"
        Me.btnCalMile.Size = New System.Drawing.Size(90, 26)
        Me.btnCalMile.TabIndex = 2
        Me.btnCalMile.Text = "计算里程"
        '
        'btnCalHeight
        '
        Me.btnCalHeight.Location = New System.Drawing.Point(506, 5)
        Me.btnCalHeight.Name = "btnCalHeight"
        Me.btnCalHeight.Size = New System.Drawing.Size(110, 26)
        Me.btnCalHeight.TabIndex = 3
        Me.btnCalHeight.Text = "计算设计高程"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(624, 5)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(80, 26)
        Me.btnRefresh.TabIndex = 4
        Me.btnRefresh.Text = "刷新"
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(712, 5)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(80, 26)
        Me.btnAddRow.Text = "添加行"
        '
        'btnDelRow
        '
        Me.btnDelRow.Location = New System.Drawing.Point(800, 5)
        Me.btnDelRow.Name = "btnDelRow"
        Me.btnDelRow.Size = New System.Drawing.Size(80, 26)
        Me.btnDelRow.Text = "删除行"
        '
        'tabPeg
        '
        Me.tabPeg.Controls.Add(Me.tpgPeg)
        Me.tabPeg.Controls.Add(Me.tpgSlopePeg)
        Me.tabPeg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabPeg.Location = New System.Drawing.Point(0, 36)
        Me.tabPeg.Name = "tabPeg"
        Me.tabPeg.SelectedIndex = 0
        Me.tabPeg.Size = New System.Drawing.Size(800, 444)
        Me.tabPeg.TabIndex = 5
        '
        'tpgPeg
        '
        Me.tpgPeg.Controls.Add(Me.dgvPeg)
        Me.tpgPeg.Name = "tpgPeg"
        Me.tpgPeg.Text = "中桩"
        '
        'dgvPeg
        '
        Me.dgvPeg.AllowUserToAddRows = False
        Me.dgvPeg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPeg.Name = "dgvPeg"
        Me.dgvPeg.TabIndex = 0
        '
        'tpgSlopePeg
        '
        Me.tpgSlopePeg.Controls.Add(Me.dgvSlopePeg)
        Me.tpgSlopePeg.Name = "tpgSlopePeg"
        Me.tpgSlopePeg.Text = "变坡点"
        '
        'dgvSlopePeg
        '
        Me.dgvSlopePeg.AllowUserToAddRows = False
        Me.dgvSlopePeg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSlopePeg.Name = "dgvSlopePeg"
        Me.dgvSlopePeg.TabIndex = 0
        '
        'CPeg_Frm
        '
        Me.Controls.Add(Me.tabPeg)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "CPeg_Frm"
        Me.Size = New System.Drawing.Size(800, 480)
        Me.pnlTop.ResumeLayout(False)
        Me.tabPeg.ResumeLayout(False)
        Me.tpgPeg.ResumeLayout(False)
        Me.tpgSlopePeg.ResumeLayout(False)
        CType(Me.dgvPeg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSlopePeg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblSubContract As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCalMile As System.Windows.Forms.Button
    Friend WithEvents btnCalHeight As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents btnDelRow As System.Windows.Forms.Button
    Friend WithEvents tabPeg As System.Windows.Forms.TabControl
    Friend WithEvents tpgPeg As System.Windows.Forms.TabPage
    Friend WithEvents dgvPeg As System.Windows.Forms.DataGridView
    Friend WithEvents tpgSlopePeg As System.Windows.Forms.TabPage
    Friend WithEvents dgvSlopePeg As System.Windows.Forms.DataGridView
End Class
End Namespace
