Namespace Forms
Partial Class CProjectTree_Frm
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    ''注意:  以下过程是 Windows 窗体设计器所必需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tvwProject = New System.Windows.Forms.TreeView
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.lblCurrent = New System.Windows.Forms.Label
        Me.btnExportBackup = New System.Windows.Forms.Button
        Me.btnImportBackup = New System.Windows.Forms.Button
        Me.btnImportOldBackup = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvwProject
        '
        Me.tvwProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwProject.HideSelection = False
        Me.tvwProject.Location = New System.Drawing.Point(0, 0)
        Me.tvwProject.Name = "tvwProject"
        Me.tvwProject.Size = New System.Drawing.Size(440, 480)
        Me.tvwProject.TabIndex = 0
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.lblCurrent)
        Me.pnlButtons.Controls.Add(Me.btnExportBackup)
        Me.pnlButtons.Controls.Add(Me.btnImportBackup)
        Me.pnlButtons.Controls.Add(Me.btnImportOldBackup)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlButtons.Location = New System.Drawing.Point(440, 0)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(200, 480)
        Me.pnlButtons.TabIndex = 1
        '
        'lblCurrent
        '
        Me.lblCurrent.Location = New System.Drawing.Point(12, 8)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(180, 56)
        Me.lblCurrent.Text = ""
        '
        'btnExportBackup
        '
        Me.btnExportBackup.Location = New System.Drawing.Point(24, 72)
        Me.btnExportBackup.Name = "btnExportBackup"
        Me.btnExportBackup.Size = New System.Drawing.Size(150, 26)
        Me.btnExportBackup.TabIndex = 7
        Me.btnExportBackup.Text = "导出工程备份..."
        '
        'btnImportBackup
        '
        Me.btnImportBackup.Location = New System.Drawing.Point(24, 104)
        Me.btnImportBackup.Name = "btnImportBackup"
        Me.btnImportBackup.Size = New System.Drawing.Size(150, 26)
        Me.btnImportBackup.TabIndex = 8
        Me.btnImportBackup.Text = "导入工程备份..."
        '
        'btnImportOldBackup
        '
        Me.btnImportOldBackup.Location = New System.Drawing.Point(24, 136)
        Me.btnImportOldBackup.Name = "btnImportOldBackup"
        Me.btnImportOldBackup.Size = New System.Drawing.Size(150, 26)
        Me.btnImportOldBackup.TabIndex = 9
        Me.btnImportOldBackup.Text = "导入旧版备份数据库..."
        '
        'CProjectTree_Frm
        '
        Me.Controls.Add(Me.tvwProject)
        Me.Controls.Add(Me.pnlButtons)
        Me.Name = "CProjectTree_Frm"
        Me.Size = New System.Drawing.Size(640, 480)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tvwProject As System.Windows.Forms.TreeView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents lblCurrent As System.Windows.Forms.Label
    Friend WithEvents btnExportBackup As System.Windows.Forms.Button
    Friend WithEvents btnImportBackup As System.Windows.Forms.Button
    Friend WithEvents btnImportOldBackup As System.Windows.Forms.Button
End Class
End Namespace
