' Saves the fill and dig percentages and edits the line points of construction lines in a user
' control for pegs. The eight numeric text boxes must give fill and dig percentages that each
' total exactly 100. Those values are then written to the construction lines of the current peg or
' of every peg selected in lstPegs, and stored through SaveFillPer and SaveDigPer. The grid
' handlers copy the row at intCurRowIndex into the matching point of objCurTraPeg.CurConsLine, let
' CCommon.RefreshLinePoints recompute the dependent values, and then rebind the grid and the
' drawing. Option Compare Text makes string comparisons in this file ignore case.
Option Compare Text

#Region "imports"
Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.Main
Imports Database
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports DataImportExport
#End Region

Namespace LanviRio.Forms
' ********************************************************************************************************************************************
' FileName: CCLine_Frm.vb
' Description: Form used to edit data in the CCLine form
' Namespace: LanviRio.LanviRio.Forms
' Project: LanviRio
'*********************************************************************************************************************************************
Partial Public Class CCLine_Frm
    Inherits System.Windows.Forms.UserControl

#Region " Global variables"
#End Region

#Region " Controls"
    ''' <summary>
    ''' The four fill boxes feed FillType1Per to FillType4Per in a fixed order: soil, stone, custom
    ''' 1, custom 2. Both save functions use this same mapping, so a change here must be made in
    ''' every assignment block.
    ''' </summary>
    Friend WithEvents uctxtFillCustom2 As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents uctxtFillCustom1 As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents uctxtFillStone As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents uctxtFillSoil As NorvoVel.LanviRioComponent.NumTextBox
    ''' <summary>
    ''' The four dig boxes feed DigType1Per to DigType4Per in a fixed order: soil, hard soil, stone,
    ''' hard stone. All four save branches repeat this mapping.
    ''' </summary>
    Friend WithEvents uctxtDigHardStone As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents uctxtDigStone As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents uctxtDigHardSoil As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents uctxtDigSoil As NorvoVel.LanviRioComponent.NumTextBox
#End Region

#Region "Save Events"

#Region "Private Functions"
    ''' <summary>
    ''' SaveToPeg
    ''' Save fill and dig percent data to peg
    ''' </summary>
    ''' <remarks>
    ''' create 07-25-2008
    ''' update 08-05-2008  改为处理整个多选桩
    ''' </remarks>
    Private Function SaveToPeg() As Boolean
        ' Returns True only after a confirmed save. A declined multi-peg prompt leaves through
        ' Exit Function, and a caught exception falls off the end, so both return the default
        ' False.
        Try
            Dim intIdx As Integer
            Dim intIdy As Integer
            Dim tmpFillPer As Single
            Dim tmpDigPer As Single
            Dim strWarn As String

            ' Both sums must be exactly 100, because the two checks below reject values over and
            ' under 100. For example, fill 60 + 40 + 0 + 0 passes, but dig 50 + 30 + 10 + 0 = 90
            ' is rejected with the "under 100%" message.
            tmpFillPer = FillPercentSum()
            tmpDigPer = DigPercentSum()
            If tmpFillPer > 100 Or tmpDigPer > 100 Then
                strWarn = "填挖成分比中总和存在超出 100%，请修正！"
                MessageBox.Show(strWarn, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            If tmpFillPer < 100 Or tmpDigPer < 100 Then
                strWarn = "填挖成分比中总和存在不足 100%，请修正！"
                MessageBox.Show(strWarn, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            '添加批量处理整桩的功能 08-05-2008
            If lstPegs.SelectedItems.Count > 1 Then
                ' The No button is the default, so pressing Enter cancels the bulk overwrite.
                If MessageBox.Show("是否要将所有选择桩号的[所有施工线]写入当前值？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Function
                'add:save to all PEGs' consLines
                For intIdx = 0 To lstPegs.SelectedItems.Count - 1
                    ' The position in SelectedIndices is used directly as an index into the
                    ' TraPegs array, so the list order must match the array order.
                    ' InitialAllConsLine runs before ConsLines is read, so that array is filled
                    ' before the loop walks it.
                    gobjSubContract.TraPegs.TraPegs(lstPegs.SelectedIndices(intIdx)).InitialAllConsLine()
                    If gobjSubContract.TraPegs.TraPegs(lstPegs.SelectedIndices(intIdx)).ConsLines IsNot Nothing Then
                        For intIdy = 0 To UBound(gobjSubContract.TraPegs.TraPegs(lstPegs.SelectedIndices(intIdx)).ConsLines)
                            With gobjSubContract.TraPegs.TraPegs(lstPegs.SelectedIndices(intIdx)).ConsLines(intIdy)
                                ' The text box strings are assigned to the percent properties by
                                ' implicit conversion. A blank or non-numeric box can therefore
                                ' throw, and the Catch block reports it.
                                .FillType1Per = uctxtFillSoil.Text
                                .FillType2Per = uctxtFillStone.Text
                                .FillType3Per = uctxtFillCustom1.Text
                                .FillType4Per = uctxtFillCustom2.Text
                                .DigType1Per = uctxtDigSoil.Text
                                .DigType2Per = uctxtDigHardSoil.Text
                                .DigType3Per = uctxtDigStone.Text
                                .DigType4Per = uctxtDigHardStone.Text

                                ' The values are stored for each line right after they are
                                ' assigned. If a later line fails, the lines already saved stay
                                ' saved.
                                .SaveFillPer()
                                .SaveDigPer()
                            End With
                        Next
                    End If
                Next
                MessageBox.Show("批量整桩保存操作完成!", "信息", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return True
            Else
                ' With one peg, the user chooses between all of its lines (Yes) and nothing (No,
                ' which returns False). Saving only the selected line is done by SaveToLine.
                If MessageBox.Show("是否保存至所有施工线？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    If objCurTraPeg.ConsLines IsNot Nothing Then
                        For intIdx = 0 To UBound(objCurTraPeg.ConsLines)
                            With objCurTraPeg.ConsLines(intIdx)
                                .FillType1Per = uctxtFillSoil.Text
                                .FillType2Per = uctxtFillStone.Text
                                .FillType3Per = uctxtFillCustom1.Text
                                .FillType4Per = uctxtFillCustom2.Text
                                .DigType1Per = uctxtDigSoil.Text
                                .DigType2Per = uctxtDigHardSoil.Text
                                .DigType3Per = uctxtDigStone.Text
                                .DigType4Per = uctxtDigHardStone.Text

                                .SaveFillPer()
                                .SaveDigPer()
                            End With
                        Next
                        MessageBox.Show("整桩保存操作完成!", "信息", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    ' Returns True after Yes even when the peg has no construction lines. In that
                    ' case nothing is written and no completion message appears.
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As Exception
            ' The error is shown and swallowed, so the caller sees only the default False.
            MessageBox.Show(ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

    ''' <summary>
    ''' SaveToLine
    ''' Save fill and dig percent data to construct line
    ''' </summary>
    ''' <remarks>
    ''' create 07-25-2008
    ''' </remarks>
    Private Function SaveToLine() As Boolean
        Try
            Dim intIdx As Integer
            ' A single object is reused for every selected peg. It only carries the PegId and
            ' LineNo being looked up and is never saved itself.
            Dim processConsLine As CConstructLine = New CConstructLine
            Dim tmpFillPer As Single
            Dim tmpDigPer As Single
            Dim strWarn As String

            ' Stays empty when no line is selected in lstConsLines, so the prompt then shows empty
            ' brackets.
            Dim strConsLineName As String = ""

            ' Uses the same exactly-100 rule as SaveToPeg. For example, fill 100 with dig 100.5
            ' fails the first check.
            tmpFillPer = FillPercentSum()
            tmpDigPer = DigPercentSum()
            If tmpFillPer > 100 Or tmpDigPer > 100 Then
                strWarn = "填挖成分比中总和存在超出 100%，请修正！"
                MessageBox.Show(strWarn, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            If tmpFillPer < 100 Or tmpDigPer < 100 Then
                strWarn = "填挖成分比中总和存在不足 100%，请修正！"
                MessageBox.Show(strWarn, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            '添加批量处理单线的功能 08-05-2008
            If lstPegs.SelectedItems.Count > 1 Then
                If lstConsLines.SelectedItem IsNot Nothing Then
                    strConsLineName = CType(lstConsLines.SelectedItem, CLine).LineName
                End If

                If MessageBox.Show("是否要将所有选择桩号的[" & strConsLineName & "]写入当前值？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Function

                For intIdx = 0 To lstPegs.SelectedItems.Count - 1
                    processConsLine.PegId = CType(lstPegs.SelectedItems(intIdx), CTraPeg).PegID
                    ' The same LineNo is used for every selected peg, so each peg is matched by
                    ' line number and not by line object.
                    processConsLine.LineNo = lstConsLines.SelectedValue
                    With CType(lstPegs.SelectedItems(intIdx), CTraPeg).GetConsLine(processConsLine.LineNo)
                        ' The With target is evaluated once. This second lookup only skips pegs
                        ' that have no line with this number, so member access on Nothing never
                        ' happens.
                        If CType(lstPegs.SelectedItems(intIdx), CTraPeg).GetConsLine(processConsLine.LineNo) IsNot Nothing Then
                            .FillType1Per = uctxtFillSoil.Text
                            .FillType2Per = uctxtFillStone.Text
                            .FillType3Per = uctxtFillCustom1.Text
                            .FillType4Per = uctxtFillCustom2.Text
                            .DigType1Per = uctxtDigSoil.Text
                            .DigType2Per = uctxtDigHardSoil.Text
                            .DigType3Per = uctxtDigStone.Text
                            .DigType4Per = uctxtDigHardStone.Text

                            .SaveFillPer()
                            .SaveDigPer()
                        End If
                    End With
                Next
                MessageBox.Show("批量单线保存操作完成!", "信息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Writes straight to CurConsLine with no null check and no confirmation. A failure
                ' here is reported by the Catch block.
                With objCurTraPeg.CurConsLine
                    .FillType1Per = uctxtFillSoil.Text
                    .FillType2Per = uctxtFillStone.Text
                    .FillType3Per = uctxtFillCustom1.Text
                    .FillType4Per = uctxtFillCustom2.Text
                    .DigType1Per = uctxtDigSoil.Text
                    .DigType2Per = uctxtDigHardSoil.Text
                    .DigType3Per = uctxtDigStone.Text
                    .DigType4Per = uctxtDigHardStone.Text

                    .SaveFillPer()
                    .SaveDigPer()
                End With
                MessageBox.Show("单线保存操作完成!", "信息", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Reached after either branch, so any completed save returns True. An exception
            ' returns the default False.
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function
#End Region

#Region "Private Sub Proc"
    ''' <summary>
    ''' Has the standard EventHandler signature so it can be attached to change events. It only
    ''' raises isBeEditPercent and saves nothing.
    ''' </summary>
    Private Sub BeEditingPercent(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs)
        isBeEditPercent = True
    End Sub

    ''' <summary>
    ''' Clears both percent flags whenever the toolbar style changes, so a pending percent edit is
    ''' no longer treated as editing in progress or changed.
    ''' </summary>
    Private Sub tbrLineSet_StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        '不管是浏览段落还是施工线，都需要将数据保存修改标识取消
        isBeEditPercent = False
        isChangedPercent = False
    End Sub

#End Region

#End Region

#Region "LinePoint Grid events"
    ''' <summary>
    '''     Get first "zero-point" from des,it is a "dividing point" which represent that boundary from excavating to filling. IF hasn't found the "zero-point" return the close height.
    ''' </summary>
    ''' <returns>
    '''     Zero-point  IF hasn't found the "zero-point" return the close height.
    ''' </returns>
    ''' <remarks>
    ''' 	[06-09-2008]	create
    ''' </remarks>
    Private Function GetFirstDesZeroPoint() As CSurveyPoint
        ' Any exception is swallowed here, and the function then returns Nothing.
        Try
            Dim intIdx As Integer
            Dim tmpSurveyPoint As New CSurveyPoint

            ' With no current peg there is nothing to search, so Nothing is returned.
            If objCurTraPeg Is Nothing Then
                Return Nothing
            End If

            ' Without design points, a point is built at width 0 and the peg's design height, so
            ' callers still get a height at the centre.
            If objCurTraPeg.DesLine Is Nothing OrElse objCurTraPeg.DesLine.DesPoints Is Nothing Then
                tmpSurveyPoint.WidthToZero = 0
                tmpSurveyPoint.AbHeight = objCurTraPeg.DesHeight
                Return tmpSurveyPoint
            End If

            ' Scans the design points in array order and returns a clone of the first one whose
            ' WidthToZero is exactly 0. Cloning keeps the caller's changes away from the design
            ' line.
            For intIdx = 0 To objCurTraPeg.DesLine.DesPoints.GetUpperBound(0)
                If objCurTraPeg.DesLine.DesPoints(intIdx).WidthToZero = 0 Then
                    tmpSurveyPoint = objCurTraPeg.DesLine.DesPoints(intIdx).Clone
                    Return tmpSurveyPoint
                End If
            Next
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Only line numbers above 0 and below CLineNo.LINE_DES count as construction lines. The design
    ''' line and a zero selection are left alone.
    ''' </summary>
    Private Sub UpdateLinePoint()
        If lstLineList.SelectedValue > 0 And lstLineList.SelectedValue < CLineNo.LINE_DES Then
            objCurTraPeg.CurConsLine.UpdateConsLinePoints()
        End If
    End Sub

    ''' <summary>
    '''     Update current selected(has focus) line point, but because the width-to-zero and height-to-zero
    '''     and "height mode"(height-AB/height-to-zero/height-to-pre) has correlative relation so after updated
    '''     current selected point must update the other to insure correctly 
    '''     Passing two parameters,first one is a logic value to indicate specify updated height mode,When
    '''     true that mean using second parameter to key updated height mode,false use grid's value to assign updated
    '''     height mode.
    ''' </summary>
    Private Sub UpdateCurPoints(Optional ByVal pSpecifyHeightMode As Boolean = False, Optional ByVal pHeightMode As THeightMode = THeightMode.HEIGHT_AB)
        ' Any exception is swallowed here, so a failed cell conversion leaves the point partly
        ' updated and gives no message.
        Try
            ' Uses the same construction-line-only guard as UpdateLinePoint, and needs at least
            ' one grid row before reading row intCurRowIndex.
            If lstLineList.SelectedValue > 0 And lstLineList.SelectedValue < CLineNo.LINE_DES Then
                If dtLinePoints.Rows.Count > 0 Then
                    If Not pSpecifyHeightMode Then
                        ' The height mode sets which pair of grid columns is taken as input.
                        ' HEIGHT_AB reads columns 1 and 3, HEIGHT_TO_ZERO reads columns 1 and 4,
                        ' and HEIGHT_TO_PRE reads columns 2 and 5. The other columns are
                        ' recomputed.
                        Select Case tbrHeightMode.Tag
                            Case THeightMode.HEIGHT_AB
                                'Update the WidthToZero and AB settings for the point
                                If dgLinePoints(intCurRowIndex, 1).ToString.Trim <> "" Then
                                    If IsNumeric(dgLinePoints(intCurRowIndex, 1).ToString) Then
                                        ' intCurRowIndex indexes both the grid and ConsPoints, so
                                        ' grid rows must stay in the same order as the line's
                                        ' points. A blank or non-numeric cell keeps the point's
                                        ' old value.
                                        objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).WidthToZero = dgLinePoints(intCurRowIndex, 1)
                                    End If
                                End If

                                If dgLinePoints(intCurRowIndex, 3).ToString.Trim <> "" Then
                                    If IsNumeric(dgLinePoints(intCurRowIndex, 3).ToString) Then
                                        objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).AbHeight = dgLinePoints(intCurRowIndex, 3)
                                    End If
                                End If

                                'update the connected values in the line points
                                With objCurTraPeg.CurConsLine
                                    ' After the edited point changes, RefreshLinePoints recomputes
                                    ' the dependent widths and heights of the points, using
                                    ' ConsHeight as the reference. With no mode argument, the
                                    ' absolute heights are the source.
                                    CCommon.RefreshLinePoints(.ConsPoints, objCurTraPeg.CurConsLine.ConsHeight)
                                End With

                            Case THeightMode.HEIGHT_TO_ZERO
                                If dgLinePoints(intCurRowIndex, 1).ToString.Trim <> "" Then
                                    If IsNumeric(dgLinePoints(intCurRowIndex, 1).ToString) Then
                                        objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).WidthToZero = dgLinePoints(intCurRowIndex, 1)
                                    End If
                                End If
                                If dgLinePoints(intCurRowIndex, 4).ToString.Trim <> "" Then
                                    If IsNumeric(dgLinePoints(intCurRowIndex, 4).ToString) Then
                                        objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).HeightToZero = dgLinePoints(intCurRowIndex, 4)
                                    End If
                                End If


                                'update the connected values in the line points
                                With objCurTraPeg.CurConsLine
                                    ' Passes HEIGHT_TO_ZERO so the refresh starts from the entered
                                    ' height to zero instead of the absolute height.
                                    CCommon.RefreshLinePoints(.ConsPoints, objCurTraPeg.CurConsLine.ConsHeight, THeightMode.HEIGHT_TO_ZERO)
                                End With

                            ' In this mode the point is placed relative to the previous point,
                            ' through the width and height to the previous point.
                            Case THeightMode.HEIGHT_TO_PRE
                                If dgLinePoints(intCurRowIndex, 2).ToString.Trim <> "" Then
                                    If IsNumeric(dgLinePoints(intCurRowIndex, 2).ToString) Then
                                        objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).WidthToPre = dgLinePoints(intCurRowIndex, 2)
                                    End If
                                End If
                                If dgLinePoints(intCurRowIndex, 5).ToString.Trim <> "" Then
                                    If IsNumeric(dgLinePoints(intCurRowIndex, 5).ToString) Then
                                        objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).HeightToPre = dgLinePoints(intCurRowIndex, 5)
                                    End If
                                End If


                                'update the connected values in the line points
                                With objCurTraPeg.CurConsLine
                                    ' Passes HEIGHT_TO_PRE so the refresh starts from the offsets
                                    ' to the previous point.
                                    CCommon.RefreshLinePoints(.ConsPoints, objCurTraPeg.CurConsLine.ConsHeight, THeightMode.HEIGHT_TO_PRE)
                                End With

                        End Select
                    Else
                        '手动指定了高度测量方式，按照该测量方式对点信息进行更新
                        '这种情况一般用于在枚举方式和单元格赋值类型不匹配的情况下使用
                        Select Case pHeightMode
                            ' This branch uses the caller's pHeightMode instead of
                            ' tbrHeightMode.Tag, but reads the same column pairs as the
                            ' grid-driven branch.
                            Case THeightMode.HEIGHT_AB
                                'Update the WidthToZero and AB settings for the point
                                If dgLinePoints(intCurRowIndex, 1).ToString.Trim <> "" AndAlso IsNumeric(dgLinePoints(intCurRowIndex, 1).ToString) Then
                                    ' As in the grid-driven branch, cells here are tested
                                    ' for being blank and with IsNumeric.
                                    objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).WidthToZero = dgLinePoints(intCurRowIndex, 1)
                                End If

                                ' The AndAlso combines the blank and numeric tests, so IsNumeric
                                ' is checked only on a non-blank cell.
                                If dgLinePoints(intCurRowIndex, 3).ToString.Trim <> "" AndAlso IsNumeric(dgLinePoints(intCurRowIndex, 3).ToString) Then
                                    objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).AbHeight = dgLinePoints(intCurRowIndex, 3)
                                End If


                                'update the connected values in the line points
                                With objCurTraPeg.CurConsLine
                                    CCommon.RefreshLinePoints(.ConsPoints, objCurTraPeg.CurConsLine.ConsHeight)
                                End With

                            ' Same as the grid-driven HEIGHT_TO_ZERO case: columns 1 and 4 are
                            ' read, then the points are refreshed in that mode.
                            Case THeightMode.HEIGHT_TO_ZERO
                                If dgLinePoints(intCurRowIndex, 1).ToString.Trim <> "" AndAlso IsNumeric(dgLinePoints(intCurRowIndex, 1).ToString) Then
                                    objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).WidthToZero = dgLinePoints(intCurRowIndex, 1)
                                End If
                                If dgLinePoints(intCurRowIndex, 4).ToString.Trim <> "" AndAlso IsNumeric(dgLinePoints(intCurRowIndex, 4).ToString) Then
                                    objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).HeightToZero = dgLinePoints(intCurRowIndex, 4)
                                End If


                                'update the connected values in the line points
                                With objCurTraPeg.CurConsLine
                                    CCommon.RefreshLinePoints(.ConsPoints, objCurTraPeg.CurConsLine.ConsHeight, THeightMode.HEIGHT_TO_ZERO)
                                End With

                            ' Same as the grid-driven HEIGHT_TO_PRE case: columns 2 and 5 are
                            ' read, then the points are refreshed in that mode.
                            Case THeightMode.HEIGHT_TO_PRE
                                If dgLinePoints(intCurRowIndex, 2).ToString.Trim <> "" AndAlso IsNumeric(dgLinePoints(intCurRowIndex, 2).ToString) Then
                                    objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).WidthToPre = dgLinePoints(intCurRowIndex, 2)
                                End If
                                If dgLinePoints(intCurRowIndex, 5).ToString.Trim <> "" AndAlso IsNumeric(dgLinePoints(intCurRowIndex, 5).ToString) Then
                                    objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex).HeightToPre = dgLinePoints(intCurRowIndex, 5)
                                End If


                                'update the connected values in the line points
                                With objCurTraPeg.CurConsLine
                                    CCommon.RefreshLinePoints(.ConsPoints, objCurTraPeg.CurConsLine.ConsHeight, THeightMode.HEIGHT_TO_PRE)
                                End With
                        End Select
                    End If
                End If
            End If

            '如果数据有变动，则需要对原始的线点信息进行更新
            If isDataGridChanged = True Then
                ' Rebinds the grid from the point data whenever isDataGridChanged is set, even if
                ' the guard above skipped the update, so recomputed values appear in the other
                ' cells.
                BindPoints()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends a point to the end of the current construction line, then refreshes the grid, the
    ''' drawing, the grid position and the button states.
    ''' </summary>
    Private Sub AddNewPoint()
        Dim pt As New CSurveyPoint
        Dim ptLast As New CSurveyPoint


        ' Single.Equals treats NaN as equal to NaN, unlike the = operator, so this test does find
        ' a line height that is not yet set.
        Try
            'Check if current line height is set
            If objCurTraPeg.CurConsLine.ConsHeight.Equals(Single.NaN) Then
                'if the height of the curline is not set then set the line height first
                If ucnTxtConsHeight.Text.Trim.Equals(String.Empty) OrElse VerfyConsHeight(ucnTxtConsHeight.Text) = False Then
                    'Not a valid height then exit
                    ucnTxtConsHeight.Clear()
                    ' Focus is placed on the height box so the user can type a valid height before
                    ' trying again.
                    ucnTxtConsHeight.Focus()
                    Exit Sub
                End If
            End If

            'Get a CSurveyPoint for the last point in the line
            ptLast = objCurTraPeg.CurConsLine.GetLast()

            'Here Im just add a new line to the end of the points so I copy the information of the last line
            'and append data to that information
            If ptLast Is Nothing Then
                ' The first point of a line sits at the line height with all offsets zero and
                ' PointNo 0.
                pt.AbHeight = objCurTraPeg.CurConsLine.ConsHeight
                pt.HeightToPre = 0
                pt.HeightToZero = 0
                pt.LineNo = objCurTraPeg.CurConsLine.LineNo
                pt.Pegid = objCurTraPeg.CurConsLine.PegId
                pt.PointNo = 0
                pt.WidthToPre = 0
                pt.WidthToZero = 0
            Else
                ' Later points copy the last point and take the next number. For example, a last
                ' point numbered 3 at WidthToZero 5 gives a point numbered 4, also at 5, which the
                ' user then moves in the grid.
                pt.AbHeight = ptLast.AbHeight
                pt.HeightToPre = ptLast.HeightToPre
                pt.HeightToZero = ptLast.HeightToZero
                pt.LineNo = objCurTraPeg.CurConsLine.LineNo
                pt.Pegid = objCurTraPeg.CurConsLine.PegId
                pt.PointNo = ptLast.PointNo + 1
                pt.WidthToPre = ptLast.WidthToPre
                pt.WidthToZero = ptLast.WidthToZero
            End If

            'Add the new point to the line
            objCurTraPeg.CurConsLine.AddNewPoint(pt)

            'Populate the grid
            BindPoints()
            'Sub to populate the display
            BindPaint()
            'Goto the new line in the grid
            BindPointBookMark(0)


            'Set button states
            BindButtonState()
        Catch ex As Exception
            ' Errors are shown with a prefix that names the operation. No grid or button refresh
            ' happens after a failure.
            MsgBox("CConstructline:AddNewPoint:" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a point before the point at intCurRowIndex, after the same line-height check as
    ''' AddNewPoint. The grid row and the point list must be aligned for this index to work.
    ''' </summary>
    Private Sub InsertNewPoint()
        Dim pt As CSurveyPoint
        Try
            'Check if current line height is set
            If objCurTraPeg.CurConsLine.ConsHeight.Equals(Single.NaN) Then
                'if the height of the curline is not set then set the line height first
                If ucnTxtConsHeight.Text.Trim.Equals(String.Empty) OrElse VerfyConsHeight(ucnTxtConsHeight.Text) = False Then
                    'Not a valid height then exit
                    ucnTxtConsHeight.Clear()
                    ' Exits with focus on the height box, so no point is inserted until a valid
                    ' height is entered.
                    ucnTxtConsHeight.Focus()
                    Exit Sub
                End If
            End If

            ' Reads the point for the selected grid row. An out-of-range index throws and is
            ' swallowed by the Catch block.
            pt = objCurTraPeg.CurConsLine.ConsPoints(intCurRowIndex)

            'Add the new point to the line
            objCurTraPeg.CurConsLine.InsertNewPointBefore(pt)

            'Populate the grid
            BindPoints()
            'Sub to populate the display
            BindPaint()
            'Goto the new line in the grid
            BindPointBookMark(1)
        Catch ex As Exception

        End Try
    End Sub
#End Region


End Class
End Namespace
