' Sets up the report header and footer boxes and the contract tree and peg selectors of the output
' control. When a report is picked in CboReport, LoadReportIni fills the caption and value boxes
' from the REPORT section of LanviRio.ini, and LoadReportCaption shows or hides the boxes that
' report uses. SelectRightTreeNode adjusts check marks after a click so that checked nodes sit
' under a single top-level node, and GetCheckedSubIds reads back the Tag of each checked
' second-level node. ShowOneSubContract narrows mobjPicOperate to one sub-contract and rebuilds
' both peg combo boxes through InitPegComboBox, keeping misPegInited False while it does so.
Option Compare Text
Option Strict Off
Option Explicit On

Imports LanviRio.ControlCls
Imports LanviRio.Entity
Imports LanviRio.Main
Imports LanviRio.Pub
Imports NorvoVel
Imports System.Drawing.Printing

Namespace Forms
Partial Public Class COutput_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds the end peg. InitPegComboBox fills it with the same peg list as cboBeginPeg, in the
    ''' same order.
    ''' </summary>
    Friend WithEvents cboEndPeg As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Holds the begin peg. It is cleared and refilled together with cboEndPeg, and its previous
    ''' selection is restored when the new list contains an equal item.
    ''' </summary>
    Friend WithEvents cboBeginPeg As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' SelectRightTreeNode sets this False before it changes any check boxes and True again once
    ''' all changes are done. Setting TreeNode.Checked raises the TreeView check events, so those
    ''' events fire while the flag is False.
    ''' </summary>
    Private misUpdateTree As Boolean

    ''' <summary>
    ''' Fills the caption and value boxes for the report chosen in CboReport from the REPORT section
    ''' of LanviRio.ini in the startup folder. A missing caption key falls back to the default shown,
    ''' and a missing value key falls back to empty. An index outside 0 to 9, including -1 when
    ''' nothing is selected, changes no box.
    ''' </summary>
    Private Sub LoadReportIni()
        Dim lstrIniPath As String
        Dim lintCount As Integer
        Dim lobjFileControl As CFileControl
        Dim lobjIniField As CReportIniField
        Dim lobjDefaultOption As CReportDefaultOption

        ' lobjFileControl carries the ini path in FileName, and each GetIniString call below reads
        ' from that file.
        lobjFileControl = New CFileControl
        lobjIniField = New CReportIniField
        lobjDefaultOption = New CReportDefaultOption
        Try
            '设置文件路径
            lobjFileControl.FileName = Application.StartupPath
            ' Makes sure the folder ends in a backslash before the file name is added. For
            ' example, C:\App ends in "p", so the path becomes C:\App\LanviRio.ini, while a root
            ' folder such as C:\ already ends in a backslash and gets no second one.
            lintCount = lobjFileControl.FileName.Length
            If lobjFileControl.FileName.Substring(lintCount - 1, 1) <> "\" Then
                lobjFileControl.FileName = lobjFileControl.FileName & "\"
            End If
            lobjFileControl.FileName = lobjFileControl.FileName & "LanviRio.ini"

            '初始化各表头表尾
            Select Case CboReport.SelectedIndex
                ' Each case reads its keys under its own prefix (DIG, FILL, MEASURE, CONTRACT,
                ' CHANGE1, CHANGE2, CLEAR, OLD1, OLD2, OLD3). HEADn and FOOTn hold the caption,
                ' and HEADCONTENTn and FOOTCONTENTn hold the matching value box.
                Case 0  '土方工程计量单
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "DIGHEAD1", "项目名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "DIGHEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "DIGHEAD2", "合同号：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "DIGHEADCONTENT2", "")
                    txtHead3.Text = lobjFileControl.GetIniString("REPORT", "DIGHEAD3", "分项工程名称：")
                    txtHead3Content.Text = lobjFileControl.GetIniString("REPORT", "DIGHEADCONTENT3", "")
                    txtHead4.Text = lobjFileControl.GetIniString("REPORT", "DIGHEAD4", "日 期：")
                    txtHead4Content.Text = lobjFileControl.GetIniString("REPORT", "DIGHEADCONTENT4", "")

                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "DIGFOOT1", "计算：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "DIGFOOTCONTENT1", "")
                    txtFoot2.Text = lobjFileControl.GetIniString("REPORT", "DIGFOOT2", "审核：")
                    txtFoot2Content.Text = lobjFileControl.GetIniString("REPORT", "DIGFOOTCONTENT2", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "DIGFOOT3", "监理：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "DIGFOOTCONTENT3", "")

                Case 1  '填方工程计量单
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "FILLHEAD1", "项目名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "FILLHEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "FILLHEAD2", "合同号：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "FILLHEADCONTENT2", "")
                    txtHead3.Text = lobjFileControl.GetIniString("REPORT", "FILLHEAD3", "分项工程名称：")
                    txtHead3Content.Text = lobjFileControl.GetIniString("REPORT", "FILLHEADCONTENT3", "")
                    txtHead4.Text = lobjFileControl.GetIniString("REPORT", "FILLHEAD4", "日 期：")
                    txtHead4Content.Text = lobjFileControl.GetIniString("REPORT", "FILLHEADCONTENT4", "")

                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "FILLFOOT1", "计算：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "FILLFOOTCONTENT1", "")
                    txtFoot2.Text = lobjFileControl.GetIniString("REPORT", "FILLFOOT2", "审核：")
                    txtFoot2Content.Text = lobjFileControl.GetIniString("REPORT", "FILLFOOTCONTENT2", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "FILLFOOT3", "监理：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "FILLFOOTCONTENT3", "")

                Case 2  '测量工程计量单
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "MEASUREHEAD1", "项目名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "MEASUREHEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "MEASUREHEAD2", "合同号：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "MEASUREHEADCONTENT2", "")
                    txtHead3.Text = lobjFileControl.GetIniString("REPORT", "MEASUREHEAD3", "分项工程名称：")
                    txtHead3Content.Text = lobjFileControl.GetIniString("REPORT", "MEASUREHEADCONTENT3", "")
                    txtHead4.Text = lobjFileControl.GetIniString("REPORT", "MEASUREHEAD4", "日 期：")
                    txtHead4Content.Text = lobjFileControl.GetIniString("REPORT", "MEASUREHEADCONTENT4", "")

                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "MEASUREFOOT1", "计算：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "MEASUREFOOTCONTENT1", "")
                    txtFoot2.Text = lobjFileControl.GetIniString("REPORT", "MEASUREFOOT2", "审核：")
                    txtFoot2Content.Text = lobjFileControl.GetIniString("REPORT", "MEASUREFOOTCONTENT2", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "MEASUREFOOT3", "监理：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "MEASUREFOOTCONTENT3", "")

                Case 3  '承包单位申报计量单
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTHEAD1", "项目名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTHEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTHEAD2", "合同号：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTHEADCONTENT2", "")
                    txtHead3.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTHEAD3", "分项工程名称：")
                    txtHead3Content.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTHEADCONTENT3", "")
                    txtHead4.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTHEAD4", "日 期：")
                    txtHead4Content.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTHEADCONTENT4", "")

                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTFOOT1", "计算：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTFOOTCONTENT1", "")
                    txtFoot2.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTFOOT2", "审核：")
                    txtFoot2Content.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTFOOTCONTENT2", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTFOOT3", "监理：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "CONTRACTFOOTCONTENT3", "")

                Case 4  '第一种工序计量单
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEAD1", "项目名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEAD2", "合同号：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEADCONTENT2", "")
                    txtHead3.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEAD3", "分项工程名称：")
                    txtHead3Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEADCONTENT3", "")
                    txtHead4.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEAD4", "日 期：")
                    txtHead4Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEADCONTENT4", "")
                    '增加工序变更编号
                    txtHead5.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEAD5", "变更编号：")
                    txtHead5Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1HEADCONTENT5", "")

                    ' Case 4 is the only report that also loads txtHead5. Its footer captions
                    ' default to different labels from those used by cases 0 to 3 and 6.
                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1FOOT1", "施工单位：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1FOOTCONTENT1", "")
                    txtFoot2.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1FOOT2", "监理单位：")
                    txtFoot2Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1FOOTCONTENT2", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1FOOT3", "建设单位：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE1FOOTCONTENT3", "")

                Case 5
                    '第二种计量单
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2HEAD1", "项目名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2HEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2HEAD2", "合同号：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2HEADCONTENT2", "")
                    txtHead3.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2HEAD3", "分项工程名称：")
                    txtHead3Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2HEADCONTENT3", "")
                    txtHead4.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2HEAD4", "日 期：")
                    txtHead4Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2HEADCONTENT4", "")

                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2FOOT1", "施工单位：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2FOOTCONTENT1", "")
                    txtFoot2.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2FOOT2", "监理单位：")
                    txtFoot2Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2FOOTCONTENT2", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2FOOT3", "建设单位：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "CHANGE2FOOTCONTENT3", "")

                Case 6  '清单项目计量单
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "CLEARHEAD1", "项目名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "CLEARHEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "CLEARHEAD2", "合同号：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "CLEARHEADCONTENT2", "")
                    txtHead3.Text = lobjFileControl.GetIniString("REPORT", "CLEARHEAD3", "分项工程名称：")
                    txtHead3Content.Text = lobjFileControl.GetIniString("REPORT", "CLEARHEADCONTENT3", "")
                    txtHead4.Text = lobjFileControl.GetIniString("REPORT", "CLEARHEAD4", "日 期：")
                    txtHead4Content.Text = lobjFileControl.GetIniString("REPORT", "CLEARHEADCONTENT4", "")

                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "CLEARFOOT1", "计算：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "CLEARFOOTCONTENT1", "")
                    txtFoot2.Text = lobjFileControl.GetIniString("REPORT", "CLEARFOOT2", "审核：")
                    txtFoot2Content.Text = lobjFileControl.GetIniString("REPORT", "CLEARFOOTCONTENT2", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "CLEARFOOT3", "监理：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "CLEARFOOTCONTENT3", "")

                ' Cases 7 to 9 load only Head1, Head2, Foot1 and Foot3. Head3 to Head5 and Foot2
                ' keep whatever text an earlier report left in them, and LoadReportCaption hides
                ' those boxes for these indexes.
                Case 7  '旧工程量第一页
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "OLD1HEAD1", "分项工程名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "OLD1HEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "OLD1HEAD2", "日 期：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "OLD1HEADCONTENT2", "")

                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "OLD1FOOT1", "制表：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "OLD1FOOTCONTENT1", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "OLD1FOOT3", "复核：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "OLD1FOOTCONTENT3", "")

                Case 8  '旧工程量第二页
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "OLD2HEAD1", "分项工程名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "OLD2HEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "OLD2HEAD2", "日 期：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "OLD2HEADCONTENT2", "")

                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "OLD2FOOT1", "制表：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "OLD2FOOTCONTENT1", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "OLD2FOOT3", "复核：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "OLD2FOOTCONTENT3", "")

                Case 9  '旧工程量第三页
                    txtHead1.Text = lobjFileControl.GetIniString("REPORT", "OLD3HEAD1", "分项工程名称：")
                    txtHead1Content.Text = lobjFileControl.GetIniString("REPORT", "OLD3HEADCONTENT1", "")
                    txtHead2.Text = lobjFileControl.GetIniString("REPORT", "OLD3HEAD2", "日 期：")
                    txtHead2Content.Text = lobjFileControl.GetIniString("REPORT", "OLD3HEADCONTENT2", "")

                    txtFoot1.Text = lobjFileControl.GetIniString("REPORT", "OLD3FOOT1", "制表：")
                    txtFoot1Content.Text = lobjFileControl.GetIniString("REPORT", "OLD3FOOTCONTENT1", "")
                    txtFoot3.Text = lobjFileControl.GetIniString("REPORT", "OLD3FOOT3", "复核：")
                    txtFoot3Content.Text = lobjFileControl.GetIniString("REPORT", "OLD3FOOTCONTENT3", "")

            End Select

        Catch ex As Exception
            ' The method name runs straight into the exception text with no separator, and the
            ' error is only shown, so any boxes already set keep their new values.
            MsgBox("frmOutput:LoadReportIni" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the optional header and footer boxes to match the report chosen in CboReport.
    ''' It pairs with LoadReportIni, which fills the text. Only Head3 to Head5 and Foot2 are
    ''' touched. Head1, Head2, Foot1 and Foot3 keep the visibility they already have.
    ''' </summary>
    Private Sub LoadReportCaption()
        Try
            ' The order of the Case labels does not matter because Select Case matches on the
            ' value. An index of -1, or any index above 9, leaves every box as it was.
            Select Case CboReport.SelectedIndex
                Case 0  '土方工程计量单
                    txtFoot2.Visible = True
                    txtFoot2Content.Visible = True
                    txtHead3.Visible = True
                    txtHead3Content.Visible = True
                    txtHead4.Visible = True
                    txtHead4Content.Visible = True
                    txtHead5.Visible = False
                    txtHead5Content.Visible = False
                Case 1  '填方工程计量单
                    txtFoot2.Visible = True
                    txtFoot2Content.Visible = True
                    txtHead3.Visible = True
                    txtHead3Content.Visible = True
                    txtHead4.Visible = True
                    txtHead4Content.Visible = True
                    txtHead5.Visible = False
                    txtHead5Content.Visible = False
                Case 3  '承包单位申报计量单
                    txtFoot2.Visible = True
                    txtFoot2Content.Visible = True
                    txtHead3.Visible = True
                    txtHead3Content.Visible = True
                    txtHead4.Visible = True
                    txtHead4Content.Visible = True
                    txtHead5.Visible = False
                    txtHead5Content.Visible = False
                Case 2  '测量工程计量单
                    txtFoot2.Visible = True
                    txtFoot2Content.Visible = True
                    txtHead3.Visible = True
                    txtHead3Content.Visible = True
                    txtHead4.Visible = True
                    txtHead4Content.Visible = True
                    txtHead5.Visible = False
                    txtHead5Content.Visible = False
                ' Case 4 is the only report that shows txtHead5 and txtHead5Content, which matches
                ' LoadReportIni filling them only for this index.
                Case 4  '第一种工序计量单
                    txtFoot2.Visible = True
                    txtFoot2Content.Visible = True
                    txtHead3.Visible = True
                    txtHead3Content.Visible = True
                    txtHead4.Visible = True
                    txtHead4Content.Visible = True
                    txtHead5.Visible = True
                    txtHead5Content.Visible = True
                Case 5  '第二种工序计量单
                    txtFoot2.Visible = True
                    txtFoot2Content.Visible = True
                    txtHead3.Visible = True
                    txtHead3Content.Visible = True
                    txtHead4.Visible = True
                    txtHead4Content.Visible = True
                    txtHead5.Visible = False
                    txtHead5Content.Visible = False
                Case 6  '清单项目计量单
                    txtFoot2.Visible = True
                    txtFoot2Content.Visible = True
                    txtHead3.Visible = True
                    txtHead3Content.Visible = True
                    txtHead4.Visible = True
                    txtHead4Content.Visible = True
                    txtHead5.Visible = False
                    txtHead5Content.Visible = False
                ' Cases 7 to 9 use the short layout and hide Foot2 and Head3 to Head5. These are
                ' the boxes LoadReportIni does not load for those reports.
                Case 7  '旧工程量第一页
                    txtFoot2.Visible = False
                    txtFoot2Content.Visible = False
                    txtHead3.Visible = False
                    txtHead3Content.Visible = False
                    txtHead4.Visible = False
                    txtHead4Content.Visible = False
                    txtHead5.Visible = False
                    txtHead5Content.Visible = False
                Case 8  '旧工程量第二页
                    txtFoot2.Visible = False
                    txtFoot2Content.Visible = False
                    txtHead3.Visible = False
                    txtHead3Content.Visible = False
                    txtHead4.Visible = False
                    txtHead4Content.Visible = False
                    txtHead5.Visible = False
                    txtHead5Content.Visible = False
                Case 9  '旧工程量第三页
                    txtFoot2.Visible = False
                    txtFoot2Content.Visible = False
                    txtHead3.Visible = False
                    txtHead3Content.Visible = False
                    txtHead4.Visible = False
                    txtHead4Content.Visible = False
                    txtHead5.Visible = False
                    txtHead5Content.Visible = False
            End Select

        Catch ex As Exception
            MsgBox("frmOutput:LoadReportCaption" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' 显示指定合同号的分项工程
    ''' </summary>
    ''' <param name="pContractId"></param>
    ''' <param name="pSubContractId"></param>
    ''' <remarks></remarks>
    Private Sub ShowOneSubContract(ByVal pContractId As Long, ByVal pSubContractId As Long)
        Dim llngContractId As Long
        Dim larrSubId() As Long
        Dim lobjSelBeginPeg As Object
        Dim lobjSelEndPeg As Object
        Try
            ' The Finally block resets the cursor and misPegInited, so they are restored after an
            ' early return or an error as well.
            Me.Cursor = Cursors.WaitCursor

            ' The flag stays False while the combo boxes and mobjPicOperate are rebuilt. Finally
            ' sets it back to True in every case.
            misPegInited = False

            '先取得当前的桩号值
            lobjSelBeginPeg = cboBeginPeg.SelectedItem
            lobjSelEndPeg = cboEndPeg.SelectedItem

            cboBeginPeg.Items.Clear()
            cboEndPeg.Items.Clear()
            cboBeginPeg.Text = ""
            cboEndPeg.Text = ""

            ' The contract id is read before any reload of the sub-contract nodes, and it is
            ' handed to mobjPicOperate at the end.
            llngContractId = GetContractId()

            '如果分项工程所对应的合同与当前合同号不一样，则重新读取分项工程
            If gobjOperator.CurContractId <> pContractId Then
                '读取合法操作人员拥有的分项工程节点
                GetPicSubContracts(pContractId)
            End If

            '设置pic控件的分项工程号
            ReDim larrSubId(0)
            ' mobjPicOperate takes an array of sub-contract ids. A one-element array limits it to
            ' the single requested sub-contract.
            larrSubId(0) = pSubContractId
            mobjPicOperate.SubContractId = larrSubId

            '读取分项工程包含的所有桩号
            mobjPicOperate.InitAllPegs()

            '填充桩号下拉选择控件
            InitPegComboBox(mobjPicOperate.AllPegs)

            ' When the sub-contract has no pegs, the drawing settings are cleared and the method
            ' returns before InitPicSet. The saved peg selections are therefore not restored on
            ' this path.
            If cboBeginPeg.Items.Count <= 0 Then
                ClearPicSet()
                misPegInited = True
                Me.Cursor = Cursors.Default
                Return
            End If

            '初始化绘图控件
            InitPicSet()
            ' The selected peg range is reset to the first peg on both ends before InitSelectPegs
            ' works from it.
            mobjPicOperate.PegBeginIndex = 0
            mobjPicOperate.PegEndIndex = 0

            mobjPicOperate.InitSelectPegs()

            '填充pic控件的桩号集合，根据分项工程设置工程里程
            mobjPicOperate.InitAllConsLines()

            '填充分项工程所包含的里程集合
            InitPicLineComboBox(mobjPicOperate.ConsLineBeginIndex, _
                         mobjPicOperate.ConsLineEndIndex)

            With mobjPicOperate
                '设置对应开始和截至里程
                .SelectLineBeginIndex = mobjTableOperate.ConsLineBeginIndex
                .SelectLineEndIndex = mobjTableOperate.ConsLineEndIndex

                '设置pic控件中的合同段
                .SelectTraLine = True
                ' The sub-contract list is also built from mobjTableOperate.SubContractId, while
                ' the peg list uses the single id set earlier.
                .SubContracts = GetSubContracts(mobjTableOperate.SubContractId)

                '设置pic控件的合同号
                .ContractId = llngContractId
            End With

            misPegInited = True
            Me.Cursor = Cursors.Default

            '判断是否需要恢复缺省桩号
            If lobjSelBeginPeg IsNot Nothing Then
                ' Restoring happens after misPegInited is True, so the resulting selection changes
                ' occur with the flag already set. The previous peg is selected again only when
                ' the rebuilt list contains an equal item.
                cboBeginPeg.SelectedItem = lobjSelBeginPeg
            End If
            If lobjSelEndPeg IsNot Nothing Then
                cboEndPeg.SelectedItem = lobjSelEndPeg
            End If

        Catch ex As Exception
            MsgBox("frmOutput:ShowOneSubContract" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        Finally
            Me.Cursor = Cursors.Default
            misPegInited = True
        End Try
    End Sub

    ''' <summary>
    ''' Adjusts check marks after pTreeNode changes so that checked nodes stay under one top-level
    ''' node. Top-level and child nodes are matched by Tag equality, not by reference. With Option
    ''' Strict Off and Option Compare Text, string Tags compare without regard to case, so two roots
    ''' with equal Tags are treated as the same root.
    ''' </summary>
    Private Sub SelectRightTreeNode(ByVal pTree As TreeView, ByVal pTreeNode As TreeNode)
        Dim i As Integer
        Dim j As Integer
        Dim lblntmp As Boolean

        ' Starts True and becomes False when any child of the clicked node's parent is unchecked.
        ' It is never reset inside the loop, so it relies on only one root having the parent's
        ' Tag.
        lblntmp = True
        Try
            ' Every Checked assignment below raises the TreeView check events while this flag is
            ' False. It is set True again only at the end of the Try block.
            misUpdateTree = False
            ' A root was clicked. If it is now checked, other roots and their children are
            ' unchecked and all of its own children are checked. If it is now unchecked, all of
            ' its own children are unchecked.
            If pTreeNode.Parent Is Nothing Then
                If pTreeNode.Checked Then
                    For i = 0 To pTree.GetNodeCount(False) - 1
                        '如果是合同段的儿子节点，则除了当前的节点外，所有其它所有的合同段
                        '都去掉
                        If pTree.Nodes(i).Tag <> pTreeNode.Tag And pTree.Nodes(i).Checked Then
                            ' Only roots that are currently checked are changed. This avoids a
                            ' check event for nodes that are already clear.
                            pTree.Nodes(i).Checked = False
                        End If

                        If pTree.Nodes(i).Tag = pTreeNode.Tag Then
                            '如果是当前的合同段儿子节点，则默认选中儿子节点的第一个分项工程
                            If pTree.Nodes(i).GetNodeCount(False) > 0 Then
                                For j = 0 To pTree.Nodes(i).GetNodeCount(False) - 1
                                    pTree.Nodes(i).Nodes(j).Checked = True
                                Next j
                            End If
                        Else
                            '可能会造成父节点中选中了嵌套子节点而子节点也有有一个
                            '被选中的情况，比如点击了新的合同段后之前的某个分项
                            '工程所对应的合同段已经更改，但是分项工程别没有去掉
                            '所以所有的分项工程都要检查，如果不是当前合同段下
                            '的所有分项工程都要去掉
                            If pTree.Nodes(i).GetNodeCount(False) > 0 Then
                                For j = 0 To pTree.Nodes(i).GetNodeCount(False) - 1
                                    ' Children of every other root are cleared as well. This
                                    ' covers a child left checked when an earlier click moved the
                                    ' selection to a different root.
                                    If pTree.Nodes(i).Tag <> pTreeNode.Tag And _
                                    pTree.Nodes(i).Nodes(j).Checked Then
                                        pTree.Nodes(i).Nodes(j).Checked = False
                                    End If
                                Next j
                            End If
                        End If
                    Next i
                Else
                    '取消选中当前合同段时，如果自己还有儿子，则全部取消
                    If pTreeNode.GetNodeCount(False) >= 1 Then
                        ' Unchecking a root clears its direct children only. Deeper levels are not
                        ' visited anywhere in this method.
                        For i = 0 To pTreeNode.GetNodeCount(False) - 1
                            pTreeNode.Nodes(i).Checked = False
                        Next i
                    End If
                End If
            Else
                ' A child was clicked. Checking it clears other roots and their children, then
                ' checks its own parent once all siblings are checked. For example, with roots
                ' A(a1, a2) and B(b1), where b1 is checked, checking a1 clears B and b1 but leaves
                ' A unchecked because a2 is clear. Checking a2 afterwards checks A.
                If pTreeNode.Checked Then
                    For i = 0 To pTree.GetNodeCount(False) - 1
                        '检查合同段
                        If pTreeNode.Parent.Tag <> pTree.Nodes(i).Tag And _
                        pTree.Nodes(i).Checked Then
                            pTree.Nodes(i).Checked = False
                        End If

                        '检查分项工程
                        If pTreeNode.Parent.Tag <> pTree.Nodes(i).Tag Then
                            '把其他父节点下的所有分项工程去掉
                            If pTree.Nodes(i).GetNodeCount(False) > 0 Then
                                For j = 0 To pTree.Nodes(i).GetNodeCount(False) - 1
                                    If pTree.Nodes(i).Nodes(j).Checked Then
                                        pTree.Nodes(i).Nodes(j).Checked = False
                                    End If
                                Next j
                            End If
                        End If

                        ' Only the root whose Tag equals the parent's Tag is examined for all
                        ' children checked. A root with no children keeps lblntmp True and is
                        ' therefore checked.
                        If pTreeNode.Parent.Tag = pTree.Nodes(i).Tag Then
                            '检查当前父节点下的所有分项工程是否都被选中，如果是，
                            '则父节点自动被选中
                            If pTree.Nodes(i).GetNodeCount(False) > 0 Then
                                For j = 0 To pTree.Nodes(i).GetNodeCount(False) - 1
                                    If pTree.Nodes(i).Nodes(j).Checked = False Then
                                        lblntmp = False
                                    End If
                                Next j
                            End If
                            If lblntmp Then
                                pTree.Nodes(i).Checked = True
                            End If
                        End If
                    Next i
                Else
                    '如果自己的父节点下如果有被选中则自己父节点不能被取消
                    '否则会引起按钮事件问题
                    For i = 0 To pTree.GetNodeCount(False) - 1
                        ' Unchecking a child clears its parent if the parent was checked, so a
                        ' checked root always means all of its children are checked. The loop over
                        ' roots only matches the clicked node's own parent, through its Tag.
                        If pTreeNode.Parent.Tag = pTree.Nodes(i).Tag And pTreeNode.Parent.Checked Then
                            pTreeNode.Parent.Checked = False
                        End If
                    Next i
                End If
            End If

            ' This line is reached only when no exception occurred. An error goes to the Catch
            ' block before the flag is set back to True.
            misUpdateTree = True
        Catch ex As Exception
            MsgBox("frmOutput:SelectRightTreeNode" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Collects the Tag of each checked second-level node, in tree order. Root check marks are
    ''' ignored, and deeper levels are not visited. For roots R1(a checked, b clear) and R2(c
    ''' checked), the result has two elements: a's Tag and then c's Tag.
    ''' </summary>
    Private Function GetCheckedSubIds(ByVal pTree As TreeView) As Long()
        Dim lintCount As Integer
        Dim i As Integer
        Dim j As Integer
        Dim larrRtn() As Long

        lintCount = 0
        Try
            larrRtn = Nothing
            ' When nothing is checked, larrRtn stays Nothing. Callers receive Nothing rather than
            ' an empty array.
            For i = 0 To pTree.GetNodeCount(False) - 1
                If pTree.Nodes(i).GetNodeCount(False) > 0 Then
                    For j = 0 To pTree.Nodes(i).GetNodeCount(False) - 1
                        If pTree.Nodes(i).Nodes(j).Checked Then
                            ' The array grows by one slot for each checked node. ReDim Preserve
                            ' keeps the ids already stored.
                            ReDim Preserve larrRtn(lintCount)
                            ' Tag is an Object. Option Strict Off lets it convert to Long at run
                            ' time, and a Tag that cannot convert throws an error that the Catch
                            ' block reports.
                            larrRtn(lintCount) = pTree.Nodes(i).Nodes(j).Tag

                            lintCount = lintCount + 1
                        End If
                    Next j
                End If
            Next i

            ' If an exception occurs, this assignment is skipped and the function returns Nothing
            ' after the message box.
            GetCheckedSubIds = larrRtn
        Catch ex As Exception
            MsgBox("frmOutput:GetCheckedSubIds" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Function

    ''' <summary>
    ''' Fills both peg combo boxes with the PegNo of each entry in pTraPegs and shows the first peg
    ''' in both boxes. It then reselects the pegs that were selected before the call, when they are
    ''' still present in the list. Passing Nothing leaves both boxes empty.
    ''' </summary>
    Private Sub InitPegComboBox(ByVal pTraPegs() As CTraPeg)
        Dim i As Integer
        Dim lobjSelBeginPeg As Object
        Dim lobjSelEndPeg As Object

        Try
            '先取得当前的桩号值
            lobjSelBeginPeg = cboBeginPeg.SelectedItem
            lobjSelEndPeg = cboEndPeg.SelectedItem

            cboBeginPeg.Items.Clear()
            cboEndPeg.Items.Clear()
            cboBeginPeg.Text = ""
            cboEndPeg.Text = ""

            ' For pegs A, B and C, each combo gets the items A, B, C in that order, and both boxes
            ' show A.
            If pTraPegs IsNot Nothing Then
                For i = 0 To UBound(pTraPegs)
                    cboBeginPeg.Items.Add(pTraPegs(i).PegNo)
                    cboEndPeg.Items.Add(pTraPegs(i).PegNo)
                Next i

                ' Only the Text is set here, not SelectedIndex, so the boxes show the first peg
                ' without making it the selected item.
                cboBeginPeg.Text = pTraPegs(0).PegNo
                cboEndPeg.Text = pTraPegs(0).PegNo
            End If

            '判断是否需要恢复缺省桩号
            If lobjSelBeginPeg IsNot Nothing Then
                ' Assigning SelectedItem after the Text default lets a restored selection replace
                ' the first-peg text when the saved peg is still present in the list.
                cboBeginPeg.SelectedItem = lobjSelBeginPeg
            End If
            If lobjSelEndPeg IsNot Nothing Then
                cboEndPeg.SelectedItem = lobjSelEndPeg
            End If

        Catch ex As Exception
            MsgBox("frmOutput:InitPegComboBox" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

End Class
End Namespace
