Namespace Forms
Partial Class CMain_Frm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''注意:  以下过程是 Windows 窗体设计器所必需的
    ''可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuSystem = New System.Windows.Forms.MenuItem
        Me.mnuChangePwd = New System.Windows.Forms.MenuItem
        Me.mnuOperator = New System.Windows.Forms.MenuItem
        Me.mnuReLogin = New System.Windows.Forms.MenuItem
        Me.mnuSep1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuProject = New System.Windows.Forms.MenuItem
        Me.mnuProjectTree = New System.Windows.Forms.MenuItem
        Me.mnuBaseInfo = New System.Windows.Forms.MenuItem
        Me.mnuPeg = New System.Windows.Forms.MenuItem
        Me.mnuProChange = New System.Windows.Forms.MenuItem
        Me.mnuSep2 = New System.Windows.Forms.MenuItem
        Me.mnuExportBackup = New System.Windows.Forms.MenuItem
        Me.mnuImportBackup = New System.Windows.Forms.MenuItem
        Me.mnuImportOldBackup = New System.Windows.Forms.MenuItem
        Me.mnuDesign = New System.Windows.Forms.MenuItem
        Me.mnuDesignLine = New System.Windows.Forms.MenuItem
        Me.mnuConstruct = New System.Windows.Forms.MenuItem
        Me.mnuCLine = New System.Windows.Forms.MenuItem
        Me.mnuOutputMain = New System.Windows.Forms.MenuItem
        Me.mnuOutput = New System.Windows.Forms.MenuItem
        Me.tbrMain = New System.Windows.Forms.ToolBar
        Me.tbbProjectTree = New System.Windows.Forms.ToolBarButton
        Me.tbbBaseInfo = New System.Windows.Forms.ToolBarButton
        Me.tbbPeg = New System.Windows.Forms.ToolBarButton
        Me.tbbDesign = New System.Windows.Forms.ToolBarButton
        Me.tbbCLine = New System.Windows.Forms.ToolBarButton
        Me.tbbProChange = New System.Windows.Forms.ToolBarButton
        Me.tbbOutput = New System.Windows.Forms.ToolBarButton
        Me.sbMain = New System.Windows.Forms.StatusBar
        Me.sbCurInfo = New System.Windows.Forms.StatusBarPanel
        Me.sbOperator = New System.Windows.Forms.StatusBarPanel
        Me.ucProcess = New System.Windows.Forms.ProgressBar
        Me.pnlDesk = New System.Windows.Forms.Panel
        CType(Me.sbCurInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbOperator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSystem, Me.mnuProject, Me.mnuDesign, Me.mnuConstruct, Me.mnuOutputMain})
        '
        'mnuSystem
        '
        Me.mnuSystem.Index = 0
        Me.mnuSystem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuChangePwd, Me.mnuOperator, Me.mnuReLogin, Me.mnuSep1, Me.mnuExit})
        Me.mnuSystem.Text = "系统(&S)"
        Me.mnuChangePwd.Index = 0
        Me.mnuChangePwd.Text = "修改密码(&P)"
        Me.mnuOperator.Index = 1
        Me.mnuOperator.Text = "操作员管理(&O)"
        Me.mnuReLogin.Index = 2
        Me.mnuReLogin.Text = "重新登录(&L)"
        Me.mnuSep1.Index = 3
        Me.mnuSep1.Text = "-"
        Me.mnuExit.Index = 4
        Me.mnuExit.Text = "退出(&X)"
        '
        'mnuProject
        '
        Me.mnuProject.Index = 1
        Me.mnuProject.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuProjectTree, Me.mnuBaseInfo, Me.mnuPeg, Me.mnuProChange, Me.mnuSep2, Me.mnuExportBackup, Me.mnuImportBackup, Me.mnuImportOldBackup})
        Me.mnuProject.Text = "工程(&P)"
        Me.mnuProjectTree.Index = 0
        Me.mnuProjectTree.Text = "工程管理(&T)"
        Me.mnuBaseInfo.Index = 1
        Me.mnuBaseInfo.Text = "基本信息(&B)"
        Me.mnuPeg.Index = 2
        Me.mnuPeg.Text = "中桩管理(&G)"
        Me.mnuProChange.Index = 3
        Me.mnuProChange.Text = "工程变更(&C)"
        Me.mnuSep2.Index = 4
        Me.mnuSep2.Text = "-"
        Me.mnuExportBackup.Index = 5
        Me.mnuExportBackup.Text = "导出工程备份(&E)..."
        Me.mnuImportBackup.Index = 6
        Me.mnuImportBackup.Text = "导入工程备份(&I)..."
        Me.mnuImportOldBackup.Index = 7
        Me.mnuImportOldBackup.Text = "导入旧版备份数据库(&O)..."
        '
        'mnuDesign
        '
        Me.mnuDesign.Index = 2
        Me.mnuDesign.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDesignLine})
        Me.mnuDesign.Text = "设计(&D)"
        Me.mnuDesignLine.Index = 0
        Me.mnuDesignLine.Text = "设计线(&D)"
        '
        'mnuConstruct
        '
        Me.mnuConstruct.Index = 3
        Me.mnuConstruct.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCLine})
        Me.mnuConstruct.Text = "施工(&C)"
        Me.mnuCLine.Index = 0
        Me.mnuCLine.Text = "施工线(&C)"
        '
        'mnuOutputMain
        '
        Me.mnuOutputMain.Index = 4
        Me.mnuOutputMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOutput})
        Me.mnuOutputMain.Text = "输出(&O)"
        Me.mnuOutput.Index = 0
        Me.mnuOutput.Text = "报表与图形输出(&O)"
        '
        'tbrMain
        '
        Me.tbrMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbrMain.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbProjectTree, Me.tbbBaseInfo, Me.tbbPeg, Me.tbbDesign, Me.tbbCLine, Me.tbbProChange, Me.tbbOutput})
        Me.tbrMain.ButtonSize = New System.Drawing.Size(72, 24)
        Me.tbrMain.DropDownArrows = True
        Me.tbrMain.Location = New System.Drawing.Point(0, 0)
        Me.tbrMain.Name = "tbrMain"
        Me.tbrMain.ShowToolTips = True
        Me.tbrMain.Size = New System.Drawing.Size(792, 28)
        Me.tbrMain.TabIndex = 0
        Me.tbrMain.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.tbbProjectTree.Text = "工程管理"
        Me.tbbBaseInfo.Text = "基本信息"
        Me.tbbPeg.Text = "中桩管理"
        Me.tbbDesign.Text = "设计线"
        Me.tbbCLine.Text = "施工线"
        Me.tbbProChange.Text = "工程变更"
        Me.tbbOutput.Text = "输出"
        '
        'sbMain
        '
        Me.sbMain.Location = New System.Drawing.Point(0, 550)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbCurInfo, Me.sbOperator})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(792, 22)
        Me.sbMain.TabIndex = 3
        Me.sbCurInfo.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbCurInfo.Text = "就绪"
        Me.sbOperator.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbOperator.Text = "操作员："
        '
        'ucProcess
        '
        Me.ucProcess.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucProcess.Location = New System.Drawing.Point(0, 536)
        Me.ucProcess.Name = "ucProcess"
        Me.ucProcess.Size = New System.Drawing.Size(792, 14)
        Me.ucProcess.TabIndex = 2
        '
        'pnlDesk
        '
        Me.pnlDesk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDesk.Location = New System.Drawing.Point(0, 28)
        Me.pnlDesk.Name = "pnlDesk"
        Me.pnlDesk.Size = New System.Drawing.Size(792, 508)
        Me.pnlDesk.TabIndex = 1
        '
        'CMain_Frm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.pnlDesk)
        Me.Controls.Add(Me.ucProcess)
        Me.Controls.Add(Me.tbrMain)
        Me.Controls.Add(Me.sbMain)
        Me.Menu = Me.mnuMain
        Me.Name = "CMain_Frm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CMain_Frm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.sbCurInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbOperator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSystem As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangePwd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOperator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReLogin As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProjectTree As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBaseInfo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPeg As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProChange As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExportBackup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportBackup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportOldBackup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDesign As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDesignLine As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConstruct As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCLine As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOutputMain As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOutput As System.Windows.Forms.MenuItem
    Friend WithEvents tbrMain As System.Windows.Forms.ToolBar
    Friend WithEvents tbbProjectTree As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbBaseInfo As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPeg As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDesign As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbProChange As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOutput As System.Windows.Forms.ToolBarButton
    Friend WithEvents sbMain As System.Windows.Forms.StatusBar
    Friend WithEvents sbCurInfo As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbOperator As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ucProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlDesk As System.Windows.Forms.Panel
End Class
End Namespace
