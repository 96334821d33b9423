' Manages construction lines and their points on the current peg for this user control. Points can
' be deleted or cleared, a typed construction height is checked against the neighbouring lines and
' the ground or design heights, and lines are added, inserted or modified through a modal dialog.
' Lines can also be deleted or cleared across every peg selected in lstPegs, or have their points
' built automatically from a cloned peg. Most actions work on the shared objCurTraPeg, drive
' gobjMain_Frm.ucProcess as a progress bar, and end by calling the Bind* refresh methods. Option
' Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

#Region " Imports namespaces "

Imports LanviRio.Common.CCommon
Imports LanviRio.Common.CErrHandle
Imports LanviRio.Common.CConst
Imports LanviRio.Entity
Imports LanviRio.Entity.CTraPeg
Imports LanviRio.Entity.CDesignLine
Imports LanviRio.Entity.CDumpCoordinates
Imports LanviRio.Entity.CSurveyPoint
Imports LanviRio.Entity.CConstructLine
Imports LanviRio.Entity.CSumLine
Imports LanviRio.ControlCls
Imports LanviRio.ControlCls.CLineCalControl
Imports LanviRio.Interface.DataInterface
Imports LanviRio.ControlCls.CBuildConsLine
Imports LanviRio.Entity.CBurrowAreaList
Imports System.Data.OleDb
Imports NorvoVel.LanviRioComponent
Imports LanviRio.ControlCls.COutBoxLine
Imports LanviRio.Common
Imports LanviRio.Database
Imports LanviRio.Main
#End Region

Namespace LanviRio.Forms

    Partial Public Class CCLine_Frm
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Modal dialog shared by add, insert and modify; its AddNewConsLineMode property tells it
        ''' which of the three to perform.
        ''' </summary>
        Private objCLineDate_Frm As frmiCLineDate '定义施工线对话框对象(增加和修改)
        Private objAutoBuild_Frm As frmiCLineAutoBuild '定义施工线自动生成对话框对象
        Private AddNewConsLineMode As Integer '记录 刚刚点击了增加按纽

        Friend WithEvents sbConstructInfo As System.Windows.Forms.StatusBar
        Friend WithEvents tbrConsLine As System.Windows.Forms.ToolBar
        Friend WithEvents tbrPointsButtons As System.Windows.Forms.ToolBar
        Friend WithEvents tipInfo As System.Windows.Forms.ToolTip

#Region " 施工线对话框按纽事件 "

        ''' <summary>
        ''' 删除所选的施工线点
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub DeletePoints()
            ' Grows one slot per selected grid row through ReDim Preserve, so its length equals
            ' the number of points handed to DelPoints.
            Dim DelPoints() As Global.LanviRio.Entity.CSurveyPoint

            Dim i As Integer
            Dim m As Integer
            Dim haschk As Boolean = False

            m = 0
            Try
                ' Button2 (No) is the default, so pressing Enter does not delete anything.
                If MessageBox.Show("确定删除所选施工线点？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                        MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    '点集合为空的话，返回
                    If objCurTraPeg.CurConsLine.ConsPoints Is Nothing Then
                        Return
                    End If

                    '选择复选框的情况下
                    For i = 0 To UBound(objCurTraPeg.CurConsLine.ConsPoints, 1)
                        If dgLinePoints.IsSelected(i) = True Then
                            ' For example, if rows 1 and 3 are ticked, DelPoints ends with length
                            ' 2 and holds ConsPoints(1) and ConsPoints(3).
                            ReDim Preserve DelPoints(m)
                            DelPoints(m) = New Global.LanviRio.Entity.CSurveyPoint
                            DelPoints(m) = objCurTraPeg.CurConsLine.ConsPoints(i)
                            haschk = True
                            m += 1
                        End If
                    Next i
                    '没有做复选框操作的情况下,删除当前行的点
                    If haschk = False Then
                        If dgLinePoints.CurrentCell.RowNumber >= 0 Then
                            ReDim DelPoints(0)
                            DelPoints(0) = New Global.LanviRio.Entity.CSurveyPoint
                            DelPoints(0) = objCurTraPeg.CurConsLine.ConsPoints(dgLinePoints.CurrentCell.RowNumber)
                        End If
                    End If
                    '删行
                    objCurTraPeg.CurConsLine.DelPoints(DelPoints)
                    ' After the point array changes, the grid, drawing, bookmark and button state
                    ' are refreshed in that order.
                    BindPoints()
                    BindPaint()
                    BindPointBookMark(2)
                    BindButtonState()
                End If
            Catch ex As Exception
                MessageBox.Show("删除施工线点失败：" & ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' 清空所选的施工线点
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ClearPoints()
            If MessageBox.Show("确定清空所选施工线所有点？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                        MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                objCurTraPeg.CurConsLine.DelAllPoints()
                ' Resets the shared current-row index to 0 because every point has just been
                ' removed.
                intCurRowIndex = 0
                BindPoints()
                BindPaint()
                BindButtonState()
            End If
        End Sub
#End Region

#Region " 施工线上方信息事件 "

        ''' <summary>
        ''' Runs on every mouse move, showing with no delay the hint that an edited height takes
        ''' effect on Enter.
        ''' </summary>
        Private Sub ucnTxtConsHeight_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            tipInfo.InitialDelay = 0
            tipInfo.SetToolTip(Me.ucnTxtConsHeight, "修改后回车确认")
        End Sub

#End Region

#Region " 检测施工高程涵数 "

        ''' <summary>
        ''' 检测施工高程是否符合要求
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function VerfyConsHeight(ByVal pConsHeight As String) As Boolean
            ' Height of the first design zero point, which is the bound used by both clamp checks
            ' below.
            Dim dbl地面高程 As Double
            Dim flt施工高程 As Single
            Dim objConsLine As New Global.LanviRio.Entity.CConstructLine
            Dim objConsLineUp As New Global.LanviRio.Entity.CConstructLine '上一条施工线
            Dim objConsLineDown As New Global.LanviRio.Entity.CConstructLine '下一条施工线
            Try
                ' Empty input clears the height to NaN, saves that, refreshes, and counts as
                ' valid.
                If pConsHeight.Trim.Equals(String.Empty) Then
                    objCurTraPeg.CurConsLine.ConsHeight = Single.NaN
                    objCurTraPeg.CurConsLine.UpdateConsHeight()
                    BindConsInfo()
                    ucnTxtConsHeight.BackColor = Color.White
                    Return True
                End If
                ' Text that does not parse throws here, and the Catch makes the function return
                ' False with no message.
                flt施工高程 = CType(pConsHeight, Single)
                '获得向上的施工线
                objConsLineUp = gobjCLine_Frm.objCurTraPeg.GetConsLine(objCurTraPeg.CurConsLine.LineNo - 1)
                '获得向下的施工线
                objConsLineDown = gobjCLine_Frm.objCurTraPeg.GetConsLine(objCurTraPeg.CurConsLine.LineNo + 1)
                '获得设计线0点的标高(暂时用基准点)
                dbl地面高程 = GetFirstDesZeroPoint().AbHeight

                ' In these fill cases heights must rise with line number: the value may not be
                ' below line LineNo-1 or above line LineNo+1. A neighbour that does not exist, or
                ' has a NaN height, is skipped.
                If objCurTraPeg.DesLine.FillDigType = TFillDigType.ALL_FULL _
                OrElse objCurTraPeg.DesLine.FillDigType = TFillDigType.LFULL_RDIG_INTERSECT_ON_PEGRIGHT _
                OrElse objCurTraPeg.DesLine.FillDigType = TFillDigType.LDIG_RFULL_INTERSECT_ON_PEGLEFT Then


                    '后加的
                    If objConsLineUp IsNot Nothing Then
                        ' Single.Equals treats NaN as equal to NaN, unlike the = operator, so this
                        ' test really detects an unset height.
                        If Not objConsLineUp.ConsHeight.Equals(Single.NaN) Then
                            '施工线满标，右挖左填，桩号的左边的情况 
                            If CType(flt施工高程.ToString("0.000"), Single) < CType(objConsLineUp.ConsHeight.ToString("0.000"), Single) Then
                                MessageBox.Show("输入的施工高程低于[" & objConsLineUp.LineName & "]的施工高程！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End If
                        End If
                    End If
                    If objConsLineDown IsNot Nothing Then
                        If Not objConsLineDown.ConsHeight.Equals(Single.NaN) Then
                            '施工线满标，右挖左填，桩号的右边的情况 
                            If CType(flt施工高程.ToString("0.000"), Single) > CType(objConsLineDown.ConsHeight.ToString("0.000"), Single) Then
                                MessageBox.Show("输入的施工高程高于[" & objConsLineDown.LineName & "]的施工高程！", "信息", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End If

                        End If
                    End If
                    '地面服务层

                    If Not objCurTraPeg.DesHeight.Equals(Single.NaN) _
                    AndAlso CType(flt施工高程.ToString("0.000"), Single) > CType(dbl地面高程.ToString("0.000"), Single) Then
                        If MessageBox.Show("输入施工高程超过设计高程，请确定是否做超高处理？", "信息", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Return False
                        End If
                    ElseIf Not objCurTraPeg.TraHeight.Equals(Single.NaN) AndAlso flt施工高程 < objCurTraPeg.TraHeight Then
                        flt施工高程 = objCurTraPeg.TraHeight
                        MessageBox.Show("输入施工高程低于地面高程，系统已自动改为地面高程！", "信息", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                ElseIf objCurTraPeg.DesLine.FillDigType = TFillDigType.ALL_DIG _
                 OrElse objCurTraPeg.DesLine.FillDigType = TFillDigType.LDIG_RFULL_INTERSECT_ON_PEGRIGHT _
                 OrElse objCurTraPeg.DesLine.FillDigType = TFillDigType.LFULL_RDIG_INTERSECT_ON_PEGLEFT Then


                    '后加的
                    If objConsLineUp IsNot Nothing Then
                        If Not objConsLineUp.ConsHeight.Equals(Single.NaN) Then
                            '施工线满标，左挖右填，桩号 的右边的情况 

                            If CType(flt施工高程.ToString("0.000"), Single) > CType(objConsLineUp.ConsHeight.ToString("0.000"), Single) Then
                                MessageBox.Show("输入的施工高程高于[" & objConsLineUp.LineName & "]的施工高程！", "信息", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End If

                        End If
                    End If
                    If objConsLineDown IsNot Nothing Then
                        If Not objConsLineDown.ConsHeight.Equals(Single.NaN) Then
                            '施工线满标，左挖右填，桩号 的左边的情况 

                            If CType(flt施工高程.ToString("0.000"), Single) < CType(objConsLineDown.ConsHeight.ToString("0.000"), Single) Then
                                MessageBox.Show("输入的施工高程低于[" & objConsLineDown.LineName & "]的施工高程！", "信息", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End If
                        End If
                    End If
                    '地面服务层
                    If CType(flt施工高程.ToString("0.000"), Single) < CType(dbl地面高程.ToString("0.000"), Single) Then
                        flt施工高程 = CType(dbl地面高程, Single)

                        MessageBox.Show("输入的施工高程低于设计高程，请手工录入施工线座标点！", "信息", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If

                '以下代码为了不用保存地就可以上下寻找，实现连续定制施工线
                objCurTraPeg.CurConsLine.ConsHeight = flt施工高程

                objCurTraPeg.CurConsLine.UpdateConsHeight()
                BindConsInfo()
                ' Selects the text so the next height can be typed over it directly.
                ucnTxtConsHeight.SelectAll()

                Return True
            Catch ex As Exception
            End Try
            ' Reached only through the Catch, for example when parsing fails.
            Return False
        End Function

#End Region

#Region " 施工线列表添加（修改）删除，清空 "


        ''' <summary>
        ''' Puts the dialog to the right of lstConsLines and its bottom edge above the toolbar. For
        ''' example, location.X 10, list width 200 and form Left 100 give X = 314. ShowDialog blocks
        ''' until the dialog closes.
        ''' </summary>
        Private Sub DisplayConsDateFrm()
            '获得绘图框的位置大小
            Dim location As System.Drawing.Point = gobjMain_Frm.PointToClient(Me.tabCLine.Location)

            objCLineDate_Frm.Location = New Point(location.X + lstConsLines.Width + gobjMain_Frm.Left + 4, Me.tabCLine.Height - objCLineDate_Frm.Height - tbrConsLine.Height)
            objCLineDate_Frm.ShowDialog()
        End Sub

        ''' <summary>
        ''' 添加施工线
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub AddNewConsLine()
            Try
                '如果桩号已经有200条施工线的话!
                If Not objCurTraPeg.ConsLines Is Nothing AndAlso objCurTraPeg.ConsLines.Length >= CLineNo.LINE_MAX_CONSLINE Then
                    MessageBox.Show("施工线已到最大限度，不能够再增加", "提示", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                    Return
                End If
                objCLineDate_Frm.AddNewConsLineMode = 0 ' 增加模式
                DisplayConsDateFrm()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 插入施工线
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub InsertNewConsLine()
            Try
                objCLineDate_Frm.AddNewConsLineMode = 1 '插入新行
                DisplayConsDateFrm()
            Catch ex As Exception
            End Try
        End Sub


        ''' <summary>
        ''' 修改当前施工线信息
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ModifyConsLine()
            Try
                objCLineDate_Frm.AddNewConsLineMode = 2 '修改模式
                DisplayConsDateFrm()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 删除所选的施工线
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub DelConsLine()
            ' lngRet and strErrRes are never assigned here, so the error report below only shows
            ' if they are.
            Dim i As Integer
            Dim lngRet As Integer
            Dim strErrRes As String = ""
            Dim strErrLst As String = ""
            Dim strAllErr As String = ""
            Dim m As Integer
            Try
                If MessageBox.Show("确定删除所选施工线及其坐标点？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    If lstConsLines.SelectedValue IsNot Nothing Then

                        ' Remembers the selected position so a nearby line can be reselected after
                        ' the list is rebuilt.
                        m = lstConsLines.SelectedIndex
                        gobjMain_Frm.ucProcess.Maximum = lstPegs.SelectedItems.Count
                        For i = 0 To lstPegs.SelectedItems.Count - 1
                            ' Deletes the line with the same list value from every selected peg,
                            ' not only from the current one.
                            CType(lstPegs.SelectedItems(i), CTraPeg).DeleteConsLine(CType(lstConsLines.SelectedValue, Integer))
                            gobjMain_Frm.ucProcess.Value += 1
                        Next i

                        BindLines(False)
                        ' Clamps the reselection. With 5 items and index 4 deleted, 4 items remain
                        ' and m = 4 > 3, so index 3 is chosen; an empty list gives -1, which
                        ' clears the selection.
                        If m > Me.lstConsLines.Items.Count - 1 Then
                            Me.lstConsLines.SelectedIndex = Me.lstConsLines.Items.Count - 1
                        Else
                            Me.lstConsLines.SelectedIndex = m
                        End If
                        BindButtonState()

                        ' The percent input is only reset when the current peg has no lines left.
                        If (objCurTraPeg.ConsLines Is Nothing OrElse objCurTraPeg.ConsLines.Length <= 0) Then
                            InitPercentInput()  '设置百分比输入控件数据
                        End If
                    End If
                    If Not strErrRes = "" Then
                        strAllErr = "错误(" & lngRet & "/" & Me.lstPegs.SelectedItems.Count & ")：" & vbNewLine
                        strAllErr = strAllErr & strErrRes
                        MessageBox.Show(strAllErr, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            Catch ex As Exception
            Finally
                ' Runs even after a No answer or an exception, so the bar always ends at 0.
                gobjMain_Frm.ucProcess.Value = 0
            End Try
        End Sub

        ''' <summary>
        ''' 清空所选的施工线
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ClearConsLines()
            Dim i As Integer
            Try
                If MessageBox.Show("确定删除选中桩号的所有施工线及坐标点？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    gobjMain_Frm.ucProcess.Maximum = lstPegs.SelectedItems.Count
                    For i = 0 To lstPegs.SelectedItems.Count - 1
                        ' Uses the list position as an index into gobjSubContract.TraPegs.TraPegs,
                        ' so lstPegs must list the pegs in that collection's order.
                        gobjSubContract.TraPegs.TraPegs(lstPegs.SelectedIndices(i)).DeleteAllConsLine()
                        gobjMain_Frm.ucProcess.Value += 1
                    Next i
                    BindLines(True)
                    BindButtonState()
                    ' Runs unconditionally, since every line on the selected pegs is gone.
                    InitPercentInput()  '设置百分比输入控件数据
                End If
            Catch ex As Exception
            Finally
                gobjMain_Frm.ucProcess.Value = 0
            End Try
        End Sub

#End Region

#Region " 下拉菜单 工具栏 快动菜单命令 "

        ''' <summary>
        ''' 以下是重复工作土方的功能实现
        ''' </summary>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub ShortKeyChoiceLine(ByVal e As KeyEventArgs)

            Dim indexRow As Integer = -1
            Try
                ' Number keys are ignored while a percent or grid edit is pending, so they do not
                ' change the selection mid-edit.
                If isChangedPercent OrElse isDataGridChanged OrElse isBeEditPercent Then
                    Exit Sub
                End If
                Select Case tabCLine.SelectedIndex
                    Case 0
                        Select Case e.KeyValue
                            ' Key code 192 selects row 0. Key '0' (48) selects the last row, and
                            ' keys '1'-'9' select rows 1-9; for example, '3' gives row 3 only when
                            ' ConsLines has at least 3 entries.
                            Case 192 ' 第一行
                                indexRow = 0
                            Case 48 ' 最后一行 ”0“
                                indexRow = lstLineList.Items.Count - 1
                            Case 49 To 57  '1到9行
                                indexRow = e.KeyValue - 48
                                If objCurTraPeg.ConsLines Is Nothing OrElse objCurTraPeg.ConsLines.Length < indexRow Then
                                    indexRow = -1
                                End If
                        End Select
                        lstLineList.Focus()
                        If Not indexRow < 0 AndAlso (lstLineList.Items.Count > 0 AndAlso lstLineList.Items.Count > indexRow) Then
                            lstLineList.SelectedIndex = indexRow
                        End If

                    Case 1
                        ' On the second tab the rows are zero-based, so '1' selects row 0 and '9'
                        ' selects row 8.
                        Select Case e.KeyValue
                            Case 49 To 57 '1到9行
                                indexRow = e.KeyValue - 48 - 1
                                If objCurTraPeg.ConsLines Is Nothing OrElse objCurTraPeg.ConsLines.Length < indexRow Then
                                    indexRow = -1
                                End If
                            Case Else
                        End Select
                        ' Focus moves only when a row was actually selected, whereas the first tab
                        ' always focuses its list.
                        If Not indexRow < 0 AndAlso (lstConsLines.Items.Count > 0 AndAlso lstConsLines.Items.Count > indexRow) Then
                            lstConsLines.SelectedIndex = indexRow
                            lstConsLines.Focus()
                        End If

                    Case Else
                End Select

            Catch ex As Exception
            End Try
        End Sub

        Private Sub ShortKeyOperate(ByVal e As KeyEventArgs)
            Try
                Select Case tabCLine.SelectedIndex
                    Case 0
                        Select Case e.KeyCode
                            ' Space builds construction-line points, but only on the first tab.
                            Case Keys.Space
                                BuildConsLine()
                        End Select
                    Case 1
                    Case Else
                End Select
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 生成施工线
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub BuildConsLine()
            Dim objBuildConsLine As CBuildConsLine
            Dim objLineCal As New Global.LanviRio.ControlCls.CLineCalControl '线型控制层类(用于断面图计算)
            Dim objTraPeg As CTraPeg
            Try
                If Not CanBuildConsLine() Then Exit Sub


                ' The work is done on a clone so that its ground points can be replaced by the
                ' calculation-area points without touching objCurTraPeg.
                objTraPeg = New CTraPeg
                objTraPeg = objCurTraPeg.Clone

                '录入作业区的地面点，用于边坡线的生成
                objTraPeg.TraLine.TraPoints = objTraPeg.GetCalcAreaTraPoints

                '非全挖的万能筋才要判断
                If objTraPeg.DesLine.FillDigType <> TFillDigType.ALL_DIG OrElse _
                        objTraPeg.CurConsLine.LineNo = objTraPeg.ConsLines(UBound(objTraPeg.ConsLines, 1)).LineNo Then
                    ' The dialog gets its own clone, so settings it changes do not reach the
                    ' current peg until they are saved below.
                    objAutoBuild_Frm.objCurTraPeg = objCurTraPeg.Clone
                    objAutoBuild_Frm.Initial()
                    Dim location As System.Drawing.Point = gobjMain_Frm.PointToClient(tabCLine.Location)
                    objAutoBuild_Frm.Location = New Point(location.X + lstLineList.Width + gobjMain_Frm.Left + 4, Me.tabCLine.Height - objAutoBuild_Frm.Height - tbrPointsButtons.Height - sbConstructInfo.Height)
                    objAutoBuild_Frm.ShowDialog()
                    If objAutoBuild_Frm.ICancleBuild Then Exit Sub

                    ' The dialog's settings are stored on the real peg and saved to the database.
                    ' They are also copied to the working clone without saving, so the builder
                    ' sees them.
                    SaveInputBuildPara(objCurTraPeg, True)
                    SaveInputBuildPara(objTraPeg, False)
                End If

                objBuildConsLine = New CBuildConsLine(objTraPeg)
                If Not objBuildConsLine Is Nothing Then
                    ' The old points are removed before the built set replaces them, so no stale
                    ' point survives the rebuild.
                    objCurTraPeg.CurConsLine.DelAllPoints() '先删除所有的原来的点
                    objCurTraPeg.CurConsLine.ConsPoints = objBuildConsLine.Building()
                    If objCurTraPeg.CurConsLine.Finish Then

                    End If
                    '刷新施工线点 
                    RefreshLinePoints(objCurTraPeg.CurConsLine.ConsPoints, objCurTraPeg.CurConsLine.ConsHeight, THeightMode.HEIGHT_AB)
                    objCurTraPeg.CurConsLine.SaveConsLinePoints() '把数据保存
                End If
                ' Refreshes through the global form instance gobjCLine_Frm, not through Me.
                gobjCLine_Frm.BindPoints() '刷新施工线点
                gobjCLine_Frm.BindPaint()
                BindButtonState()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' 判断当前桩号是否可以生成施工线
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CanBuildConsLine() As Boolean
            Try
                ' The design line, or a selected value of 0, cannot have a construction line
                ' built, and neither can a missing peg.
                If lstLineList.SelectedValue = CLineNo.LINE_DES _
                OrElse lstLineList.SelectedValue = 0 _
                OrElse objCurTraPeg Is Nothing Then
                    Return False
                End If

                '检测施工高程
                If objCurTraPeg.CurConsLine.ConsHeight.Equals(Single.NaN) Then
                    If ucnTxtConsHeight.Text.Trim.Equals(String.Empty) OrElse Not VerfyConsHeight(ucnTxtConsHeight.Text) Then
                        Me.ucnTxtConsHeight.Clear()
                        Me.ucnTxtConsHeight.Focus()
                        Return False
                    End If
                End If

                ' Both the ground height and the design height must be set, otherwise there is
                ' nothing to build between.
                If objCurTraPeg.TraHeight.Equals(Single.NaN) Then
                    MessageBox.Show("地面线高程未输入,不能生成施工线", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                If objCurTraPeg.DesHeight.Equals(Single.NaN) Then
                    MessageBox.Show("设计高程未输入,不能生成施工线", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                ' If an exception is caught, control falls off the end and the function returns
                ' False.
                Return True
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' 保存施工线自动生成的输入参数
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub SaveInputBuildPara(ByRef pTraPeg As Global.LanviRio.Entity.CTraPeg, ByVal pIsSaveToDB As Boolean)
            ' Copies the dialog's seven outputs (fill heights, slopes and finish flags) onto the
            ' peg's current line; only pIsSaveToDB decides whether SaveSetInfor persists them.
            Try
                With objAutoBuild_Frm
                    pTraPeg.CurConsLine.LeftFillHeight = .ILeftConsHeight
                    pTraPeg.CurConsLine.RightFillHeight = .IRightConsHeight
                    pTraPeg.CurConsLine.LeftFillGrade = .ILeftConsSlope
                    pTraPeg.CurConsLine.RightFillGrade = .IRightConsSlope
                    pTraPeg.CurConsLine.Finish = .IFinish
                    pTraPeg.CurConsLine.LeftFinish = .IFinishLeft
                    pTraPeg.CurConsLine.RightFinish = .IFinishRight
                End With
                If pIsSaveToDB Then
                    pTraPeg.CurConsLine.SaveSetInfor()
                End If
            Catch ex As Exception
            End Try
        End Sub

#End Region

        ''' <summary>
        ''' 校正选中的桩号施工线的点
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub VerfyConsPoints()
            Dim i As Integer
            Dim objLineCal_CLine As New Global.LanviRio.ControlCls.CLineCalControl

            Try
                If lstPegs.SelectedItems.Count <= 0 Then Exit Sub
                gobjMain_Frm.ucProcess.Maximum = lstPegs.SelectedItems.Count
                ' Each selected peg first gets any missing ground, design, design-parameter or
                ' construction-line data initialised, so that CheckConsLines has all of it to work
                ' with.
                For i = 0 To lstPegs.SelectedItems.Count - 1
                    Dim objTem As CTraPeg = CType(lstPegs.SelectedItems(i), CTraPeg)
                    '第一步:检测初始化土类所有实体
                    If objTem.TraLine Is Nothing Then objTem.InitialTraLine()
                    If objTem.DesLine Is Nothing Then objTem.InitialAllDesLine()
                    If objTem.DesPara Is Nothing Then objTem.InitialDesignPara()
                    If objTem.ConsLines Is Nothing Then objTem.InitialAllConsLine()

                    '第二步校正施工线坐标点
                    CheckConsLines(CType(lstPegs.SelectedItems(i), CTraPeg))
                    ' The bar lags one step behind inside the loop, which is why it is set to
                    ' Maximum after the loop.
                    gobjMain_Frm.ucProcess.Value = i

                Next i
                gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Maximum
                ' Only the current peg's points and drawing are refreshed, even though every
                ' selected peg was corrected.
                BindPoints()
                BindPaint()
            Catch ex As Exception
            Finally
                gobjMain_Frm.ucProcess.Value = 0
            End Try

        End Sub

        ''' <summary>
        ''' Returns Nothing when no peg is selected. Otherwise each selected list item is resolved
        ''' by PegID to the instance held in gobjSubContract.TraPegs, in selection order. An
        ''' exception also yields Nothing.
        ''' </summary>
        Private Function GetSelectedTraPegs() As CTraPeg()
            Dim Index As Integer
            Dim Pegs() As CTraPeg
            Try

                If lstPegs.SelectedIndices.Count < 1 Then
                    Return Nothing
                End If

                ReDim Pegs(lstPegs.SelectedItems.Count - 1)
                For Index = 0 To lstPegs.SelectedItems.Count - 1
                    Pegs(Index) = gobjSubContract.TraPegs.GetById(CType(lstPegs.SelectedItems(Index), CTraPeg).PegID)
                Next Index
                Return Pegs

            Catch ex As Exception
            End Try
        End Function


    End Class

End Namespace
