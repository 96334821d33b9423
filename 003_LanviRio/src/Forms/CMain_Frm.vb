Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Main.modMain

Namespace Forms
    ''' <summary>
    ''' 主窗体：菜单和工具栏打开各模块，模块在 pnlDesk 中显示，ucProcess 为进度条，sbCurInfo 为状态栏信息
    ''' </summary>
    Public Class CMain_Frm
        ''' <summary>
        ''' Set only in ShowOutput. The output module's ini files are saved on closing only if this
        ''' module was shown.
        ''' </summary>
        Private mblnOutputOpened As Boolean = False

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Refreshes the caption and operator first, then opens the project tree as the first
        ''' module.
        ''' </summary>
        Private Sub CMain_Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            RefreshInfo()
            ShowProjectTree()
        End Sub

        ''刷新标题、操作员和权限
        Public Sub RefreshInfo()
            ' Also called after a re-login, so the operator name and the user-management menu
            ' match the new operator.
            Me.Text = CCaption.APPLICATION_CAPTION
            sbOperator.Text = "操作员：" & gobjOperator.OperatorName
            mnuOperator.Enabled = gobjOperator.isSysManager
        End Sub

        ''当前合同/路段是否可用
        Private Function CheckCurrent(ByVal pNeedSubContract As Boolean) As Boolean
            ' A contract is always required, and a section only when pNeedSubContract is True. For
            ' example, ShowProChange passes False, so a contract alone is enough.
            If gobjOperator.CurContract Is Nothing OrElse (pNeedSubContract AndAlso gobjOperator.CurSubContract Is Nothing) Then
                MessageBox.Show(IIf(pNeedSubContract, "请先在工程管理中选择一个路段！", "请先在工程管理中选择一个合同！"), "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' On failure it switches to the project tree, so the user can choose a contract or
                ' section.
                ShowProjectTree()
                Return False
            End If
            Return True
        End Function

        Public Sub ShowProjectTree()
            ' Docked to fill before it is added to the desk.
            gobjProjectTree_Frm.Dock = DockStyle.Fill
            AddPrjTreeModuleForm(gobjProjectTree_Frm)
            gobjProjectTree_Frm.Initial()
        End Sub

        Public Sub ShowBaseInfo()
            ShowMainForm(gobjBaseInfo_Frm)
            gobjBaseInfo_Frm.Initial()
        End Sub

        Public Sub ShowPeg()
            If Not CheckCurrent(True) Then Exit Sub
            ' Each module is put on the desk first and then initialised.
            ShowMainForm(gobjPeg_Frm)
            gobjPeg_Frm.Initial()
        End Sub

        Public Sub ShowDesign()
            If Not CheckCurrent(True) Then Exit Sub
            ShowMainForm(gobjDesign_Frm)
            gobjDesign_Frm.Initial()
        End Sub

        Public Sub ShowCLine()
            If Not CheckCurrent(True) Then Exit Sub
            ShowMainForm(gobjCLine_Frm)
            ' gisPegChanged is passed and then cleared, so only the first showing after the flag
            ' is set gets True. A re-login sets it again.
            gobjCLine_Frm.Initial(gisPegChanged)
            gisPegChanged = False
        End Sub

        Public Sub ShowProChange()
            If Not CheckCurrent(False) Then Exit Sub
            ShowMainForm(gobjProChange_Frm)
            gobjProChange_Frm.Initial()
        End Sub

        Public Sub ShowOutput()
            If Not CheckCurrent(False) Then Exit Sub
            ShowMainForm(gobjOutput_Frm)
            ' Recorded so the output module's settings are saved on exit.
            gobjOutput_Frm.Inital()
            mblnOutputOpened = True
        End Sub

        Private Sub tbrMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbrMain.ButtonClick
            ' Select Case True runs the first case whose button matches. A button that is not
            ' listed does nothing.
            Select Case True
                Case e.Button Is tbbProjectTree : ShowProjectTree()
                Case e.Button Is tbbBaseInfo : ShowBaseInfo()
                Case e.Button Is tbbPeg : ShowPeg()
                Case e.Button Is tbbDesign : ShowDesign()
                Case e.Button Is tbbCLine : ShowCLine()
                Case e.Button Is tbbProChange : ShowProChange()
                Case e.Button Is tbbOutput : ShowOutput()
            End Select
        End Sub

        Private Sub mnuProjectTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProjectTree.Click
            ShowProjectTree()
        End Sub

        Private Sub mnuBaseInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBaseInfo.Click
            ShowBaseInfo()
        End Sub

        Private Sub mnuPeg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPeg.Click
            ShowPeg()
        End Sub

        Private Sub mnuProChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProChange.Click
            ShowProChange()
        End Sub

        Private Sub mnuDesignLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDesignLine.Click
            ShowDesign()
        End Sub

        Private Sub mnuCLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCLine.Click
            ShowCLine()
        End Sub

        Private Sub mnuOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOutput.Click
            ShowOutput()
        End Sub

        Private Sub mnuExportBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportBackup.Click
            gobjProjectTree_Frm.ExportBackup()
        End Sub

        Private Sub mnuImportBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportBackup.Click
            gobjProjectTree_Frm.ImportBackup()
        End Sub

        Private Sub mnuImportOldBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportOldBackup.Click
            gobjProjectTree_Frm.ImportOldBackup()
        End Sub

        Private Sub mnuChangePwd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuChangePwd.Click
            ' One shared dialog instance is reused, and its Load handler clears the old entries.
            gobjChangePwd_Frm.ShowDialog(Me)
        End Sub

        Private Sub mnuOperator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOperator.Click
            ' Checked again here as well as through mnuOperator.Enabled in RefreshInfo.
            If gobjOperator.isSysManager Then
                gobjSystem_Frm.ShowDialog(Me)
            End If
        End Sub

        Private Sub mnuReLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReLogin.Click
            ' While this flag is True, the login form preselects the current operator, and
            ' cancelling it does not end the program.
            gisReLogin = True
            Try
                If gobjLogin_Frm.ShowDialog(Me) = DialogResult.OK Then
                    ' Clears the modules of the previous session before the project tree is shown
                    ' again for the new operator.
                    pnlDesk.Controls.Clear()
                    gisPegChanged = True
                    RefreshInfo()
                    ShowProjectTree()
                End If
            Finally
                ' Reset in Finally, so the flag is cleared even if the dialog throws.
                gisReLogin = False
            End Try
        End Sub

        Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
            Me.Close()
        End Sub

        Private Sub CMain_Frm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
            ' When ExitSystem returns False, closing is cancelled and nothing is saved.
            If ExitSystem() = False Then
                e.Cancel = True
                Exit Sub
            End If
            ' Errors while saving the ini files are ignored, so they cannot stop the form closing
            ' or the connection closing.
            Try
                If mblnOutputOpened Then
                    gobjOutput_Frm.SavePicIni()
                    gobjOutput_Frm.SaveReportIni()
                End If
            Catch ex As Exception
            End Try
            ' The database connection is closed last, after any output settings are saved.
            gobjDB.CloseConnection()
        End Sub
    End Class
End Namespace
