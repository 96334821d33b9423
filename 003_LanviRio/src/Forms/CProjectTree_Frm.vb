Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Main.modMain
Imports DataImportExport
Imports DataImportExport.EM2
Imports DataImportExport.BackupDataImport

Namespace Forms
    ''' <summary>
    ''' 工程树：操作员的合同和路段，选择即设为当前；工程备份的导出导入（主窗口工程菜单调用）
    ''' </summary>
    Public Class CProjectTree_Frm

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        ''建立树形结构
        Public Sub Initial()
            ' The tree is cleared first so repeated calls, such as after an import, do not add
            ' duplicate nodes.
            tvwProject.Nodes.Clear()
            gobjCommon.InitialTreeProject(tvwProject, gobjOperator.MixContracts, gobjOperator.SubContracts)
            tvwProject.ExpandAll()
            ' A negative id means no subcontract is current, so no node is preselected.
            If gobjOperator.CurSubContractId >= 0 Then
                CCommon.SpecifyNodeForTree(tvwProject, gobjOperator.CurSubContractId)
            End If
            ShowCurrent()
        End Sub

        Private Sub ShowCurrent()
            Dim strText As String = "当前合同："
            If Not gobjOperator.CurContract Is Nothing Then strText &= gobjOperator.CurContract.ContractName
            strText &= vbCrLf & "当前路段："
            If Not gobjOperator.CurSubContract Is Nothing Then strText &= gobjOperator.CurSubContract.SubContractName
            lblCurrent.Text = strText
        End Sub

        '-------------------------------------------------------------
        ''描述: 设置当前合同及路段，并载入当前路段的中桩
        ''参数: pContractId 合同ID  pSubContractId 路段ID(-1 表示未选路段)
        '-------------------------------------------------------------
        Public Shared Sub SetCurrent(ByVal pContractId As Long, ByVal pSubContractId As Long)
            ' Nothing is reloaded when both ids already match and the loaded subcontract object
            ' matches too. The gobjSubContract check forces a reload when the ids agree but the
            ' loaded subcontract is a different one.
            If gobjOperator.CurContractId = pContractId AndAlso gobjOperator.CurSubContractId = pSubContractId _
               AndAlso gobjSubContract.SubContractId = pSubContractId Then
                Exit Sub
            End If
            gobjOperator.CurContractId = pContractId
            gobjOperator.CurSubContractId = pSubContractId
            ' The current peg belonged to the previous subcontract, so it is reset.
            gobjOperator.CurPegId = -1
            gobjOperator.UpdateInfor()
            ' Loads the newly chosen subcontract; gisPegChanged then signals that the peg data has
            ' changed.
            CFrmsLogin.LoadCurSubContract()
            gisPegChanged = True
        End Sub

        Private Sub tvwProject_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwProject.AfterSelect
            If e.Node Is Nothing Then Exit Sub
            ' Root nodes carry a contract id in Tag; child nodes carry a subcontract id, with the
            ' contract id on their parent.
            If e.Node.Parent Is Nothing Then
                ' Selecting the current contract's own node keeps its selected subcontract;
                ' choosing another contract starts with no subcontract (-1).
                If CLng(e.Node.Tag) <> gobjOperator.CurContractId Then SetCurrent(CLng(e.Node.Tag), -1)
            Else
                SetCurrent(CLng(e.Node.Parent.Tag), CLng(e.Node.Tag))
            End If
            ShowCurrent()
        End Sub

#Region "工程备份"
        ''导入导出进度及合同重名处理
        Private Sub OnImportExport(ByVal sender As Object, ByVal args As ImportExportEventArgs)
            Dim strName As String
            Select Case args.Tag
                Case EventTag.Progress
                    With gobjMain_Frm.ucProcess
                        .Minimum = 0
                        ' Maximum is at least 1 and Value is clamped into 0..Maximum, e.g. total 0
                        ' and current 5 give Maximum 1 and Value 1, so Value always stays in
                        ' range.
                        .Maximum = Math.Max(args.ProgressTotal, 1)
                        .Value = Math.Min(Math.Max(args.ProgressCurrent, 0), .Maximum)
                        .Refresh()
                    End With
                Case EventTag.StopForNaming
                    ' Suggests the existing name with "(1)" appended.
                    strName = InputBox("合同[" & args.Name & "]已存在，请输入新的合同名称：", "合同重名", args.Name & "(1)")
                    ' An empty or cancelled entry sets Break to stop; otherwise the trimmed name
                    ' goes back with Retry so the importer tries again under it.
                    If Trim(strName) = "" Then
                        args.Tag = EventTag.Break
                    Else
                        args.Name = Trim(strName)
                        args.Tag = EventTag.Retry
                    End If
            End Select
        End Sub

        ''导入后重新载入操作员数据及工程树
        Private Sub RefreshAfterImport()
            ' Operator data and the tree are reloaded because an import can add contracts and
            ' subcontracts.
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
            CFrmsLogin.LoadOperatorData()
            Initial()
        End Sub

        ''导出当前合同
        Public Sub ExportBackup()
            Dim objDlg As New SaveFileDialog
            Dim objExport As New EM2ImportExport
            Dim objParam As New ExportParam

            ' Export works on the current contract only.
            If gobjOperator.CurContract Is Nothing Then
                MessageBox.Show("请先选择要导出的合同！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            objDlg.Filter = "工程备份文件(*.BDD)|*.BDD"
            objDlg.FileName = gobjOperator.CurContract.ContractName & ".BDD"
            If objDlg.ShowDialog() <> DialogResult.OK Then Exit Sub

            Try
                If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
                ' The handler is attached before Export so progress and naming events reach this
                ' form.
                AddHandler objExport.ImportExportEvent, AddressOf OnImportExport
                objParam.Connection = gobjDB.cnnEM
                objParam.ContractID = CInt(gobjOperator.CurContractId)
                objParam.DestinationFileName = objDlg.FileName
                objExport.Export(objParam)
                MessageBox.Show("合同[" & gobjOperator.CurContract.ContractName & "]已导出到" & vbCrLf & objDlg.FileName, "导出工程备份", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As InvalidExportFilePathException
                MessageBox.Show("导出文件路径无效！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As ContractNotExistException
                MessageBox.Show("合同不存在！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                MessageBox.Show("导出失败：" & ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' The progress bar is reset whether the export succeeded or not.
                gobjMain_Frm.ucProcess.Value = 0
            End Try
        End Sub

        ''导入工程备份文件
        Public Sub ImportBackup()
            Dim objDlg As New OpenFileDialog
            Dim objImport As New EM2ImportExport
            Dim objParam As New ImportParam

            objDlg.Filter = "工程备份文件(*.BDD)|*.BDD"
            If objDlg.ShowDialog() <> DialogResult.OK Then Exit Sub

            Try
                If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
                AddHandler objImport.ImportExportEvent, AddressOf OnImportExport
                objParam.Connection = gobjDB.cnnEM
                objParam.Source = objDlg.FileName
                ' 非管理员获得导入合同及其路段的管理权限
                If Not gobjOperator.isSysManager Then objParam.OperatorID = CInt(gobjOperator.OperatorId)
                objImport.Import(objParam)
                MessageBox.Show("工程备份导入完成！", "导入工程备份", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As SourceFileNotFoundException
                MessageBox.Show("备份文件不存在！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As SourceBrokenException
                MessageBox.Show("不是有效的工程备份文件或文件已损坏！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As VersionImcompatibleException
                MessageBox.Show("备份文件版本不兼容！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As UserBreakException
                ' Cancellation is reported as information, not as an error.
                MessageBox.Show("导入已取消！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show("导入失败：" & ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                gobjMain_Frm.ucProcess.Value = 0
            End Try
            ' Runs after every attempt, including failed or cancelled ones, because it sits
            ' outside the Try.
            RefreshAfterImport()
        End Sub

        ''导入旧版备份数据库的全部合同
        Public Sub ImportOldBackup()
            Dim objDlg As New OpenFileDialog
            Dim objImporter As BackupDataImporter
            Dim objResult As ImportResult
            Dim strMsg As String

            objDlg.Filter = "旧版备份数据库(*.MDB)|*.MDB"
            If objDlg.ShowDialog() <> DialogResult.OK Then Exit Sub

            Try
                If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
                ' This importer takes the database object itself together with the chosen file.
                objImporter = New BackupDataImporter(gobjDB, objDlg.FileName)
                ' Its events go through the same handler as the backup import, so progress and
                ' name clashes behave the same.
                AddHandler objImporter.OnImporting, AddressOf OnImportExport
                objResult = objImporter.Import()
                ' Failure here comes back as a result flag with a description; exceptions still
                ' reach the catch below.
                If objResult.IsSucess Then
                    strMsg = "备份数据导入完成，备份数据版本：" & objResult.BackupDataVersion.ToString()
                    ' Pegs whose drain slope width was reset are listed by contract, subcontract
                    ' and peg number so they can be checked.
                    If Not objResult.AlternativeDrainSlopeWidthInfos Is Nothing AndAlso objResult.AlternativeDrainSlopeWidthInfos.Count > 0 Then
                        strMsg &= vbCrLf & "以下中桩的边沟坡脚宽度已重新设置，请核对："
                        For Each objInfo As ContractPegInfo In objResult.AlternativeDrainSlopeWidthInfos
                            strMsg &= vbCrLf & objInfo.ContractName & " / " & objInfo.SubcontractName & " / " & objInfo.PegNo
                        Next
                    End If
                    MessageBox.Show(strMsg, "导入旧版备份数据库", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("导入失败：" & objResult.ResultDescription, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch ex As Exception
                MessageBox.Show("导入失败：" & ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                gobjMain_Frm.ucProcess.Value = 0
            End Try
            ' Runs after every attempt, successful or not.
            RefreshAfterImport()
        End Sub
#End Region
    End Class
End Namespace
