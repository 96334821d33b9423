' Edits the cross-section points of the current peg (objCurrPeg), either its ground line (TraLine)
' or its design line (DesLine), depending on which grid ClickDgdType marks as active. Every edit
' first changes the peg's point array. InitialPoints then rebuilds the dtbTra or dtbDes table, and
' BindPointToPalette(False) redraws the section, so the grid rows and the array indexes stay in
' step. The row trackers intGRowNum and intDRowNum are moved to match the grid afterwards. Bulk
' clearing walks every peg in objCurrPegs and advances the main form's progress bar. Pasting
' copies nine kinds of line from objCopyTraPeg, and importing loads ground data in a height mode
' read from gobjHeightMode_Frm.
Option Compare Text
Option Explicit On

Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Main.modMain
Imports NorvoVel.LanviRioComponent

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

#Region "这里是定义全局变量的地方"
#End Region

    ''' <summary>
    ''' Appends one point to the end of the active line. The new point copies the values of the last
    ''' table row, so it starts as a duplicate of the last point; the user then edits it. When the
    ''' table is empty it gets zero offsets and the peg's own height (TraHeight or DesHeight) as its
    ''' absolute height. Any exception is swallowed, so a failed add leaves no message.
    ''' </summary>
    Private Sub AddPoint()
        Dim i As Integer
        Try
            If ClickDgdType = TClickDgdType.GPOINTS_DGD Then
                With objCurrPeg.TraLine
                    ' Next free index. With three points UBound is 2, so i is 3 and the array
                    ' grows to four elements; with no array yet, i is 0.
                    If IsNothing(.TraPoints) Then
                        i = 0
                    Else
                        i = UBound(.TraPoints) + 1
                    End If
                    ' Preserve keeps the existing points; only the new slot is created empty and
                    ' filled below.
                    ReDim Preserve .TraPoints(i)
                    .TraPoints(i) = New CTraPoint
                    .TraPoints(i).Pegid = objCurrPeg.PegID
                    ' Ground points use line number 0, while design points use CLineNo.LINE_DES,
                    ' so the two kinds stay apart.
                    .TraPoints(i).LineNo = 0
                    .TraPoints(i).PointNo = i
                    ' Reads the last row of dtbTra, not the array, so this relies on the table
                    ' having been rebuilt from TraPoints by the last InitialPoints call.
                    If dtbTra.Rows.Count = 0 Then
                        .TraPoints(i).WidthToZero = 0
                        .TraPoints(i).AbHeight = objCurrPeg.TraHeight
                        .TraPoints(i).HeightToZero = 0
                        .TraPoints(i).WidthToPre = 0
                        .TraPoints(i).HeightToPre = 0
                    Else
                        .TraPoints(i).WidthToZero = CDbl(dtbTra.Rows(dtbTra.Rows.Count() - 1)("widthtozero"))
                        .TraPoints(i).AbHeight = CDbl(dtbTra.Rows(dtbTra.Rows.Count() - 1)("abheight"))
                        .TraPoints(i).HeightToZero = CDbl(dtbTra.Rows(dtbTra.Rows.Count() - 1)("heighttozero"))
                        .TraPoints(i).WidthToPre = CDbl(dtbTra.Rows(dtbTra.Rows.Count() - 1)("widthtopre"))
                        .TraPoints(i).HeightToPre = CDbl(dtbTra.Rows(dtbTra.Rows.Count() - 1)("heighttopre"))
                    End If
                    ' UBound now equals i, so this hands the point just built to AddTraPoint.
                    .AddTraPoint(.TraPoints(UBound(.TraPoints)))
                End With
                ' Rebuilds the table before selecting, because Rows.Count below must already
                ' include the new point.
                Call InitialPoints(ClickDgdType)
                Call BindPointToPalette(False)
                dgGLinePoints.CurrentRowIndex = dtbTra.Rows.Count() - 1
                intGRowNum = dtbTra.Rows.Count() - 1
            ElseIf ClickDgdType = TClickDgdType.DPOINTS_DGD Then
                ' Only the design branch checks the toolbar button state; the ground branch adds
                ' whatever the button state.
                If tbbAddPoint.Enabled = False Then
                    Exit Sub
                End If
                With objCurrPeg.DesLine
                    If IsNothing(.DesPoints) Then
                        i = 0
                    Else
                        i = UBound(.DesPoints) + 1
                    End If
                    ReDim Preserve .DesPoints(i)
                    .DesPoints(i) = New CDesPoint
                    .DesPoints(i).Pegid = objCurrPeg.PegID
                    .DesPoints(i).LineNo = CLineNo.LINE_DES
                    .DesPoints(i).PointNo = i
                    If dtbDes.Rows.Count = 0 Then
                        .DesPoints(i).WidthToZero = 0
                        .DesPoints(i).AbHeight = objCurrPeg.DesHeight
                        .DesPoints(i).HeightToZero = 0
                        .DesPoints(i).WidthToPre = 0
                        .DesPoints(i).HeightToPre = 0
                    Else
                        .DesPoints(i).WidthToZero = CDbl(dtbDes.Rows(dtbDes.Rows.Count() - 1)("widthtozero"))
                        .DesPoints(i).AbHeight = CDbl(dtbDes.Rows(dtbDes.Rows.Count() - 1)("abheight"))
                        .DesPoints(i).HeightToZero = CDbl(dtbDes.Rows(dtbDes.Rows.Count() - 1)("heighttozero"))
                        .DesPoints(i).WidthToPre = CDbl(dtbDes.Rows(dtbDes.Rows.Count() - 1)("widthtopre"))
                        .DesPoints(i).HeightToPre = CDbl(dtbDes.Rows(dtbDes.Rows.Count() - 1)("heighttopre"))
                    End If
                    .AddDesPoint(.DesPoints(UBound(.DesPoints)))
                    ' When this is the first design point, the button states are refreshed, since
                    ' the line has just stopped being empty.
                    If .DesPoints.Length = 1 Then
                        SetButtonState(objCurrPeg, TClickDgdType.DPOINTS_DGD)
                    End If
                End With
                Call InitialPoints(ClickDgdType)
                Call BindPointToPalette(False)
                dgDLinePoints.CurrentRowIndex = dtbDes.Rows.Count() - 1
                intDRowNum = dtbDes.Rows.Count() - 1
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Writes to pValue only when the text is non-blank and numeric. For example, "12.5" stores
    ''' 12.5, while "" or "abc" leaves the previous value in place, so a bad cell never zeroes a
    ''' point.
    ''' </summary>
    Private Sub SetPointsValue(ByRef pValue As Double, ByVal pItem As String)
        Try
            If pItem.Trim <> "" AndAlso IsNumeric(pItem) Then
                pValue = CDbl(pItem)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Copies one edited grid row back into the point array and saves the line. It does nothing
    ''' unless isValueChanged is set. Only the two columns that belong to the current HeightMode are
    ''' read: 1 and 2 for width/absolute height, 1 and 3 for width/height to zero, and 4 and 5 for
    ''' width/height to the previous point.
    ''' </summary>
    Private Sub UpdatePoint(ByVal pRow As Integer)
        Try
            If isValueChanged = False Then
                Exit Sub
            End If
            If ClickDgdType = TClickDgdType.GPOINTS_DGD Then
                With objCurrPeg.TraLine
                    Select Case HeightMode
                        Case THeightMode.HEIGHT_AB
                            SetPointsValue(.TraPoints(pRow).WidthToZero, CStr(dgGLinePoints.Item(pRow, 1)))
                            SetPointsValue(.TraPoints(pRow).AbHeight, CStr(dgGLinePoints.Item(pRow, 2)))
                        Case THeightMode.HEIGHT_TO_ZERO
                            SetPointsValue(.TraPoints(pRow).WidthToZero, CStr(dgGLinePoints.Item(pRow, 1)))
                            SetPointsValue(.TraPoints(pRow).HeightToZero, CStr(dgGLinePoints.Item(pRow, 3)))
                        Case THeightMode.HEIGHT_TO_PRE
                            SetPointsValue(.TraPoints(pRow).WidthToPre, CStr(dgGLinePoints.Item(pRow, 4)))
                            SetPointsValue(.TraPoints(pRow).HeightToPre, CStr(dgGLinePoints.Item(pRow, 5)))
                    End Select
                End With

                With objCurrPeg.TraLine
                    ' The whole array goes to RefreshLinePoints with the peg's base height and the
                    ' mode before saving, so all points are refreshed from the one edited row.
                    Call CCommon.RefreshLinePoints(.TraPoints, objCurrPeg.TraHeight, HeightMode)
                    .SaveTraLine(True)
                End With
                Call InitialPoints(ClickDgdType)
                Call BindPointToPalette(False)
            ElseIf ClickDgdType = TClickDgdType.DPOINTS_DGD Then
                With objCurrPeg.DesLine
                    Select Case HeightMode
                        Case THeightMode.HEIGHT_AB
                            SetPointsValue(.DesPoints(pRow).WidthToZero, CStr(dgDLinePoints.Item(pRow, 1)))
                            SetPointsValue(.DesPoints(pRow).AbHeight, CStr(dgDLinePoints.Item(pRow, 2)))
                        Case THeightMode.HEIGHT_TO_ZERO
                            SetPointsValue(.DesPoints(pRow).WidthToZero, CStr(dgDLinePoints.Item(pRow, 1)))
                            SetPointsValue(.DesPoints(pRow).HeightToZero, CStr(dgDLinePoints.Item(pRow, 3)))
                        Case THeightMode.HEIGHT_TO_PRE
                            SetPointsValue(.DesPoints(pRow).WidthToPre, CStr(dgDLinePoints.Item(pRow, 4)))
                            SetPointsValue(.DesPoints(pRow).HeightToPre, CStr(dgDLinePoints.Item(pRow, 5)))
                    End Select
                End With

                With objCurrPeg.DesLine
                    ' The design line also passes ExistDesPara, which the ground line call does
                    ' not.
                    Call CCommon.RefreshLinePoints(.DesPoints, objCurrPeg.DesHeight, HeightMode, objCurrPeg.ExistDesPara)
                    .SaveDesLine(True)
                End With
                ' After saving, the table is rebuilt and the section redrawn so that the grid
                ' shows the refreshed values.
                Call InitialPoints(ClickDgdType)
                Call BindPointToPalette(False)
            End If
            ' The flag is cleared only after a successful save. If an exception occurs, it stays
            ' set and the next call tries again.
            isValueChanged = False
        Catch ex As Exception
            ' Unlike the other editing methods here, failures are reported to the user instead of
            ' being swallowed.
            MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a copy of the point under the current cell at that same index, which pushes the
    ''' original and later points down one row, then saves the line. For example, with the cursor on
    ''' row 2, a duplicate of row 2 becomes the new row 2 and the old row 2 becomes row 3. The
    ''' selection stays on the inserted index.
    ''' </summary>
    Private Sub InsertPoint()
        Dim intRowIndex As Integer
        Dim objTraPoint As New CTraPoint
        Dim objDesPoint As New CDesPoint
        Dim objDataGridCell As DataGridCell

        Try
            If ClickDgdType = TClickDgdType.GPOINTS_DGD Then
                objDataGridCell = dgGLinePoints.CurrentCell
                ' The row comes from the current cell of the grid, not from the multi-row
                ' selection that ButtonDelete uses.
                intRowIndex = objDataGridCell.RowNumber

                With objCurrPeg.TraLine
                    objTraPoint.Pegid = objCurrPeg.PegID
                    objTraPoint.LineNo = 0
                    objTraPoint.WidthToZero = CDbl(dtbTra.Rows(intRowIndex)("widthtozero"))
                    objTraPoint.AbHeight = CDbl(dtbTra.Rows(intRowIndex)("abheight"))
                    objTraPoint.HeightToZero = CDbl(dtbTra.Rows(intRowIndex)("heighttozero"))
                    objTraPoint.WidthToPre = CDbl(dtbTra.Rows(intRowIndex)("widthtopre"))
                    objTraPoint.HeightToPre = CDbl(dtbTra.Rows(intRowIndex)("heighttopre"))
                    .InsertAt(objTraPoint, intRowIndex)
                    .SaveTraLine(True)
                End With
                Call InitialPoints(ClickDgdType)
                ' The tracker and the grid cursor are set after InitialPoints, because rebuilding
                ' the table would otherwise move the selection.
                intGRowNum = intRowIndex
                dgGLinePoints.CurrentRowIndex = intRowIndex
                Call BindPointToPalette(False)
            ElseIf ClickDgdType = TClickDgdType.DPOINTS_DGD Then
                objDataGridCell = dgDLinePoints.CurrentCell
                intRowIndex = objDataGridCell.RowNumber

                With objCurrPeg.DesLine
                    objDesPoint.Pegid = objCurrPeg.PegID
                    objDesPoint.LineNo = CLineNo.LINE_DES
                    objDesPoint.WidthToZero = CDbl(dtbDes.Rows(intRowIndex)("widthtozero"))
                    objDesPoint.AbHeight = CDbl(dtbDes.Rows(intRowIndex)("abheight"))
                    objDesPoint.HeightToZero = CDbl(dtbDes.Rows(intRowIndex)("heighttozero"))
                    objDesPoint.WidthToPre = CDbl(dtbDes.Rows(intRowIndex)("widthtopre"))
                    objDesPoint.HeightToPre = CDbl(dtbDes.Rows(intRowIndex)("heighttopre"))
                    .InsertAt(objDesPoint, intRowIndex)
                    .SaveDesLine(True)
                End With
                Call InitialPoints(ClickDgdType)
                intDRowNum = intRowIndex
                dgDLinePoints.CurrentRowIndex = intRowIndex
                Call BindPointToPalette(False)
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation, with No as the default button, then passes the comma-separated list
    ''' to the line's delete method. Afterwards the selection moves to the last remaining row; with
    ''' an empty table this becomes -1. SetButtonState runs for either line type, since deleting can
    ''' empty a line.
    ''' </summary>
    Private Sub DeletePoints(ByVal pDelRowStr As String)
        Try
            If MessageBox.Show("是否删除选中的点？", "警告", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If
            If ClickDgdType = TClickDgdType.GPOINTS_DGD Then
                With objCurrPeg.TraLine
                    .DeleteTraPoints(pDelRowStr)
                    Call InitialPoints(ClickDgdType)
                    intGRowNum = dtbTra.Rows.Count() - 1
                    dgGLinePoints.CurrentRowIndex = dtbTra.Rows.Count() - 1
                End With

                Call BindPointToPalette(False)
            ElseIf ClickDgdType = TClickDgdType.DPOINTS_DGD Then
                With objCurrPeg.DesLine
                    .DelDesPoints(pDelRowStr)
                    Call InitialPoints(ClickDgdType)
                    intDRowNum = dtbDes.Rows.Count() - 1
                    dgDLinePoints.CurrentRowIndex = dtbDes.Rows.Count() - 1
                End With
                Call BindPointToPalette(False)
            End If

            Call SetButtonState(objCurrPeg, ClickDgdType)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clears points on every peg in objCurrPegs, not just the current one. In ground mode it
    ''' deletes the ground line, all design lines and all construction lines; in design mode it
    ''' deletes only the design and construction lines. Both tables are cleared first so the grids
    ''' empty at once.
    ''' </summary>
    Private Sub ClearPoints()
        Dim strMessageInfo As String
        Dim i As Integer
        Try
            If ClickDgdType = TClickDgdType.GPOINTS_DGD Then
                strMessageInfo = "是否清空所选中桩号的地面线点和设计点？"
            ElseIf ClickDgdType = TClickDgdType.DPOINTS_DGD Then
                strMessageInfo = "是否清空所选中桩号的设计线点？"
            End If
            If MessageBox.Show(strMessageInfo, "警告", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If
            Cursor = Cursors.WaitCursor
            ' The progress bar advances once per peg and is reset to 0 both after the loop and in
            ' the catch block, so it never stays partly filled.
            gobjMain_Frm.ucProcess.Maximum = objCurrPegs.Count()
            If ClickDgdType = TClickDgdType.GPOINTS_DGD Then
                dtbTra.Rows.Clear()
                dtbDes.Rows.Clear()
                For i = 0 To objCurrPegs.Count() - 1
                    gobjMain_Frm.ucProcess.Value += 1
                    ' The loop reassigns objCurrPeg, so it ends on the last peg in the list, and
                    ' that peg is the one SetButtonState uses below.
                    objCurrPeg = CType(objCurrPegs.Item(i), CTraPeg)
                    objCurrPeg.DeleteTraLine()
                    objCurrPeg.DeleteAllDesLine(True)
                    objCurrPeg.DeleteAllConsLine()
                Next
            ElseIf ClickDgdType = TClickDgdType.DPOINTS_DGD Then
                dtbDes.Rows.Clear()
                For i = 0 To objCurrPegs.Count() - 1
                    gobjMain_Frm.ucProcess.Value += 1
                    objCurrPeg = CType(objCurrPegs.Item(i), CTraPeg)
                    objCurrPeg.DeleteAllDesLine(True)
                    objCurrPeg.DeleteAllConsLine()
                Next
            End If
            gobjMain_Frm.ucProcess.Value = 0
            SetButtonState(objCurrPeg, ClickDgdType)
            ' The drawing is cleared explicitly, then rebound, so no section lines from the
            ' deleted data remain.
            Call ucPaint.ClearTransectLines()
            Call BindPointToPalette(False)
            Cursor = Cursors.Default
        Catch
            gobjMain_Frm.ucProcess.Value = 0
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds the comma list for DeletePoints from the "pointno" column of every selected grid row.
    ''' For example, selected rows holding point numbers 1 and 3 give "1,3," and then "1,3".
    ''' </summary>
    Private Sub ButtonDelete()
        Dim idelrow As Integer
        Dim strDelRowNo As String
        Try
            Select Case ClickDgdType
                Case TClickDgdType.GPOINTS_DGD
                    For idelrow = 0 To dtbTra.Rows.Count - 1
                        If dgGLinePoints.IsSelected(idelrow) Then
                            strDelRowNo = strDelRowNo & dtbTra.Rows(idelrow)("pointno") & ","
                        End If
                    Next
                    ' With nothing selected, it falls back to the current row. That value is a row
                    ' index, not a "pointno" value.
                    If strDelRowNo = "" AndAlso _
                        dgGLinePoints.CurrentRowIndex <> -1 Then
                        strDelRowNo = CStr(dgGLinePoints.CurrentRowIndex) & ","
                    End If
                    ' Still empty only when there is no current row (-1). The shared strRowNo is
                    ' then used instead, and it is cleared after every delete.
                    If strDelRowNo = "" Then
                        Call DeletePoints(strRowNo)
                        strRowNo = ""
                    Else
                        ' Removes the trailing comma that the loop appends after each entry.
                        strDelRowNo = Strings.Left(strDelRowNo, Len(strDelRowNo) - 1)
                        Call DeletePoints(strDelRowNo)
                        strRowNo = ""
                    End If
                Case TClickDgdType.DPOINTS_DGD
                    For idelrow = 0 To dtbDes.Rows.Count - 1
                        If dgDLinePoints.IsSelected(idelrow) Then
                            strDelRowNo = strDelRowNo & dtbDes.Rows(idelrow)("pointno") & ","
                        End If
                    Next
                    If strDelRowNo = "" AndAlso _
                        dgDLinePoints.CurrentRowIndex <> -1 Then
                        strDelRowNo = CStr(dgDLinePoints.CurrentRowIndex) & ","
                    End If
                    If strDelRowNo = "" Then
                        Call DeletePoints(strRowNo)
                        strRowNo = ""
                    Else
                        strDelRowNo = Strings.Left(strDelRowNo, Len(strDelRowNo) - 1)
                        Call DeletePoints(strDelRowNo)
                        strRowNo = ""
                    End If
            End Select
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Copies nine line kinds from objCopyTraPeg onto pTraPeg in a fixed order. They share one Try,
    ''' so an exception in any copy skips all later line kinds without a message.
    ''' </summary>
    Private Sub PasteAllDesLine(ByVal pTraPeg As CTraPeg)
        Try
            PasteDesLine(objCopyTraPeg.DesLine, pTraPeg.DesLine, pTraPeg)

            PasteDesLine(objCopyTraPeg.DesShoulderLine, pTraPeg.DesShoulderLine, pTraPeg)

            PasteDesLine(objCopyTraPeg.SurfaceLine, pTraPeg.SurfaceLine, pTraPeg)

            PasteDesLine(objCopyTraPeg.LeftDrainLine, pTraPeg.LeftDrainLine, pTraPeg)

            PasteDesLine(objCopyTraPeg.RightDrainLine, pTraPeg.RightDrainLine, pTraPeg)

            PasteDesLine(objCopyTraPeg.LeftWallLine, pTraPeg.LeftWallLine, pTraPeg)

            PasteDesLine(objCopyTraPeg.RightWallLine, pTraPeg.RightWallLine, pTraPeg)

            PasteDesLine(objCopyTraPeg.LeftCatchWaterLine, pTraPeg.LeftCatchWaterLine, pTraPeg)

            PasteDesLine(objCopyTraPeg.RightCatchWaterLine, pTraPeg.RightCatchWaterLine, pTraPeg)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Imports ground-line data in the height mode chosen in gobjHeightMode_Frm. If no radio button
    ''' is checked, tmpHeightMode keeps its default enum value. CTraControl.TraPegs is set to the
    ''' subcontract's pegs before InputTraData runs, because the import works on that shared
    ''' collection. It reads the file named by dlgImport and uses the peg numbers listed in
    ''' frmiListBox.
    ''' </summary>
    Private Sub ImportTraData(ByVal pDlg As OpenFileDialog)
        Dim tmpHeightMode As THeightMode
        Try
            FileFormat = GetFileFormat(pDlg)
            With gobjHeightMode_Frm
                If .rdoHeight.Checked Then
                    tmpHeightMode = THeightMode.HEIGHT_AB
                ElseIf .rdoZero.Checked Then
                    tmpHeightMode = THeightMode.HEIGHT_TO_ZERO
                ElseIf .rdoPre.Checked Then
                    tmpHeightMode = THeightMode.HEIGHT_TO_PRE
                End If
            End With
            CTraControl.TraPegs = gobjSubContract.TraPegs.TraPegs
            Call CTraControl.InputTraData(dlgImport.FileName, tmpHeightMode, FileFormat, frmiListBox.lstPegNos)
        Catch
        End Try
    End Sub
End Class
End Namespace
