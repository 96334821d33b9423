' Handles the design-parameter side of the cross-section design control. It copies left-side
' inputs to the right side, turns checked category labels into a comma list of codes, and
' dispatches toolbar save, delete and clear. It also resizes the slope grids to follow their level
' boxes, loads the pegs selected in lstPegs, and labels the save/delete drop-down menu. The pieces
' share form state: objCurrPeg, objCurrPegs, isSingleSelect, isCurrPegNo, intCurrDesParaType and
' intClickButton. A mouse-up on the peg list runs InitialTraPeg, which detaches the table
' handlers, refreshes the visible tab, sets button states and then reattaches the handlers. Option
' Compare Text makes the string Select Case and "" tests compare as text, not binary.
Option Compare Text
Imports LanviRio.Main.modMain
Imports LanviRio.Entity
Imports LanviRio.Common
Imports NorvoVel.LanviRioComponent
Imports LanviRio.BLL

Namespace Forms
    Partial Public Class CDLineDesign_Frm
        Inherits System.Windows.Forms.UserControl

#Region "设置对称"
        ''' <summary>
        ''' Copies the left-side values of one design category into the matching right-side
        ''' controls. Categories not listed, and road-crown data for project types other than
        ''' RAILROAD and ROAD, change nothing.
        ''' </summary>
        Private Sub SetSymmetry(ByVal pDesParaType As Integer)
            Select Case pDesParaType
                Case TDesParaType.DES_ROADCROWN
                    Select Case intCurrContractType
                        Case TProjectType.RAILROAD
                            txtRRailwayWidth.Text = txtLRailwayWidth.Text
                            txtRRailwayGrade.Text = txtLRailwayGrade.Text
                        Case TProjectType.ROAD
                            ' The road-crown pairing is mirrored, not index for index: right 3
                            ' takes left 1, right 2 takes left 2, and right 1 takes left 3.
                            txtRight3One.Text = txtLeft1One.Text
                            txtRight3Two.Text = txtLeft1Two.Text
                            txtRight2One.Text = txtLeft2One.Text
                            txtRight2Two.Text = txtLeft2Two.Text
                            txtRight1One.Text = txtLeft3One.Text
                            txtRight1Two.Text = txtLeft3Two.Text
                    End Select
                Case TDesParaType.DES_SLOPE
                    ' Setting the right level counts first raises nudRightFill_TextChanged and
                    ' nudRightDig_TextChanged when the value differs. Those handlers rebuild the
                    ' right grids to that many rows before the cell copy below writes into them.
                    nudRightFill.Text = nudLeftFill.Text
                    nudRightDig.Text = nudLeftDig.Text
                    Dim I, J As Integer
                    If HaveSideSlope(nudRightFill.Text) Then
                        ' Commits the cell still being edited in the left grid (shouldAbort
                        ' False), so a value typed but not yet accepted is included in the copy.
                        dgdLeftFill.EndEdit(dgdLeftFill.TableStyles(0).GridColumnStyles(dgdLeftFill.CurrentCell.ColumnNumber), dgdLeftFill.CurrentCell.RowNumber, False)
                        dgdLeftFill.Refresh()
                        ' Copies one grid row per slope level across columns 0 to 3. For example,
                        ' a count of "2" copies rows 0 and 1, eight cells in all.
                        For I = 0 To CInt(nudRightFill.Text) - 1
                            For J = 0 To 3
                                dgdRightFill.Item(I, J) = dgdLeftFill.Item(I, J)
                            Next
                        Next
                    End If
                    ' The cut (dig) grids get the same commit-then-copy treatment as the fill
                    ' grids, guarded separately so one side can have slopes while the other has
                    ' none.
                    If HaveSideSlope(nudRightDig.Text) Then
                        dgdLeftDig.EndEdit(dgdLeftDig.TableStyles(0).GridColumnStyles(dgdLeftDig.CurrentCell.ColumnNumber), dgdLeftDig.CurrentCell.RowNumber, False)
                        dgdLeftDig.Refresh()
                        For I = 0 To CInt(nudRightDig.Text) - 1
                            For J = 0 To 3
                                dgdRightDig.Item(I, J) = dgdLeftDig.Item(I, J)
                            Next
                        Next
                    End If
                ' The remaining categories are plain one-to-one copies from each left text box to
                ' its right counterpart.
                Case TDesParaType.DES_STRUCTURE
                    txtRSlotToRBaseEdge.Text = txtLSlotToLBaseEdge.Text
                    txtRFirstSlotWidth.Text = txtLFirstSlotWidth.Text
                    txtRFirstSlotHeight.Text = txtLFirstSlotHeight.Text
                    txtRSecondSlotWidth.Text = txtLSecondSlotWidth.Text
                    txtRSecondSlotHeight.Text = txtLSecondSlotHeight.Text
                    txtRThirdSlotHeight.Text = txtLThirdSlotHeight.Text
                Case TDesParaType.DES_DRAIN
                    txtRGradeFootToDrain.Text = txtLGradeFootToDrain.Text
                    txtRSlopeFootToDrain.Text = txtLSlopeFootToDrain.Text
                    txtDRInnerGrade.Text = txtDLInnerGrade.Text
                    txtDRInnerHeight.Text = txtDLInnerHeight.Text
                    txtDRBottomWidth.Text = txtDLBottomWidth.Text
                    txtDROuterGrade.Text = txtDLOuterGrade.Text
                    txtDRInnerPointHeight.Text = txtDLInnerPointHeight.Text
                    txtRightOuterHeight.Text = txtLeftOuterHeight.Text
                    txtRightDtnInnerWidth.Text = txtLeftDtnInnerWidth.Text
                    txtRightDtnGrade.Text = txtLeftDtnGrade.Text
                Case TDesParaType.DES_WATERCATCH
                    txtRGradeTopToCatch.Text = txtLGradeTopToCatch.Text
                    txtRSlopeTopToCatch.Text = txtLSlopeTopToCatch.Text
                    txtCRInnerGrade.Text = txtCLInnerGrade.Text
                    txtCRInnerHeight.Text = txtCLInnerHeight.Text
                    txtCRBottomWidth.Text = txtCLBottomWidth.Text
                    txtCROuterGrade.Text = txtCLOuterGrade.Text
                Case TDesParaType.DES_DITCH
                    txtSRInnerGrade.Text = txtSLInnerGrade.Text
                    txtSRInnerHeight.Text = txtSLInnerHeight.Text
                    txtSRBottomWidth.Text = txtSLBottomWidth.Text
                    txtSROuterGrade.Text = txtSLOuterGrade.Text
                    txtSROuterHeight.Text = txtSLOuterHeight.Text
                Case TDesParaType.DES_RETAININGWALL
                    txtRWallTopHeight.Text = txtLWallTopHeight.Text
                    txtRWallTopWidth.Text = txtLWallTopWidth.Text
                    txtRWallBackGrade.Text = txtLWallBackGrade.Text
                    txtRPoiseWeightStageWidth.Text = txtLPoiseWeightStageWidth.Text
                    txtRWallChestGrade.Text = txtLWallChestGrade.Text
                    txtRWallHeightH1.Text = txtLWallHeightH1.Text
                    txtRWallHeightH2.Text = txtLWallHeightH2.Text
                    txtRWallToeHeight.Text = txtLWallToeHeight.Text
                    txtRWallToeWidth.Text = txtLWallToeWidth.Text
                    txtRWallBottomGrade.Text = txtLWallBottomGrade.Text
            End Select
        End Sub
#End Region

#Region "获取所选设计参数"
        ''' <summary>
        ''' Builds the comma-separated list of category codes that SaveDesPara and DeleteDesPara
        ''' accept. It appends "code," for each checked item whose label matches a known category
        ''' and skips unmatched labels. For example, with the first two categories checked the text
        ''' becomes "a,b," and is trimmed to "a,b".
        ''' </summary>
        Private Function GetDesParaStr(ByVal pCheckedListBox As CheckedListBox) As String
            Dim I As Integer
            Dim strDesPara As String
            With pCheckedListBox
                For I = 0 To .Items.Count - 1
                    If .GetItemChecked(I) Then
                        Select Case CType(.Items.Item(I), String)
                            Case "路拱"
                                strDesPara = strDesPara & TDesParaType.DES_ROADCROWN & ","
                            Case "边坡"
                                strDesPara = strDesPara & TDesParaType.DES_SLOPE & ","
                            Case "结构层"
                                strDesPara = strDesPara & TDesParaType.DES_STRUCTURE & ","
                            Case "排水沟"
                                strDesPara = strDesPara & TDesParaType.DES_DRAIN & ","
                            Case "截水沟"
                                strDesPara = strDesPara & TDesParaType.DES_WATERCATCH & ","
                            Case "边沟"
                                strDesPara = strDesPara & TDesParaType.DES_DITCH & ","
                            Case "挡土墙"
                                strDesPara = strDesPara & TDesParaType.DES_RETAININGWALL & ","
                        End Select
                    End If
                Next
            End With
            ' With nothing checked, strDesPara is still Nothing. In VB, Nothing = "" is True, so
            ' the trim is skipped and Nothing is returned. Callers test it with = "" the same way,
            ' so an empty choice is ignored.
            If Not strDesPara = "" And Not IsNothing(strDesPara) Then
                strDesPara = Microsoft.VisualBasic.Left(strDesPara, Microsoft.VisualBasic.Len(strDesPara) - 1)
            End If
            Return strDesPara
        End Function
#End Region

#Region "工具条单击事件"
        ''' <summary>
        ''' Routes toolbar clicks. Symmetry and clear act on the category currently shown. Save and
        ''' delete act on that category alone when one peg is selected; with several pegs they first
        ''' ask which categories to handle through the shared selection dialog.
        ''' </summary>
        Private Sub tbrDesPara_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbrDesPara.ButtonClick
            Try
                Me.Cursor = Cursors.WaitCursor
                If e.Button Is tbbSymmetry Then
                    SetSymmetry(intCurrDesParaType)
                ElseIf e.Button Is tbbDelete Then
                    If MessageBox.Show("确实要删除所选桩号的设计参数？", "警告", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        If isSingleSelect Then
                            ' CStr(CInt(...)) passes the numeric code as text, in the same format
                            ' as one entry of GetDesParaStr's list. DeleteDesPara and SaveDesPara
                            ' therefore get the same kind of argument on both paths.
                            DeleteDesPara(CStr(CInt(intCurrDesParaType)))
                        Else
                            gobjSelDesPara_Frm.Text = "选择要删除设计参数："
                            gobjSelDesPara_Frm.ShowDialog()
                            ' Pumps pending messages after the modal dialog closes so the control
                            ' repaints, then sets the wait cursor again before the work starts.
                            Application.DoEvents()
                            Me.Cursor = Cursors.WaitCursor
                            ' Cancelling the dialog skips the operation entirely; only OK with at
                            ' least one matching category checked goes on to delete.
                            If gobjSelDesPara_Frm.DialogResult = DialogResult.OK Then
                                Dim strDesPara As String
                                strDesPara = GetDesParaStr(gobjSelDesPara_Frm.lstCheck)
                                If Not strDesPara = "" Then
                                    DeleteDesPara(strDesPara)
                                End If
                            End If
                        End If
                    End If
                ElseIf e.Button Is tbbSave Then
                    If isSingleSelect Then
                        SaveDesPara(CStr(CInt(intCurrDesParaType)))
                    Else
                        gobjSelDesPara_Frm.Text = "选择要保存设计参数："
                        gobjSelDesPara_Frm.ShowDialog()
                        Application.DoEvents()
                        Me.Cursor = Cursors.WaitCursor
                        ' Same flow as delete: OK plus a non-empty code list is required before
                        ' SaveDesPara runs.
                        If gobjSelDesPara_Frm.DialogResult = DialogResult.OK Then
                            Dim strDesPara As String
                            strDesPara = GetDesParaStr(gobjSelDesPara_Frm.lstCheck)
                            If Not strDesPara = "" Then
                                SaveDesPara(strDesPara)
                            End If
                        End If
                    End If
                ElseIf e.Button Is tbbClear Then
                    ClearDesPara(intCurrDesParaType)
                End If
                ' The cursor is restored on both the normal path and the exception path. Any
                ' failure ends as a message box rather than propagating.
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MessageBox.Show(ex.Message)
            End Try
        End Sub
#End Region

#Region " 边坡级数改变造成datagrid行的改变事件 "
        ''' <summary>
        ''' Keeps the left fill grid's row count equal to the level count. The current contents are
        ''' captured with GetSideSlopeStr, the rows are rebuilt with CreateNewRows, and the captured
        ''' text is handed back with SetSideSlopeStr.
        ''' </summary>
        Private Sub nudLeftFill_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudLeftFill.TextChanged
            If HaveSideSlope(nudLeftFill.Text) Then
                If CInt(nudLeftFill.Text) <= SLOPE_MAXLEVEL Then
                    Dim strSlope As String
                    strSlope = GetSideSlopeStr(dgdLeftFill)
                    dgdLeftFill.CreateNewRows(CInt(nudLeftFill.Text))
                    SetSideSlopeStr(dgdLeftFill, strSlope)
                Else
                    ' A count above SLOPE_MAXLEVEL builds only SLOPE_MAXLEVEL rows and warns. The
                    ' text box keeps the larger value, and no capture or restore is done on this
                    ' path.
                    dgdLeftFill.CreateNewRows(SLOPE_MAXLEVEL)
                    MessageBox.Show("边坡级数最大不能超过" & SLOPE_MAXLEVEL)
                End If
            Else
                ' When HaveSideSlope rejects the text, the bound DataTable is emptied instead of
                ' resized. Nothing happens if no DataSource is bound yet.
                If Not IsNothing(dgdLeftFill.DataSource) Then
                    Dim dtbFill As DataTable = CType(dgdLeftFill.DataSource, DataTable)
                    dtbFill.Clear()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Right fill grid counterpart of nudLeftFill_TextChanged. SetSymmetry relies on it to size
        ''' dgdRightFill before copying rows.
        ''' </summary>
        Private Sub nudRightFill_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudRightFill.TextChanged
            If HaveSideSlope(nudRightFill.Text) Then
                If CInt(nudRightFill.Text) <= SLOPE_MAXLEVEL Then
                    Dim strSlope As String
                    strSlope = GetSideSlopeStr(dgdRightFill)
                    dgdRightFill.CreateNewRows(CInt(nudRightFill.Text))
                    SetSideSlopeStr(dgdRightFill, strSlope)
                Else
                    dgdRightFill.CreateNewRows(SLOPE_MAXLEVEL)
                    MessageBox.Show("边坡级数最大不能超过" & SLOPE_MAXLEVEL)
                End If
            Else
                If Not IsNothing(dgdRightFill.DataSource) Then
                    Dim dtbFill As DataTable = CType(dgdRightFill.DataSource, DataTable)
                    dtbFill.Clear()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Left cut (dig) grid counterpart of the fill handler, with the same cap at SLOPE_MAXLEVEL
        ''' and the same clearing when there is no slope.
        ''' </summary>
        Private Sub nudLeftDig_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudLeftDig.TextChanged
            If HaveSideSlope(nudLeftDig.Text) Then
                If CInt(nudLeftDig.Text) <= SLOPE_MAXLEVEL Then
                    Dim strSlope As String
                    strSlope = GetSideSlopeStr(dgdLeftDig)
                    dgdLeftDig.CreateNewRows(CInt(nudLeftDig.Text))
                    SetSideSlopeStr(dgdLeftDig, strSlope)
                Else
                    dgdLeftDig.CreateNewRows(SLOPE_MAXLEVEL)
                    MessageBox.Show("边坡级数最大不能超过" & SLOPE_MAXLEVEL)
                End If
            Else
                If Not IsNothing(dgdLeftDig.DataSource) Then
                    Dim dtbDig As DataTable = CType(dgdLeftDig.DataSource, DataTable)
                    dtbDig.Clear()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Right cut (dig) grid counterpart. SetSymmetry relies on it to size dgdRightDig before
        ''' copying rows.
        ''' </summary>
        Private Sub nudRightDig_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudRightDig.TextChanged
            If HaveSideSlope(nudRightDig.Text) Then
                If CInt(nudRightDig.Text) <= SLOPE_MAXLEVEL Then
                    Dim strSlope As String
                    strSlope = GetSideSlopeStr(dgdRightDig)
                    dgdRightDig.CreateNewRows(CInt(nudRightDig.Text))
                    SetSideSlopeStr(dgdRightDig, strSlope)
                Else
                    dgdRightDig.CreateNewRows(SLOPE_MAXLEVEL)
                    MessageBox.Show("边坡级数最大不能超过" & SLOPE_MAXLEVEL)
                End If
            Else
                If Not IsNothing(dgdRightDig.DataSource) Then
                    Dim dtbDig As DataTable = CType(dgdRightDig.DataSource, DataTable)
                    dtbDig.Clear()
                End If
            End If
        End Sub
#End Region

#Region "加载桩号数据"
        ''' <summary>
        ''' Replaces every line object on the peg with a new empty one: the transect line, the
        ''' design line via InitialDesLine, and the left/right drain, wall and catch-water lines.
        ''' CTraPeg is a reference type, so the changes land on the list item itself even when the
        ''' argument is a CType expression.
        ''' </summary>
        Private Sub InitialClass(ByRef pTraPeg As CTraPeg)
            pTraPeg.TraLine = New CTraLine
            pTraPeg.InitialDesLine()
            pTraPeg.LeftDrainLine = New CDesLine
            pTraPeg.RightDrainLine = New CDesLine
            pTraPeg.LeftWallLine = New CDesLine
            pTraPeg.RightWallLine = New CDesLine
            pTraPeg.LeftCatchWaterLine = New CDesLine
            pTraPeg.RightCatchWaterLine = New CDesLine
        End Sub

        ''' <summary>
        ''' Rebuilds the calculation tab for objCurrPeg. The drawing is cleared, the peg's lines and
        ''' info are re-initialised, parameters and both point grids are refilled, captions set, and
        ''' the points drawn, zoomed and measured. Any exception stops the sequence silently at the
        ''' failing step.
        ''' </summary>
        Private Sub InitialDesCalc()
            Try
                If objCurrPeg Is Nothing Then Return
                ' isCurrPegNo is a one-shot flag set by LoadTraPeg when the same peg is clicked
                ' again. It is consumed here so the existing drawing and grids are kept instead of
                ' rebuilt.
                If isCurrPegNo Then
                    isCurrPegNo = False
                    Return
                End If
                ucPaint.DrawDesArea = True
                ucPaint.ClearTransectLines()
                objCurrPeg.InitialTraLine()
                objCurrPeg.InitialAllDesLine()
                objCurrPeg.InitialPegInfor()

                If objCurrPeg.ExistDesPara Then
                    dgDLinePoints.ReadOnly = False
                Else
                    dgDLinePoints.ReadOnly = False
                End If

                InitialDesPara(objCurrPeg)

                InitialPoints(TClickDgdType.GPOINTS_DGD)
                InitialPoints(TClickDgdType.DPOINTS_DGD)

                ' Single.Equals treats NaN as equal to NaN, unlike the = operator, so this detects
                ' a missing height. A missing height shows a bare caption; otherwise the height is
                ' shown to three decimals, e.g. 12.5 shows as 12.500.
                If objCurrPeg.TraHeight.Equals(Single.NaN) Then
                    dgGLinePoints.CaptionText = "地面高程:"
                Else
                    dgGLinePoints.CaptionText = "地面高程:" & Format(objCurrPeg.TraHeight, "0.000")
                End If

                ' The grid row and intGRowNum are reset to the first point only when the peg has
                ' transect points; otherwise the previous values remain.
                If Not objCurrPeg.TraLine.TraPoints Is Nothing Then
                    dgGLinePoints.CurrentRowIndex = 0
                    intGRowNum = 0
                End If

                If objCurrPeg.DesHeight.Equals(Single.NaN) Then
                    dgDLinePoints.CaptionText = "设计高程:"
                Else
                    dgDLinePoints.CaptionText = "设计高程:" & Format(objCurrPeg.DesHeight, "0.000")
                End If

                If Not objCurrPeg.DesLine.DesPoints Is Nothing Then
                    dgDLinePoints.CurrentRowIndex = 0
                    intDRowNum = 0
                End If

                ' isAutoScale is cleared after the first draw, so later refreshes keep the user's
                ' zoom instead of auto-fitting again.
                BindPointToPalette(isAutoScale)
                ucPaint.Zoom(ucPaint.ZoomScaleValue)
                ShowArea(objCurrPeg)
                isAutoScale = False
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Makes the single selected list item the current peg, with behaviour depending on the
        ''' visible tab. Afterwards the paint control gets its ground height and objCurrPegs holds
        ''' just that peg. If objCurrPeg is still Nothing, the exception is swallowed and
        ''' objCurrPegs is left as it was.
        ''' </summary>
        Private Sub LoadTraPeg()
            Try
                Dim I As Integer
                ' On the parameter tab the wall preview is cleared and the selected peg's
                ' parameters are loaded straight away.
                If tabDesign.SelectedTab Is tabDesignPara Then
                    If lstPegs.SelectedItems.Count = 1 Then
                        ucWall.ClearTransectLines()
                        For I = 0 To lstPegs.Items.Count - 1
                            If lstPegs.GetSelected(I) Then
                                objCurrPeg = CType(lstPegs.Items(I), CTraPeg)
                                InitialDesPara(objCurrPeg)
                                Exit For
                            End If
                        Next
                    End If
                ElseIf tabDesign.SelectedTab Is tabDesignCalc Then
                    If lstPegs.SelectedItems.Count = 1 Then
                        For I = 0 To lstPegs.Items.Count - 1
                            If lstPegs.GetSelected(I) Then
                                ' On the calculation tab, reselecting the peg that is already
                                ' current (same PegID) only raises isCurrPegNo; InitialDesCalc
                                ' then skips its rebuild once. A different peg becomes objCurrPeg.
                                If Not objCurrPeg Is Nothing AndAlso CType(lstPegs.Items(I), CTraPeg).PegID.Equals(objCurrPeg.PegID) Then
                                    isCurrPegNo = True
                                Else
                                    isCurrPegNo = False
                                    objCurrPeg = CType(lstPegs.Items(I), CTraPeg)
                                End If
                                Exit For
                            End If
                        Next
                    End If
                End If

                ucPaint.TraHeight = objCurrPeg.TraHeight
                objCurrPegs.Clear()
                objCurrPegs.Add(objCurrPeg)
                objCurrPegs.TrimToSize()
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Detaches the row and column change handlers of dtbTra and dtbDes. InitialTraPeg calls
        ''' this before refreshing so the tables it refills do not fire those handlers.
        ''' RemoveHandler on a handler that is not attached does nothing.
        ''' </summary>
        Private Sub RemoveDataTableHandler()
            Try
                RemoveHandler dtbTra.RowChanged, AddressOf dtbTra_RowChanged
                RemoveHandler dtbTra.ColumnChanged, AddressOf dtbTra_ColumnChanged
                RemoveHandler dtbDes.RowChanged, AddressOf dtbDes_RowChanged
                RemoveHandler dtbDes.ColumnChanged, AddressOf dtbDes_ColumnChanged
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Reattaches the four handlers. Paired with RemoveDataTableHandler so each handler stays
        ''' attached once rather than piling up on repeated refreshes.
        ''' </summary>
        Private Sub AddDataTableHandler()
            Try
                AddHandler dtbTra.RowChanged, AddressOf dtbTra_RowChanged
                AddHandler dtbTra.ColumnChanged, AddressOf dtbTra_ColumnChanged
                AddHandler dtbDes.RowChanged, AddressOf dtbDes_RowChanged
                AddHandler dtbDes.ColumnChanged, AddressOf dtbDes_ColumnChanged
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Refreshes the form after the peg selection changes; an empty list does nothing. With
        ''' several pegs selected, each is reset with InitialClass and collected into objCurrPegs. A
        ''' selection count of zero leaves isSingleSelect unchanged.
        ''' </summary>
        Private Sub InitialTraPeg()
            Try
                If lstPegs.Items.Count = 0 Then Return
                RemoveDataTableHandler()
                If lstPegs.SelectedItems.Count > 1 Then
                    isSingleSelect = False
                    objCurrPegs.Clear()
                    Dim I As Integer
                    For I = 0 To lstPegs.SelectedItems.Count - 1
                        InitialClass(CType(lstPegs.SelectedItems.Item(I), CTraPeg))
                        objCurrPegs.Add(lstPegs.SelectedItems.Item(I))
                        objCurrPegs.TrimToSize()
                    Next
                ElseIf lstPegs.SelectedItems.Count = 1 Then
                    isSingleSelect = True
                End If

                ' Only the visible tab is refreshed: the calculation view through InitialDesCalc,
                ' or the parameter inputs through InitialDesPara.
                If tabDesign.SelectedTab Is tabDesignCalc Then
                    InitialDesCalc()
                ElseIf tabDesign.SelectedTab Is tabDesignPara Then
                    InitialDesPara(objCurrPeg)
                End If

                ' A single peg gets drop-down Save/Delete buttons, which offer the current/all
                ' menu, plus per-peg button states. Several pegs get plain push buttons, whose
                ' click opens the category selection dialog.
                If isSingleSelect Then
                    SetAllButtonStateBySelect(isSingleSelect)
                    SetButtonState(objCurrPeg, ClickDgdType)
                    tbbSave.Style = ToolBarButtonStyle.DropDownButton
                    tbbDelete.Style = ToolBarButtonStyle.DropDownButton
                Else
                    SetAllButtonStateBySelect(isSingleSelect)
                    tbbSave.Style = ToolBarButtonStyle.PushButton
                    tbbDelete.Style = ToolBarButtonStyle.PushButton
                End If
                AddDataTableHandler()
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Reloads from the selection on mouse-up, then updates the design-parameter check boxes
        ''' for the new selection.
        ''' </summary>
        Private Sub lstPegs_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstPegs.MouseUp
            InitialTraPeg()
            SetDesParaCheckBox()
        End Sub
#End Region

#Region "设置菜单信息"
        ''' <summary>
        ''' Save and Delete share one drop-down menu. Opening it records which button was used in
        ''' intClickButton and relabels mnuCurrent and mnuAll to match. Symmetry and Clear leave
        ''' both unchanged.
        ''' </summary>
        Private Sub tbrDesPara_ButtonDropDown(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbrDesPara.ButtonDropDown
            If e.Button Is tbbSymmetry Then
            ElseIf e.Button Is tbbDelete Then
                intClickButton = ClickButton.DeleteButton
                mnuCurrent.Text = "删除当前设计参数"
                mnuAll.Text = "删除所有设计参数"
            ElseIf e.Button Is tbbSave Then
                intClickButton = ClickButton.SaveButton
                mnuCurrent.Text = "保存当前设计参数"
                mnuAll.Text = "保存所有设计参数"
            ElseIf e.Button Is tbbClear Then
            End If
        End Sub
#End Region

    End Class
End Namespace
