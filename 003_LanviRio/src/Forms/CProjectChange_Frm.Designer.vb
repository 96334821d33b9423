Namespace Forms
Partial Class CProjectChange_Frm
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    ''注意:  以下过程是 Windows 窗体设计器所必需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.btnAddRow = New System.Windows.Forms.Button
        Me.btnDelRow = New System.Windows.Forms.Button
        Me.lblContract = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.dgvProChange = New System.Windows.Forms.DataGridView
        Me.pnlTop.SuspendLayout()
        CType(Me.dgvProChange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblContract)
        Me.pnlTop.Controls.Add(Me.btnSave)
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.pnlTop.Controls.Add(Me.btnAddRow)
        Me.pnlTop.Controls.Add(Me.btnDelRow)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(800, 36)
        Me.pnlTop.TabIndex = 0
        '
        'lblContract
        '
        Me.lblContract.Location = New System.Drawing.Point(8, 10)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.Size = New System.Drawing.Size(300, 18)
        Me.lblContract.Text = "合同："
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(320, 5)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 26)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "保存"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(408, 5)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(80, 26)
        Me.btnRefresh.TabIndex = 2
        Me.btnRefresh.Text = "刷新"
        '
        'btnAddRow
        '
        Me.btnAddRow.Location = New System.Drawing.Point(496, 5)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(80, 26)
        Me.btnAddRow.Text = "添加行"
        '
        'btnDelRow
        '
        Me.btnDelRow.Location = New System.Drawing.Point(584, 5)
        Me.btnDelRow.Name = "btnDelRow"
        Me.btnDelRow.Size = New System.Drawing.Size(80, 26)
        Me.btnDelRow.Text = "删除行"
        '
        'dgvProChange
        '
        Me.dgvProChange.AllowUserToAddRows = False
        Me.dgvProChange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProChange.Location = New System.Drawing.Point(0, 36)
        Me.dgvProChange.Name = "dgvProChange"
        Me.dgvProChange.Size = New System.Drawing.Size(800, 444)
        Me.dgvProChange.TabIndex = 3
        '
        'CProjectChange_Frm
        '
        Me.Controls.Add(Me.dgvProChange)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "CProjectChange_Frm"
        Me.Size = New System.Drawing.Size(800, 480)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.dgvProChange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblContract As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents btnDelRow As System.Windows.Forms.Button
    Friend WithEvents dgvProChange As System.Windows.Forms.DataGridView
End Class
End Namespace
