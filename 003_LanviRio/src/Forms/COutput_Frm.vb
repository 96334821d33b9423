Imports LanviRio.Common.CCommon
Imports LanviRio.Main
Imports System.Windows.Forms.Application
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace Forms
Partial Public Class COutput_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each control below is declared WithEvents, but its events are wired with AddHandler in the
    ''' constructor, so handlers here carry no Handles clause, and one handler can serve several
    ''' controls by checking the sender.
    ''' </summary>
    Friend WithEvents tabOutType As System.Windows.Forms.TabControl
    Friend WithEvents tabSelectLine As System.Windows.Forms.TabControl
    Friend WithEvents treProject As System.Windows.Forms.TreeView
    Friend WithEvents CboReport As System.Windows.Forms.ComboBox
    Friend WithEvents cboGraphType As System.Windows.Forms.ComboBox
    Friend WithEvents cboDesWidth As System.Windows.Forms.ComboBox
    Friend WithEvents uclDesLine As NorvoVel.LanviRioComponent.ucLinesCombox
    Friend WithEvents cboCurWidth As System.Windows.Forms.ComboBox
    Friend WithEvents uclCurLine As NorvoVel.LanviRioComponent.ucLinesCombox
    Friend WithEvents cboPreWidth As System.Windows.Forms.ComboBox
    Friend WithEvents uclPreLine As NorvoVel.LanviRioComponent.ucLinesCombox
    Friend WithEvents cboTraWidth As System.Windows.Forms.ComboBox
    Friend WithEvents uclTraLine As NorvoVel.LanviRioComponent.ucLinesCombox
    Friend WithEvents picCurLine As System.Windows.Forms.PictureBox
    Friend WithEvents picPreLine As System.Windows.Forms.PictureBox
    Friend WithEvents picTraLine As System.Windows.Forms.PictureBox
    Friend WithEvents picDesLine As System.Windows.Forms.PictureBox
    Friend WithEvents chkConsHeight As System.Windows.Forms.CheckBox
    Friend WithEvents chkConsArea As System.Windows.Forms.CheckBox
    Friend WithEvents ucplLineColor As NorvoVel.LanviRioComponent.ucPalette
    Friend WithEvents chkCutSpillLine As System.Windows.Forms.CheckBox
    Friend WithEvents pnlTreProject As System.Windows.Forms.Panel

    Private misPegInited As Boolean '桩信息是否已经加载标志
    ''' <summary>
    ''' Operator for report output; TableLineDate_Changed writes its line-sort mode and date range,
    ''' and Inital clears its cached pegs and sub-contract id.
    ''' </summary>
    Private mobjTableOperate As CTabeleOperate
    ''' <summary>
    ''' Operator for graph output, kept separate from the report operator so each tab holds its own
    ''' cached pegs and sub-contract id.
    ''' </summary>
    Private mobjPicOperate As CTabeleOperate

    '定义几种状态下的笔颜色
    Private TraPen, PrePen, CurPen, DesPen As System.Drawing.Pen
    ''' <summary>
    ''' Holds a reference to one of the four pens above, not a copy, so setting its Color in
    ''' ucplLineColor_ColorSelected recolours that line's pen itself.
    ''' </summary>
    Private mobjColorPen As System.Drawing.Pen '调色板所调颜色的钢笔

    '定义几个标志位
    Private isConsHeightCheck As Boolean '表示合并相邻同高的桩列
    Private isconsAreaCheck As Boolean '表示合并相邻同面积的桩列
    Private isCutSpillLine As Boolean '表示截除边坡线

#Region "重载窗体事件"

    ''' <summary>
    ''' The pens must exist before InitLine or any width, colour or dash handler runs, because those
    ''' handlers set properties on the pens directly.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        '四种线的钢笔和图形、报表两个操作器
        TraPen = New System.Drawing.Pen(Drawing.Color.Red)
        PrePen = New System.Drawing.Pen(Drawing.Color.Green)
        CurPen = New System.Drawing.Pen(Drawing.Color.Blue)
        DesPen = New System.Drawing.Pen(Drawing.Color.Black)
        mobjPicOperate = New CTabeleOperate
        mobjTableOperate = New CTabeleOperate
        misUpdateTree = True

        ' The handlers are attached only after InitializeComponent has created the controls.
        ' Paired or grouped controls share one handler, which tells the controls apart by sender.
        AddHandler Me.Load, AddressOf COutput_Frm_Load
        AddHandler Me.Validated, AddressOf COutput_Frm_Validated
        AddHandler btnOutOk.Click, AddressOf btnOutOk_Click
        AddHandler tabOutType.SelectedIndexChanged, AddressOf tabOutType_SelectedIndexChanged
        AddHandler treProject.AfterSelect, AddressOf treProject_AfterSelect
        AddHandler treProject.AfterCheck, AddressOf treProject_AfterCheck
        AddHandler treProject.DoubleClick, AddressOf treProject_DoubleClick
        AddHandler cboBeginPeg.SelectedIndexChanged, AddressOf cboBeginPeg_SelectedIndexChanged
        AddHandler cboEndPeg.SelectedIndexChanged, AddressOf cboBeginPeg_SelectedIndexChanged
        AddHandler CboTableBeginLine.SelectedIndexChanged, AddressOf CboTableBeginLine_SelectedIndexChanged
        AddHandler CboTableEndLine.SelectedIndexChanged, AddressOf CboTableBeginLine_SelectedIndexChanged
        AddHandler CboReport.SelectedIndexChanged, AddressOf CboReport_SelectedIndexChanged
        AddHandler tabTableSelectLine.SelectedIndexChanged, AddressOf TableLineDate_Changed
        AddHandler dtpTableBeginDate.ValueChanged, AddressOf TableLineDate_Changed
        AddHandler dtpTableEndDate.ValueChanged, AddressOf TableLineDate_Changed
        AddHandler cboTraWidth.SelectedIndexChanged, AddressOf cboLineWidth_SelectedIndexChanged
        AddHandler cboPreWidth.SelectedIndexChanged, AddressOf cboLineWidth_SelectedIndexChanged
        AddHandler cboCurWidth.SelectedIndexChanged, AddressOf cboLineWidth_SelectedIndexChanged
        AddHandler cboDesWidth.SelectedIndexChanged, AddressOf cboLineWidth_SelectedIndexChanged
        AddHandler picTraLine.Paint, AddressOf picLine_Paint
        AddHandler picPreLine.Paint, AddressOf picLine_Paint
        AddHandler picCurLine.Paint, AddressOf picLine_Paint
        AddHandler picDesLine.Paint, AddressOf picLine_Paint
        AddHandler btnTraColor.Click, AddressOf btnLineColor_Click
        AddHandler btnPreColor.Click, AddressOf btnLineColor_Click
        AddHandler btnCurColor.Click, AddressOf btnLineColor_Click
        AddHandler btnDesColor.Click, AddressOf btnLineColor_Click
        AddHandler ucplLineColor.ColorSelected, AddressOf ucplLineColor_ColorSelected
        AddHandler uclTraLine.SelectedIndexChanged, AddressOf uclLine_SelectedIndexChanged
        AddHandler uclPreLine.SelectedIndexChanged, AddressOf uclLine_SelectedIndexChanged
        AddHandler uclCurLine.SelectedIndexChanged, AddressOf uclLine_SelectedIndexChanged
        AddHandler uclDesLine.SelectedIndexChanged, AddressOf uclLine_SelectedIndexChanged
        AddHandler btnGraphDefault.Click, AddressOf btnGraphDefault_Click
        AddHandler chkConsHeight.Click, AddressOf chkPicOption_Click
        AddHandler chkConsArea.Click, AddressOf chkPicOption_Click
        AddHandler chkCutSpillLine.Click, AddressOf chkPicOption_Click
    End Sub

    ''' <summary>
    ''' 0 图形输出，1 报表输出，2 页面设置；确定按钮按 CurTabIndex 输出。
    ''' </summary>
    Private Sub tabOutType_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        ' CurTabIndex records the chosen tab for the OK button. InitWindows runs first so the
        ' tree's checkbox mode matches the tab before the tree is read.
        Try
            CurTabIndex = tabOutType.SelectedIndex
            InitWindows()
            Select Case CurTabIndex
                Case 0
                    '图形输出：桩号取自选中的分项工程
                    If treProject.SelectedNode IsNot Nothing AndAlso treProject.SelectedNode.Parent IsNot Nothing Then
                        ' A selected node with a parent is a sub-contract under a contract; the
                        ' parent's Tag and the node's Tag are passed as contract id and
                        ' sub-contract id, in the same order Inital uses.
                        ShowOneSubContract(treProject.SelectedNode.Parent.Tag, treProject.SelectedNode.Tag)
                    Else
                        ClearPicSet()
                    End If
                ' Tab 2 matches no case, so only InitWindows runs for it.
                Case 1
                    '报表输出：桩号取自勾选的分项工程
                    Dim lobjChecked As TreeNode = Nothing
                    ' Scans contracts and their sub-contracts in tree order and keeps the first
                    ' checked sub-contract found; later checked nodes are ignored here.
                    For Each lobjContract As TreeNode In treProject.Nodes
                        For Each lobjSub As TreeNode In lobjContract.Nodes
                            If lobjChecked Is Nothing AndAlso lobjSub.Checked Then lobjChecked = lobjSub
                        Next
                    Next
                    If lobjChecked Is Nothing Then
                        ClearTableSet()
                    Else
                        ' Replays the check handler with that node so the report settings rebuild
                        ' as if the user had just checked it; with nothing checked the report
                        ' settings are cleared instead.
                        treProject_AfterCheck(treProject, New TreeViewEventArgs(lobjChecked))
                    End If
            End Select
        Catch ex As Exception
            MsgBox("frmOutput:tabOutType_SelectedIndexChanged" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    Private Sub CboReport_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        '装载所选报表的表头表尾
        LoadReportIni()
        LoadReportCaption()
        '原始数据记录表1按数据类型取线，其余报表按施工线范围
        gbOutputDataType.Visible = (CboReport.SelectedIndex = 7)
        If gbOutputDataType.Visible Then
            ' The line tabs stop 12 pixels left of the data-type group. Otherwise they get
            ' GroupBox9's width less twice their left offset, e.g. 600 wide with left 8 gives 584.
            tabTableSelectLine.Width = gbOutputDataType.Left - tabTableSelectLine.Left - 12
        Else
            tabTableSelectLine.Width = GroupBox9.Width - tabTableSelectLine.Left * 2
        End If
    End Sub

    ''' <summary>
    ''' 报表按施工线日期（第二页）或按线号取施工线。
    ''' </summary>
    Private Sub TableLineDate_Changed(sender As Object, e As System.EventArgs)
        ' Index 1 is the second tab page, so lines are picked by date there and by line number on
        ' the first page.
        mobjTableOperate.SortLineByDate = (tabTableSelectLine.SelectedIndex = 1)
        ' If the begin picker is later than the end picker the two are swapped, so the operator
        ' always gets begin no later than end. Date drops the time part, so the range covers whole
        ' days.
        If dtpTableBeginDate.Value > dtpTableEndDate.Value Then
            mobjTableOperate.LineBeginDate = dtpTableEndDate.Value.Date
            mobjTableOperate.LineEndDate = dtpTableBeginDate.Value.Date
        Else
            mobjTableOperate.LineBeginDate = dtpTableBeginDate.Value.Date
            mobjTableOperate.LineEndDate = dtpTableEndDate.Value.Date
        End If
    End Sub

    ''' <summary>
    ''' 线宽下拉框（加粗、粗、中粗、细）：打印线宽与预览笔宽。
    ''' </summary>
    Private Sub cboLineWidth_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        Dim lsngPrint As Single
        Dim lsngShow As Single
        ' Indexes 0 to 3 map to the four widths from boldest to finest. Any other index, such as
        ' -1 when nothing is selected, leaves every pen and print width unchanged.
        Select Case CType(sender, ComboBox).SelectedIndex
            Case 0
                lsngPrint = CPrintLineWidth.Very_Bold : lsngShow = TDisplayLineWidth.Very_Bold
            Case 1
                lsngPrint = CPrintLineWidth.Bold : lsngShow = TDisplayLineWidth.Bold
            Case 2
                lsngPrint = CPrintLineWidth.Mid_Bold : lsngShow = TDisplayLineWidth.Mid_Bold
            Case 3
                lsngPrint = CPrintLineWidth.Fine : lsngShow = TDisplayLineWidth.Fine
            Case Else
                Exit Sub
        End Select
        ' The print width goes to the shared print setting and the display width to the preview
        ' pen. Refresh repaints that preview through picLine_Paint.
        If sender Is cboTraWidth Then
            PrintTraLineWidth = lsngPrint : TraPen.Width = lsngShow : picTraLine.Refresh()
        ElseIf sender Is cboPreWidth Then
            PrintPreLineWidth = lsngPrint : PrePen.Width = lsngShow : picPreLine.Refresh()
        ElseIf sender Is cboCurWidth Then
            PrintCurLineWidth = lsngPrint : CurPen.Width = lsngShow : picCurLine.Refresh()
        ElseIf sender Is cboDesWidth Then
            PrintDesLineWidth = lsngPrint : DesPen.Width = lsngShow : picDesLine.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' One paint handler serves all four preview boxes, picking the pen that matches the box being
    ''' painted.
    ''' </summary>
    Private Sub picLine_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        If sender Is picTraLine Then
            DrawingLineType(e.Graphics, TraPen)
        ElseIf sender Is picPreLine Then
            DrawingLineType(e.Graphics, PrePen)
        ElseIf sender Is picCurLine Then
            DrawingLineType(e.Graphics, CurPen)
        ElseIf sender Is picDesLine Then
            DrawingLineType(e.Graphics, DesPen)
        End If
    End Sub


    ''' <summary>
    ''' “调”按钮打开调色板，所选颜色给该线的钢笔；线型下拉框给钢笔线型；“默认”恢复缺省线宽、线型和颜色。
    ''' </summary>
    Private Sub btnLineColor_Click(sender As Object, e As System.EventArgs)
        ' Any sender other than the first three buttons falls through to the design-line pen.
        If sender Is btnTraColor Then
            mobjColorPen = TraPen
        ElseIf sender Is btnPreColor Then
            mobjColorPen = PrePen
        ElseIf sender Is btnCurColor Then
            mobjColorPen = CurPen
        Else
            mobjColorPen = DesPen
        End If
        ' Only Top is set, so the palette opens just below the clicked button and keeps its Left
        ' position.
        ucplLineColor.Top = CType(sender, Control).Bottom
        ucplLineColor.Visible = True
        ucplLineColor.BringToFront()
    End Sub

    Private Sub ucplLineColor_ColorSelected(ByVal pColor As System.Drawing.Color)
        ' The palette closes before the pen check, so it hides even when no pen has been chosen
        ' yet.
        ucplLineColor.Visible = False
        If mobjColorPen Is Nothing Then Exit Sub
        mobjColorPen.Color = pColor
        ' All four previews are repainted because which pen changed is not tracked here.
        picTraLine.Refresh()
        picPreLine.Refresh()
        picCurLine.Refresh()
        picDesLine.Refresh()
    End Sub

    Private Sub uclLine_SelectedIndexChanged(sender As Object, e As System.EventArgs)
        If sender Is uclTraLine Then
            ' The line-style box supplies the pen's dash style directly, and the matching preview
            ' is repainted to show it.
            TraPen.DashStyle = uclTraLine.SelectedLineStyle : picTraLine.Refresh()
        ElseIf sender Is uclPreLine Then
            PrePen.DashStyle = uclPreLine.SelectedLineStyle : picPreLine.Refresh()
        ElseIf sender Is uclCurLine Then
            CurPen.DashStyle = uclCurLine.SelectedLineStyle : picCurLine.Refresh()
        ElseIf sender Is uclDesLine Then
            DesPen.DashStyle = uclDesLine.SelectedLineStyle : picDesLine.Refresh()
        End If
    End Sub

    Private Sub btnGraphDefault_Click(sender As Object, e As System.EventArgs)
        ' Defaults are the finest width for the first three lines, the medium-bold width for the
        ' design line, the first line style for all four, and the constructor's colours.
        InitLine()
    End Sub

    '记住用户的勾选，InitPageSet 按图形类型恢复
    Private Sub chkPicOption_Click(sender As Object, e As System.EventArgs)
        ' Only the clicked box updates its flag. Setting Checked from code in InitPageSet raises
        ' no Click event, so those changes never overwrite the remembered choices.
        If sender Is chkConsHeight Then isConsHeightCheck = chkConsHeight.Checked
        If sender Is chkConsArea Then isconsAreaCheck = chkConsArea.Checked
        If sender Is chkCutSpillLine Then isCutSpillLine = chkCutSpillLine.Checked
    End Sub

#End Region

#Region "共有方法"

    ''' <summary>
    ''' The add order fixes each report's index. CboReport_SelectedIndexChanged relies on index 7
    ''' being the first raw-data record table, so inserting or reordering items shifts that test.
    ''' </summary>
    Private Sub AddReportType()
        '加载报表时需要加载的初始信息
        CboReport.Items.Clear()
        CboReport.Text = ""
        CboReport.Items.Add("挖方工程量表")
        CboReport.Items.Add("填方工程量表")
        CboReport.Items.Add("复测工程量表")
        CboReport.Items.Add("施工工程量表")
        CboReport.Items.Add("变更工程量表1")
        CboReport.Items.Add("变更工程量表2")
        '迁表报表1
        CboReport.Items.Add("清表工程量表")
        '加入监理要求的三张表
        CboReport.Items.Add("原始数据记录表1")
        CboReport.Items.Add("原始数据记录表2")
        CboReport.Items.Add("原始数据记录表3")
        CboReport.Text = "挖方工程量表"
    End Sub

    Public Sub Inital()
        Try
            ' Lets pending window messages run before the handlers are detached and the tree is
            ' rebuilt.
            DoEvents()
            ' Detach both handlers while the tree and tabs are rebuilt, so programmatic selection
            ' changes below don't fire them. They are attached again at the end, whether or not
            ' the rebuild succeeds.
            RemoveHandler treProject.AfterSelect, AddressOf treProject_AfterSelect
            RemoveHandler tabOutType.SelectedIndexChanged, AddressOf tabOutType_SelectedIndexChanged
            ' A primary screen exactly 1024 wide gets the wider 300-pixel tree panel. Any other
            ' width gets 220.
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width = 1024 Then
                pnlTreProject.Width = 300
            Else
                pnlTreProject.Width = 220
            End If
            tabOutType.SelectedIndex = 0
            ' The handler is detached, so setting SelectedIndex did not fire it. Call it by hand
            ' to apply the tab-0 state.
            tabOutType_SelectedIndexChanged(Nothing, Nothing)
            ' InitOutput refills and expands the tree. The handlers are still detached, so
            ' selecting the current sub-contract there does not fire treProject_AfterSelect.
            InitOutput()
            ' Clear the cached pegs and sub-contract id on both operators before the sub-contract
            ' lists are reloaded.
            mobjPicOperate.gobjNowPegs = Nothing
            mobjPicOperate.glngExistSubConId = Nothing
            mobjTableOperate.gobjNowPegs = Nothing
            mobjTableOperate.glngExistSubConId = Nothing

            SpecifyNodeForTree(treProject, gobjOperator.CurSubContractId)

            ' The graph list is filled and the current sub-contract shown before the report list
            ' is filled, using the current contract and sub-contract ids.
            GetPicSubContracts(gobjOperator.CurContractId)
            ShowOneSubContract(gobjOperator.CurContractId, gobjOperator.CurSubContractId)
            GetTableSubContracts(gobjOperator.CurContractId)
            If tabOutType.SelectedIndex = 1 Then
                ClearTableSet()
            End If
            LoadReportIni()
            ' Set only after every step above finished without an exception.
            misPegInited = True
        Catch ex As Exception
            MsgBox("frmoOutPut:COutput_Frm_Validated:" & ex.Message)
        Finally
            ' Removing before adding leaves exactly one subscription per event even if a handler
            ' was re-attached during the try, since removing a handler that is not attached does
            ' nothing.
            RemoveHandler treProject.AfterSelect, AddressOf treProject_AfterSelect
            RemoveHandler tabOutType.SelectedIndexChanged, AddressOf tabOutType_SelectedIndexChanged
            AddHandler treProject.AfterSelect, AddressOf treProject_AfterSelect
            AddHandler tabOutType.SelectedIndexChanged, AddressOf tabOutType_SelectedIndexChanged
        End Try
    End Sub

    ''' <summary>
    ''' InitWindows runs first so the tree's checkbox mode is set before the tree is filled and the
    ''' current sub-contract is selected.
    ''' </summary>
    Public Sub InitOutput()
        '加载输出的过程

        '初始化PICTREE的控件
        InitWindows()

        '初始化树状图
        gobjCommon.InitialTreeProject(treProject, gobjOperator.MixContracts, gobjOperator.SubContracts)
        ' Expanding every node makes the sub-contract nodes visible and reachable for selection
        ' and checking.
        treProject.ExpandAll()
        SpecifyNodeForTree(treProject, gobjOperator.CurSubContractId)
    End Sub

    Private Sub InitWindows()
        '初始化界面资源
        Try
            ' Tree checkboxes are shown only on tab 1. Tab 0 uses plain selection.
            Select Case tabOutType.SelectedIndex
                Case 0
                    treProject.CheckBoxes = False
                Case 1
                    treProject.CheckBoxes = True
            End Select
            ' Hiding the palette here closes it whenever the output tab changes, so a
            ' half-finished colour pick does not stay open.
            ucplLineColor.Visible = False
        Catch ex As Exception
            MsgBox("frmOUtput:InitWindows:" & ex.Message)
        End Try
    End Sub

    Private Sub InitLine()
        cboTraWidth.SelectedIndex = 3
        cboPreWidth.SelectedIndex = 3
        cboCurWidth.SelectedIndex = 3
        cboDesWidth.SelectedIndex = 2
        uclTraLine.SelectedIndex = 0
        uclPreLine.SelectedIndex = 0
        uclCurLine.SelectedIndex = 0
        uclDesLine.SelectedIndex = 0
        ' The pens are declared without New, so they must be created before this runs. Otherwise
        ' setting Color throws.
        TraPen.Color = Drawing.Color.Red
        PrePen.Color = Drawing.Color.Green
        CurPen.Color = Drawing.Color.Blue
        DesPen.Color = Drawing.Color.Black
        ' Refresh so each preview box repaints with its new colour and width.
        picTraLine.Refresh()
        picPreLine.Refresh()
        picCurLine.Refresh()
        picDesLine.Refresh()
    End Sub
    Private Sub InitPageSet()
        '初始页面设置，根据图形的不同类型避免设置相冲突的输出
        If cboGraphType.SelectedIndex = 0 Then
            tabSelectLine.Visible = True
            chkConsHeight.Visible = True
            chkConsArea.Visible = True
            chkConsHeight.Checked = isConsHeightCheck
            chkConsArea.Checked = isconsAreaCheck
            chkCutSpillLine.Checked = isCutSpillLine
        Else
            tabSelectLine.Visible = False
            chkConsHeight.Checked = False
            chkConsHeight.Visible = False
            chkConsArea.Checked = False
            chkConsArea.Visible = False
            ' The cut-spill-line option stays visible for every graph type and is always restored
            ' from its flag.
            chkCutSpillLine.Checked = isCutSpillLine
        End If
    End Sub

    ''' <summary>
    ''' Draws a horizontal sample line, inset 10 pixels from each side, at half height. All four
    ''' previews are sized from picCurLine, so they are assumed to be the same size. For example,
    ''' 200 by 30 gives (10,15) to (190,15).
    ''' </summary>
    Private Sub DrawingLineType(ByVal pGraphic As Drawing.Graphics, ByVal pDrawPen As System.Drawing.Pen)
        Try
            Dim bPoint As System.Drawing.PointF
            Dim ePoint As System.Drawing.PointF

            bPoint.X = 10
            ' The / operator returns a Double in Visual Basic, so an odd height keeps the half
            ' pixel, e.g. a height of 31 gives Y = 15.5.
            bPoint.Y = picCurLine.Height / 2
            ePoint.X = picCurLine.Width - 10
            ePoint.Y = bPoint.Y

            ' Because the pen is the live preview pen, the sample shows its current colour, width
            ' and dash style.
            pGraphic.DrawLine(pDrawPen, bPoint, ePoint)
        Catch ex As Exception
            MsgBox("frmoOutput:DrawingLineType:" & ex.Message)
        End Try
    End Sub
#End Region
End Class
End Namespace
