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
        Me.btnBaseInfo = New System.Windows.Forms.Button
        Me.btnPeg = New System.Windows.Forms.Button
        Me.btnDesign = New System.Windows.Forms.Button
        Me.btnCLine = New System.Windows.Forms.Button
        Me.btnProChange = New System.Windows.Forms.Button
        Me.btnOutput = New System.Windows.Forms.Button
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
        Me.pnlButtons.Controls.Add(Me.btnBaseInfo)
        Me.pnlButtons.Controls.Add(Me.btnPeg)
        Me.pnlButtons.Controls.Add(Me.btnDesign)
        Me.pnlButtons.Controls.Add(Me.btnCLine)
        Me.pnlButtons.Controls.Add(Me.btnProChange)
        Me.pnlButtons.Controls.Add(Me.btnOutput)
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
        'btnBaseInfo
        '
        Me.btnBaseInfo.Location = New System.Drawing.Point(24, 72)
        Me.btnBaseInfo.Name = "btnBaseInfo"
        Me.btnBaseInfo.Size = New System.Drawing.Size(150, 26)
        Me.btnBaseInfo.TabIndex = 1
        Me.btnBaseInfo.Text = "基本信息"
        '
        'btnPeg
        '
        Me.btnPeg.Location = New System.Drawing.Point(24, 104)
        Me.btnPeg.Name = "btnPeg"
        Me.btnPeg.Size = New System.Drawing.Size(150, 26)
        Me.btnPeg.TabIndex = 2
        Me.btnPeg.Text = "中桩管理"
        '
        'btnDesign
        '
        Me.btnDesign.Location = New System.Drawing.Point(24, 136)
        Me.btnDesign.Name = "btnDesign"
        Me.btnDesign.Size = New System.Drawing.Size(150, 26)
        Me.btnDesign.TabIndex = 3
        Me.btnDesign.Text = "设计线"
        '
        'btnCLine
        '
        Me.btnCLine.Location = New System.Drawing.Point(24, 168)
        Me.btnCLine.Name = "btnCLine"
        Me.btnCLine.Size = New System.Drawing.Size(150, 26)
        Me.btnCLine.TabIndex = 4
        Me.btnCLine.Text = "施工线"
        '
        'btnProChange
        '
        Me.btnProChange.Location = New System.Drawing.Point(24, 200)
        Me.btnProChange.Name = "btnProChange"
        Me.btnProChange.Size = New System.Drawing.Size(150, 26)
        Me.btnProChange.TabIndex = 5
        Me.btnProChange.Text = "工程变更"
        '
        'btnOutput
        '
        Me.btnOutput.Location = New System.Drawing.Point(24, 232)
        Me.btnOutput.Name = "btnOutput"
        Me.btnOutput.Size = New System.Drawing.Size(150, 26)
        Me.btnOutput.TabIndex = 6
        Me.btnOutput.Text = "报表与图形输出"
        '
        'btnExportBackup
        '
        Me.btnExportBackup.Location = New System.Drawing.Point(24, 280)
        Me.btnExportBackup.Name = "btnExportBackup"
        Me.btnExportBackup.Size = New System.Drawing.Size(150, 26)
        Me.btnExportBackup.TabIndex = 7
        Me.btnExportBackup.Text = "导出工程备份..."
        '
        'btnImportBackup
        '
        Me.btnImportBackup.Location = New System.Drawing.Point(24, 312)
        Me.btnImportBackup.Name = "btnImportBackup"
        Me.btnImportBackup.Size = New System.Drawing.Size(150, 26)
        Me.btnImportBackup.TabIndex = 8
        Me.btnImportBackup.Text = "导入工程备份..."
        '
        'btnImportOldBackup
        '
        Me.btnImportOldBackup.Location = New System.Drawing.Point(24, 344)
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
    Friend WithEvents btnBaseInfo As System.Windows.Forms.Button
    Friend WithEvents btnPeg As System.Windows.Forms.Button
    Friend WithEvents btnDesign As System.Windows.Forms.Button
    Friend WithEvents btnCLine As System.Windows.Forms.Button
    Friend WithEvents btnProChange As System.Windows.Forms.Button
    Friend WithEvents btnOutput As System.Windows.Forms.Button
    Friend WithEvents btnExportBackup As System.Windows.Forms.Button
    Friend WithEvents btnImportBackup As System.Windows.Forms.Button
    Friend WithEvents btnImportOldBackup As System.Windows.Forms.Button
End Class
End Namespace
