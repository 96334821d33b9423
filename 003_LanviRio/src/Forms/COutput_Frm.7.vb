' Builds the output panel: a project tree selects a contract and its sub-contracts, and two
' operators (mobjPicOperate for graph output, mobjTableOperate for text reports) are loaded with
' pegs and construction lines. Checking tree nodes sets the contract, caches its sub-contracts,
' fills the peg boxes and sets the table operator's default ranges. Changing the peg selection
' then rebuilds the line boxes, and changing the line selection writes the chosen line range back
' into the table operator. The flags misPegInited and misUpdateConsLineBox are cleared while boxes
' are refilled, so the change events raised by that refilling are ignored until the flags are set
' again. The OK button picks graph or text output from CurTabIndex.
Option Compare Text
Option Explicit On


Imports LanviRio.Operator
Imports LanviRio.Entity
Imports LanviRio.Common
Imports NorvoVel
Imports LanviRio.Main.modMain
Imports DataImportExport
Imports System.Data.OleDb
Imports LanviRio.Main.modErrorHandler

Namespace Forms
Partial Public Class COutput_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Line and date controls for the two output modes: the Table boxes and dates feed
    ''' mobjTableOperate, the C-line boxes and Pic dates feed mobjPicOperate, and cboOutputLine is
    ''' refilled by both table line initialisers.
    ''' </summary>
    Friend WithEvents cboEndCLine As System.Windows.Forms.ComboBox
    Friend WithEvents cboBeginCLine As System.Windows.Forms.ComboBox
    Friend WithEvents CboTableEndLine As System.Windows.Forms.ComboBox
    Friend WithEvents CboTableBeginLine As System.Windows.Forms.ComboBox
    Friend WithEvents dtpTableEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTableBeginDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpPicBeginDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpPicEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnOutOk As System.Windows.Forms.Button
    Friend WithEvents cboOutputLine As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Always the first item (index 0) of every line box, so index 0 means the ground line is
    ''' included rather than a numbered construction line.
    ''' </summary>
    Private Const TRALINENAME As String = "地面线"
    ''' <summary>
    ''' Prefix of every numbered line item, followed directly by the line number;
    ''' GetTableConsLineNumber strips exactly this many characters to read the number back.
    ''' </summary>
    Private Const CONSLINENAME As String = "施工线"

    ''' <summary>
    ''' Sub-contracts of the current contract, read by GetTableSubContracts and searched by
    ''' GetSubContracts; it is Nothing when the contract has no sub-contract rows.
    ''' </summary>
    Private mobjTableSubContracts() As CSubContract
    ''' <summary>
    ''' Graph-side cache of the same sub-contract rows, filled only by GetPicSubContracts.
    ''' </summary>
    Private mobjPicSubContracts() As CSubContract

    ''' <summary>
    ''' False while cboBeginPeg_SelectedIndexChanged refills the line boxes, so
    ''' CboTableBeginLine_SelectedIndexChanged skips the events caused by Clear, Add and Text during
    ''' that refill.
    ''' </summary>
    Private misUpdateConsLineBox As Boolean


    ''' <summary>
    ''' Selects the output mode in btnOutOk_Click and cboBeginPeg_SelectedIndexChanged: 0 uses the
    ''' graph operator, 1 uses the table operator; other values do nothing there.
    ''' </summary>
    Private CurTabIndex As Integer

#Region "基本方法"

    Private Sub InitTableLineComboBox(ByVal pLineBeginIndex As Integer, ByVal pLineEndIndex As Integer)
        Try
            '绘图开工桩，结束桩和线号
            Me.CboTableBeginLine.Items.Clear()
            Me.CboTableEndLine.Items.Clear()
            Me.cboOutputLine.Items.Clear()
            Me.CboTableBeginLine.Text = ""
            Me.CboTableEndLine.Text = ""
            Me.cboOutputLine.Text = ""
            ' Without pegs there are no lines to offer, so the boxes stay empty and later handlers
            ' see zero items.
            If Me.cboBeginPeg.Items.Count > 0 Then
                With Me.CboTableBeginLine
                    .Items.Add(TRALINENAME)
                    .Text = TRALINENAME
                End With
                With Me.CboTableEndLine
                    .Items.Add(TRALINENAME)
                    .Text = TRALINENAME
                End With
                With Me.cboOutputLine
                    .Items.Add(TRALINENAME)
                    .Text = TRALINENAME
                End With
                '绘图设置
                If pLineBeginIndex >= 1 And pLineEndIndex >= 1 And pLineEndIndex >= pLineBeginIndex Then
                    For I As Integer = pLineBeginIndex To pLineEndIndex
                        Me.CboTableBeginLine.Items.Add(CONSLINENAME & CStr(I))
                        Me.CboTableEndLine.Items.Add(CONSLINENAME & CStr(I))
                        Me.cboOutputLine.Items.Add(CONSLINENAME & CStr(I))
                    Next
                    ' The default selection spans from the ground line (begin box) to the last
                    ' construction line (end box), which matches the full range that
                    ' treProject_AfterCheck writes into the operator.
                    Me.CboTableEndLine.Text = CONSLINENAME & CStr(pLineEndIndex)
                    Me.cboOutputLine.Text = TRALINENAME
                End If
            End If
        Catch ex As Exception
            MsgBox("frmOutput:InitTableLineComboBox" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Refills only cboOutputLine, using the same item layout as InitTableLineComboBox; it is
    ''' called after InitAllConsLines(True) so that this box reflects the line range from that
    ''' second call.
    ''' </summary>
    Private Sub InitTableOLDLineComboBox(ByVal pLineBeginIndex As Integer, ByVal pLineEndIndex As Integer)
        Try
            '绘图开工桩，结束桩和线号
            Me.cboOutputLine.Items.Clear()
            Me.cboOutputLine.Text = ""
            If Me.cboBeginPeg.Items.Count > 0 Then
                With Me.cboOutputLine
                    .Items.Add(TRALINENAME)
                    .Text = TRALINENAME
                End With
                '绘图设置
                If pLineBeginIndex >= 1 And pLineEndIndex >= 1 And pLineEndIndex >= pLineBeginIndex Then
                    For I As Integer = pLineBeginIndex To pLineEndIndex
                        Me.cboOutputLine.Items.Add(CONSLINENAME & CStr(I))
                    Next
                    Me.cboOutputLine.Text = TRALINENAME
                End If
            End If
        Catch ex As Exception
            MsgBox("frmOutput:InitTableOLDLineComboBox" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Graph-side counterpart of InitTableLineComboBox, filling cboBeginCLine and cboEndCLine from
    ''' the picture operator's line range with the same item layout and defaults.
    ''' </summary>
    Private Sub InitPicLineComboBox(ByVal pLineBeginIndex As Integer, ByVal pLineEndIndex As Integer)
        Try
            '断面开工桩，结束桩和线号
            Me.cboBeginCLine.Items.Clear()
            Me.cboEndCLine.Items.Clear()
            Me.cboBeginCLine.Text = ""
            Me.cboEndCLine.Text = ""
            If Me.cboBeginPeg.Items.Count > 0 Then
                With Me.cboBeginCLine
                    .Items.Add(TRALINENAME)
                    .Text = TRALINENAME
                End With
                With Me.cboEndCLine
                    .Items.Add(TRALINENAME)
                    .Text = TRALINENAME
                End With
                '绘图设置
                If pLineBeginIndex >= 1 And pLineEndIndex >= 1 And pLineEndIndex >= pLineBeginIndex Then
                    For I As Integer = pLineBeginIndex To pLineEndIndex
                        Me.cboBeginCLine.Items.Add(CONSLINENAME & CStr(I))
                        Me.cboEndCLine.Items.Add(CONSLINENAME & CStr(I))
                    Next
                    Me.cboEndCLine.Text = CONSLINENAME & CStr(pLineEndIndex)
                End If
            End If
        Catch ex As Exception
            MsgBox("frmOutput:InitPicLineComboBox" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Construction line number shown at a position of the text report line boxes.
    ''' </summary>
    Private Function GetTableConsLineNumber(ByVal pIndex As Integer) As Integer
        ' Index 0 holds TRALINENAME, which has no number, so callers pass indices of 1 or more. An
        ' item of CONSLINENAME followed by "4" returns 4. The same position is read from the begin
        ' box even for end indices, which relies on both table boxes being filled with identical
        ' items.
        Return CInt(CStr(Me.CboTableBeginLine.Items(pIndex)).Substring(CONSLINENAME.Length))
    End Function

    ''' <summary>
    ''' Maps sub-contract ids to the cached CSubContract objects. A match for the nth id is stored
    ''' at position n, so ids missing from the cache leave Nothing gaps or a shorter array. The
    ''' result is Nothing when the input is Nothing, when nothing matches, or when an exception is
    ''' shown.
    ''' </summary>
    Private Function GetSubContracts(ByVal pSubContractIds() As Long) As CSubContract()
        Try
            Dim objSubContract() As CSubContract = Nothing

            If pSubContractIds IsNot Nothing Then
                For n As Integer = 0 To UBound(pSubContractIds)
                    If mobjTableSubContracts IsNot Nothing Then
                        For m As Long = 0 To UBound(mobjTableSubContracts)
                            If mobjTableSubContracts(m).SubContractId = pSubContractIds(n) Then
                                ' The array is grown to the current id position, so its length
                                ' follows the last matched id rather than the number of matches.
                                ReDim Preserve objSubContract(n)
                                objSubContract(n) = New CSubContract
                                objSubContract(n) = mobjTableSubContracts(m)
                            End If
                        Next
                    End If
                Next
            End If
            Return objSubContract
        Catch ex As Exception
            MsgBox("frmOutput:GetSubContracts" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Function

    ''' <summary>
    ''' Reads every subcontract row of the contract into mobjTableSubContracts and hands the
    ''' collected ids to mobjTableOperate. A NULL subcontractid leaves that id slot at 0. With no
    ''' rows, both the cache and the operator's id list end up Nothing.
    ''' </summary>
    Private Sub GetTableSubContracts(ByVal pContractId As Long)
        Dim objDataReader As OleDbDataReader = Nothing
        Try
            Dim strSQL As String
            Dim I As Integer
            Dim lngSubContractIds() As Long

            strSQL = "Select * From subcontract Where contractid=" & pContractId
            objDataReader = gobjDB.SelectDB(strSQL)
            I = 0
            ' The cache is reset before reading, so rows from a previous contract never survive.
            mobjTableSubContracts = Nothing
            Do While objDataReader.Read()
                ReDim Preserve mobjTableSubContracts(I)
                mobjTableSubContracts(I) = New CSubContract
                ReDim Preserve lngSubContractIds(I)
                With mobjTableSubContracts(I)
                    If Not IsDBNull(objDataReader("subcontractid")) Then
                        .SubContractId = objDataReader("subcontractid")
                        lngSubContractIds(I) = objDataReader("subcontractid")
                    End If
                    If Not IsDBNull(objDataReader("contractid")) Then .ContractId = objDataReader("contractid")
                    If Not IsDBNull(objDataReader("grassheight")) Then .GrassHeight = objDataReader("grassheight")
                    I = I + 1
                End With
            Loop
            ' Overwritten again in treProject_AfterCheck by the checked ids only, so this full
            ' list is used only until that assignment runs.
            mobjTableOperate.SubContractId = lngSubContractIds
        Catch ex As Exception
            MsgBox("frmOutput:GetTableSubContracts" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        Finally
            ' The reader is closed even when reading fails.
            If objDataReader IsNot Nothing Then objDataReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same read as GetTableSubContracts, but it fills mobjPicSubContracts and gives the ids to
    ''' mobjPicOperate.
    ''' </summary>
    Private Sub GetPicSubContracts(ByVal pContractId As Long)
        Dim objDataReader As OleDbDataReader = Nothing
        Try
            Dim strSQL As String
            Dim I As Integer
            Dim lngSubContractIds() As Long

            strSQL = "Select * From subcontract Where contractid=" & pContractId
            objDataReader = gobjDB.SelectDB(strSQL)
            I = 0
            mobjPicSubContracts = Nothing
            Do While objDataReader.Read()
                ReDim Preserve mobjPicSubContracts(I)
                mobjPicSubContracts(I) = New CSubContract
                ReDim Preserve lngSubContractIds(I)
                With mobjPicSubContracts(I)
                    If Not IsDBNull(objDataReader("subcontractid")) Then
                        .SubContractId = objDataReader("subcontractid")
                        lngSubContractIds(I) = objDataReader("subcontractid")
                    End If
                    If Not IsDBNull(objDataReader("contractid")) Then .ContractId = objDataReader("contractid")
                    If Not IsDBNull(objDataReader("grassheight")) Then .GrassHeight = objDataReader("grassheight")
                    I = I + 1
                End With
            Loop
            mobjPicOperate.SubContractId = lngSubContractIds
        Catch ex As Exception
            MsgBox("frmOutput:GetPicSubContracts" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        Finally
            If objDataReader IsNot Nothing Then objDataReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Tag of the first top-level node that is checked itself or has any checked child,
    ''' so the contract comes from the parent even when only a sub-contract is checked. It returns 0
    ''' when nothing is checked or an exception is shown.
    ''' </summary>
    Private Function GetContractId() As Long
        Try
            Dim I As Integer, n As Integer

            For I = 0 To treProject.GetNodeCount(False) - 1
                If treProject.Nodes(I).Checked Then
                    Return treProject.Nodes(I).Tag
                Else
                    If treProject.Nodes(I).GetNodeCount(False) > 0 Then
                        For n = 0 To treProject.Nodes(I).GetNodeCount(False) - 1
                            If treProject.Nodes(I).Nodes(n).Checked Then
                                Return treProject.Nodes(I).Tag
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("frmOutput:GetContractId" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Function

    ''' <summary>
    ''' Only second-level (sub-contract) nodes count: a checked top-level node with no checked child
    ''' gives False. It also returns False after an exception.
    ''' </summary>
    Private Function isCheckNode(ByVal pTree As TreeView) As Boolean
        Try
            Dim I As Integer, n As Integer
            Dim lngId As Long = 0

            If pTree.GetNodeCount(False) > 0 Then
                For I = 0 To pTree.GetNodeCount(False) - 1
                    If pTree.Nodes(I).GetNodeCount(False) > 0 Then
                        For n = 0 To pTree.Nodes(I).GetNodeCount(False) - 1
                            If pTree.Nodes(I).Nodes(n).Checked Then
                                Return True
                            End If
                        Next
                    End If
                Next
            End If
            Return False
        Catch ex As Exception
            MsgBox("frmOutput:isCheckNode" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Function

    ''' <summary>
    ''' Empties the peg and table line boxes, resets both table dates to today and disables them.
    ''' The peg boxes stay enabled; InitTableSet re-enables the rest, but the items come back only
    ''' through treProject_AfterCheck.
    ''' </summary>
    Private Sub ClearTableSet()
        Try
            '绘图设置
            Me.cboBeginPeg.Items.Clear()
            Me.cboBeginPeg.Text = ""
            Me.cboEndPeg.Items.Clear()
            Me.cboEndPeg.Text = ""
            Me.CboTableBeginLine.Items.Clear()
            Me.CboTableBeginLine.Enabled = False
            Me.CboTableEndLine.Items.Clear()
            Me.CboTableEndLine.Enabled = False
            ' Uses the date part only, so the pickers carry no time of day.
            Me.dtpTableBeginDate.Value = Now.Date
            Me.dtpTableBeginDate.Enabled = False
            Me.dtpTableEndDate.Value = Now.Date
            Me.dtpTableEndDate.Enabled = False
            Me.CboReport.Enabled = False
            Me.btnOutOk.Enabled = False
        Catch ex As Exception
            MsgBox("frmOutput:ClearTableSet" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    Private Sub InitTableSet()
        Try
            '绘图设置
            Me.cboBeginPeg.Enabled = True
            Me.cboEndPeg.Enabled = True
            Me.CboTableBeginLine.Enabled = True
            Me.CboTableEndLine.Enabled = True
            Me.dtpTableBeginDate.Enabled = True
            Me.dtpTableEndDate.Enabled = True
            Me.CboReport.Enabled = True
            Me.btnOutOk.Enabled = True
        Catch ex As Exception
            MsgBox("frmOutput:InitTableSet" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the peg boxes that the table settings also use, so calling this empties the
    ''' text-report peg selection as well.
    ''' </summary>
    Private Sub ClearPicSet()
        Try
            '断面设置
            Me.cboBeginPeg.Items.Clear()
            Me.cboEndPeg.Items.Clear()
            Me.cboBeginCLine.Items.Clear()
            Me.cboBeginCLine.Enabled = False
            Me.cboEndCLine.Items.Clear()
            Me.cboEndCLine.Enabled = False
            Me.dtpPicBeginDate.Value = Now.Date
            Me.dtpPicBeginDate.Enabled = False
            Me.dtpPicEndDate.Value = Now.Date
            Me.dtpPicEndDate.Enabled = False
            Me.btnOutOk.Enabled = False
        Catch ex As Exception
            MsgBox("frmOutput:ClearPicSet" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Enables the graph controls without filling them; their items come from the peg and line
    ''' initialisers.
    ''' </summary>
    Private Sub InitPicSet()
        Try
            '断面设置
            Me.cboBeginPeg.Enabled = True
            Me.cboEndPeg.Enabled = True
            Me.cboBeginCLine.Enabled = True
            Me.cboEndCLine.Enabled = True
            Me.dtpPicBeginDate.Enabled = True
            Me.dtpPicEndDate.Enabled = True
            Me.btnOutOk.Enabled = True
        Catch ex As Exception
            MsgBox("frmOutput:InitPicSet" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

#End Region


#Region "窗体事件"

    ''' <summary>
    ''' Report types are added first, then the graph selectors, line defaults and saved picture
    ''' settings are loaded, so the saved settings can override the defaults just set.
    ''' </summary>
    Private Sub COutput_Frm_Load(sender As System.Object, e As System.EventArgs)
        '添加报表种类
        Call AddReportType()
        Me.cboGraphType.SelectedIndex = 0
        Me.cboGraphTheme.SelectedIndex = 0
        '初始化图形坡底坡顶线号
        Call InitLine()
        '装载上次保存的图形设置
        Call LoadPicIni()
    End Sub

    Private Sub COutput_Frm_Validated(sender As Object, e As System.EventArgs)

    End Sub

#End Region

#Region "控件事件"

    ''' <summary>
    ''' Errors are skipped under On Error Resume Next, so the cursor and progress bar are reset even
    ''' if report generation fails. Output stops before any work when no printer is installed.
    ''' </summary>
    Private Sub btnOutOk_Click(sender As System.Object, e As System.EventArgs)
        Dim objPrint As New System.Drawing.Printing.PrintDocument
        On Error Resume Next
        '检测系统是否有打印机
        If Not CCommon.JudgePrintersExtant() Then
            MessageBox.Show("未发现安装的打印机，请安装打印机后重试！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        Select Case CurTabIndex
            Case 0
                Call Me.InitPageSet()
                Call ReportForGraphOutput()
            Case 1
                ' Runs the peg handler directly so that the table operator's peg range and
                ' construction line ranges are recomputed from the current peg boxes right before
                ' the report; this also refills the table line boxes.
                Call Me.cboBeginPeg_SelectedIndexChanged(Nothing, Nothing)
                '数字化报表输出
                Call ReportForTextOutput()
        End Select
        ' Resets the main form's progress bar once either kind of output has finished.
        gobjMain_Frm.ucProcess.Value = 0
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only sub-contract nodes (those with a parent) reset the window. On tab 0 the contract comes
    ''' from the parent's Tag and the sub-contract from the node's Tag; tabs 1 and 2 do nothing more
    ''' here. Selecting a top-level node clears the graph settings instead.
    ''' </summary>
    Private Sub treProject_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs)
        Try
            If treProject.SelectedNode.Parent IsNot Nothing Then
                InitWindows()
                Select Case tabOutType.SelectedIndex
                    Case 0  '同一标段图形输出，暂时先用图形输出的标准选标段
                        '选择标段不做断面设置
                        Call Me.ShowOneSubContract(treProject.SelectedNode.Parent.Tag, treProject.SelectedNode.Tag)
                    Case 1
                    Case 2
                End Select
            Else
                Call ClearPicSet()
            End If
        Catch ex As Exception
            MsgBox("frmOutput:treProject_AfterSelect" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Acts only while misUpdateTree is True. It clears misPegInited for the whole rebuild so that
    ''' peg and line events fired while boxes refill are ignored, and every exit path sets it back
    ''' to True. The sequence is: contract id, sub-contract cache, checked ids, all pegs, peg boxes,
    ''' default peg range, construction lines, line boxes, and then the operator's selection.
    ''' </summary>
    Private Sub treProject_AfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs)
        Try
            '设置绘图状态栏
            If misUpdateTree Then
                Me.Cursor = Cursors.WaitCursor
                Dim lngContractId As Long, lngSubContractIds() As Long
                '窗体信息初始化
                misPegInited = False
                '初始化界面
                Call InitWindows()
                Call SelectRightTreeNode(treProject, e.Node)
                If Not isCheckNode(treProject) Then
                    '清空绘图设置控件
                    Call ClearTableSet()
                    '设置文字输出坡段属性
                    misPegInited = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Else
                    Call InitTableSet()
                    lngContractId = GetContractId()
                    '合同不一致时,从数据库中取出所有子合同
                    If CType(gobjOperator.CurContractId, Long) <> lngContractId Then
                        '取出所有子合同
                        Call GetTableSubContracts(lngContractId)
                    End If
                    '初始化绘图操作器
                    lngSubContractIds = GetCheckedSubIds(treProject)
                    ' Replaces the full id list set by GetTableSubContracts, so pegs are gathered
                    ' only from the checked sub-contracts.
                    mobjTableOperate.SubContractId = lngSubContractIds
                    mobjTableOperate.InitAllPegs()
                    Call InitPegComboBox(mobjTableOperate.AllPegs)
                    If Me.cboBeginPeg.Items.Count <= 0 Then
                        Call ClearTableSet()
                        '设置文字输出坡段属性
                        misPegInited = True
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    Else
                        ' Starts with the peg range 0 to 0 so that InitSelectPegs and
                        ' InitAllConsLines have a defined range before the user picks pegs.
                        mobjTableOperate.PegBeginIndex = 0
                        mobjTableOperate.PegEndIndex = 0
                        mobjTableOperate.InitSelectPegs()
                        mobjTableOperate.InitAllConsLines()
                        Call InitTableLineComboBox(mobjTableOperate.ConsLineBeginIndex, mobjTableOperate.ConsLineEndIndex)
                        With mobjTableOperate
                            ' Selects every construction line plus the ground line, matching the
                            ' defaults shown by InitTableLineComboBox.
                            .SelectLineBeginIndex = mobjTableOperate.ConsLineBeginIndex
                            .SelectLineEndIndex = mobjTableOperate.ConsLineEndIndex
                            .SelectTraLine = True
                            .SubContracts = GetSubContracts(mobjTableOperate.SubContractId)
                            .ContractId = lngContractId
                        End With
                        '文字输出坡段属性
                        misPegInited = True
                        Me.Cursor = Cursors.Default
                        ' Report type 5 locks the peg boxes after they are filled, so that report
                        ' runs on whatever peg range the operator already holds.
                        If Me.CboReport.SelectedIndex = 5 Then
                            Me.cboBeginPeg.Enabled = False
                            Me.cboEndPeg.Enabled = False
                        Else
                            Me.cboBeginPeg.Enabled = True
                            Me.cboEndPeg.Enabled = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("frmOutput:treProject_AfterCheck" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' On tab 1 a double-click on a sub-contract node toggles its check box. Setting Checked raises
    ''' AfterCheck, which rebuilds the table settings.
    ''' </summary>
    Private Sub treProject_DoubleClick(sender As Object, e As System.EventArgs)
        Try
            If tabOutType.SelectedIndex = 1 Then
                If treProject.SelectedNode.Parent IsNot Nothing Then
                    If treProject.SelectedNode.Checked Then
                        treProject.SelectedNode.Checked = False
                        Exit Sub
                    Else
                        treProject.SelectedNode.Checked = True
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("frmoOutput:treproject_DoubleClick:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the two peg positions in order before using them, so a begin of 7 and an end of 2
    ''' become the range 2 to 7. Nothing happens until misPegInited is set, which keeps the tree
    ''' rebuild from triggering this handler halfway through.
    ''' </summary>
    Private Sub cboBeginPeg_SelectedIndexChanged(sender As Object, e As System.EventArgs)

        Dim intBegin As Integer, intEnd As Integer
        Try
            If misPegInited Then
                If cboBeginPeg.SelectedIndex > cboEndPeg.SelectedIndex Then
                    intBegin = cboEndPeg.SelectedIndex
                    intEnd = cboBeginPeg.SelectedIndex
                Else
                    intBegin = cboBeginPeg.SelectedIndex
                    intEnd = cboEndPeg.SelectedIndex
                End If
                '断面设置更新线号控件标志重新初始化
                misUpdateConsLineBox = False
                If CurTabIndex = 0 Then
                    '绘图操作器坡段属性修改
                    mobjPicOperate.PegBeginIndex = intBegin
                    mobjPicOperate.PegEndIndex = intEnd
                    mobjPicOperate.InitSelectPegs()
                    mobjPicOperate.InitAllConsLines()
                    Call InitPicLineComboBox(mobjPicOperate.ConsLineBeginIndex, mobjPicOperate.ConsLineEndIndex)
                ElseIf CurTabIndex = 1 Then
                    '绘图操作器坡段属性修改
                    mobjTableOperate.PegBeginIndex = intBegin
                    mobjTableOperate.PegEndIndex = intEnd
                    mobjTableOperate.InitSelectPegs()
                    mobjTableOperate.InitAllConsLines()
                    Call InitTableLineComboBox(mobjTableOperate.ConsLineBeginIndex, mobjTableOperate.ConsLineEndIndex)
                    ' A second line scan with the True argument replaces the operator's line
                    ' range, and only cboOutputLine is rebuilt from it. The begin and end boxes
                    ' keep the range from the first scan.
                    mobjTableOperate.InitAllConsLines(True)
                    Call InitTableOLDLineComboBox(mobjTableOperate.ConsLineBeginIndex, mobjTableOperate.ConsLineEndIndex)
                End If
                misUpdateConsLineBox = True
            End If
        Catch ex As Exception
            MsgBox("frmOutput:cboBeginPeg_SelectedIndexChanged" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    Private Sub CboTableBeginLine_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        Try
            If misPegInited Then
                If misUpdateConsLineBox Then
                    ' A single item means only the ground line exists, so the begin index is set
                    ' to -1 to mark that no construction line is chosen.
                    If CboTableBeginLine.Items.Count = 1 Then
                        mobjTableOperate.SelectLineBeginIndex = -1
                        mobjTableOperate.SelectTraLine = True
                    Else
                        Dim intBegin As Integer, intEnd As Integer
                        If CboTableBeginLine.SelectedIndex > CboTableEndLine.SelectedIndex Then
                            intBegin = CboTableEndLine.SelectedIndex
                            intEnd = CboTableBeginLine.SelectedIndex
                        Else
                            intBegin = CboTableBeginLine.SelectedIndex
                            intEnd = CboTableEndLine.SelectedIndex
                        End If

                        If intBegin = 0 Then
                            ' Choosing only the ground line still sets the range to the first
                            ' construction line on both ends.
                            If intEnd = 0 Then
                                mobjTableOperate.SelectLineBeginIndex = GetTableConsLineNumber(1)
                                mobjTableOperate.SelectLineEndIndex = GetTableConsLineNumber(1)
                            Else
                                mobjTableOperate.SelectLineBeginIndex = GetTableConsLineNumber(1)
                                mobjTableOperate.SelectLineEndIndex = GetTableConsLineNumber(intEnd)
                            End If
                            mobjTableOperate.SelectTraLine = True
                        Else
                            mobjTableOperate.SelectLineBeginIndex = GetTableConsLineNumber(intBegin)
                            mobjTableOperate.SelectLineEndIndex = GetTableConsLineNumber(intEnd)
                            mobjTableOperate.SelectTraLine = False
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("frmOutput:CboTableBeginLine_SelectedIndexChanged" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

#End Region

End Class
End Namespace
