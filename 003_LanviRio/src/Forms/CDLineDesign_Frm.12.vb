' Code behind a user control for editing cross-section design parameters. Selecting a tab records
' the current parameter type in intCurrDesParaType, resizes the side-slope grids and locks or
' unlocks editing by project type. The DataGrid styles map columns to the field names that
' InitialPoints writes into dtbTra and dtbDes, which it refills from objCurrPeg's ground or design
' line. BindPointToPalette turns the same peg lines into transect lines for the ucPaint or ucWall
' canvas. AddTraPoint appends a ground point to the peg, then calls InitialPoints and reselects
' the grid row, so the table always follows the peg's array. Option Compare Text makes the string
' Select Case and = tests below case-insensitive.
Option Compare Text
Imports LanviRio.Common
Imports LanviRio.Entity
Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl


#Region "载入事件"
    '点击页标签时，设置当前设定类型
    Private Sub tabDParaItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDParaItem.Click
        ' Exceptions are swallowed. If resizing fails, intCurrDesParaType has already changed but
        ' the button-state update below is skipped.
        Try
            Dim intDrawWidth As Integer
            ' Tab names not listed here leave intCurrDesParaType at its previous value.
            Select Case tabDParaItem.SelectedTab.Name
                Case "tabSurface"
                    intCurrDesParaType = TDesParaType.DES_SURFACE
                Case "tabSideSlope"
                    intCurrDesParaType = TDesParaType.DES_SIDESLOPE
                    '边坡设置时同时切换所有的表的列宽
                    intDrawWidth = (dgdLeftFill.Width - dgdLeftFill.RowHeaderWidth - 12) \ 4  '12表示垂直滚动条的宽度
                    ' All four grids take the width computed from dgdLeftFill, so they are assumed
                    ' to be the same size. For example, Width 420 and RowHeaderWidth 40 give
                    ' (420-40-12)\4 = 92 pixels per column, and integer division drops the
                    ' remainder.
                    Call SetDgdWidth(dgdLeftFill, intDrawWidth)
                    Call SetDgdWidth(dgdLeftDig, intDrawWidth)
                    Call SetDgdWidth(dgdRightFill, intDrawWidth)
                    Call SetDgdWidth(dgdRightDig, intDrawWidth)
                    ' The fill grid gets half of the group box height left after both panels, e.g.
                    ' (400-30-30)/2 = 170. "/" yields a Double, which is rounded to the nearest
                    ' even integer when assigned to Height.
                    dgdLeftFill.Height = (gbLSideSlope.Height - pnlLeftSlopeFill.Height - pnlLeftSlopeDig.Height) / 2
                    dgdRightFill.Height = (gbRSideSlope.Height - pnlRightSlopeFill.Height - pnlRightSlopeDig.Height) / 2
                Case "tabStructureLayer"
                    intCurrDesParaType = TDesParaType.DES_STRUCTURELAYER
                Case "tabDrain"
                    intCurrDesParaType = TDesParaType.DES_DRAIN
                Case "tabCatchWater"
                    intCurrDesParaType = TDesParaType.DES_CATCHWATER
                Case "tabSideChimb"
                    intCurrDesParaType = TDesParaType.DES_SIDECHIMB
                Case "tabKeepOutWall"
                    intCurrDesParaType = TDesParaType.DES_KEEPOUTDUSTWALL
            End Select
            '如果是选择的为标准层，并且工程类型为铁路，则所有项均不可编辑
            If tabDParaItem.SelectedTab.Name = "tabStructureLayer" Then
                ' Only RAILROAD and ROAD are handled. Any other contract type leaves the tab's
                ' enabled state and the buttons as they were.
                Select Case intCurrContractType
                    Case TProjectType.RAILROAD
                        tabStructureLayer.Enabled = False
                        Call SetButtonState(False)
                    Case TProjectType.ROAD
                        tabStructureLayer.Enabled = True
                        Call SetButtonState(True)
                End Select
            Else
                ' Leaving the structure-layer tab re-enables the buttons. tabStructureLayer itself
                ' stays disabled until it is selected again under a road project.
                Call SetButtonState(True)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every repaint of tabSurface, not once per selection, so SetRoadSurfaceInput is
    ''' called repeatedly. String.Equals is ordinal and is not affected by Option Compare Text.
    ''' </summary>
    Private Sub tabSurface_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles tabSurface.Paint
        If tabDParaItem.SelectedTab.Text.Trim.Equals("路拱") Then
            Call SetRoadSurfaceInput(intCurrContractType)
        End If
    End Sub
#End Region
#Region "设置DataGrid样式"
    '设置宽度
    Private Sub SetDgdWidth(ByRef pDataGrid As NorvoVel.LanviRioComponent.MyDataGrid, ByVal pWidth As Integer)
        ' Columns are found by the mapping names "0" to "3" that the four-column SetDgdStyle
        ' creates. A grid without that style throws, the error is swallowed and its widths are
        ' left unchanged.
        Try
            pDataGrid.TableStyles(0).GridColumnStyles("0").Width = pWidth
            pDataGrid.TableStyles(0).GridColumnStyles("1").Width = pWidth
            pDataGrid.TableStyles(0).GridColumnStyles("2").Width = pWidth
            pDataGrid.TableStyles(0).GridColumnStyles("3").Width = pWidth
        Catch ex As Exception
        End Try
    End Sub
    '设置表格的样式
    Private Sub SetDgdStyle(ByRef pDataGrid As NorvoVel.LanviRioComponent.MyDataGrid, ByVal pHeaderText() As String, ByVal pWidth As Integer)
        ' pHeaderText needs at least four entries, or an index error is thrown here with no
        ' handler. Setting NullText to "" makes DBNull cells show as blank.
        Dim ts As DataGridTableStyle
        Dim cs0 As New DataGridTextBoxColumn
        Dim cs1 As New DataGridTextBoxColumn
        Dim cs2 As New DataGridTextBoxColumn
        Dim cs3 As New DataGridTextBoxColumn
        ts = New DataGridTableStyle
        With cs0
            .MappingName = "0"
            .HeaderText = pHeaderText(0)
            .Width = pWidth
            .NullText = ""
        End With
        With cs1
            .MappingName = "1"
            .HeaderText = pHeaderText(1)
            .Width = pWidth
            .NullText = ""
        End With
        With cs2
            .MappingName = "2"
            .HeaderText = pHeaderText(2)
            .Width = pWidth
            .NullText = ""
        End With
        With cs3
            .MappingName = "3"
            .HeaderText = pHeaderText(3)
            .Width = pWidth
            .NullText = ""
        End With
        ts.GridColumnStyles.AddRange( _
            New DataGridColumnStyle() _
                {cs0, cs1, cs2, cs3})
        ts.AllowSorting = False
        pDataGrid.CaptionVisible = False  '不显示表题
        pDataGrid.RowHeadersVisible = True  '显示行标题
        pDataGrid.TableStyles.Add(ts)
    End Sub

    ''' <summary>
    ''' The six-column overload is applied to both point grids. Its optional pIsReadOnly stays
    ''' False, so the style and the grid both accept edits.
    ''' </summary>
    Private Sub InitialDgdStyle()
        Call SetGLineDgdBK()
        Call SetDgdStyle(dgGLinePoints)
        dgGLinePoints.ReadOnly = False
        Call SetDgdStyle(dgDLinePoints)
        dgDLinePoints.ReadOnly = False
    End Sub
    '设置表格的样式
    Private Sub SetDgdStyle(ByRef pDataGrid As NorvoVel.LanviRioComponent.MyDataGrid, Optional ByVal pIsReadOnly As Boolean = False)
        ' The mapping names must match the column names InitialPoints fills in dtbTra and dtbDes.
        ' Renaming one side without the other leaves the grid column unbound.
        Dim ts As DataGridTableStyle
        Dim cs0 As New DataGridTextBoxColumn
        Dim cs1 As New DataGridTextBoxColumn
        Dim cs2 As New DataGridTextBoxColumn
        Dim cs3 As New DataGridTextBoxColumn
        Dim cs4 As New DataGridTextBoxColumn
        Dim cs5 As New DataGridTextBoxColumn
        ts = New DataGridTableStyle
        With cs0
            .MappingName = "pointno"
            .HeaderText = "点号"
            .Width = SLOPE_MAXLEVEL
        End With
        With cs1
            .MappingName = "widthtozero"
            .HeaderText = "  平距"
            .Width = 70
        End With
        With cs2
            .MappingName = "abheight"
            .HeaderText = "  高程"
            .Width = 70
        End With
        With cs3
            .MappingName = "heighttozero"
            .HeaderText = "  高差"
            .Width = 70
        End With
        With cs4
            .MappingName = "widthtopre"
            .HeaderText = "相对平距"
            .Width = 70
        End With
        With cs5
            .MappingName = "heighttopre"
            .HeaderText = "相对高差"
            .Width = 70
        End With
        ts.GridColumnStyles.AddRange( _
            New DataGridColumnStyle() _
                {cs0, cs1, cs2, cs3, cs4, cs5})
        ' Setting RowHeaderWidth to 0 leaves the whole width to the six columns.
        ts.RowHeaderWidth = 0
        pDataGrid.TableStyles.Add(ts)

        ' ts is the same object now held in pDataGrid.TableStyles, so these settings still reach
        ' the grid after Add.
        ts.AllowSorting = False
        ts.ReadOnly = pIsReadOnly
    End Sub

#End Region
#Region "初始化数据、点"
    '点击DataGrid时的数据初始化
    Private Sub InitialPoints(ByVal pClickDgdType As TClickDgdType)
        ' Clears and rebuilds one table from objCurrPeg, keeping row i aligned with point i of the
        ' line array so that grid edits can be mapped back by index.
        Dim drDataRow As DataRow
        Dim i As Integer
        Select Case pClickDgdType
            Case TClickDgdType.GPOINTS_DGD
                ' With no ground line, the method exits after clearing, and dtbTra is left with no
                ' rows.
                ' The table handlers are detached while rows are cleared and refilled, so the
                ' rebuild does not fire them. They are attached again after the loop.
                Call ReMoveDtbTraHandler()
                Call ReMoveDtbTraHandler()
                dtbTra.Rows.Clear()
                If objCurrPeg.TraLine Is Nothing Then
                    Call AddDtbTraHandler()
                    Exit Sub
                End If
                ' 重填期间解除表格绑定(逐行通知时 Mono 的 DataGrid 会卡住当前单元格)
                dgGLinePoints.DataSource = Nothing

                With objCurrPeg.TraLine
                    ' A line object with no point array leaves the table empty but still rebinds
                    ' the grid and reattaches the handlers.
                    If .TraPoints IsNot Nothing Then
                        For i = 0 To UBound(.TraPoints)
                            drDataRow = dtbTra.NewRow
                            drDataRow.Item("pointno") = .TraPoints(i).PointNo
                            ' Numeric fields go through GetShowStr for display, while pointno is
                            ' stored as it is.
                            drDataRow.Item("widthtozero") = GetShowStr(.TraPoints(i).WidthToZero)
                            drDataRow.Item("abheight") = GetShowStr(.TraPoints(i).AbHeight)
                            drDataRow.Item("heighttozero") = GetShowStr(.TraPoints(i).HeightToZero)
                            drDataRow.Item("widthtopre") = GetShowStr(.TraPoints(i).WidthToPre)
                            drDataRow.Item("heighttopre") = GetShowStr(.TraPoints(i).HeightToPre)
                            dtbTra.Rows.Add(drDataRow)
                        Next
                    End If
                End With
                dgGLinePoints.DataSource = dtbTra
                Call AddDtbTraHandler()
            ' Mirrors the ground-line branch for the design line, dtbDes and dgDLinePoints.
            Case TClickDgdType.DPOINTS_DGD
                Call ReMoveDtbDesHandler()
                Call ReMoveDtbDesHandler()
                dtbDes.Rows.Clear()
                If objCurrPeg.DesLine Is Nothing Then
                    Call AddDtbDesHandler()
                    Exit Sub
                End If
                ' 重填期间解除表格绑定(逐行通知时 Mono 的 DataGrid 会卡住当前单元格)
                dgDLinePoints.DataSource = Nothing
                With objCurrPeg.DesLine
                    If .DesPoints IsNot Nothing Then
                        For i = 0 To UBound(.DesPoints)
                            drDataRow = dtbDes.NewRow
                            drDataRow.Item("pointno") = .DesPoints(i).PointNo
                            drDataRow.Item("widthtozero") = GetShowStr(.DesPoints(i).WidthToZero)
                            drDataRow.Item("abheight") = GetShowStr(.DesPoints(i).AbHeight)
                            drDataRow.Item("heighttozero") = GetShowStr(.DesPoints(i).HeightToZero)
                            drDataRow.Item("widthtopre") = GetShowStr(.DesPoints(i).WidthToPre)
                            drDataRow.Item("heighttopre") = GetShowStr(.DesPoints(i).HeightToPre)
                            dtbDes.Rows.Add(drDataRow)
                        Next
                    End If
                End With
                dgDLinePoints.DataSource = dtbDes
                Call AddDtbDesHandler()
            ' Other grid types leave both tables untouched.
            Case Else
                '暂时不做处理
        End Select
    End Sub
    '绑定到画板
    Private Sub BindPointToPalette(ByVal pDesPoints() As CDesPoint)
        ' Draws a single retaining-wall line on ucWall with height 0 for both the canvas and the
        ' point conversion. Nothing in the canvas is cleared if pDesPoints is Nothing.
        Dim i As Integer
        Dim visPen As New Pen(Color.White, 1)
        Dim paintLines() As NorvoVel.LanviRioComponent.CDataType.TTransectLine
        Try
            If pDesPoints Is Nothing Then Exit Sub
            Call ucWall.ClearTransectLines()
            ucWall.TraHeight = 0.0
            ' ReDim Preserve on an unallocated array simply creates a one-element array.
            ReDim Preserve paintLines(0)
            paintLines(0).OfPegID = objCurrPeg.PegID
            paintLines(0).LineID = CLineNo.LINE_DES
            paintLines(0).Points = CCommon.PointsToPaint(pDesPoints, 0.0)
            paintLines(0).LineName = "挡土墙"

            For i = 0 To UBound(paintLines(0).Points)
                ' Each point gets its own cloned pen, so disposing visPen in Finally leaves the
                ' canvas pens usable.
                paintLines(0).Points(i).DrawPen = visPen.Clone
                paintLines(0).Points(i).Modifiable = True
                paintLines(0).Points(i).OfLineName = "挡土墙"   '与线名同名
            Next

            ucWall.TransectLines = paintLines
            ucWall.CurLineNo = CLineNo.LINE_DES
            ucWall.Refresh(True)
        Catch ex As Exception
        Finally
            visPen.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Builds up to five lines in a fixed order: ground, road crown, design, left wall, right wall.
    ''' All are offset by the peg's TraHeight.
    ''' </summary>
    Private Sub BindPointToPalette(Optional ByVal pIsRefresh As Boolean = False)
        Dim i, n As Integer
        Dim graPen As New Pen(Color.Red, 1)
        Dim visPen As New Pen(Color.White, 1)
        Dim invPen As New Pen(ucPaint.BackColor, 1)
        Dim paintLines() As NorvoVel.LanviRioComponent.CDataType.TTransectLine
        Try
            ' Without ground points the method returns before clearing ucPaint, so the previous
            ' drawing stays on screen.
            If objCurrPeg.TraLine Is Nothing Then Exit Sub
            If objCurrPeg.TraLine.TraPoints Is Nothing Then Exit Sub

            Call ucPaint.ClearTransectLines()
            ucPaint.TraHeight = objCurrPeg.TraHeight
            '地面线
            If objCurrPeg.TraLine.TraPoints IsNot Nothing Then
                ReDim Preserve paintLines(0)
                With paintLines(0)
                    .OfPegID = objCurrPeg.PegID
                    .LineID = 0
                    .Points = CCommon.PointsToPaint(objCurrPeg.TraLine.TraPoints, objCurrPeg.TraHeight)
                    .LineName = "地面线"
                    For i = 0 To UBound(.Points)
                        .Points(i).DrawPen = graPen.Clone
                        .Points(i).Modifiable = True
                        .Points(i).OfLineName = "地面线"
                        ' The loop indexes .Points and TraPoints with the same i. LExtended dashes
                        ' the pen of point i, and RExtended dashes the pen of the previous point
                        ' (i-1).
                        If objCurrPeg.TraLine.TraPoints(i).LExtended Then
                            .Points(i).DrawPen.DashStyle = Drawing2D.DashStyle.DashDot
                        End If
                        If objCurrPeg.TraLine.TraPoints(i).RExtended Then
                            .Points(i - 1).DrawPen.DashStyle = Drawing2D.DashStyle.DashDot
                        End If
                    Next
                End With
            End If

            '路拱形状
            If objCurrPeg.SurfaceLine IsNot Nothing AndAlso objCurrPeg.SurfaceLine.DesPoints IsNot Nothing Then
                ' Appends at the next free index: n is 0 for an empty array, otherwise UBound+1.
                If paintLines Is Nothing Then
                    n = 0
                Else
                    n = UBound(paintLines) + 1
                End If
                ReDim Preserve paintLines(n)
                With paintLines(UBound(paintLines))
                    .OfPegID = objCurrPeg.PegID
                    .LineID = CLineNo.LINE_SURFACE
                    .LineName = "路拱"
                    .Points = CCommon.PointsToPaint(objCurrPeg.SurfaceLine.DesPoints, objCurrPeg.TraHeight)
                    For i = 0 To UBound(.Points)
                        .Points(i).OfLineName = "路拱"
                        .Points(i).DrawPen = visPen.Clone
                        .Points(i).Modifiable = True
                    Next
                End With
            End If

            '设计线
            If objCurrPeg.DesLine IsNot Nothing AndAlso objCurrPeg.DesLine.DesPoints IsNot Nothing Then
                If paintLines Is Nothing Then
                    n = 0
                Else
                    n = UBound(paintLines) + 1
                End If
                ReDim Preserve paintLines(n)
                With paintLines(UBound(paintLines))
                    .OfPegID = objCurrPeg.PegID
                    .LineID = CLineNo.LINE_DES
                    .Points = CCommon.PointsToPaint(objCurrPeg.DesLine.DesPoints, objCurrPeg.TraHeight)
                    .LineName = "设计线"
                    For i = 0 To UBound(.Points)
                        ' Compartment points are hidden twice over: they are flagged UnVisible and
                        ' drawn with a pen in the canvas background colour.
                        If objCurrPeg.DesLine.DesPoints(i).IsCompart Then
                            .Points(i).UnVisible = True
                            .Points(i).DrawPen = invPen.Clone
                        Else
                            .Points(i).DrawPen = visPen.Clone
                        End If
                        .Points(i).OfLineName = "设计线"
                        .Points(i).Modifiable = True
                    Next
                End With
            End If

            '左侧挡土墙线
            If objCurrPeg.LeftWallLine IsNot Nothing AndAlso objCurrPeg.LeftWallLine.DesPoints IsNot Nothing Then
                ' Takes UBound(paintLines) directly, relying on the ground line above having
                ' already allocated the array.
                ReDim Preserve paintLines(UBound(paintLines) + 1)
                With paintLines(UBound(paintLines))
                    .OfPegID = objCurrPeg.PegID
                    .LineID = CLineNo.LINE_LEFTWALL
                    .Points = CCommon.PointsToPaint(objCurrPeg.LeftWallLine.DesPoints, objCurrPeg.TraHeight)
                    .LineName = "左挡土墙"
                    For i = 0 To UBound(.Points)
                        .Points(i).DrawPen = visPen.Clone
                        .Points(i).Modifiable = True
                        .Points(i).OfLineName = "左挡土墙"
                    Next
                End With
            End If
            '右侧挡土墙线
            If objCurrPeg.RightWallLine IsNot Nothing AndAlso objCurrPeg.RightWallLine.DesPoints IsNot Nothing Then
                ReDim Preserve paintLines(UBound(paintLines) + 1)
                With paintLines(UBound(paintLines))
                    .OfPegID = objCurrPeg.PegID
                    .LineID = CLineNo.LINE_RIGHTWALL
                    .Points = CCommon.PointsToPaint(objCurrPeg.RightWallLine.DesPoints, objCurrPeg.TraHeight)
                    .LineName = "右挡土墙"
                    For i = 0 To UBound(.Points)
                        .Points(i).DrawPen = visPen.Clone
                        .Points(i).Modifiable = True
                        .Points(i).OfLineName = "右挡土墙"
                    Next
                End With
            End If

            ucPaint.TransectLines = paintLines
            ' Making the design line current directs canvas edits to it instead of the ground
            ' line.
            ucPaint.CurLineNo = CLineNo.LINE_DES
            ucPaint.Refresh(pIsRefresh)

        Catch ex As Exception
        Finally
            graPen.Dispose()
            visPen.Dispose()
            invPen.Dispose()
        End Try
    End Sub
#End Region
#Region "增加数据点、删除数据点"
    ''' <summary>
    ''' Appends a ground point at the end of the current peg's ground line. For example, with three
    ''' points (UBound 2) the new point gets index 3 and PointNo 3. If TraLine is Nothing the
    ''' exception is swallowed and nothing is added.
    ''' </summary>
    Private Sub AddTraPoint(ByVal pX As Double, ByVal pY As Double)
        Try
            Dim i As Integer
            With objCurrPeg.TraLine
                If IsNothing(.TraPoints) Then
                    i = 0
                Else
                    i = UBound(.TraPoints) + 1
                End If
                ReDim Preserve .TraPoints(i)
                .TraPoints(i) = New CTraPoint
                .TraPoints(i).Pegid = objCurrPeg.PegID
                .TraPoints(i).LineNo = 0
                .TraPoints(i).PointNo = i
                .TraPoints(i).WidthToZero = pX
                .TraPoints(i).AbHeight = pY
                '更新此断面
                Call CCommon.RefreshLinePoints(.TraPoints, objCurrPeg.TraHeight, THeightMode.HEIGHT_AB)
                ' Passes the last array element, which is the point just appended.
                .AddTraPoint(.TraPoints(UBound(.TraPoints)))
                ' The row index below is correct only when ClickDgdType is GPOINTS_DGD, because
                ' only then is dtbTra rebuilt with the new point.
                Call InitialPoints(ClickDgdType)  '重新形成datatable
                ' Writes the index into column 0 (point number) of the last grid row.
                dgGLinePoints.Item(dtbTra.Rows.Count - 1, 0) = i
                ' Selects the new last row; intGRowNum keeps the same index for later edits.
                dgGLinePoints.CurrentRowIndex = dtbTra.Rows.Count - 1
                intGRowNum = dtbTra.Rows.Count - 1
            End With
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
End Namespace
