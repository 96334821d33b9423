' Handles part of a user control that edits two point lists of the current peg, its TraLine and
' DesLine, listed in the grids dgGLinePoints and dgDLinePoints and drawn on ucPaint. A
' double-click on ucPaint adds a point to whichever line ClickDgdType selects. A click at negative
' width inserts the point at the front, and a click at positive width appends it at the end. Each
' new point stores offsets from the peg's reference height and from its neighbouring table row.
' First the grid's Leave handler runs so pending edits reach dtbTra or dtbDes, whose rows supply
' those neighbour values; then InitialPoints reloads the grid and BindPointToPalette redraws.
' Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    Private Enum ClickButton
        ImportButton = 0
        ExportButton = 1
        SaveButton = 2
        DeleteButton = 3
    End Enum

    Private Enum EmptyType
        FullEmpty = 1
        LeftEmpty = 2
        RightEmpty = 3
        OtherType = 4
    End Enum

    Private Enum FillDigType
        FillType = 1
        DigType = 2
    End Enum

    ''' <summary>
    ''' Chooses which line a double-click on ucPaint edits: GPOINTS_DGD the TraLine in
    ''' dgGLinePoints, DPOINTS_DGD the DesLine in dgDLinePoints.
    ''' </summary>
    Private Enum TClickDgdType
        GPOINTS_DGD = 1
        DPOINTS_DGD = 2
    End Enum

    ''' <summary>
    ''' Values are explicit, and COPY_ALLLINE (3) equals COPY_TRALINE (1) plus COPY_DESLINE (2).
    ''' </summary>
    Private Enum TCopyStyle
        COPY_NONE = 0
        COPY_TRALINE = 1
        COPY_DESLINE = 2
        COPY_ALLLINE = 3
    End Enum

    Private Sub chkDesParaVaild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDesParaVaild.Click
        SetDesParaCheckBox()
    End Sub

    Private Sub SetDesParaCheckBox()
        ' Unchecking the parameter box forces shoulder calculation on and locks it; checking it
        ' again only unlocks the box and leaves its checked state as it was.
        If Not chkDesParaVaild.Checked Then
            chkCalcShoulder.Checked = True
            chkCalcShoulder.Enabled = False
        Else
            chkCalcShoulder.Enabled = True
        End If
    End Sub

    Private Sub txtDLInnerPointHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDLInnerPointHeight.TextChanged

    End Sub


    Private Sub chkAutoCalcInnerFootPoint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoCalcLInnerFootPoint.CheckedChanged

        ' While automatic calculation is on, the manual height cannot be typed.
        txtDLInnerPointHeight.Enabled = Not chkAutoCalcLInnerFootPoint.Checked
        ' Focus has no effect on a disabled control, so focus only moves here when the box has
        ' just been cleared and the text box re-enabled.
        txtDLInnerPointHeight.Focus()

    End Sub

    Private Sub chkAutoCalcRFootPoint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoCalcRInnerFootPoint.CheckedChanged
        txtDRInnerPointHeight.Enabled = Not chkAutoCalcRInnerFootPoint.Checked
        txtDRInnerPointHeight.Focus()

    End Sub


    ''' <summary>
    ''' ucPaint supplies the clicked point: dblWidthToZero is the horizontal offset from zero and
    ''' dblAbHeight the absolute height. A width of exactly 0 adds no point, but the reload and
    ''' redraw steps still run. Any exception is shown in a message box and not passed on.
    ''' </summary>
    Private Sub ucPaint_MouseDoubleClick(ByVal dblWidthToZero As Double, ByVal dblAbHeight As Double) Handles ucPaint.MouseDoubleClick
        ' Ends as the index of the new point and is used to select the grid row afterwards.
        Dim rowNum As Integer
        Dim newTraPoint As New Entity.CTraPoint
        Dim newDesPoint As New Entity.CDesPoint

        Try
            Select Case ClickDgdType
                Case TClickDgdType.GPOINTS_DGD
                    ' This must come first because the offsets below read the first and last rows
                    ' of dtbTra; unsaved grid edits would give wrong WidthToPre and HeightToPre
                    ' values.
                    dgGLinePoints_Leave(Nothing, Nothing)  ' 触发跟线数据失去焦点事件，保证数据被保存

                    ' 处理跟线数据
                    If dblWidthToZero < 0 Then
                        Dim tmpTraLine As Entity.CTraLine
                        tmpTraLine = objCurrPeg.TraLine
                        ' On an empty table the first point goes to index 0 at width 0 whatever
                        ' width was clicked, so the line starts at zero.
                        If dtbTra.Rows.Count = 0 Then
                            rowNum = 0
                            ReDim Preserve tmpTraLine.TraPoints(rowNum)
                            tmpTraLine.TraPoints(rowNum) = New Entity.CTraPoint

                            tmpTraLine.TraPoints(rowNum).Pegid = objCurrPeg.PegID
                            tmpTraLine.TraPoints(rowNum).LineNo = 0
                            tmpTraLine.TraPoints(rowNum).PointNo = rowNum
                            tmpTraLine.TraPoints(rowNum).WidthToZero = 0
                            tmpTraLine.TraPoints(rowNum).AbHeight = dblAbHeight
                            ' Height is taken relative to the peg's TraHeight: a click at 102.5
                            ' with TraHeight 100 gives 2.5.
                            tmpTraLine.TraPoints(rowNum).HeightToZero = dblAbHeight - objCurrPeg.TraHeight
                            tmpTraLine.TraPoints(rowNum).WidthToPre = 0
                            tmpTraLine.TraPoints(rowNum).HeightToPre = 0


                            ' The last element is passed, which here is the point just built at
                            ' index 0.
                            tmpTraLine.AddTraPoint(tmpTraLine.TraPoints(UBound(tmpTraLine.TraPoints)))

                        Else
                            ' dblWidthToZero是负的且tmpTraLine.TraPoints.Length<>0
                            newTraPoint.Pegid = objCurrPeg.PegID
                            newTraPoint.LineNo = 0
                            newTraPoint.WidthToZero = dblWidthToZero
                            newTraPoint.AbHeight = dblAbHeight
                            newTraPoint.HeightToZero = dblAbHeight - objCurrPeg.TraHeight
                            ' Offsets are measured against the current first row, since the new
                            ' point goes before it: a click at width -6, height 98 with a first
                            ' row at -4, 99 gives WidthToPre -2 and HeightToPre -1.
                            newTraPoint.WidthToPre = dblWidthToZero - dtbTra.Rows(0).Item("widthtozero")
                            newTraPoint.HeightToPre = dblAbHeight - dtbTra.Rows(0).Item("abheight")
                            rowNum = 0
                            tmpTraLine.InsertAt(newTraPoint, rowNum)
                            ' The front insert is followed by an explicit save; the append path
                            ' below calls no SaveTraLine.
                            tmpTraLine.SaveTraLine(True)
                        End If
                        tmpTraLine = Nothing

                    ElseIf dblWidthToZero > 0 Then   ' 增加线路点
                        Dim tmpTraLine As Entity.CTraLine
                        tmpTraLine = objCurrPeg.TraLine
                        ' With no array yet the point becomes index 0; otherwise it goes one past
                        ' the upper bound, e.g. four points (UBound 3) give rowNum 4.
                        If IsNothing(tmpTraLine.TraPoints) Then
                            rowNum = 0  ' 增到0行
                        Else
                            rowNum = UBound(tmpTraLine.TraPoints) + 1  ' 增到行尾
                        End If

                        ' ReDim Preserve grows the array by one and keeps the existing points; the
                        ' new slot stays Nothing until the next line fills it.
                        ReDim Preserve tmpTraLine.TraPoints(rowNum)
                        tmpTraLine.TraPoints(rowNum) = New Entity.CTraPoint

                        tmpTraLine.TraPoints(rowNum).Pegid = objCurrPeg.PegID
                        tmpTraLine.TraPoints(rowNum).LineNo = 0
                        tmpTraLine.TraPoints(rowNum).PointNo = rowNum


                        ' As in the front case, the first point of an empty table is pinned to
                        ' width 0.
                        If dtbTra.Rows.Count = 0 Then
                            tmpTraLine.TraPoints(rowNum).WidthToZero = 0
                            tmpTraLine.TraPoints(rowNum).AbHeight = dblAbHeight
                            tmpTraLine.TraPoints(rowNum).HeightToZero = dblAbHeight - objCurrPeg.TraHeight
                            tmpTraLine.TraPoints(rowNum).WidthToPre = 0
                            tmpTraLine.TraPoints(rowNum).HeightToPre = 0

                        Else
                            tmpTraLine.TraPoints(rowNum).WidthToZero = dblWidthToZero
                            tmpTraLine.TraPoints(rowNum).AbHeight = dblAbHeight
                            tmpTraLine.TraPoints(rowNum).HeightToZero = dblAbHeight - objCurrPeg.TraHeight
                            ' Offsets are taken against the last row: last row at width 5, height
                            ' 100 and a click at 8, 102 give WidthToPre 3 and HeightToPre 2.
                            tmpTraLine.TraPoints(rowNum).WidthToPre = dblWidthToZero - dtbTra.Rows(dtbTra.Rows.Count - 1).Item("widthtozero")
                            tmpTraLine.TraPoints(rowNum).HeightToPre = dblAbHeight - dtbTra.Rows(dtbTra.Rows.Count - 1).Item("abheight")
                        End If


                        tmpTraLine.AddTraPoint(tmpTraLine.TraPoints(UBound(tmpTraLine.TraPoints)))
                        tmpTraLine = Nothing

                    End If
                    ' The grid is reloaded from the line before the row is selected, so the index
                    ' refers to the refreshed rows.
                    InitialPoints(Me.ClickDgdType)
                    Me.intGRowNum = rowNum
                    Me.dgGLinePoints.CurrentRowIndex = rowNum
                    BindPointToPalette(False)

                Case TClickDgdType.DPOINTS_DGD
                    ' The same ordering applies here: dtbDes rows are read below for the neighbour
                    ' offsets.
                    dgDLinePoints_Leave(Nothing, Nothing)  ' 触发设计线数据失去焦点事件，保证数据被保存
                    ' 处理设计线数据
                    If dblWidthToZero < 0 Then
                        Dim tmpDesLine As Entity.CDesLine
                        tmpDesLine = objCurrPeg.DesLine
                        If dtbDes.Rows.Count = 0 Then
                            rowNum = 0
                            ReDim Preserve tmpDesLine.DesPoints(rowNum)
                            tmpDesLine.DesPoints(rowNum) = New Entity.CDesPoint

                            tmpDesLine.DesPoints(rowNum).Pegid = objCurrPeg.PegID
                            tmpDesLine.DesPoints(rowNum).LineNo = Common.CLineNo.LINE_DES
                            tmpDesLine.DesPoints(rowNum).PointNo = rowNum
                            tmpDesLine.DesPoints(rowNum).WidthToZero = 0
                            tmpDesLine.DesPoints(rowNum).AbHeight = dblAbHeight
                            ' For the DesLine, heights are relative to the peg's DesHeight instead
                            ' of TraHeight.
                            tmpDesLine.DesPoints(rowNum).HeightToZero = dblAbHeight - objCurrPeg.DesHeight
                            tmpDesLine.DesPoints(rowNum).WidthToPre = 0
                            tmpDesLine.DesPoints(rowNum).HeightToPre = 0

                            tmpDesLine.AddDesPoint(tmpDesLine.DesPoints(UBound(tmpDesLine.DesPoints)))
                            ' Button state is refreshed only when the line now holds exactly one
                            ' point, the change from empty to non-empty.
                            If tmpDesLine.DesPoints.Length = 1 Then
                                Me.SetButtonState(objCurrPeg, TClickDgdType.DPOINTS_DGD)
                            End If
                        Else
                            newDesPoint.Pegid = objCurrPeg.PegID
                            newDesPoint.LineNo = Common.CLineNo.LINE_DES
                            newDesPoint.WidthToZero = dblWidthToZero
                            newDesPoint.AbHeight = dblAbHeight
                            newDesPoint.HeightToZero = dblAbHeight - objCurrPeg.DesHeight
                            newDesPoint.WidthToPre = dblWidthToZero - dtbDes.Rows(0).Item("widthtozero")
                            newDesPoint.HeightToPre = dblAbHeight - dtbDes.Rows(0).Item("abheight")
                            rowNum = 0
                            tmpDesLine.InsertAt(newDesPoint, rowNum)
                            tmpDesLine.SaveDesLine(True)
                        End If
                        tmpDesLine = Nothing

                        ' The front-insert path reloads, selects row 0 and redraws here, and the
                        ' shared steps after End If reload and redraw once more.
                        InitialPoints(Me.ClickDgdType)

                        Me.intDRowNum = rowNum
                        Me.dgDLinePoints.CurrentRowIndex = rowNum
                        BindPointToPalette(False)
                        ' 处理设计线数据
                    ElseIf dblWidthToZero > 0 Then   ' 增加线路点
                        ' Appending to the DesLine depends on the add-point toolbar button; when
                        ' it is disabled the click is dropped before any point is built, and Exit
                        ' Sub also skips the reload.
                        If Not Me.tbbAddPoint.Enabled Then
                            Exit Sub
                        End If
                        Dim tmpDesLine As Entity.CDesLine
                        tmpDesLine = objCurrPeg.DesLine
                        If IsNothing(tmpDesLine.DesPoints) Then
                            rowNum = 0  ' 增到0行
                        Else
                            rowNum = UBound(tmpDesLine.DesPoints) + 1  ' 增到行尾
                        End If

                        ReDim Preserve tmpDesLine.DesPoints(rowNum)
                        tmpDesLine.DesPoints(rowNum) = New Entity.CDesPoint

                        tmpDesLine.DesPoints(rowNum).Pegid = objCurrPeg.PegID
                        tmpDesLine.DesPoints(rowNum).LineNo = Common.CLineNo.LINE_DES
                        tmpDesLine.DesPoints(rowNum).PointNo = rowNum
                        If dtbDes.Rows.Count = 0 Then
                            tmpDesLine.DesPoints(rowNum).WidthToZero = 0
                            tmpDesLine.DesPoints(rowNum).AbHeight = dblAbHeight
                            tmpDesLine.DesPoints(rowNum).HeightToZero = dblAbHeight - objCurrPeg.DesHeight
                            tmpDesLine.DesPoints(rowNum).WidthToPre = 0
                            tmpDesLine.DesPoints(rowNum).HeightToPre = 0
                        Else
                            tmpDesLine.DesPoints(rowNum).WidthToZero = dblWidthToZero
                            tmpDesLine.DesPoints(rowNum).AbHeight = dblAbHeight
                            tmpDesLine.DesPoints(rowNum).HeightToZero = dblAbHeight - objCurrPeg.DesHeight
                            ' Same last-row offset rule as the TraLine append, measured on dtbDes.
                            tmpDesLine.DesPoints(rowNum).WidthToPre = dblWidthToZero - dtbDes.Rows(dtbDes.Rows.Count - 1).Item("widthtozero")
                            tmpDesLine.DesPoints(rowNum).HeightToPre = dblAbHeight - dtbDes.Rows(dtbDes.Rows.Count - 1).Item("abheight")

                        End If

                        tmpDesLine.AddDesPoint(tmpDesLine.DesPoints(UBound(tmpDesLine.DesPoints)))
                        ' As in the front case, one point means the line has just stopped being
                        ' empty.
                        If tmpDesLine.DesPoints.Length = 1 Then
                            Me.SetButtonState(objCurrPeg, TClickDgdType.DPOINTS_DGD)
                        End If

                        tmpDesLine = Nothing

                    End If

                    ' This runs for every DesLine click, including a zero-width click that added
                    ' nothing.
                    InitialPoints(Me.ClickDgdType)

                    BindPointToPalette(False)
                    ' Appends, and zero-width clicks, select the last table row; negative clicks
                    ' keep row 0, chosen above.
                    If dblWidthToZero >= 0 Then
                        Me.dgDLinePoints.CurrentRowIndex = dtbDes.Rows.Count - 1
                        Me.intDRowNum = dtbDes.Rows.Count - 1
                    End If

            End Select
        Catch ex As Exception
            ' Errors from any step above end the handler here, so later refresh steps are skipped.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
End Namespace
