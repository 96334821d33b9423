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
End Class
End Namespace
