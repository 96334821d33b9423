' Drives a cross-section editing control: it sets toolbar buttons from the current peg and list
' selections, builds and navigates the point grid, and loads or sums the fill and dig percentage
' text boxes. BindButtonState reads objCurTraPeg, lstPegs, lstLineList, dtLinePoints, lstConsLines
' and tabCLine and turns toolbar buttons on or off to match. InitPointDataGrid fixes the six grid
' column indices, which BindGridKeyPress and SetCellCurrentPos use to move between the two
' editable columns of the height mode in tbrHeightMode.Tag. When that movement passes the last
' row, a new point is appended. BindPointBookMark then keeps intCurRowIndex in step with the grid.
' Initial clears the lists and rebinds them, holding back the lstPegs selection handler while the
' pegs are refilled.
Option Compare Text
Imports LanviRio.Common
Imports System.Runtime.InteropServices
Imports LanviRio.LanviRio.Bases
Imports Microsoft.Office.Interop
Imports NorvoVel
Imports NorvoVel.LanviRioComponent
Imports DataImportExport
Namespace LanviRio.Forms
Partial Public Class CCLine_Frm
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' With no current peg, every button is disabled and the method returns early; only the percent
    ''' groups follow lstPegs, enabled when more than one peg is selected. Otherwise point,
    ''' construction-line and calculation buttons are set in turn, and a final multi-peg check
    ''' overrides the point buttons. An exception is swallowed and leaves whatever states were
    ''' already set.
    ''' </summary>
    Public Sub BindButtonState()
        Try
            If objCurTraPeg Is Nothing Then
                tbrAddPoint.Enabled = False
                tbrInsertPoint.Enabled = False
                tbrDeletePoint.Enabled = False
                tbrClearPoints.Enabled = False
                tbrAutoMakeCLine.Enabled = False
                tbrVerfyCline.Enabled = False
                tbrCalc.Enabled = False
                tbrAddNewConsLine.Enabled = False
                tbrInsertConsLine.Enabled = False
                tbrDelConsLine.Enabled = False
                tbrClearConsLines.Enabled = False
                tbrModifyConsLine.Enabled = False
                tbrSaveConsInfo.Enabled = False
                If Me.lstPegs.SelectedItems.Count > 1 Then
                    Me.gbFillPercent.Enabled = True
                    Me.gbDigPercent.Enabled = True
                Else
                    Me.gbFillPercent.Enabled = False
                    Me.gbDigPercent.Enabled = False
                End If

                Me.ucnTxtConsHeight.Visible = False
                Exit Sub
            End If
            ' Uses non-short-circuit And: the branch runs when a peg value is selected and the peg
            ' has at least one of DesLine or TraLine.
            If IsNothing(Me.lstPegs.SelectedValue) = False And (objCurTraPeg.DesLine Is Nothing And objCurTraPeg.TraLine Is Nothing) = False Then

                ' Point editing is offered only when the selected line value is above 0 and below
                ' CLineNo.LINE_DES; any other selection goes to the Else branch.
                If (lstLineList.SelectedValue > 0) And (lstLineList.SelectedValue < CLineNo.LINE_DES) Then
                    tbrAddPoint.Enabled = True
                    tbrAutoMakeCLine.Enabled = True
                    Me.ucnTxtConsHeight.Visible = True
                    ' Insert, delete, clear and verify need at least one existing point row, while
                    ' add and auto-make do not.
                    If dtLinePoints.Rows.Count > 0 Then
                        tbrInsertPoint.Enabled = True
                        tbrDeletePoint.Enabled = True
                        tbrClearPoints.Enabled = True
                        tbrVerfyCline.Enabled = True
                    Else
                        tbrInsertPoint.Enabled = False
                        tbrDeletePoint.Enabled = False
                        tbrClearPoints.Enabled = False
                        tbrVerfyCline.Enabled = False
                    End If
                    ' Even inside the editable range, all point editing is turned off if either
                    ' line or its point collection is missing.
                    If ((objCurTraPeg.DesLine Is Nothing) OrElse (objCurTraPeg.DesLine.DesPoints Is Nothing)) OrElse objCurTraPeg.TraLine Is Nothing OrElse objCurTraPeg.TraLine.TraPoints Is Nothing Then
                        tbrAddPoint.Enabled = False
                        tbrInsertPoint.Enabled = False
                        tbrDeletePoint.Enabled = False
                        tbrClearPoints.Enabled = False
                        tbrVerfyCline.Enabled = False
                        tbrAutoMakeCLine.Enabled = False
                    End If
                Else
                    tbrAddPoint.Enabled = False
                    tbrInsertPoint.Enabled = False
                    tbrDeletePoint.Enabled = False
                    tbrClearPoints.Enabled = False
                    tbrAutoMakeCLine.Enabled = False
                    tbrVerfyCline.Enabled = False
                    Me.ucnTxtConsHeight.Visible = False
                    ' Outside the editable range, calculation only needs some line to be selected.
                    If lstLineList.SelectedIndex >= 0 Then
                        tbrCalc.Enabled = True
                    Else
                        tbrCalc.Enabled = False
                    End If

                End If

                ' With no construction line selected, only adding is allowed. Clearing is also
                ' allowed when several pegs are selected.
                If Me.lstConsLines.SelectedIndices.Count <= 0 Then
                    tbrAddNewConsLine.Enabled = True
                    tbrInsertConsLine.Enabled = False
                    tbrModifyConsLine.Enabled = False
                    tbrDelConsLine.Enabled = False
                    tbrSaveConsInfo.Enabled = False
                    Me.gbFillPercent.Enabled = False
                    Me.gbDigPercent.Enabled = False
                    If Me.lstPegs.SelectedItems.Count > 1 Then
                        tbrClearConsLines.Enabled = True
                    Else
                        tbrClearConsLines.Enabled = False
                    End If
                Else
                    tbrAddNewConsLine.Enabled = True
                    tbrInsertConsLine.Enabled = True
                    tbrModifyConsLine.Enabled = True
                    tbrDelConsLine.Enabled = True
                    tbrClearConsLines.Enabled = True
                    tbrSaveConsInfo.Enabled = True
                    Me.gbFillPercent.Enabled = True
                    Me.gbDigPercent.Enabled = True
                End If
            Else
                tbrAddPoint.Enabled = False
                tbrInsertPoint.Enabled = False
                tbrDeletePoint.Enabled = False
                tbrClearPoints.Enabled = False
                tbrAutoMakeCLine.Enabled = False
                tbrCalc.Enabled = False

                tbrAddNewConsLine.Enabled = False
                tbrInsertConsLine.Enabled = False
                tbrDelConsLine.Enabled = False
                tbrClearConsLines.Enabled = False
                tbrModifyConsLine.Enabled = False
                tbrSaveConsInfo.Enabled = False
                Me.gbFillPercent.Enabled = False
                Me.gbDigPercent.Enabled = False
                Me.ucnTxtConsHeight.Visible = False
            End If

            ' On the first tab with several pegs selected, single-point editing is shut off but
            ' verify and calc stay on. In the Else branch calc is enabled as well, so tbrCalc ends
            ' enabled whenever this line is reached.
            If Me.lstPegs.SelectedItems.Count > 1 AndAlso tabCLine.SelectedIndex = 0 Then
                tbrAddPoint.Enabled = False
                tbrInsertPoint.Enabled = False
                tbrDeletePoint.Enabled = False
                tbrClearPoints.Enabled = False
                tbrAutoMakeCLine.Enabled = False

                tbrVerfyCline.Enabled = True
                tbrCalc.Enabled = True
                Me.ucnTxtConsHeight.Visible = True
            Else
                tbrCalc.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies the four fill and four dig percentages of objCurTraPeg.CurConsLine into the text
    ''' boxes, or blanks them all when there is no current construction line. Nothing happens
    ''' without a current peg.
    ''' </summary>
    Public Sub BindConsPercent()
        Try
            If objCurTraPeg Is Nothing Then Exit Sub
            ' isChangedPercent is cleared before the boxes are filled, marking the freshly loaded
            ' values as unchanged.
            isChangedPercent = False
            tbrLineSet.Appearance = ToolBarAppearance.Flat

            If objCurTraPeg.CurConsLine Is Nothing = False Then
                uctxtFillSoil.Text = objCurTraPeg.CurConsLine.FillType1Per
                uctxtFillStone.Text = objCurTraPeg.CurConsLine.FillType2Per
                uctxtFillCustom1.Text = objCurTraPeg.CurConsLine.FillType3Per
                uctxtFillCustom2.Text = objCurTraPeg.CurConsLine.FillType4Per

                uctxtDigSoil.Text = objCurTraPeg.CurConsLine.DigType1Per
                uctxtDigHardSoil.Text = objCurTraPeg.CurConsLine.DigType2Per
                uctxtDigStone.Text = objCurTraPeg.CurConsLine.DigType3Per
                uctxtDigHardStone.Text = objCurTraPeg.CurConsLine.DigType4Per
            Else
                uctxtFillSoil.Text = ""
                uctxtFillStone.Text = ""
                uctxtFillCustom1.Text = ""
                uctxtFillCustom2.Text = ""

                uctxtDigSoil.Text = ""
                uctxtDigHardSoil.Text = ""
                uctxtDigStone.Text = ""
                uctxtDigHardStone.Text = ""
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Moves the grid selection and intCurRowIndex after a point edit. Mode 0 goes to the last row,
    ''' mode 1 reselects intCurRowIndex, and mode 2 keeps the same index or falls back to the last
    ''' row. Any other mode does nothing.
    ''' </summary>
    Public Sub BindPointBookMark(ByVal pMode As Integer) ' 0:add 1:insert 2:delete 
        Select Case pMode
            Case 0 '添加
                Me.dgLinePoints.Select(dtLinePoints.Rows.Count - 1)
                Me.dgLinePoints.CurrentRowIndex = dtLinePoints.Rows.Count - 1
                intCurRowIndex = dtLinePoints.Rows.Count - 1
            Case 1 '插入
                Me.dgLinePoints.Select(intCurRowIndex)
                Me.dgLinePoints.CurrentRowIndex = intCurRowIndex
            Case 2 '删除
                ' Example for a delete: with 4 rows left and intCurRowIndex 4 (the old last row),
                ' 4 >= 4, so the last row, index 3, is selected. When no rows are visible, the
                ' index resets to 0.
                If Me.dgLinePoints.VisibleRowCount > 0 Then
                    If intCurRowIndex >= dtLinePoints.Rows.Count Then
                        ' intCurRowIndex takes the grid's current row as it stands before the grid
                        ' is moved to the last row.
                        intCurRowIndex = Me.dgLinePoints.CurrentRowIndex
                        Me.dgLinePoints.Select(dtLinePoints.Rows.Count - 1)
                        Me.dgLinePoints.CurrentRowIndex = dtLinePoints.Rows.Count - 1
                    Else
                        Me.dgLinePoints.Select(intCurRowIndex)
                        Me.dgLinePoints.CurrentRowIndex = intCurRowIndex
                    End If
                Else
                    intCurRowIndex = 0
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Handles navigation keys in a point grid and reports the row it ends on through pRow. Tab and
    ''' Enter go through SetCellCurrentPos, Left and Right jump between the mode's two editable
    ''' columns, and Up and Down step one row within bounds. Delete is accepted but does nothing.
    ''' </summary>
    Private Sub BindGridKeyPress(ByRef pDataGrid As LanviRioComponent.MyDataGrid, ByRef pRow As Integer, ByVal keyData As Keys)
        Dim intColumnIndex As Integer
        Dim intRowIndex As Integer
        Try
            intRowIndex = pDataGrid.CurrentCell.RowNumber
            intColumnIndex = pDataGrid.CurrentCell.ColumnNumber
            Select Case keyData
                Case Keys.Tab, Keys.Enter
                    ' Each height mode's editable column pair comes from the column order in
                    ' InitPointDataGrid. HEIGHT_AB uses 1 and 3 (WidthToZero, AbHeight),
                    ' HEIGHT_TO_ZERO uses 1 and 4 (HeightToZero), and HEIGHT_TO_PRE uses 2 and 5
                    ' (WidthToPre, HeightToPre).
                    Select Case tbrHeightMode.Tag
                        Case THeightMode.HEIGHT_AB
                            SetCellCurrentPos(pDataGrid, 1, 3, intRowIndex, intColumnIndex)
                        Case THeightMode.HEIGHT_TO_ZERO
                            SetCellCurrentPos(pDataGrid, 1, 4, intRowIndex, intColumnIndex)
                        Case THeightMode.HEIGHT_TO_PRE
                            SetCellCurrentPos(pDataGrid, 2, 5, intRowIndex, intColumnIndex)
                    End Select
                Case Keys.Delete
                Case Keys.Left
                    Select Case tbrHeightMode.Tag
                        Case THeightMode.HEIGHT_AB
                            If intColumnIndex = 3 Then
                                pDataGrid.CurrentCell = New DataGridCell(intRowIndex, 1)
                            End If
                        Case THeightMode.HEIGHT_TO_ZERO
                            If intColumnIndex = 4 Then
                                pDataGrid.CurrentCell = New DataGridCell(intRowIndex, 1)
                            End If
                        Case THeightMode.HEIGHT_TO_PRE
                            If intColumnIndex = 5 Then
                                pDataGrid.CurrentCell = New DataGridCell(intRowIndex, 2)
                            End If
                    End Select
                Case Keys.Right
                    Select Case tbrHeightMode.Tag
                        Case THeightMode.HEIGHT_AB
                            If intColumnIndex = 1 Then
                                pDataGrid.CurrentCell = New DataGridCell(intRowIndex, 3)
                            End If
                        Case THeightMode.HEIGHT_TO_ZERO
                            If intColumnIndex = 1 Then
                                pDataGrid.CurrentCell = New DataGridCell(intRowIndex, 4)
                            End If
                        Case THeightMode.HEIGHT_TO_PRE
                            If intColumnIndex = 2 Then
                                pDataGrid.CurrentCell = New DataGridCell(intRowIndex, 5)
                            End If
                    End Select
                Case Keys.Up
                    If intRowIndex > 0 Then
                        pDataGrid.CurrentCell = New DataGridCell(intRowIndex - 1, intColumnIndex)
                    End If
                Case Keys.Down
                    ' DataSource is used late-bound as a table with Rows, so the bound source must
                    ' expose that member.
                    If intRowIndex < pDataGrid.DataSource.Rows.Count - 1 Then
                        pDataGrid.CurrentCell = New DataGridCell(intRowIndex + 1, intColumnIndex)
                    End If
            End Select
            ' pRow and CurrentRowIndex are taken after the move, so callers see the row the cell
            ' ended on.
            pRow = pDataGrid.CurrentCell.RowNumber
            pDataGrid.CurrentRowIndex = pDataGrid.CurrentCell.RowNumber

            ' For arrow keys, the highlight is removed from the rows around intCurRowIndex: the
            ' row before, the row itself, and the row after when that index was below the starting
            ' row.
            Select Case keyData
                Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                    If intCurRowIndex > 0 Then
                        dgLinePoints.UnSelect(intCurRowIndex - 1)
                    End If
                    dgLinePoints.UnSelect(intCurRowIndex)
                    If intCurRowIndex < intRowIndex Then
                        dgLinePoints.UnSelect(intCurRowIndex + 1)
                    End If

            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Moves Tab or Enter through a row. From pCol1 the cell goes to pCol2 on the same row; from
    ''' pCol2 it goes to pCol1 of the next row. On the last row the current point is committed and a
    ''' new one is appended instead. A cell in any other column stays where it is.
    ''' </summary>
    Private Sub SetCellCurrentPos(ByRef pDataGrid As LanviRioComponent.MyDataGrid, ByVal pCol1 As Integer, ByVal pCol2 As Integer, ByVal pCurrRow As Integer, ByVal pCurrCol As Integer)
        Try
            If pCurrCol = pCol1 Then
                pDataGrid.CurrentCell = New DataGridCell(pCurrRow, pCol2)
            ElseIf pCurrCol = pCol2 Then
                ' Example: 3 rows, HEIGHT_AB, cell (2,3): 2 = 3 - 1, so while the selected line
                ' value is neither 0 nor LINE_DES, a point is appended. At (1,3) the cell simply
                ' moves to (2,1).
                If (pCurrRow = pDataGrid.DataSource.Rows.Count - 1) AndAlso (lstLineList.SelectedValue <> CLineNo.LINE_DES) AndAlso (lstLineList.SelectedValue <> 0) Then
                    pDataGrid.Select(pDataGrid.CurrentRowIndex)
                    ' The row is selected and its values written back through UpdateCurPoints and
                    ' UpdateLinePoint before AddNewPoint runs, so the edited row is stored before
                    ' the new one is added.
                    UpdateCurPoints(False, THeightMode.HEIGHT_AB)
                    UpdateLinePoint()
                    AddNewPoint()
                Else
                    pDataGrid.CurrentCell = New DataGridCell(pCurrRow + 1, pCol1)
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clears the selection highlight on every row of the grid's bound table.
    ''' </summary>
    Private Sub UnSelectAll(ByRef pDataGrid As LanviRioComponent.MyDataGrid)
        Dim r As Integer
        For r = 0 To pDataGrid.DataSource.Rows.Count - 1
            pDataGrid.UnSelect(r)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the control from scratch: it empties the line, construction-line and point lists
    ''' and the transect drawing, resets the status captions, rebinds the types and pegs, and
    ''' reselects a peg. ResetIndex chooses between going back to the first peg and reselecting the
    ''' current one.
    ''' </summary>
    Public Sub Initial(Optional ByVal ResetIndex As Boolean = False)
        Application.DoEvents()
        ' The fill and dig groups each take half the percent panel's width.
        Me.gbFillPercent.Width = pnlPercent.Width / 2
        gbDigPercent.Width = gbFillPercent.Width
        ' The selection handler is detached while BindPegs refills lstPegs, so filling the list
        ' does not run the handler.
        RemoveHandler Me.lstPegs.SelectedIndexChanged, AddressOf lstPegs_SelectedIndexChanged
        Me.lstLineList.DataSource = Nothing
        lstLineList.Items.Clear()
        Me.lstConsLines.DataSource = Nothing
        Me.lstConsLines.Items.Clear()
        dtLinePoints.Clear()
        Me.ucpTransect.TransectLines = Nothing
        Me.ucpTransect.Refresh(True)
        ' The captions read "ground elevation:" and "design elevation:" with no value after them.
        sbTraAbheight.Text = "地面高程："
        sbDesAbHeight.Text = "设计高程："
        IsAutoScale = True

        BindFillDigType()
        BindPegs()
        ' The handler is attached again before the selection below, so that selection does run the
        ' handler.
        AddHandler Me.lstPegs.SelectedIndexChanged, AddressOf lstPegs_SelectedIndexChanged
        If Me.lstPegs.Items.Count > 0 Then
            If ResetIndex Then
                Me.lstPegs.SetSelected(Me.lstPegs.SelectedIndex, False)
                Me.lstPegs.SelectedIndex = 0
            Else
                ' Going to -1 and back to 0 forces a selection change even when the first peg was
                ' already selected, so the handler still runs.
                If Me.lstPegs.SelectedIndex = 0 Then
                    Me.lstPegs.SelectedIndex = -1
                    Me.lstPegs.SelectedIndex = 0
                Else
                    Me.lstPegs.SetSelected(Me.lstPegs.SelectedIndex, True)
                End If
            End If

        End If
        ' tbrCalc.Tag stores the slice calculation mode returned by LoadCalcMode, as text.
        Me.tbrCalc.Tag = LoadCalcMode().ToString() '切片计算方式
        BindConsInfo()
    End Sub
    ''' <summary>
    ''' Rebuilds dtLinePoints with six columns and binds it to dgLinePoints through a table style.
    ''' The column order sets the indices 0 to 5 that the key navigation relies on. Reset removes
    ''' old columns and rows, so the method can run again without adding duplicate columns.
    ''' </summary>
    Private Sub InitPointDataGrid()
        Dim linePointsGridTableStyle As New DataGridTableStyle
        ' A VB bound of 5 gives six elements, indexes 0 through 5.
        Dim dataColArray(5) As DataColumn
        dtLinePoints.Reset()
        With dgLinePoints
            .ColumnHeadersVisible = True
            .CaptionVisible = True
            .RowHeadersVisible = True
            .RowHeaderWidth = 10
            .AllowDrop = False
            .AllowSorting = False
        End With

        linePointsGridTableStyle.MappingName = dtLinePoints.TableName
        linePointsGridTableStyle.AllowSorting = False
        ' With AllowNew off, the grid shows no blank new row, so rows only come from code such as
        ' AddNewPoint.
        dtLinePoints.DefaultView.AllowNew = False


        dataColArray(0) = New DataColumn
        With dataColArray(0)
            .ColumnName = "PointNo"
        End With
        dataColArray(1) = New DataColumn
        With dataColArray(1)
            .ColumnName = "WidthToZero"
            .Caption = "  平距"
        End With

        dataColArray(2) = New DataColumn
        With dataColArray(2)
            .ColumnName = "WidthToPre"
            .Caption = "相对平距"
        End With
        dataColArray(3) = New DataColumn
        With dataColArray(3)
            .ColumnName = "AbHeight"
            .Caption = "  高程"
        End With
        dataColArray(4) = New DataColumn
        With dataColArray(4)
            .ColumnName = "HeightToZero"
            .Caption = "  高差"
        End With
        dataColArray(5) = New DataColumn
        With dataColArray(5)
            .ColumnName = "HeightToPre"
            .Caption = "相对高差"
        End With
        dtLinePoints.Columns.AddRange(dataColArray)

        ' PointNo is read-only and is never a target of the Tab or arrow movement.
        With dgColPointNo
            .NullText = ""
            .MappingName = "PointNo"
            .HeaderText = "点号"
            .Width = RowWidth
            .ReadOnly = True
        End With

        With dgColWidthToZero
            .NullText = ""
            .MappingName = "WidthToZero"
            .HeaderText = "  平距"
            .Width = RowWidth
            ' Values are shown with three decimals; for example 12.5 displays as 12.500.
            .Format = "0.000"
        End With
        With dgColWidthToPre
            .NullText = ""
            .MappingName = "WidthToPre"
            .HeaderText = " 相对平距"
            .Width = RowWidth
            .Format = "0.000"
        End With

        With dgColAbHeight
            .NullText = ""
            .MappingName = "AbHeight"
            .HeaderText = "  高程"
            .Width = RowWidth
            .Format = "0.000"
        End With
        With dgColHeightToZero
            .NullText = ""
            .MappingName = "HeightToZero"
            .HeaderText = "  高差"
            .Width = RowWidth
            .Format = "0.000"
        End With

        With dgColHeightToPre
            .NullText = ""
            .MappingName = "HeightToPre"
            .HeaderText = " 相对高差"
            .Width = RowWidth
            .Format = "0.000"
        End With

        linePointsGridTableStyle.GridColumnStyles.AddRange(New DataGridColumnStyle() {dgColPointNo, dgColWidthToZero, dgColWidthToPre, dgColAbHeight, dgColHeightToZero, dgColHeightToPre})
        dgLinePoints.TableStyles.Add(linePointsGridTableStyle)
        dgLinePoints.DataSource = dtLinePoints
    End Sub
    Private Sub InitPercentInput()
        Try
            uctxtDigHardSoil.Text = ""
            uctxtDigHardStone.Text = ""
            uctxtDigSoil.Text = ""
            uctxtDigStone.Text = ""
            uctxtFillCustom1.Text = ""
            uctxtFillCustom2.Text = ""
            uctxtFillSoil.Text = ""
            uctxtFillStone.Text = ""
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Adds the four fill percentages using implicit text-to-Single conversion. Example: "60",
    ''' "40", "0", "0" gives 100. A blank or non-numeric box throws, the exception is swallowed, and
    ''' the function returns 0. CheckFillPercent replaces blanks with 0 so the conversion can
    ''' succeed.
    ''' </summary>
    Private Function FillPercentSum() As Single
        Try
            Dim dblFillSoil As Single
            Dim dblFillStone As Single
            Dim dblFillCustom1 As Single
            Dim dblFillCustom2 As Single
            dblFillSoil = uctxtFillSoil.Text
            dblFillStone = uctxtFillStone.Text
            dblFillCustom1 = uctxtFillCustom1.Text
            dblFillCustom2 = uctxtFillCustom2.Text
            FillPercentSum = dblFillSoil + dblFillStone + dblFillCustom1 + dblFillCustom2
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Adds the four dig percentages the same way. Example: "50", "30", "20", "0" gives 100. A
    ''' failed conversion returns 0.
    ''' </summary>
    Private Function DigPercentSum() As Single
        Try
            Dim dblDigSoil As Single
            Dim dblDigHardSoil As Single
            Dim dblDigStone As Single
            Dim dblDigHardStone As Single
            dblDigSoil = uctxtDigSoil.Text
            dblDigHardSoil = uctxtDigHardSoil.Text
            dblDigStone = uctxtDigStone.Text
            dblDigHardStone = uctxtDigHardStone.Text
            DigPercentSum = dblDigSoil + dblDigHardSoil + dblDigStone + dblDigHardStone
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Writes 0 into each blank fill box so that FillPercentSum can convert every value. Boxes that
    ''' already have text, numeric or not, are left alone.
    ''' </summary>
    Private Sub CheckFillPercent()
        If Me.uctxtFillSoil.Text = "" Then
            Me.uctxtFillSoil.Text = 0
        End If
        If Me.uctxtFillStone.Text = "" Then
            Me.uctxtFillStone.Text = 0
        End If
        If Me.uctxtFillCustom1.Text = "" Then
            Me.uctxtFillCustom1.Text = 0
        End If
        If Me.uctxtFillCustom2.Text = "" Then
            Me.uctxtFillCustom2.Text = 0
        End If
    End Sub
    ''' <summary>
    ''' Writes 0 into each blank dig box in the same way, ready for DigPercentSum.
    ''' </summary>
    Private Sub CheckDigPercent()
        If Me.uctxtDigSoil.Text = "" Then
            Me.uctxtDigSoil.Text = 0
        End If
        If Me.uctxtDigHardSoil.Text = "" Then
            Me.uctxtDigHardSoil.Text = 0
        End If
        If Me.uctxtDigStone.Text = "" Then
            Me.uctxtDigStone.Text = 0
        End If
        If Me.uctxtDigHardStone.Text = "" Then
            Me.uctxtDigHardStone.Text = 0
        End If
    End Sub

End Class
End Namespace
