' Holds the validation, grid conversion, default-value, layout and menu code for a cross-section
' design control. The side-ditch inputs are checked as two all-or-nothing groups. Slope grids are
' turned into comma strings and back, four columns per row. The road-surface panel is relabelled
' and its OnlyPlus flags are set according to the surface count and the input mode. Toolbar
' drop-down menus send clicks to import and copy routines, which work on shared state: objCurrPeg,
' objCurrPegs, dlgImport, frmiListBox and CopyStyle. InitialMenu must run before the drop-down
' buttons have menus, and SetCurrPegAndCurrPegs needs a selected item in lstPegs.
Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.Main
Imports NorvoVel
Imports NorvoVel.LanviRioComponent
Imports DataImportExport

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    '设计数据的有效性
    Private Function IsSaveSideChimb() As Boolean
        ' Each side's five fields are one group. All blank is accepted, all filled is accepted,
        ' and any partial fill fails. The left group is checked first, so a problem on the right
        ' is only reported once the left group passes.
        If ((txtSLInnerGrade.Text = "" And txtSLInnerHeight.Text = "" And txtSLBottomWidth.Text = "" And txtSLOuterGrade.Text = "" And txtSLOuterHeight.Text = "")) Then
            IsSaveSideChimb = True
        ElseIf Not (txtSLInnerGrade.Text = "") And Not (txtSLInnerHeight.Text = "") And Not (txtSLBottomWidth.Text = "") And Not (txtSLOuterGrade.Text = "") And Not (txtSLOuterHeight.Text = "") Then
            IsSaveSideChimb = True
        Else
            ' The side-ditch tab is selected before focusing so that the focused textbox is
            ' visible. The first blank field is reported, in the order inner grade, inner height,
            ' bottom width, outer grade, outer height. The message uses that field's own label
            ' text.
            tabDParaItem.SelectedTab = tabSideChimb
            If txtSLInnerGrade.Text = "" Then
                txtSLInnerGrade.Focus()
                MessageBox.Show("请输入边沟左侧" & lblSLInnerGrade.Text, "信息")
                Return False
            ElseIf txtSLInnerHeight.Text = "" Then
                txtSLInnerHeight.Focus()
                MessageBox.Show("请输入边沟左侧" & lblSLInnerHeight.Text, "信息")
                Return False
            ElseIf txtSLBottomWidth.Text = "" Then
                txtSLBottomWidth.Focus()
                MessageBox.Show("请输入边沟左侧" & lblSLBottomWidth.Text, "信息")
                Return False
            ElseIf txtSLOuterGrade.Text = "" Then
                txtSLOuterGrade.Focus()
                MessageBox.Show("请输入边沟左侧" & lblSLOuterGrade.Text, "信息")
                Return False
            ElseIf txtSLOuterHeight.Text = "" Then
                txtSLOuterHeight.Focus()
                MessageBox.Show("请输入边沟左侧" & lblSLOuterHeight.Text, "信息")
                Return False
            End If
        End If
        ' The right group follows the same rule. The function result comes from this block,
        ' because the left block either returned False or set True.
        If ((txtSRInnerGrade.Text = "" And txtSRInnerHeight.Text = "" And txtSRBottomWidth.Text = "" And txtSROuterGrade.Text = "" And txtSROuterHeight.Text = "")) Then
            IsSaveSideChimb = True
        ElseIf Not (txtSRInnerGrade.Text = "") And Not (txtSRInnerHeight.Text = "") And Not (txtSRBottomWidth.Text = "") And Not (txtSROuterGrade.Text = "") And Not (txtSROuterHeight.Text = "") Then
            IsSaveSideChimb = True
        Else
            tabDParaItem.SelectedTab = tabSideChimb
            If txtSRInnerGrade.Text = "" Then
                txtSRInnerGrade.Focus()
                MessageBox.Show("请输入边沟右侧" & lblSRInnerGrade.Text, "信息")
                Return False
            ElseIf txtSRInnerHeight.Text = "" Then
                txtSRInnerHeight.Focus()
                MessageBox.Show("请输入边沟右侧" & lblSRInnerHeight.Text, "信息")
                Return False
            ElseIf txtSRBottomWidth.Text = "" Then
                txtSRBottomWidth.Focus()
                MessageBox.Show("请输入边沟右侧" & lblSRBottomWidth.Text, "信息")
                Return False
            ElseIf txtSROuterGrade.Text = "" Then
                txtSROuterGrade.Focus()
                MessageBox.Show("请输入边沟右侧" & lblSROuterGrade.Text, "信息")
                Return False
            ElseIf txtSROuterHeight.Text = "" Then
                txtSROuterHeight.Focus()
                MessageBox.Show("请输入边沟右侧" & lblSROuterHeight.Text, "信息")
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Flattens the bound table row by row into one comma-separated string, with DBNull cells as
    ''' empty slots. For example, rows (1,2,3,4) and (5,DBNull,7,8) become "1,2,3,4,5,,7,8". A
    ''' missing or empty table gives "". Any exception is swallowed, and the function then returns
    ''' Nothing.
    ''' </summary>
    Private Function GetSideSlopeStr(ByRef pDataGrid As MyDataGrid) As String
        Try
            Dim lDataTable As DataTable
            Dim lSideSlope As String

            lDataTable = pDataGrid.DataSource
            If lDataTable Is Nothing Then
                Return ""
            End If
            If lDataTable.Rows.Count = 0 Then
                Return ""
            End If
            For i As Integer = 0 To lDataTable.Rows.Count - 1
                ' The column count comes from the DataTable, while the cell values are read
                ' through the grid's Item indexer.
                For j As Integer = 0 To lDataTable.Columns.Count - 1
                    If IsDBNull(pDataGrid.Item(i, j)) Then
                        lSideSlope = lSideSlope & ","
                    Else
                        lSideSlope = lSideSlope & pDataGrid.Item(i, j) & ","
                    End If

                Next
            Next i
            ' Every value, including the last, was appended with a trailing comma, so one
            ' character is cut here. For example, "1,2,3,4," becomes "1,2,3,4".
            lSideSlope = Microsoft.VisualBasic.Left(lSideSlope, Len(lSideSlope) - 1)
            Return lSideSlope
        Catch : End Try
    End Function

    ''' <summary>
    ''' Reverses GetSideSlopeStr for a grid with four columns. Value index i goes to row i \ 4 and
    ''' column i Mod 4. Nothing happens when the grid has no table or no rows, and exceptions are
    ''' swallowed.
    ''' </summary>
    Private Sub SetSideSlopeStr(ByRef pDataGrid As MyDataGrid, ByVal pStr As String)
        Try
            Dim i As Int32
            Dim k As Int32
            Dim lSideSlope As String()
            Dim lDataTable As DataTable

            lDataTable = pDataGrid.DataSource
            If lDataTable Is Nothing Then Exit Sub
            If lDataTable.Rows.Count = 0 Then Exit Sub

            lSideSlope = Split(pStr, ",")
            ' Limits how many values are written. With 3 rows and 6 values, 6 \ 4 = 1 < 3, so k =
            ' 6: row 0 is filled and row 1 gets columns 0 and 1. With 3 rows and 20 values, k =
            ' 12, and values past the last row are ignored.
            If (lSideSlope.Length \ 4) < lDataTable.Rows.Count Then
                k = lSideSlope.Length
            Else
                k = lDataTable.Rows.Count * 4
            End If
            For i = 0 To k - 1
                pDataGrid.Item(i \ 4, i Mod 4) = lSideSlope(i)
            Next i

        Catch : End Try
    End Sub

    ''' <summary>
    ''' Gives the left and right retaining walls the same starting values. Back grade and the
    ''' PoiseWeightStage width are left blank on both sides.
    ''' </summary>
    Private Sub InitialDefaultKeepOutWall()
        txtLWallTopWidth.Text = "0.5"
        txtLWallBackGrade.Text = ""
        txtLPoiseWeightStageWidth.Text = ""
        txtLWallChestGrade.Text = "0.05"
        txtLWallHeightH1.Text = "0"
        txtLWallHeightH2.Text = "0"
        txtLWallToeHeight.Text = "0.5"
        txtLWallToeWidth.Text = "0.3"
        txtLWallBottomGrade.Text = "2"

        txtRWallTopWidth.Text = "0.5"
        txtRWallBackGrade.Text = ""
        txtRPoiseWeightStageWidth.Text = ""
        txtRWallChestGrade.Text = "0.05"
        txtRWallHeightH1.Text = "0"
        txtRWallHeightH2.Text = "0"
        txtRWallToeHeight.Text = "0.5"
        txtRWallToeWidth.Text = "0.3"
        txtRWallBottomGrade.Text = "2"
    End Sub

    '设置路面信息面板的字体 
    Private Sub SetSurfaceCaption(ByVal pSurfaceNum As Int32, ByVal pInputType As TInputType)

        ' Splits the left group box width into three equal inner boxes and gives the right side
        ' the same layout. The Double result is converted to Integer: a gbLeft width of 301 gives
        ' 100 per box. pnlMiddle is then centred inside gbMiddle.
        gbLeft1.Width = gbLeft.Width / 3
        gbLeft2.Width = gbLeft1.Width
        gbLeft3.Width = gbLeft1.Width
        gbRight.Width = gbLeft.Width
        gbRight1.Width = gbRight.Width / 3
        gbRight2.Width = gbRight1.Width
        gbRight3.Width = gbRight1.Width
        pnlMiddle.Left = gbMiddle.Width / 2 - pnlMiddle.Width / 2

        ' The integer value of the surface type chooses the captions. 2 and 4 keep the middle
        ' group enabled and caption it. 3 disables the middle group and clears both of its
        ' textboxes. 3 and 4 share the same side captions. Any other value leaves the captions
        ' unchanged.
        Select Case pSurfaceNum
            Case 2
                gbMiddle.Enabled = True
                gbLeft1.Text = "土路肩"
                gbLeft2.Text = "硬路肩"
                gbLeft3.Text = "行车道"
                gbMiddle.Text = "中央分隔带"
                gbRight1.Text = "行车道"
                gbRight2.Text = "硬路肩"
                gbRight3.Text = "土路肩"
            Case 3
                gbMiddle.Enabled = False
                txtMiddleOne.Text = ""
                txtMiddleTwo.Text = ""
                gbLeft1.Text = "非机动车道"
                gbLeft2.Text = "分隔带"
                gbLeft3.Text = "机动车道"
                gbRight1.Text = "机动车道"
                gbRight2.Text = "分隔带"
                gbRight3.Text = "非机动车道"
            Case 4
                gbMiddle.Enabled = True
                gbLeft1.Text = "非机动车道"
                gbLeft2.Text = "分隔带"
                gbLeft3.Text = "机动车道"
                gbMiddle.Text = "中央分隔带"
                gbRight1.Text = "机动车道"
                gbRight2.Text = "分隔带"
                gbRight3.Text = "非机动车道"
        End Select

        ' In width-and-grade mode, the outer and inner groups take width and grade. Their grade
        ' textboxes are narrowed to 37 and the lblP labels beside them are shown. The second group
        ' keeps width and height with a 44-wide box, unless the surface value is 2.
        Select Case pInputType
            Case TInputType.WIDTHANDGRADE
                lblLeft1One.Text = "宽度"
                lblLeft1Two.Text = "坡度"
                lblLeft2One.Text = "宽度"
                lblLeft2Two.Text = "高度"
                lblLeft3One.Text = "宽度"
                lblLeft3Two.Text = "坡度"

                lblMiddleOne.Text = "宽度"
                lblMiddleTwo.Text = "高度"

                lblRight1One.Text = "宽度"
                lblRight1Two.Text = "坡度"
                lblRight2One.Text = "宽度"
                lblRight2Two.Text = "高度"
                lblRight3One.Text = "宽度"
                lblRight3Two.Text = "坡度"

                txtLeft1Two.Width = 37
                txtLeft2Two.Width = 44
                txtLeft3Two.Width = 37
                txtRight1Two.Width = 37
                txtRight2Two.Width = 44
                txtRight3Two.Width = 37

                lblPLeft1.Visible = True
                lblPLeft2.Visible = False
                lblPLeft3.Visible = True
                lblPRight1.Visible = True
                lblPRight2.Visible = False
                lblPRight3.Visible = True


                ' With surface value 2, the second group also takes a grade. It then gets the
                ' narrower box and its lblP label like the other groups.
                If pSurfaceNum = 2 Then   '二级
                    lblLeft2Two.Text = "坡度"
                    lblRight2Two.Text = "坡度"
                    txtLeft2Two.Width = 37
                    txtRight2Two.Width = 37

                    lblPLeft2.Visible = True
                    lblPRight2.Visible = True

                End If

            ' In XANDY mode, every second textbox is 44 wide and every lblP label is hidden. The
            ' outer and inner groups take distance and elevation. The second group keeps width and
            ' height unless the surface value is 2.
            Case TInputType.XANDY
                lblLeft1One.Text = "平距"
                lblLeft1Two.Text = "高程"
                lblLeft2One.Text = "宽度"
                lblLeft2Two.Text = "高度"
                lblLeft3One.Text = "平距"
                lblLeft3Two.Text = "高程"

                lblMiddleOne.Text = "宽度"
                lblMiddleTwo.Text = "高度"

                lblRight1One.Text = "平距"
                lblRight1Two.Text = "高程"
                lblRight2One.Text = "宽度"
                lblRight2Two.Text = "高度"
                lblRight3One.Text = "平距"
                lblRight3Two.Text = "高程"

                txtLeft1Two.Width = 44
                txtLeft2Two.Width = 44
                txtLeft3Two.Width = 44
                txtRight1Two.Width = 44
                txtRight2Two.Width = 44
                txtRight3Two.Width = 44

                lblPLeft1.Visible = False
                lblPLeft2.Visible = False
                lblPLeft3.Visible = False
                lblPRight1.Visible = False
                lblPRight2.Visible = False
                lblPRight3.Visible = False

                If pSurfaceNum = 2 Then   '二级
                    lblLeft2One.Text = "平距"
                    lblLeft2Two.Text = "高程"
                    lblRight2One.Text = "平距"
                    lblRight2Two.Text = "高程"
                End If

        End Select
    End Sub

    '#路面信息面板设计的绘制（调用上一过程）
    Private Sub RoadsufaceLayout(ByVal pBoardNumber As TSurfaceType)
        ' The radio buttons choose the input mode. If neither is checked, the panel is left as it
        ' was.
        If rdoWH.Checked Then
            SetSurfaceCaption(pBoardNumber, TInputType.WIDTHANDGRADE)
        ElseIf rdoXY.Checked Then
            SetSurfaceCaption(pBoardNumber, TInputType.XANDY)
        End If
    End Sub

    '对设计数据的最小值和最大值进行设置
    Private Sub SetOnlyPlus(ByVal pContractType As Common.TProjectType, ByVal pBordNumber As Common.TSurfaceType, _
                            ByVal pInputType As Common.TInputType)
        ' Sets which textboxes only accept positive values, based on project type, surface count
        ' and input mode. Project types other than RAILROAD and ROAD leave every flag unchanged.
        Select Case pContractType
            Case TProjectType.RAILROAD
                txtLRailwayWidth.OnlyPlus = True
                txtRRailwayWidth.OnlyPlus = True
                ' For railroad, each grade box in width-and-grade mode is narrowed to 33 with its
                ' grade label shown, and it may be negative. In the other mode the box is 44 wide,
                ' the label is hidden, and only positive values are accepted.
                If pInputType = TInputType.WIDTHANDGRADE Then
                    txtLRailwayGrade.Width = 33
                    lblLGrade.Visible = True
                    txtLRailwayGrade.OnlyPlus = False
                Else
                    txtLRailwayGrade.Width = 44
                    lblLGrade.Visible = False
                    txtLRailwayGrade.OnlyPlus = True
                End If

                If pInputType = TInputType.WIDTHANDGRADE Then
                    txtRRailwayGrade.Width = 33
                    lblRGrade.Visible = True
                    txtRRailwayGrade.OnlyPlus = False
                Else
                    txtRRailwayGrade.Width = 44
                    lblRGrade.Visible = False
                    txtRRailwayGrade.OnlyPlus = True
                End If

            Case TProjectType.ROAD
                Select Case pBordNumber
                    Case TSurfaceType.TWO_SURFACE
                        ' The first field of every group is positive-only in both modes. Only the
                        ' second fields change with the input mode.
                        txtLeft1One.OnlyPlus = True
                        txtLeft2One.OnlyPlus = True
                        txtLeft3One.OnlyPlus = True
                        txtRight1One.OnlyPlus = True
                        txtRight2One.OnlyPlus = True
                        txtRight3One.OnlyPlus = True
                        Select Case pInputType
                            Case TInputType.WIDTHANDGRADE
                                txtLeft1Two.OnlyPlus = False
                                txtLeft2Two.OnlyPlus = False
                                txtLeft3Two.OnlyPlus = False
                                txtRight1Two.OnlyPlus = False
                                txtRight2Two.OnlyPlus = False
                                txtRight3Two.OnlyPlus = False

                            Case TInputType.XANDY
                                txtLeft1Two.OnlyPlus = True
                                txtLeft2Two.OnlyPlus = True
                                txtLeft3Two.OnlyPlus = True
                                txtRight1Two.OnlyPlus = True
                                txtRight2Two.OnlyPlus = True
                                txtRight3Two.OnlyPlus = True
                        End Select

                        txtMiddleOne.OnlyPlus = True
                        txtMiddleTwo.OnlyPlus = True

                    ' With three or four surfaces, the second field of group 2 stays positive-only
                    ' in either mode. The middle fields are only restricted for four surfaces,
                    ' since three surfaces disables that group.
                    Case TSurfaceType.THREE_SURFACE, TSurfaceType.FOUR_SURFACE
                        txtLeft1One.OnlyPlus = True
                        txtLeft2One.OnlyPlus = True
                        txtLeft3One.OnlyPlus = True
                        txtRight1One.OnlyPlus = True
                        txtRight2One.OnlyPlus = True
                        txtRight3One.OnlyPlus = True
                        If pInputType = TInputType.WIDTHANDGRADE Then
                            txtLeft1Two.OnlyPlus = False
                            txtLeft3Two.OnlyPlus = False
                            txtRight1Two.OnlyPlus = False
                            txtRight3Two.OnlyPlus = False
                        Else
                            txtLeft1Two.OnlyPlus = True
                            txtLeft3Two.OnlyPlus = True
                            txtRight1Two.OnlyPlus = True
                            txtRight3Two.OnlyPlus = True

                        End If


                        txtLeft2Two.OnlyPlus = True
                        txtRight2Two.OnlyPlus = True
                        If pBordNumber = TSurfaceType.FOUR_SURFACE Then
                            txtMiddleOne.OnlyPlus = True
                            txtMiddleTwo.OnlyPlus = True
                        End If
                End Select
        End Select
    End Sub

    Private Sub frmDesign_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The tab control takes all the width left over beside the peg list whenever the control
        ' is resized.
        tabDesign.Width = Me.Width - lstPegs.Width
    End Sub

    ''' <summary>
    ''' Needs lstPegs to have a selection, because Items(-1) throws. Afterwards objCurrPegs holds
    ''' exactly the selected peg. ucPaint only gets its TraHeight when that item is not Nothing.
    ''' </summary>
    Private Sub SetCurrPegAndCurrPegs()
        Me.Dock = DockStyle.Fill
        objCurrPeg = lstPegs.Items(lstPegs.SelectedIndex)
        If Not IsNothing(objCurrPeg) Then
            ucPaint.TraHeight = objCurrPeg.TraHeight
        End If
        objCurrPegs.Clear()
        objCurrPegs.Add(objCurrPeg)
        objCurrPegs.TrimToSize()
    End Sub
#Region "菜单及菜单事件"
    '增加调用过程（初始化菜单）
    Private Sub InitialMenu()
        ' One context menu is shared by the delete and save buttons. Each handler therefore serves
        ' both buttons, and the two items get no Text here.
        mnuCurrent = New MenuItem
        mnuAll = New MenuItem

        cmnuDropDown = New ContextMenu(New MenuItem() {mnuCurrent, mnuAll})
        AddHandler mnuCurrent.Click, AddressOf mnuCurrentClick
        AddHandler mnuAll.Click, AddressOf mnuAllClick
        tbbDelete.DropDownMenu = cmnuDropDown
        tbbSave.DropDownMenu = cmnuDropDown

        '初始化菜单——平距－高程
        mnuAbHeight = New MenuItem
        mnuZero = New MenuItem
        mnuPre = New MenuItem
        mnuAbHeight.Text = "平距－高程"
        mnuZero.Text = "平距－高差"
        mnuPre.Text = "相对平距－相对高差"
        ' Gives the three height-mode choices their own drop-down on the tbbAbHeight button.
        cmnuHeightMode = New ContextMenu(New MenuItem() {mnuAbHeight, mnuZero, mnuPre})
        AddHandler mnuAbHeight.Click, AddressOf mnuAbHeightClick
        AddHandler mnuZero.Click, AddressOf mnuZeroClick
        AddHandler mnuPre.Click, AddressOf mnuPreClick
        tbbAbHeight.DropDownMenu = cmnuHeightMode

        '初始化菜单——复制 
        mnuCopyTraLine = New MenuItem
        mnuCopyDesLine = New MenuItem
        mnuCopyAllLine = New MenuItem
        mnuCopyTraLine.Text = "复制一条地面线"
        mnuCopyDesLine.Text = "复制所有设计线"
        mnuCopyAllLine.Text = "复制所有线"
        ' Gives the three copy choices their own drop-down on the tbbCopyLine button.
        cmnuCopy = New ContextMenu(New MenuItem() {mnuCopyTraLine, mnuCopyDesLine, mnuCopyAllLine})
        AddHandler mnuCopyTraLine.Click, AddressOf mnuCopyTraLineClick
        AddHandler mnuCopyDesLine.Click, AddressOf mnuCopyDesLineClick
        AddHandler mnuCopyAllLine.Click, AddressOf mnuCopyAllLineClick
        tbbCopyLine.DropDownMenu = cmnuCopy

        '初始化菜单——导入
        mnuImportTraLine = New MenuItem
        mnuImportDesData = New MenuItem
        mnuImportDesLineData = New MenuItem
        mnuImportTraLine.Text = "导入地面线"
        mnuImportDesData.Text = "导入设计数据"
        mnuImportDesLineData.Text = "导入设计线"
        ' Builds the import drop-down. The third item is wired to mnuImportDesLineDataClike under
        ' that exact name.
        cmnuImportTraLine = New ContextMenu(New MenuItem() {mnuImportTraLine, mnuImportDesData, _
                                                            mnuImportDesLineData})
        AddHandler mnuImportTraLine.Click, AddressOf mnuImportTraLineClick
        AddHandler mnuImportDesData.Click, AddressOf mnuImportDesDataClick
        AddHandler mnuImportDesLineData.Click, AddressOf mnuImportDesLineDataClike
        tbbInput.DropDownMenu = cmnuImportTraLine

    End Sub

    ''' <summary>
    ''' Shows the shared height-mode dialog again and again until one of its three radio buttons is
    ''' checked. Any result other than OK leaves without importing.
    ''' </summary>
    Private Sub mnuImportTraLineClick(ByVal sender As Object, ByVal e As System.EventArgs)
        gobjHeightMode_Frm.Text = "导入地面线"
        Dim lHeightMode_Form As CHeightMode_Form
        Do
            If gobjHeightMode_Frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            lHeightMode_Form = gobjHeightMode_Frm

            With lHeightMode_Form
                If .rdoHeight.Checked = False And .rdoZero.Checked = False And .rdoPre.Checked = False Then
                    MessageBox.Show("请选择导入方式！")
                Else
                    Exit Do
                End If
            End With

        Loop

        ' Only clears the local typed reference. gobjHeightMode_Frm itself is kept, and so are its
        ' radio states.
        lHeightMode_Form = Nothing

        '已选择的设计数据读取
        If dlgImport.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' DoEvents lets the window repaint after the file dialog closes, before the wait
            ' cursor is set and the import runs.
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor
            Call ImportTraData(dlgImport)
            '打开excel文件读取数据
            Me.Cursor = Cursors.Default
            MessageBox.Show("导入地面线完成！")
            ' If peg numbers ended up in frmiListBox after the import, the list is shown modally
            ' and then cleared, so the next import starts with an empty list.
            If frmiListBox.lstPegNos.Items.Count > 0 Then
                frmiListBox.ShowDialog()
                frmiListBox.lstPegNos.Items.Clear()
            End If
            ' Resets the main form's progress bar only after a file was chosen and the import ran.
            gobjMain_Frm.ucProcess.Value = 0
        End If
    End Sub

    Private Sub mnuImportDesLineDataClike(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Unlike the other two import items, this one opens no file dialog here. The whole flow is
        ' handed to ImportDesLineData.
        Call ImportDesLineData()

    End Sub


    Private Sub mnuImportDesDataClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Follows the same flow as the ground-line import but with no height-mode prompt, and it
        ' does not reset the progress bar.
        If dlgImport.ShowDialog = Windows.Forms.DialogResult.OK Then
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor
            Call ImportDesData(dlgImport)
            Me.Cursor = Cursors.Default
            MessageBox.Show("导入设计数据成功！")
            If frmiListBox.lstPegNos.Items.Count > 0 Then
                frmiListBox.ShowDialog()
                frmiListBox.lstPegNos.Items.Clear()
            End If
        End If
    End Sub
#Region "复制"
    Private Sub mnuCopyTraLineClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' CopyStyle is set before the copy, so it is already set even if the copy fails. The
            ' current peg's ground line is copied into objCopyTraPeg, and exceptions are ignored,
            ' for example when objCurrPeg is Nothing.
            CopyStyle = TCopyStyle.COPY_TRALINE
            CopyTraLine(objCurrPeg.TraLine, objCopyTraPeg.TraLine)
        Catch : End Try
    End Sub
#End Region
#End Region

End Class
End Namespace
