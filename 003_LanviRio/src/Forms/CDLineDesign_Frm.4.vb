' Validates a line-design control's input before saving. The surface check first asks whether the
' fourteen lane boxes hold anything. It then checks that the fields required by the current
' contract and surface type are filled. The structure-layer check only asks whether any slot box
' holds text. Two grid checks scan the side-slope grid, one for non-numeric entries and one for
' blank required cells. Both first commit the grid's pending edit and return the offending cell
' through ByRef row and column arguments. Where the surface check finds a gap, it brings the
' surface tab forward, focuses the box and names the field in a message. Nothing here writes data;
' callers act on the Boolean results.
Option Compare Text

#Region "Imports"

Imports LanviRio.Common
Imports NorvoVel

#End Region

Namespace Forms

    Partial Public Class CDLineDesign_Frm
        Inherits UserControl

#Region "判断各个布局文件是否保存"
        ''' <summary>
        ''' Returns False either when there is no surface layout to save or when a required field is
        ''' missing, and True when the layout may be saved. For a missing field, it selects the
        ''' surface tab, focuses that box and shows a message built from the box's label. Only the
        ''' first missing field is reported.
        ''' </summary>
        Private Function IsSaveSurface() As Boolean
            Dim iTwoHalf As THalfNum

            ' This compares raw text rather than trimmed text, so boxes holding only spaces count
            ' as filled here and are caught by the trimmed road checks below. The test runs for
            ' every contract type. A railroad layout with all lane boxes empty therefore stops
            ' here before its own four fields are checked.
            If Me.txtLeft1One.Text = "" And Me.txtLeft1Two.Text = "" And Me.txtLeft2One.Text = "" And Me.txtLeft2Two.Text = "" And Me.txtLeft3One.Text = "" And Me.txtLeft3Two.Text = "" And Me.txtMiddleOne.Text = "" And Me.txtMiddleTwo.Text = "" And Me.txtRight1One.Text = "" And Me.txtRight1Two.Text = "" And Me.txtRight2One.Text = "" And Me.txtRight2Two.Text = "" And Me.txtRight3One.Text = "" And Me.txtRight3Two.Text = "" Then
                IsSaveSurface = False
                Exit Function
            End If


            ' Contract types other than RAILROAD and ROAD match no Case and go straight to Return
            ' True.
            Select Case intCurrContractType
                Case TProjectType.RAILROAD
                    ' Railroad width and grade, left then right, are all required and checked in
                    ' this order. These tests use raw text, so a space-only entry passes.
                    If Me.txtLRailwayWidth.Text = "" Then
                        Me.tabDParaItem.SelectedTab = Me.tabSurface
                        Me.txtLRailwayWidth.Focus()
                        MessageBox.Show("请输入铁路路拱左行车道" & Me.lblLRailwayWidth.Text, "信息")
                        Return False
                    End If
                    If Me.txtLRailwayGrade.Text = "" Then
                        Me.tabDParaItem.SelectedTab = Me.tabSurface
                        Me.txtLRailwayGrade.Focus()
                        MessageBox.Show("请输入铁路路拱左行车道" & Me.lblLRailwayGrade.Text, "信息")
                        Return False
                    End If
                    If Me.txtRRailwayWidth.Text = "" Then
                        Me.tabDParaItem.SelectedTab = Me.tabSurface
                        Me.txtRRailwayWidth.Focus()
                        MessageBox.Show("请输入铁路路拱右行车道" & Me.lblRRailwayWidth.Text, "信息")
                        Return False
                    End If
                    If Me.txtRRailwayGrade.Text = "" Then
                        Me.tabDParaItem.SelectedTab = Me.tabSurface
                        Me.txtRRailwayGrade.Focus()
                        MessageBox.Show("请输入铁路路拱右行车道" & Me.lblRRailwayGrade.Text, "信息")
                        Return False
                    End If
                ' Surface types other than the ones listed below match no Case and pass without
                ' checks.
                Case TProjectType.ROAD
                    Select Case intCurrSurfaceType
                        Case TSurfaceType.TWO_SURFACE
                            ' The GetHalfSurface result picks one of the three blocks below. A
                            ' value matching none of them passes with no further test.
                            iTwoHalf = GetHalfSurface()
                            ' For OTHER_SURFACE, both the Left3 pair and the Right1 pair must be
                            ' complete.
                            If iTwoHalf = THalfNum.OTHER_SURFACE Then
                                ' The nested test always holds when reached, so a fully blank
                                ' Left3 pair fails on txtLeft3One.
                                If Trim(Me.txtLeft3One.Text) = "" And Trim(Me.txtLeft3Two.Text) = "" Then
                                    Me.tabDParaItem.SelectedTab = Me.tabSurface
                                    If Trim(Me.txtLeft3One.Text) = "" Then
                                        Me.txtLeft3One.Focus()
                                        MessageBox.Show("请输入公路路拱左行车道" & Me.lblLeft3One.Text, "信息")
                                        Return False
                                    End If
                                End If
                                ' A half-filled pair fails on whichever box is blank. For example,
                                ' txtLeft3One "2" with txtLeft3Two " " focuses txtLeft3Two. The
                                ' tab is selected once here and stays selected for the second
                                ' inner check.
                                If Not Trim(Me.txtLeft3One.Text) = "" Or Not Trim(Me.txtLeft3Two.Text) = "" Then
                                    Me.tabDParaItem.SelectedTab = Me.tabSurface
                                    If Trim(Me.txtLeft3One.Text) = "" Then
                                        Me.txtLeft3One.Focus()
                                        MessageBox.Show("请输入公路路拱左行车道" & Me.lblLeft3One.Text, "信息")
                                        Return False
                                    End If
                                    If Trim(Me.txtLeft3Two.Text) = "" Then
                                        Me.txtLeft3Two.Focus()
                                        MessageBox.Show("请输入公路路拱左行车道" & Me.lblLeft3Two.Text, "信息")
                                        Return False
                                    End If
                                End If
                                ' A fully blank Right1 pair fails on txtRight1One; a half-filled
                                ' one is caught by the next block.
                                If Trim(Me.txtRight1One.Text) = "" And Trim(Me.txtRight1Two.Text) = "" Then
                                    Me.tabDParaItem.SelectedTab = Me.tabSurface
                                    Me.txtRight1One.Focus()
                                    MessageBox.Show("请输入公路路拱左行车道" & Me.lblRight1One.Text, "信息")
                                    Return False
                                End If
                                If Not Trim(Me.txtRight1One.Text) = "" Or Not Trim(Me.txtRight1Two.Text) = "" Then
                                    Me.tabDParaItem.SelectedTab = Me.tabSurface
                                    If Trim(Me.txtRight1One.Text) = "" Then
                                        Me.txtRight1One.Focus()
                                        MessageBox.Show("请输入公路路拱左行车道" & Me.lblRight1One.Text, "信息")
                                        Return False
                                    End If
                                    If Trim(Me.txtRight1Two.Text) = "" Then
                                        Me.txtRight1Two.Focus()
                                        MessageBox.Show("请输入公路路拱左行车道" & Me.lblRight1Two.Text, "信息")
                                        Return False
                                    End If
                                End If
                            End If
                            ' For LEFT_SURFACE the Right1 pair is optional, but if either of its
                            ' boxes has text then both must.
                            If iTwoHalf = THalfNum.LEFT_SURFACE Then
                                If Not Trim(Me.txtRight1One.Text) = "" Or Not Trim(Me.txtRight1Two.Text) = "" Then
                                    Me.tabDParaItem.SelectedTab = Me.tabSurface
                                    If Trim(Me.txtRight1One.Text) = "" Then
                                        Me.txtRight1One.Focus()
                                        MessageBox.Show("请输入公路路拱右行车道" & Me.lblRight1One.Text, "信息")
                                        Return False
                                    End If
                                    If Trim(Me.txtRight1Two.Text) = "" Then
                                        Me.txtRight1Two.Focus()
                                        MessageBox.Show("请输入公路路拱右行车道" & Me.lblRight1Two.Text, "信息")
                                        Return False
                                    End If
                                End If
                            End If
                            ' For RIGHT_SURFACE the same all-or-nothing rule applies to the Left3
                            ' pair, and Right1 is not checked.
                            If iTwoHalf = THalfNum.RIGHT_SURFACE Then
                                If Not Trim(Me.txtLeft3One.Text) = "" Or Not Trim(Me.txtLeft3Two.Text) = "" Then
                                    Me.tabDParaItem.SelectedTab = Me.tabSurface
                                    If Trim(Me.txtLeft3One.Text) = "" Then
                                        Me.txtLeft3One.Focus()
                                        MessageBox.Show("请输入公路路拱左行车道" & Me.lblLeft3One.Text, "信息")
                                        Return False
                                    End If
                                    If Trim(Me.txtLeft3Two.Text) = "" Then
                                        Me.txtLeft3Two.Focus()
                                        MessageBox.Show("请输入公路路拱左行车道" & Me.lblLeft3Two.Text, "信息")
                                        Return False
                                    End If
                                End If
                            End If
                        ' Three- and four-surface sections require these boxes in order: the Left1
                        ' pair, txtLeft2One, the Left3 pair, txtMiddleOne (four-surface only), the
                        ' Right1 pair, txtRight2One and the Right3 pair. txtLeft2Two, txtMiddleTwo
                        ' and txtRight2Two are not required here.
                        Case TSurfaceType.THREE_SURFACE, TSurfaceType.FOUR_SURFACE
                            If Trim(Me.txtLeft1One.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtLeft1One.Focus()
                                MessageBox.Show("请输入公路路拱左非机动车道" & Me.lblLeft1One.Text, "信息")
                                Return False
                            End If

                            If Trim(Me.txtLeft1Two.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtLeft1Two.Focus()
                                MessageBox.Show("请输入公路路拱左非机动车道" & Me.lblLeft1Two.Text, "信息")
                                Return False
                            End If

                            If Trim(Me.txtLeft2One.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtLeft2One.Focus()
                                MessageBox.Show("请输入公路路拱左分隔带" & Me.lblLeft2One.Text, "信息")
                                Return False
                            End If

                            If Trim(Me.txtLeft3One.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtLeft3One.Focus()
                                MessageBox.Show("请输入公路路拱左机动车道" & Me.lblLeft3One.Text, "信息")
                                Return False
                            End If
                            If Trim(Me.txtLeft3Two.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtLeft3Two.Focus()
                                MessageBox.Show("请输入公路路拱左机动车道" & Me.lblLeft3Two.Text, "信息")
                                Return False
                            End If
                            ' Only FOUR_SURFACE adds txtMiddleOne to the required set.
                            If intCurrSurfaceType = TSurfaceType.FOUR_SURFACE Then
                                If Trim(Me.txtMiddleOne.Text) = "" Then
                                    Me.tabDParaItem.SelectedTab = Me.tabSurface
                                    Me.txtMiddleOne.Focus()
                                    MessageBox.Show("请输入公路路拱中央分隔带" & Me.lblMiddleOne.Text, "信息")
                                    Return False
                                End If
                            End If

                            If Trim(Me.txtRight1One.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtRight1One.Focus()
                                MessageBox.Show("请输入公路路拱右机动车道" & Me.lblRight1One.Text, "信息")
                                Return False
                            End If
                            If Trim(Me.txtRight1Two.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtRight1Two.Focus()
                                MessageBox.Show("请输入公路路拱右机动车道" & Me.lblRight1Two.Text, "信息")
                                Return False
                            End If

                            If Trim(Me.txtRight2One.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtRight2One.Focus()
                                MessageBox.Show("请输入公路路拱右分隔带" & Me.lblRight2One.Text, "信息")
                                Return False
                            End If
                            If Trim(Me.txtRight3One.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtRight3One.Focus()
                                MessageBox.Show("请输入公路路拱右非机动车道" & Me.lblRight3One.Text, "信息")
                                Return False
                            End If
                            If Trim(Me.txtRight3Two.Text) = "" Then
                                Me.tabDParaItem.SelectedTab = Me.tabSurface
                                Me.txtRight3Two.Focus()
                                MessageBox.Show("请输入公路路拱右非机动车道" & Me.lblRight3Two.Text, "信息")
                                Return False
                            End If
                    End Select
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Reports only whether the structure layer has anything to save. It returns False when all
        ''' twelve slot boxes are blank after trimming and True as soon as any one holds text.
        ''' Completeness and number format are not checked, and no control is touched.
        ''' </summary>
        Private Function IsSaveStructureLayer() As Boolean
            If Trim(Me.txtLSlotToLBaseEdge.Text) = "" And Trim(Me.txtLFirstSlotWidth.Text) = "" And Trim(Me.txtLFirstSlotHeight.Text) = "" And Trim(Me.txtLSecondSlotHeight.Text) = "" And Trim(Me.txtRSlotToRBaseEdge.Text) = "" And Trim(Me.txtRFirstSlotWidth.Text) = "" And Trim(Me.txtRFirstSlotHeight.Text) = "" And Trim(Me.txtRSecondSlotHeight.Text) = "" And Trim(Me.txtLThirdSlotHeight.Text) = "" And Trim(Me.txtRThirdSlotHeight.Text) = "" And Trim(Me.txtLSecondSlotWidth.Text) = "" And Trim(Me.txtRSecondSlotWidth.Text) = "" Then
                Return False
            Else
                Return True
            End If
        End Function

#End Region

#Region "数据表格公共处理(判断是否填充完整并且数据类型的正确性)"
        ''' <summary>
        ''' Returns True when every filled cell in the first pSlopeLevel rows, columns 0 to 3, is
        ''' numeric, or when HaveSideSlope rejects the level. Blank and DBNull cells pass here and
        ''' are left to JudgeDgdIsNull. The sense is opposite to JudgeDgdIsNull, where True means a
        ''' problem was found.
        ''' </summary>
        Private Function JudgeDgdIsRight(ByVal pSlopeLevel As String, ByRef pDataGrid As LanviRioComponent.MyDataGrid, ByRef pRow As Integer, ByRef pColumn As Integer) As Boolean
            Dim pDataGridColumnStyle As DataGridColumnStyle
            Dim i As Integer
            Dim j As Integer
            Try
                If HaveSideSlope(pSlopeLevel) Then

                    ' Commits the edit in progress in the current cell, with shouldAbort False
                    ' keeping the typed value. Without this, the scan would read the last stored
                    ' value instead of what the user just typed.
                    pDataGridColumnStyle = pDataGrid.TableStyles(0).GridColumnStyles(pDataGrid.CurrentCell.ColumnNumber)
                    pDataGrid.EndEdit(pDataGridColumnStyle, pDataGrid.CurrentCell.RowNumber, False)
                    pDataGrid.Refresh()

                    ' Scans row by row, left to right, so the first bad cell reported is the
                    ' topmost, then leftmost. The row count comes from pSlopeLevel through CInt,
                    ' not from the grid.
                    For i = 0 To CInt(pSlopeLevel) - 1
                        For j = 0 To 3
                            If Not IsDBNull(pDataGrid.Item(i, j)) Then
                                ' IsNumeric rejects text such as "1:1.5" and accepts "1.5". The
                                ' Trim test then keeps space-only text from being treated as bad.
                                If Not IsNumeric(pDataGrid.Item(i, j)) Then
                                    If Trim(pDataGrid.Item(i, j)) <> "" Then
                                        ' The bad value is wiped before focus returns to the grid,
                                        ' and its position goes back through pRow and pColumn.
                                        ' Unlike JudgeDgdIsNull, this neither switches tabs nor
                                        ' sets the current cell.
                                        pDataGrid.Item(i, j) = ""
                                        pDataGrid.Focus()
                                        pRow = i
                                        pColumn = j
                                        Return False
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If
                ' If anything above throws, the empty Catch lets the function end without a
                ' Return. It then yields False, with pRow and pColumn left as the caller passed
                ' them.
                Return True
            Catch
            End Try
        End Function

        ''' <summary>
        ''' Returns True when a required cell is blank. It first brings the side-slope tab forward,
        ''' focuses the grid, makes that cell current and puts its position in pRow and pColumn. It
        ''' returns False when no required cell is blank or HaveSideSlope rejects the level. Which
        ''' blanks are allowed depends on the row and on pFillDigType, and cell values are never
        ''' changed.
        ''' </summary>
        Private Function JudgeDgdIsNull(ByVal pSlopeLevel As String, ByRef pDataGrid As LanviRioComponent.MyDataGrid, ByVal pFillDigType As FillDigType, ByRef pRow As Integer, ByRef pColumn As Integer) As Boolean
            Dim pDataGridColumnStyle As DataGridColumnStyle
            Dim i As Integer
            Dim bResult As Boolean
            Dim j As Integer
            If HaveSideSlope(pSlopeLevel) Then
                ' Commits the pending edit the same way as JudgeDgdIsRight. There is no Try here,
                ' so errors reach the caller.
                pDataGridColumnStyle = pDataGrid.TableStyles(0).GridColumnStyles(pDataGrid.CurrentCell.ColumnNumber)
                pDataGrid.EndEdit(pDataGridColumnStyle, pDataGrid.CurrentCell.RowNumber, False)
                pDataGrid.Refresh()
                For i = 0 To CInt(pSlopeLevel) - 1
                    For j = 0 To 3
                        ' A cell counts as blank when it is DBNull or trims to empty, so "0" is
                        ' not blank.
                        If IsDBNull(pDataGrid.Item(i, j)) Then
                            bResult = True
                        ElseIf Trim(pDataGrid.Item(i, j)) = "" Then
                            bResult = True
                        Else
                            bResult = False
                        End If
                        If bResult Then
                            Select Case pFillDigType
                                ' For fill slopes at level 1, columns 0, 1 and 3 may stay empty,
                                ' so only column 2 is reported.
                                Case FillDigType.FillType
                                    If CInt(pSlopeLevel) = 1 Then
                                        If j <> 0 And j <> 1 And j <> 3 Then
                                            Me.tabDParaItem.SelectedTab = Me.tabSideSlope
                                            pDataGrid.Focus()
                                            pDataGrid.CurrentCell = New DataGridCell(i, j)
                                            pRow = i
                                            pColumn = j
                                            Return True
                                        End If
                                    Else
                                        ' With several rows, the first row may leave columns 0 and
                                        ' 1 empty, the last row may leave column 3 empty, and
                                        ' middle rows need all four. For example, at level 3 a
                                        ' blank at row 0 column 1 passes, but one at row 1 column
                                        ' 1 is reported as (1, 1).
                                        If i = 0 Then
                                            If j <> 0 And j <> 1 Then
                                                Me.tabDParaItem.SelectedTab = Me.tabSideSlope
                                                pDataGrid.Focus()
                                                pDataGrid.CurrentCell = New DataGridCell(i, j)
                                                pRow = i
                                                pColumn = j
                                                Return True
                                            End If
                                        ElseIf i = CType(pDataGrid.DataSource, DataTable).Rows.Count - 1 Then
                                            If j <> 3 Then
                                                Me.tabDParaItem.SelectedTab = Me.tabSideSlope
                                                pDataGrid.Focus()
                                                pDataGrid.CurrentCell = New DataGridCell(i, j)
                                                pRow = i
                                                pColumn = j
                                                Return True
                                            End If
                                        Else
                                            Me.tabDParaItem.SelectedTab = Me.tabSideSlope
                                            pDataGrid.Focus()
                                            pDataGrid.CurrentCell = New DataGridCell(i, j)
                                            pRow = i
                                            pColumn = j
                                            Return True
                                        End If
                                    End If
                                ' For dig slopes, only column 3 of the DataTable's last row may be
                                ' empty, and every other scanned cell is required. A one-row table
                                ' is its own last row, so its column 3 may be blank.
                                Case FillDigType.DigType
                                    If i = CType(pDataGrid.DataSource, DataTable).Rows.Count - 1 Then
                                        If j <> 3 Then
                                            Me.tabDParaItem.SelectedTab = Me.tabSideSlope
                                            pDataGrid.Focus()
                                            pDataGrid.CurrentCell = New DataGridCell(i, j)
                                            pRow = i
                                            pColumn = j
                                            Return True
                                        End If
                                    Else
                                        Me.tabDParaItem.SelectedTab = Me.tabSideSlope
                                        pDataGrid.Focus()
                                        pDataGrid.CurrentCell = New DataGridCell(i, j)
                                        pRow = i
                                        pColumn = j
                                        Return True
                                    End If
                            End Select
                        End If
                    Next
                Next
            End If

            ' Reached when the scan finds no required blank, when HaveSideSlope rejects the level,
            ' or when pFillDigType is neither FillType nor DigType.
            Return False
        End Function

#End Region

    End Class

End Namespace
