' Event handling for a user control that edits the construction lines of transect pegs, draws the
' transect and computes earthwork volumes. Choosing a peg in lstPegs loads objCurTraPeg, fills in
' any missing lines and rebinds the lists. Choosing a line in lstLineList sets the peg's current
' construction line and redraws the transect. Edits in the point grid set isDataGridChanged, and
' the pending points are written back when the current cell changes or the grid loses focus.
' Option Compare Text makes the string comparisons here ignore case, including the toolbar Tag
' dispatches.
Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Main
Imports NorvoVel.LanviRioComponent.CDataType
Imports DataImportExport.Common.Excel

Namespace LanviRio.Forms

Partial Public Class CCLine_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Toolbar for saving the fill and dig percentages; its Appearance is Normal while a keyed
    ''' percent change is unsaved and Flat after a successful save.
    ''' </summary>
    Friend WithEvents tbrLineSet As System.Windows.Forms.ToolBar
    Friend WithEvents lblDigTotal As System.Windows.Forms.Label
    Friend WithEvents lblFillTotal As System.Windows.Forms.Label
    Friend WithEvents mnuSaveToLine As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveToPeg As System.Windows.Forms.MenuItem
    Friend WithEvents tbrHeightMode As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbrHeight As System.Windows.Forms.ToolBar
    Friend WithEvents tbrCalc As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuHeightMode As System.Windows.Forms.ContextMenu
    Friend WithEvents tbrVerfyCline As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Construction height entry; VerfyConsHeight checks its text before a line is fitted and when
    ''' Enter is pressed.
    ''' </summary>
    Public WithEvents ucnTxtConsHeight As NorvoVel.LanviRioComponent.NumTextBox

#Region "模块变量"
    ''' <summary>
    ''' Last grid row moved to, clamped to the last data row; Enter-key grid navigation starts from
    ''' it.
    ''' </summary>
    Private intCurRowIndex As Integer
    ''' <summary>
    ''' Set to True by every row or column change in dtLinePoints; the cell-change and Leave
    ''' handlers test it to decide whether to push grid points back into the line.
    ''' </summary>
    Private isDataGridChanged As Boolean
    ''' <summary>
    ''' Becomes True on any key press in a percent box and False only after a successful save. While
    ''' it is True, each text change marks the save toolbar as unsaved.
    ''' </summary>
    Private isChangedPercent As Boolean
    ''' <summary>
    ''' Cleared whenever a tbrLineSet button is clicked, whether or not the save succeeds.
    ''' </summary>
    Private isBeEditPercent As Boolean
    ''' <summary>
    ''' Line number of the selected construction line. A peg change sets it to -1, which makes a tab
    ''' switch select the first list entry.
    ''' </summary>
    Private CurConsLineNo As Integer
#End Region

#Region "过程"
    ''' <summary>
    ''' Returns True only when the volume calculation reports success. A missing lock leaves by Exit
    ''' Try, and any exception lands in the empty Catch; both return the Boolean default, False.
    ''' </summary>
    Private Function CalcCubage(ByVal pMode As Common.TCalcMode) As Boolean
        Dim objCal As ControlCls.CPegCalControl
        Dim objC As ControlCls.CLineCalControl = New ControlCls.CLineCalControl
        Try
            ' The lock is checked only for the SENSE3 and SENSE4 lock types; any other type goes
            ' straight to the calculation.
            If gLockType = Common.TLockType.SENSE3 Then
                If IsRegistered() = False Then
                    MsgBox("请插入本软件匹配的软件锁！", MsgBoxStyle.OkOnly, "提示")
                    Exit Try
                End If
            ElseIf gLockType = Common.TLockType.SENSE4 Then
                If ControlCls.Sense4Common.CheckSense4Lock(True) = False Then
                    MsgBox("请插入本软件匹配的软件锁！", MsgBoxStyle.OkOnly, "提示")
                    Exit Try
                End If
            End If

            Dim tempTraPegs() As Entity.CTraPeg
            tempTraPegs = GetSelectedTraPegs()
            ' Nothing from GetSelectedTraPegs ends the call with False before the progress bar is
            ' touched.
            If tempTraPegs Is Nothing Then Return False

            Dim i As Integer
            ' The progress bar runs from 0 to the peg count. Each pass sets it to the loop index,
            ' and the final step sets it to Maximum, so three pegs show 0, 1, 2 and then 3.
            gobjMain_Frm.ucProcess.Maximum = tempTraPegs.Length
            For i = 0 To tempTraPegs.GetUpperBound(0)
                Dim objPeg As Entity.CTraPeg
                objPeg = tempTraPegs(i)
                ' Creates any missing survey line, design lines, design parameters or construction
                ' lines, in the same order as the peg-selection handler. CheckConsLines then
                ' always receives a fully loaded peg.
                If objPeg.TraLine Is Nothing Then
                    objPeg.InitialTraLine()
                End If
                If objPeg.DesLine Is Nothing Then
                    objPeg.InitialAllDesLine()
                End If
                If objPeg.DesPara Is Nothing Then
                    objPeg.InitialDesignPara()
                End If
                If objPeg.ConsLines Is Nothing Then
                    objPeg.InitialAllConsLine()
                End If
                ' Only the local reference is dropped; the next line still passes the same array
                ' element.
                objPeg = Nothing

                ControlCls.CLineCalControl.CheckConsLines(tempTraPegs(i))
                gobjMain_Frm.ucProcess.Value = i
            Next
            gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Maximum
            ' The mode's enum name is handed on; the calculation toolbar buttons use the same
            ' names as their Tags.
            SetCalcMode(pMode.ToString)
            Select Case pMode
                Case Common.TCalcMode.Average
                    objCal = New ControlCls.CPegCalControl(tempTraPegs, Common.TCalcMode.Average, gobjMain_Frm.ucProcess)
                Case Common.TCalcMode.Prism
                    objCal = New ControlCls.CPegCalControl(tempTraPegs, Common.TCalcMode.Prism, gobjMain_Frm.ucProcess)
            End Select
            If objCal.CalcConsCubage() Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        Finally
            objCal = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Detaches the peg-selection handler while every item is selected, so the peg is not reloaded
    ''' and rebound once per item. The handler is attached again afterwards. An empty list is left
    ''' untouched.
    ''' </summary>
    Private Sub SelectLstAllItems()
        If lstPegs.Items.Count > 0 Then
            RemoveHandler lstPegs.SelectedIndexChanged, AddressOf Me.lstPegs_SelectedIndexChanged
            Dim i As Integer
            For i = 0 To lstPegs.Items.Count - 1
                lstPegs.SetSelected(i, True)
            Next
            AddHandler lstPegs.SelectedIndexChanged, AddressOf Me.lstPegs_SelectedIndexChanged
        End If
    End Sub

#End Region

#Region "事件"

#Region "测绳断面"

#Region "设计线"
    ''' <summary>
    ''' Builds the tooltip from the names of the lines under the mouse; lines "A" and "B" give "[A]
    ''' [B] ". Nothing clears the tooltip.
    ''' </summary>
    Private Sub ucpTransect_MouseOnLine(ByVal SelectLines() As NorvoVel.LanviRioComponent.CDataType.TTransectLine)
        Try
            If SelectLines Is Nothing Then
                ucpTransect.ToolTip = ""
            Else
                Dim i As Integer
                Dim strToolTip As String
                For i = 0 To UBound(SelectLines) Step 1
                    strToolTip &= "[" & SelectLines(i).LineName & "] "
                Next
                ucpTransect.ToolTip = strToolTip
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A negative LineID is ignored. The design line maps to the last list entry, and surface,
    ''' wall, drain and catchwater lines change nothing. Any other ID is used directly as the list
    ''' index, so this relies on lstLineList holding lines in ID order.
    ''' </summary>
    Private Sub ucpTransect_LineSelected(ByVal SelectLine As NorvoVel.LanviRioComponent.CDataType.TTransectLine)
        Try
            If SelectLine.LineID >= 0 Then
                Select Case SelectLine.LineID
                    Case CLineNo.LINE_DES    '修正坡
                        lstLineList.SelectedIndex = lstLineList.Items.Count - 1
                    Case CLineNo.LINE_SURFACE, CLineNo.LINE_LEFTWALL, CLineNo.LINE_RIGHTWALL, CLineNo.LINE_LEFTDRAIN, CLineNo.LINE_RIGHTDRAIN, CLineNo.LINE_LEFTCATCHWATER, CLineNo.LINE_RIGHTCATCHWATER
                    Case Else
                        lstLineList.SelectedIndex = SelectLine.LineID
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Points on surface, wall, drain and catchwater lines are ignored. For other lines the list
    ''' selection follows the point's line, in the same way as the line-selection handler.
    ''' </summary>
    Private Sub ucpTransect_PointSelected(ByVal Point As NorvoVel.LanviRioComponent.CDataType.TTransectPoint)
        Try
            If Point.OfLineID = CLineNo.LINE_SURFACE OrElse Point.OfLineID = CLineNo.LINE_LEFTWALL _
                 OrElse Point.OfLineID = CLineNo.LINE_RIGHTWALL OrElse Point.OfLineID = CLineNo.LINE_LEFTDRAIN _
                 OrElse Point.OfLineID = CLineNo.LINE_RIGHTDRAIN OrElse Point.OfLineID = CLineNo.LINE_LEFTCATCHWATER _
                 OrElse Point.OfLineID = CLineNo.LINE_RIGHTCATCHWATER Then
                Exit Sub
            End If
            Select Case Point.OfLineID
                Case CLineNo.LINE_DES    '修正坡
                    lstLineList.SelectedIndex = lstLineList.Items.Count - 1
                Case CLineNo.LINE_SURFACE
                Case Else
                    lstLineList.SelectedIndex = Point.OfLineID
            End Select
            ' The point ID doubles as the grid row index: the old row is unselected, and the
            ' point's row becomes both selected and current.
            dgLinePoints.UnSelect(dgLinePoints.CurrentRowIndex)
            dgLinePoints.Select(Point.PointID)
            dgLinePoints.CurrentRowIndex = Point.PointID
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reacts only when the dragged point is on the current construction line and is the grid's
    ''' current row.
    ''' </summary>
    Private Sub ucpTransect_PointMoved(ByVal Point As NorvoVel.LanviRioComponent.CDataType.TTransectPoint)
        Try
            If Point.OfLineID = objCurTraPeg.CurConsLine.LineNo And Point.PointID = dgLinePoints.CurrentRowIndex Then
                ' Column 1 receives X and column 3 receives Y; EndEdit commits them before the
                ' write-back and rebind.
                dgLinePoints.Item(dgLinePoints.CurrentCell.RowNumber, 1) = Point.X
                dgLinePoints.Item(dgLinePoints.CurrentCell.RowNumber, 3) = Point.Y
                dgLinePoints.EndEdit(dgLinePoints.TableStyles(0).GridColumnStyles(dgLinePoints.CurrentCell.ColumnNumber), dgLinePoints.CurrentRowIndex, False)
                UpdateCurPoints(True, Common.THeightMode.HEIGHT_AB)
                UpdateLinePoint()
                ' BindPoints rebuilds the grid, so the next line puts the current row back on the
                ' edited point.
                BindPoints()
                dgLinePoints.CurrentRowIndex = dgLinePoints.CurrentCell.RowNumber
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region

#Region "窗体事件"
    ''' <summary>
    ''' Reselects the remembered construction line in the list on the newly shown tab, but only if
    ''' that list already has a selection. With CurConsLineNo at -1 the first entry is chosen, and
    ''' when several entries share the number, the last match wins.
    ''' </summary>
    Private Sub tabCLine_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim i As Integer
            Select Case tabCLine.SelectedIndex
                Case 0  '原始线
                    If lstLineList.SelectedItems.Count > 0 Then
                        If CurConsLineNo >= 0 Then
                            For i = 0 To lstLineList.Items.Count - 1
                                If CType(lstLineList.Items(i), Entity.CLine).LineNo = CurConsLineNo Then
                                    lstLineList.SelectedIndex = i
                                End If
                            Next
                        Else
                            lstLineList.SelectedIndex = 0
                        End If
                    End If
                Case 1  '施工线
                    If lstConsLines.SelectedItems.Count > 0 Then
                        If CurConsLineNo >= 0 Then
                            For i = 0 To lstConsLines.Items.Count - 1
                                If CType(lstConsLines.Items(i), Entity.CLine).LineNo = CurConsLineNo Then
                                    lstConsLines.SelectedIndex = i
                                End If
                            Next
                        Else
                            lstConsLines.SelectedIndex = 0
                        End If
                    End If
            End Select
            BindButtonState()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Empties the peg list and sets up the point grid and height mode. Construction-area drawing
    ''' starts switched on.
    ''' </summary>
    Private Sub frmCLine_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        lstPegs.Items.Clear()
        InitPointDataGrid()
        BindHeightMode()
        ucpTransect.DrawConArea = True
    End Sub

    Private Sub CCLine_Frm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ShortKeyOperate(e)
    End Sub

#End Region

#Region "施工"

#Region "施工百分比"
    ''' <summary>
    ''' Colours the fill total by its sum: below 100 blue, above 100 red, exactly 100 black. For
    ''' example, 60 and 30 show "合计：90%" in blue. Text set by code marks the toolbar only if a
    ''' keystroke has set isChangedPercent since the last save.
    ''' </summary>
    Private Sub uctxtFillSoil_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckFillPercent()
        Dim dblPercent As Single
        dblPercent = FillPercentSum()
        Select Case dblPercent
            Case Is < 100
                lblFillTotal.ForeColor = Drawing.Color.Blue
            Case Is > 100
                lblFillTotal.ForeColor = Drawing.Color.Red
            Case Else
                lblFillTotal.ForeColor = Drawing.Color.Black
        End Select
        lblFillTotal.Text = "合计：" & CStr(dblPercent) & "%"
        If isChangedPercent Then
            tbrLineSet.Appearance = ToolBarAppearance.Normal
        End If
    End Sub

    ''' <summary>
    ''' Same colouring and unsaved marking as the fill handler, applied to the dig percentages.
    ''' </summary>
    Private Sub uctxtDigSoil_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        CheckDigPercent()
        Dim dblPercent As Single
        dblPercent = DigPercentSum()
        Select Case dblPercent
            Case Is < 100
                lblDigTotal.ForeColor = Drawing.Color.Blue
            Case Is > 100
                lblDigTotal.ForeColor = Drawing.Color.Red
            Case Else
                lblDigTotal.ForeColor = Drawing.Color.Black
        End Select
        lblDigTotal.Text = "合计：" & CStr(dblPercent) & "%"
        If isChangedPercent Then
            tbrLineSet.Appearance = ToolBarAppearance.Normal
        End If
    End Sub

    ''' <summary>
    ''' Any key counts, navigation keys included.
    ''' </summary>
    Private Sub Percent_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        isChangedPercent = True
    End Sub



    ''' <summary>
    ''' Dispatches on the button Tag; a Tag not listed does nothing.
    ''' </summary>
    Private Sub tbrConsLine_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        Select Case e.Button.Tag
            Case "Add"
                AddNewConsLine()
            Case "Insert"
                InsertNewConsLine()
            Case "Modify"
                ModifyConsLine()
            Case "Del"
                DelConsLine()
            Case "Clear"
                ClearConsLines()
        End Select
    End Sub


    ''' <summary>
    ''' The dirty flag is cleared and the toolbar flattened only when the chosen save succeeds.
    ''' </summary>
    Private Sub tbrLineSet_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        If e.Button.Tag = "savetoline" Then
            If Me.SaveToLine Then
                isChangedPercent = False
                tbrLineSet.Appearance = ToolBarAppearance.Flat
            End If
        ElseIf e.Button.Tag = "savetopeg" Then
            If Me.SaveToPeg Then
                isChangedPercent = False
                tbrLineSet.Appearance = ToolBarAppearance.Flat
            End If
        End If
        isBeEditPercent = False
    End Sub

    Private Sub lstConsLines_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If lstConsLines.SelectedValue IsNot Nothing Then
                ModifyConsLine()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' SelectedValue is read as a 1-based line number, so value n selects ConsLines(n - 1), and
    ''' larger values use the last element. With three lines (upper bound 2), value 2 gives
    ''' ConsLines(1), and values 3 or 5 both give ConsLines(2).
    ''' </summary>
    Private Sub lstConsLines_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If lstConsLines.SelectedValue IsNot Nothing _
                AndAlso objCurTraPeg IsNot Nothing _
                AndAlso objCurTraPeg.ConsLines IsNot Nothing Then
                If lstConsLines.SelectedValue > objCurTraPeg.ConsLines.GetUpperBound(0) Then
                    objCurTraPeg.CurConsLine = objCurTraPeg.ConsLines(objCurTraPeg.ConsLines.GetUpperBound(0))
                Else
                    objCurTraPeg.CurConsLine = objCurTraPeg.ConsLines(lstConsLines.SelectedValue - 1)
                End If
                If lstConsLines.SelectedValue IsNot Nothing Then
                    CurConsLineNo = lstConsLines.SelectedValue
                End If
            End If
            BindButtonState()
            BindConsPercent()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Points toolbar button 0 at this save target, so later toolbar clicks repeat it, then saves
    ''' once straight away.
    ''' </summary>
    Private Sub mnuSaveToLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tbrLineSet.Buttons(0).Text = mnuSaveToLine.Text
        tbrLineSet.Buttons(0).Tag = "savetoline"
        SaveToLine()
    End Sub

    Private Sub mnuSaveToPeg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tbrLineSet.Buttons(0).Text = mnuSaveToPeg.Text
        tbrLineSet.Buttons(0).Tag = "savetopeg"
        SaveToPeg()
    End Sub

#End Region

#Region "断面图数据点"
    '切换高程模式
    Private Sub tbrHeight_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        ' Opens the height-mode menu just under the clicked button: at its left edge, at its top
        ' plus its height.
        mnuHeightMode.Show(tbrHeight, New System.Drawing.Point(e.Button.Rectangle.Left, e.Button.Rectangle.Top + e.Button.Rectangle.Height))
    End Sub

    ''' <summary>
    ''' Runs the point and calculation actions chosen by the button Tag. The Finally always restores
    ''' the cursor and resets the progress bar, even after an exception.
    ''' </summary>
    Private Sub tbrCPointsButtons_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        Try
            Select Case e.Button.Tag
                Case "AddPoint"
                    Me.Cursor = Cursors.WaitCursor
                    AddNewPoint()
                Case "InsertPoint" '插入
                    Me.Cursor = Cursors.WaitCursor
                    InsertNewPoint()
                Case "DelPoint"   '删除
                    Me.Cursor = Cursors.WaitCursor
                    DeletePoints()
                Case "AutoMake"  '拟合
                    ' Fits the construction line only when the height text validates; otherwise
                    ' Undo reverts the box's last edit.
                    If VerfyConsHeight(ucnTxtConsHeight.Text) Then
                        BuildConsLine()
                    Else
                        ucnTxtConsHeight.Undo()
                    End If
                Case "VerfyPoint"   '核实
                    VerfyConsPoints()
                Case "ClearPoints"    '清空
                    Me.Cursor = Cursors.WaitCursor
                    ClearPoints()
                ' The calculation Tags are the TCalcMode names that the calculation menu items
                ' store in tbrCalc.Tag.
                Case TCalcMode.Average.ToString   '平均断面
                    Me.Cursor = Cursors.WaitCursor
                    CalcCubage(Common.TCalcMode.Average)
                    lstLineList.SetSelected(lstLineList.SelectedIndex, True)
                Case TCalcMode.Prism.ToString      '棱台体
                    Me.Cursor = Cursors.WaitCursor
                    CalcCubage(Common.TCalcMode.Prism)
                    lstLineList.SetSelected(lstLineList.SelectedIndex, True)

            End Select
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
            gobjMain_Frm.ucProcess.Value = 0
        End Try
    End Sub


    ''' <summary>
    ''' For construction lines, pending grid edits are written back and repainted before the new row
    ''' is remembered. The row is clamped to the last data row, so with 5 rows a RowNumber of 5
    ''' becomes 4. For other lines the current row is kept. The transect then highlights the
    ''' matching point.
    ''' </summary>
    Private Sub dgLinePoints_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim CurRowIndex As Integer
        Try
            If (lstLineList.SelectedValue >= CLineNo.LINE_MIN_CONSLINE And lstLineList.SelectedValue <= CLineNo.LINE_MAX_CONSLINE) Then
                CurRowIndex = dgLinePoints.CurrentCell.RowNumber
                If isDataGridChanged Then
                    UpdateCurPoints(False, Common.THeightMode.HEIGHT_AB)
                    UpdateLinePoint()
                    BindPaint()
                End If
                intCurRowIndex = CurRowIndex
                If intCurRowIndex > dtLinePoints.Rows.Count - 1 Then
                    intCurRowIndex = dtLinePoints.Rows.Count - 1
                End If
                dgLinePoints.CurrentRowIndex = intCurRowIndex
            Else
                dgLinePoints.Select(dgLinePoints.CurrentRowIndex)
                dgLinePoints.CurrentRowIndex = dgLinePoints.CurrentRowIndex
            End If
            ucpTransect.SelectPoint(lstLineList.SelectedValue, dgLinePoints.CurrentRowIndex)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dtLinePoints_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        isDataGridChanged = True
    End Sub
    Private Sub dtLinePoints_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        isDataGridChanged = True

    End Sub
    Private Sub dgLinePoints_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Commits a pending cell edit so it is counted before the dirty flag is checked. The
        ' current column is passed because Mono's DataGrid uses it.
        dgLinePoints.EndEdit(dgLinePoints.TableStyles(0).GridColumnStyles(dgLinePoints.CurrentCell.ColumnNumber), dgLinePoints.CurrentRowIndex, False)
        ' Unlike the cell-change handler, this writes back without checking the selected line type
        ' and without repainting.
        If isDataGridChanged Then
            UpdateCurPoints(False, Common.THeightMode.HEIGHT_AB)
            UpdateLinePoint()
        End If
    End Sub

    ''' <summary>
    ''' Skipped on an empty table; otherwise navigation uses the row remembered in intCurRowIndex.
    ''' </summary>
    Private Sub dgLinePoints_EnterPress(ByVal keyData As System.Windows.Forms.Keys)
        If dtLinePoints.Rows.Count > 0 Then
            BindGridKeyPress(dgLinePoints, intCurRowIndex, keyData)
        End If
    End Sub

#End Region

    Private Sub ucnTxtConsHeight_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Enter validates the height, and an invalid value is cleared with focus kept in the box.
    ''' Escape reverts the last edit.
    ''' </summary>
    Private Sub ucnTxtConsHeight_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                If Me.VerfyConsHeight(ucnTxtConsHeight.Text) = False Then
                    ucnTxtConsHeight.Clear()
                    ucnTxtConsHeight.Focus()
                End If
            Case Keys.Escape
                ucnTxtConsHeight.Undo()
        End Select
    End Sub

#End Region

#Region "选择线路列表时的操作"
    '选择线路时，更新信息
    Private Sub lstLineList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A value inside the construction-line range turns on construction-area drawing and makes
        ' that line current. Any other line turns on design-area drawing and clears the current
        ' construction line. The grid, drawing, info, buttons and design area are then rebound,
        ' and the first row, if any, is selected.
        Try
            If lstLineList.SelectedValue IsNot Nothing AndAlso objCurTraPeg IsNot Nothing Then
                If lstLineList.SelectedValue >= CLineNo.LINE_MIN_CONSLINE And lstLineList.SelectedValue <= CLineNo.LINE_MAX_CONSLINE Then
                    ucpTransect.DrawConArea = True
                    ucpTransect.DrawDesArea = False
                    objCurTraPeg.CurConsLine = objCurTraPeg.GetConsLine(lstLineList.SelectedValue)
                    CurConsLineNo = lstLineList.SelectedValue
                Else
                    ucpTransect.DrawConArea = False
                    ucpTransect.DrawDesArea = True
                    objCurTraPeg.CurConsLine = Nothing
                End If
                BindPoints()
                ucpTransect.CurLineNo = lstLineList.SelectedValue
                BindPaint()
                BindConsInfo()
                BindButtonState()
                ShowDesArea(objCurTraPeg)
                If dtLinePoints.Rows.Count > 0 Then
                    dgLinePoints.Select(0)
                    dgLinePoints.CurrentRowIndex = 0
                    intCurRowIndex = 0
                End If
                ucnTxtConsHeight.Focus()
                ' Focus goes to the height box with no text selected.
                ucnTxtConsHeight.SelectionLength = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "菜单事件"
    '计算方法：平均断面法
    Private Sub mnuiAverageMethod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' tbrCalc.Tag holds the chosen calculation mode name, which BindConsInfo then displays.
        tbrCalc.Tag = TCalcMode.Average.ToString
        BindConsInfo()
    End Sub
    '计算方法：棱台体法
    Private Sub mnuiPrismMethod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tbrCalc.Tag = TCalcMode.Prism.ToString
        BindConsInfo()
    End Sub

    '高程点的计算模式：高程
    Private Sub mnuAbHeight_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The button caption names the mode, and Tag holds the THeightMode value that the menu
        ' handlers set before BindHeightMode runs.
        tbrHeightMode.Text = "平距-高程"
        tbrHeightMode.Tag = Common.THeightMode.HEIGHT_AB
        BindHeightMode()
    End Sub
    '高程点的计算模式：高差
    Private Sub mnuHeightToZero_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        tbrHeightMode.Text = "平距-高差"
        tbrHeightMode.Tag = Common.THeightMode.HEIGHT_TO_ZERO
        BindHeightMode()
    End Sub
    '高程点的计算模式：相对高差
    Private Sub mnuHeightToPre_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        tbrHeightMode.Text = "相对平距-相对高差"
        tbrHeightMode.Tag = Common.THeightMode.HEIGHT_TO_PRE
        BindHeightMode()
    End Sub


#End Region

#Region "桩号列表"
    ''' <summary>
    ''' The transect is cleared first, so no stale lines stay drawn even when no peg is selected.
    ''' The peg is found by the ID stored on gobjOperator. Missing parts are created as in
    ''' CalcCubage, and peg info is reinitialised on every selection. CurConsLineNo is reset, and
    ''' the grid rows are emptied before the lines are rebound.
    ''' </summary>
    Private Sub lstPegs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ucpTransect.ClearTransectLines()
            If lstPegs.SelectedValue Is Nothing Then Exit Try
            gobjOperator.CurPegId = lstPegs.SelectedValue
            gobjOperator.UpdateInfor()

            objCurTraPeg = gobjSubContract.TraPegs.GetById(gobjOperator.CurPegId)
            If IsNothing(objCurTraPeg) = False Then
                Me.ucpTransect.TraHeight = objCurTraPeg.TraHeight
            End If
            If objCurTraPeg IsNot Nothing Then
                If objCurTraPeg.TraLine Is Nothing Then
                    objCurTraPeg.InitialTraLine()
                End If
                If objCurTraPeg.DesLine Is Nothing Then
                    objCurTraPeg.InitialAllDesLine()
                End If
                If objCurTraPeg.DesPara Is Nothing Then
                    objCurTraPeg.InitialDesignPara()
                End If
                If objCurTraPeg.ConsLines Is Nothing Then
                    objCurTraPeg.InitialAllConsLine()
                End If
                objCurTraPeg.InitialPegInfor()
            End If
            CurConsLineNo = -1
            dtLinePoints.Rows.Clear()
            BindLines(True)
            BindConsPercent()
            BindConsInfo()
            BindButtonState()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " 鼠标右键实现 "
    ''' <summary>
    ''' Returning the default False lets every message go on to its control.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
    End Function

    ''' <summary>
    ''' Selects every peg without reloading each one and enables the verify button.
    ''' </summary>
    Private Sub cmnuSelectAllPegs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SelectLstAllItems()
        tbrVerfyCline.Enabled = True
    End Sub

    ''' <summary>
    ''' Moves focus to the tab control before the button's click. If the grid had focus, its Leave
    ''' handler then writes back pending points first.
    ''' </summary>
    Private Sub tbrPointsButtons_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        tabCLine.Focus()
    End Sub

#End Region

#End Region

End Class

End Namespace
