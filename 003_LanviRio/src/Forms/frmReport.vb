Option Compare Text

Imports NorvoVel.LanviRioComponent
Imports LanviRio.Main

Namespace Forms
    ''' <summary>
    ''' 报表预览窗体：承载报表控件 UcDataReport1（COutput_Frm 填数据后 Show）。
    ''' 控件的“保存”按钮发出 SaveAsExcel，由本窗体用对应的 CExcel* 类写成 Excel 文件。
    ''' </summary>
    Public Class frmReport
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Report control docked over the whole form. Only its ClosePreview and SaveAsExcel events
        ''' are handled here.
        ''' </summary>
        Friend WithEvents UcDataReport1 As NorvoVel.LanviRioComponent.ucDataReport

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.UcDataReport1 = New NorvoVel.LanviRioComponent.ucDataReport
            Me.SuspendLayout()
            '
            'UcDataReport1
            '
            Me.UcDataReport1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.UcDataReport1.Location = New System.Drawing.Point(0, 0)
            Me.UcDataReport1.Name = "UcDataReport1"
            Me.UcDataReport1.TabIndex = 0
            '
            'frmReport
            '
            Me.ClientSize = New System.Drawing.Size(1000, 700)
            Me.Controls.Add(Me.UcDataReport1)
            Me.Name = "frmReport"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "报表输出"
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            Me.ResumeLayout(False)
        End Sub

        Private Sub UcDataReport1_ClosePreview() Handles UcDataReport1.ClosePreview
            Me.Close()
        End Sub

        ''' <summary>
        ''' The file is written only after the user confirms a path, with an overwrite prompt for
        ''' existing files. A wait cursor is shown during the write and reset after the result
        ''' message.
        ''' </summary>
        Private Sub UcDataReport1_SaveAsExcel() Handles UcDataReport1.SaveAsExcel
            Dim dlgSave As New SaveFileDialog
            dlgSave.Filter = "Excel文件(*.xls)|*.xls"
            dlgSave.OverwritePrompt = True
            If dlgSave.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If SaveAsExcelFile(dlgSave.FileName) Then
                MessageBox.Show("报表已保存！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("报表保存失败！", "错误提示！", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Me.Cursor = Cursors.Default
        End Sub

        ''' <summary>
        ''' 按报表类型（ReportStyle 1-10）取对应报表类算出的记录，连同表头表尾交给 CExcel* 写入 pFileName。
        ''' </summary>
        Public Function SaveAsExcelFile(ByVal pFileName As String) As Boolean
            ' Each supported style assigns this variable. Case Else returns False before it is
            ' ever used.
            Dim lobjExcel As CExcelBase
            Dim ludtHF As CDataType.THeaderAndFooter = UcDataReport1.HeaderAndFooter
            ' ReportStyle is converted to an Integer that picks one of ten writer classes. Any
            ' other value makes the method report failure.
            Dim lintStyle As Integer = CInt(UcDataReport1.ReportStyle)

            Select Case lintStyle
                Case 1
                    ' Styles 1 and 2 also pass four type captions, taken from the control's
                    ' DigType or FillType, into the title.
                    Dim lobjDig As New CExcelDig
                    ' Records come from the global table objects, so those tables must already
                    ' hold the report's computed rows.
                    lobjDig.DigRecords = gobjTableDig.DigRecordList
                    lobjExcel = lobjDig
                    With UcDataReport1.DigType
                        SetTypes(lobjExcel, .strType1, .strType2, .strType3, .strType4)
                    End With
                Case 2
                    Dim lobjFill As New CExcelFill
                    lobjFill.FillRecords = gobjTableFill.FillRecordList
                    lobjExcel = lobjFill
                    With UcDataReport1.FillType
                        SetTypes(lobjExcel, .strType1, .strType2, .strType3, .strType4)
                    End With
                Case 3
                    Dim lobjMeasure As New CExcelMeasure
                    lobjMeasure.MeasureRecords = gobjTableMeasure.MeasureRecordList
                    lobjExcel = lobjMeasure
                Case 4
                    Dim lobjContract As New CExcelContract
                    lobjContract.ContractRecords = gobjTableContract.ContractRecordList
                    lobjExcel = lobjContract
                Case 5
                    Dim lobjChange1 As New CExcelChange1
                    lobjChange1.Change1Records = gobjTableChange1.Change1RecordList
                    lobjExcel = lobjChange1
                Case 6
                    Dim lobjChange2 As New CExcelChange2
                    lobjChange2.Change2Records = gobjTableChange2.Change2RecordList
                    lobjExcel = lobjChange2
                Case 7
                    Dim lobjClear As New CExcelClear
                    lobjClear.ClearRecords = gobjTableClear.ClearRecordList
                    lobjExcel = lobjClear
                Case 8
                    Dim lobjOld1 As New CExcelOld1
                    lobjOld1.Old1Records = gobjTableOld1.Old1RecordList
                    lobjExcel = lobjOld1
                Case 9
                    Dim lobjOld2 As New CExcelOld2
                    lobjOld2.Old2Records = gobjTableOld2.Old2RecordList
                    lobjExcel = lobjOld2
                Case 10
                    Dim lobjOld3 As New CExcelOld3
                    lobjOld3.Old3Records = gobjTableOld3.Old3RecordList
                    lobjExcel = lobjOld3
                Case Else
                    Return False
            End Select

            '表头表尾：各报表的输入框顺序见 COutput_Frm.LoadReportIni
            With lobjExcel.gudtInterface
                ' Styles 8 to 10 use only header 1, header 2, footer 1 and footer 3. For example,
                ' style 9 puts header 1 into strSubContractName and footer 3 into strCheck, and
                ' footer 2 is ignored.
                If lintStyle >= 8 Then
                    .udtTitle.strSubContractName = ludtHF.strHeader1Content
                    .udtTitle.strDate = ludtHF.strHeader2Content
                    .udtBrief.strTable = ludtHF.strFooter1Content
                    .udtBrief.strCheck = ludtHF.strFooter3Content
                Else
                    .udtTitle.strProjectName = ludtHF.strHeader1Content
                    .udtTitle.strContractNo = ludtHF.strHeader2Content
                    .udtTitle.strSubContractName = ludtHF.strHeader3Content
                    .udtTitle.strDate = ludtHF.strHeader4Content
                    .udtTitle.strChangeNum = ludtHF.strHeader5Content
                    ' Styles 5 and 6 put the footers into the unit fields. Styles 1 to 4 and 7 put
                    ' them into the calc, audit and engineer fields.
                    If lintStyle = 5 Or lintStyle = 6 Then
                        .udtBrief.strContractUnit = ludtHF.strFooter1Content
                        .udtBrief.strAuditUnit = ludtHF.strFooter2Content
                        .udtBrief.strBuildUnit = ludtHF.strFooter3Content
                    Else
                        .udtBrief.strCalc = ludtHF.strFooter1Content
                        .udtBrief.strAudit = ludtHF.strFooter2Content
                        .udtBrief.strEngineer = ludtHF.strFooter3Content
                    End If
                End If
            End With

            ' The Boolean returned by the selected writer decides which message the save handler
            ' shows.
            Return lobjExcel.SaveAsExcelFile(pFileName)
        End Function

        ''' <summary>
        ''' Copies the four type captions into the title block of whichever writer was chosen.
        ''' </summary>
        Private Sub SetTypes(ByVal pExcel As CExcelBase, ByVal pType1 As String, ByVal pType2 As String, ByVal pType3 As String, ByVal pType4 As String)
            pExcel.gudtInterface.udtTitle.strType1 = pType1
            pExcel.gudtInterface.udtTitle.strType2 = pType2
            pExcel.gudtInterface.udtTitle.strType3 = pType3
            pExcel.gudtInterface.udtTitle.strType4 = pType4
        End Sub
    End Class
End Namespace
