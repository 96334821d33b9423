' Lays out cross-section transects onto pages and draws them on screen or for printing.
' LocateTransectToScreen runs first. It walks Transects_A, sizes each transect and stacks them
' upward from the bottom of the valid drawing area. When a column fills it opens a new column to
' the right, and when a transect cannot fit it opens a new page. The result goes into
' TransectPage, where each placed entry records its border, column, page and drawing zero.
' DrawingStart then renders one page from TransectPage: DrawingTransect draws the grid, lines,
' elevation marks, text and optional point tables, and DrawingPageFrame draws the frame on top.
' Screen output scales by the zoom factor, while print output uses a 0.254 factor, thinner pens
' and a 5-unit shift.
Imports System.Drawing.Drawing2D

Namespace LanviRioComponent
Partial Public Class ucDrawingOutput
    Inherits UserControl

#Region "参数定义"

#Region "文件私有"
    '当前页的画框绘制方式
    Private CurPageFrameStyle_A As CDataType.TDrawStyle
    '表的信息
    '是否画网格
    Private isDrawingGrid_A As Boolean
    ''' <summary>
    ''' When False, LocateTransectToScreen trims 5 from the 25-unit text strip reserved under each
    ''' transect.
    ''' </summary>
    Private isDrawH1Text_A As Boolean
    ''' <summary>
    ''' Same rule as isDrawH1Text_A: False removes another 5, so the strip is 25, 20 or 15 units
    ''' depending on the two flags.
    ''' </summary>
    Private isDrawTWAreaText_A As Boolean
    ''' <summary>
    ''' When True, the first transect on a page is moved left by the gap between its MaxMinusX and
    ''' DesMaxMinusX instead of starting at the left edge of the drawing area.
    ''' </summary>
    Private isOvertop_A As Boolean
    ''' <summary>
    ''' Gates the elevation triangles that DrawingTransect places on each transect's vertical axis.
    ''' </summary>
    Private isDrawHeightTriagnel As Boolean


#End Region

#Region "输出定义"
    '传统模式线宽
    Public TraPrintWidth As Single
    '上一个设计线宽度
    Public PrePrintWidth As Single
    '当前设计线宽度
    Public CurPrintWidth As Single
    '输出总设计线宽度
    Public DesPrintWidth As Single
#End Region

#End Region

#Region "输入属性定义"

    ''' <summary>
    ''' When True, each transect's bound is made wider than the drawing area, so layout gives every
    ''' transect its own page, and DrawPointsTable runs for each transect.
    ''' </summary>
    Public HaveTransectTable As Boolean  '是否绘制桩号表格
    ''' <summary>
    ''' Copy of ValidBound_A taken at the start of every DrawGrid call; all grid lines are computed
    ''' from it.
    ''' </summary>
    Private GriddrawBound As RectangleF
    Private Const WidthExtend As Single = 500
    Private Const MaxTextHeight As Single = 25 '最大文本高度

    ''' <summary>
    ''' Height of the text strip below each transect, recomputed at the start of
    ''' LocateTransectToScreen before being scaled into TextInfoHeight.
    ''' </summary>
    Private TextInfoExtend As Single '文本信息高度
    ''' <summary>
    ''' Replaced with a new TFrameOfDWG each time DrawingPageFrame runs, before the chosen frame
    ''' routine draws.
    ''' </summary>
    Private DwgFram As TFrameOfDWG

    '页码

    Protected Function LocateTransectToScreen(Optional ByVal pSpaceH As Single = 0, Optional ByVal pSpaceV As Single = 0) As Boolean
        '断面定位方法(支持断面跨页)
        Dim i As Integer
        ' Returns False only when Transects_A is Nothing; otherwise, because of On Error Resume
        ' Next below, a failing step is skipped and True is still returned. Transects are placed
        ' in input order, each at the bottom of the current column, with later ones stacked
        ' upward. In this method CurMaxRow is the page index and CurMaxCol is the slot index
        ' within that page's Transects array.
        Dim NewBound As CDataType.TTranRectangleF
        ' CurMaxCol starts at -1 so the first ReDim on a page creates slot 0; every page break
        ' resets it to -1.
        Dim CurMaxRow As Integer = 0, CurMaxCol As Integer = -1
        Dim CurLookZero As Integer
        ' CurRow counts transects placed in the current column; 0 after a column shift sends the
        ' retried transect to the bottom-of-column branch.
        Dim CurRow As Integer = 0
        Dim CurTra As CDataType.TTransectOut
        ' Col is the column number within the page, stored in OfCol and used by AlignTransect; it
        ' starts at 0 and grows each time the drawing area is narrowed for a new column.
        Dim Col As Integer
        Dim mmpercm As Single
        Dim Space As Single, VSpace As Single

        On Error Resume Next
        ' Clears any earlier layout so a rerun starts again from page 0.
        TransectPage = Nothing
        If Me.Transects_A Is Nothing Then Return False

        mmpercm = 3.937008

        ' Gaps come in the caller's units and are converted with the drawing scale and mmpercm;
        ' for example pSpaceH = 10 with DrawingScale_A = 100 gives Space = 10 / 100 * 3.937008 ≈
        ' 0.394.
        Space = pSpaceH / DrawingScale_A * mmpercm
        VSpace = pSpaceV / DrawingScale_A * mmpercm

        TextInfoExtend = 25
        If Me.isDrawH1Text_A = False Then TextInfoExtend -= 5
        If Me.isDrawTWAreaText_A = False Then TextInfoExtend -= 5

        ' Called before the first page and again after every page break, since the column logic
        ' below narrows ValidDrawBound.X and Width in place.
        Me.GetValidDrawBound(Me.CurPageFrameStyle_A)

        ' Creates page 0 with no transects; a page whose Transects is Nothing is treated as empty
        ' by the first branch below.
        ReDim Preserve TransectPage(CurMaxRow)
        For i = 0 To Transects_A.GetUpperBound(0)
            ' The progress bar advances once per pass, including the retries made by i -= 1, and
            ' once more after each alignment.
            Me.objProcess.Value += 1

            NewBound = Me.GetTransectRectangleWH(Transects_A(i).Transects, False, 500, 2000)

            ' Example: a 20-unit strip at CurZoomScale_A 1.5 gives 20 * 3.937008 * 1.5 ≈ 118.1,
            ' which is added to the bound height so the text sits inside the transect's border.
            Me.Transects_A(i).TextInfoHeight = Me.TextInfoExtend * mmpercm * Me.CurZoomScale_A
            NewBound.Bound.Height = NewBound.Bound.Height + Me.Transects_A(i).TextInfoHeight
            ' The extra 50 makes every later width test fail, which is what forces one transect
            ' per page when tables are drawn.
            If HaveTransectTable Then
                NewBound.Bound.Width = Me.ValidDrawBound.Width + 50
            End If

            ' First transect on an empty page: it is always placed, at the left edge plus Space,
            ' with its bottom at the bottom of the drawing area less VSpace.
            If TransectPage(CurMaxRow).Transects Is Nothing Then
                CurMaxCol += 1
                ReDim Preserve TransectPage(CurMaxRow).Transects(CurMaxCol)
                If isOvertop_A = False Then
                    NewBound.Bound.X = Me.ValidDrawBound.X + Space
                Else
                    NewBound.Bound.X = Me.ValidDrawBound.X - Math.Abs(NewBound.MaxMinusX - NewBound.DesMaxMinusX) + Space
                End If
                ' Example: ValidDrawBound.Y 0, Height 1000, bound height 300 and VSpace 0 give Y =
                ' 700, so the transect fills 700 to 1000.
                NewBound.Bound.Y = Me.ValidDrawBound.Y + Me.ValidDrawBound.Height - NewBound.Bound.Height - VSpace

                Me.TransectPage(CurMaxRow).Transects(CurMaxCol) = Me.Transects_A(i)
                Me.TransectPage(CurMaxRow).Transects(CurMaxCol).Border = NewBound
                Me.TransectPage(CurMaxRow).Transects(CurMaxCol).OfCol = Col
                Me.TransectPage(CurMaxRow).Transects(CurMaxCol).OfPage = CurMaxRow
                ' DrawZero is the transect's origin inside its border; DrawZeroForDWG keeps the
                ' same X but measures Y from the page bottom, so a page height of 1100 and
                ' DrawZero.Y of 760 give 340.
                Me.TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZero = Me.GetDrawingZero(TransectPage(CurMaxRow).Transects(CurMaxCol))

                Me.TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZeroForDWG.X = TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZero.X
                Me.TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZeroForDWG.Y = Me.CurPageBound.Height - TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZero.Y
                CurRow += 1

                ' Overflowing in both directions, with transects still to come, starts a new page
                ' and resets the column state and the bound. The next transect then begins that page.
                If i < Transects_A.GetUpperBound(0) AndAlso NewBound.Bound.Width + Space > Me.ValidDrawBound.Width AndAlso NewBound.Bound.Height + VSpace > Me.ValidDrawBound.Height Then
                    CurMaxRow += 1
                    CurLookZero = 0
                    CurRow = 0
                    Col = 0
                    CurMaxCol = -1
                    Me.GetValidDrawBound(Me.CurPageFrameStyle_A)
                    ReDim Preserve TransectPage(CurMaxRow)
                End If
            ElseIf TransectPage(CurMaxRow).Transects IsNot Nothing Then
                ' Reached only when the page already holds transects but the column is empty,
                ' which happens right after a column shift resets CurRow and retries the transect.
                If CurLookZero = 0 AndAlso CurRow = 0 Then
                    ' Too wide for the narrowed area or too tall for the full height, so a new
                    ' page is started and the same transect is retried there.
                    If NewBound.Bound.Width + Space > Me.ValidDrawBound.Width OrElse NewBound.Bound.Height + VSpace > Me.ValidDrawBound.Height Then
                        CurMaxRow += 1
                        CurLookZero = 0
                        CurRow = 0
                        Col = 0
                        CurMaxCol = -1
                        ' Decrementing the loop variable makes Next return to this same transect,
                        ' which then lands in the empty-page branch.
                        i -= 1
                        Me.GetValidDrawBound(Me.CurPageFrameStyle_A)
                        ReDim Preserve TransectPage(CurMaxRow)
                    Else
                        ' It fits, so it goes at the bottom of the new column, whose left edge is
                        ' now the right edge taken from GetMaxWidthTransect.
                        NewBound.Bound.X = Me.ValidDrawBound.X + Space
                        NewBound.Bound.Y = Me.ValidDrawBound.Y + Me.ValidDrawBound.Height - NewBound.Bound.Height - VSpace
                        CurMaxCol += 1
                        ReDim Preserve TransectPage(CurMaxRow).Transects(CurMaxCol)
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol) = Me.Transects_A(i)
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).Border = NewBound
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).OfCol = Col
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).OfPage = CurMaxRow
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZero = Me.GetDrawingZero(TransectPage(CurMaxRow).Transects(CurMaxCol))

                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZeroForDWG.X = TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZero.X
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZeroForDWG.Y = Me.CurPageBound.Height - TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZero.Y

                        CurRow += 1
                    End If
                Else
                    ' Stacking test: the transect must fit the column width and the space between
                    ' the top of the last placed transect and the top of the area. Example: a last
                    ' Y of 700 with area Y 0 leaves 700, so a 400-high transect fits and is placed
                    ' at Y = 700 - 400 - VSpace = 300.
                    If NewBound.Bound.Width + Space <= Me.ValidDrawBound.Width AndAlso NewBound.Bound.Height + VSpace <= Math.Abs(TransectPage(CurMaxRow).Transects(CurMaxCol).Border.Bound.Y - Me.ValidDrawBound.Y) Then
                        NewBound.Bound.X = Me.ValidDrawBound.X + Space
                        NewBound.Bound.Y = TransectPage(CurMaxRow).Transects(CurMaxCol).Border.Bound.Y - NewBound.Bound.Height - VSpace
                        CurMaxCol += 1
                        ReDim Preserve TransectPage(CurMaxRow).Transects(CurMaxCol)
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol) = Me.Transects_A(i)
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).Border = NewBound
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).OfCol = Col
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).OfPage = CurMaxRow
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZero = Me.GetDrawingZero(TransectPage(CurMaxRow).Transects(CurMaxCol))

                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZeroForDWG.X = TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZero.X
                        Me.TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZeroForDWG.Y = Me.CurPageBound.Height - TransectPage(CurMaxRow).Transects(CurMaxCol).DrawZero.Y

                        CurRow += 1
                    ElseIf NewBound.Bound.Width + Space <= Me.ValidDrawBound.Width AndAlso NewBound.Bound.Height + VSpace > Math.Abs(TransectPage(CurMaxRow).Transects(CurMaxCol).Border.Bound.Y - Me.ValidDrawBound.Y) Then
                        CurTra = Me.GetMaxWidthTransect(Me.TransectPage, CurMaxRow, Col)
                        Dim NewPageBound As RectangleF
                        NewPageBound.X = CurTra.Border.Bound.X + CurTra.Border.Bound.Width
                        ' The new width keeps the area's right edge fixed: area X 0 and width
                        ' 1000, with a column ending at 350, become X 350 and width 650.
                        NewPageBound.Width = Me.ValidDrawBound.X + Me.ValidDrawBound.Width - (CurTra.Border.Bound.X + CurTra.Border.Bound.Width)
                        Me.ValidDrawBound.X = NewPageBound.X
                        Me.ValidDrawBound.Width = NewPageBound.Width
                        CurLookZero = 0
                        Col += 1
                        CurRow = 0
                        i -= 1
                    ElseIf NewBound.Bound.Width + Space > Me.ValidDrawBound.Width OrElse NewBound.Bound.Height + VSpace > Me.ValidDrawBound.Height Then
                        CurMaxRow += 1
                        CurLookZero = 0
                        CurRow = 0
                        Col = 0
                        i -= 1
                        CurMaxCol = -1
                        Me.GetValidDrawBound(Me.CurPageFrameStyle_A)
                        ReDim Preserve TransectPage(CurMaxRow)
                    End If
                End If
            End If

            ' Skipped when a page break has just reset CurMaxCol to -1; otherwise the column of
            ' the page's last slot is realigned after each pass.
            If CurMaxCol >= 0 Then
                Me.AlignTransect(CurMaxRow, Me.TransectPage(CurMaxRow).Transects(CurMaxCol).OfCol)
                Me.objProcess.Value += 1
            End If
        Next i
        ' The page combo lists 1 to N, index 0 is selected, and the label reads 第1页 共N页.
        Me.cboPage.Items.Clear()
        If Me.TransectPage IsNot Nothing Then
            For i = 0 To Me.TransectPage.GetUpperBound(0)
                Me.cboPage.Items.Add(i + 1)
            Next i
            Me.cboPage.SelectedIndex = 0
            Me.PageCurNo = Me.cboPage.SelectedIndex
            Me.lblPage.Text = "第" & Me.PageCurNo + 1 & "页  共" & TransectPage.Length & "页"
        End If
        ' With DrawingScale_A 100, ReportScale becomes "1:100"; ReportNo is the page number padded
        ' to three digits, such as "001".
        Me.TableInfo_A.ReportScale = "1:" & Me.DrawingScale_A
        TableInfo_A.ReportNo = Format(Me.PageCurNo_A + 1, "000")
        TableInfo_A.CurPage = Me.PageCurNo_A + 1
        TableInfo_A.TotalPage = PageTotal
        Return True
    End Function

    ''' <summary>
    ''' The origin sits inside the border, shifted right by the size of the leftmost extent and down
    ''' by MaxPlusY. Example: Bound (100, 700), MaxMinusX -40 and MaxPlusY 60 give (140, 760). After
    ''' a caught exception the function ends without Return and yields the default PointF.
    ''' </summary>
    Private Function GetDrawingZero(ByVal pTransect As CDataType.TTransectOut) As PointF
        Try
            Dim Pt As PointF
            Pt.X = pTransect.Border.Bound.X + Math.Abs(pTransect.Border.MaxMinusX)
            Pt.Y = pTransect.Border.Bound.Y + pTransect.Border.MaxPlusY
            Return Pt
        Catch ex As Exception

        End Try
    End Function
    '--------------------------让断面起始点(从左边计算)在一列中对齐
    Private Sub AlignTransect(ByVal pCurPage As Integer, ByVal pCol As Integer)
        ' The largest DrawZero.X among the page's transects in column pCol is copied to every
        ' transect in that column. The DrawZeroForDWG.X of the transect that held it is copied
        ' with it, so the axes line up vertically. Example: zeros at 120, 150 and 135 all become
        ' 150.
        Dim MaxZeroX As Single
        Try
            Dim i As Integer
            Dim DwgX As Single

            If Me.TransectPage IsNot Nothing Then
                If Me.TransectPage.GetUpperBound(0) < pCurPage Then Exit Sub
                ' A page holding a single transect has nothing to align with and is left
                ' unchanged.
                If Me.TransectPage(pCurPage).Transects.GetUpperBound(0) = 0 Then Exit Sub
            Else
                Exit Sub
            End If
            For i = 0 To Me.TransectPage(pCurPage).Transects.GetUpperBound(0)

                If Me.TransectPage(pCurPage).Transects(i).OfCol = pCol Then
                    If Me.TransectPage(pCurPage).Transects(i).DrawZero.X > MaxZeroX Then
                        MaxZeroX = Me.TransectPage(pCurPage).Transects(i).DrawZero.X
                        DwgX = Me.TransectPage(pCurPage).Transects(i).DrawZeroForDWG.X
                    End If
                End If
            Next i

            ' The writes happen in a second pass because the maximum is known only after the whole
            ' column has been scanned.
            For i = 0 To Me.TransectPage(pCurPage).Transects.GetUpperBound(0)
                If Me.TransectPage(pCurPage).Transects(i).OfCol = pCol Then
                    Me.TransectPage(pCurPage).Transects(i).DrawZero.X = MaxZeroX
                    Me.TransectPage(pCurPage).Transects(i).DrawZeroForDWG.X = DwgX
                End If
            Next i
        Catch ex As Exception

        End Try
    End Sub

    Protected Sub DrawingStart(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)

        ' ReportNo is set before drawing, so page index 4 yields "005".
        Me.PageCurNo = pPageNo
        TableInfo_A.ReportNo = Format(pPageNo + 1, "000")

        Me.DrawingTransect(pGraphic, pPageNo, pIsPrint, isDrawingGrid_A)
        ' The frame is drawn after the transects so its lines paint over any part of a transect
        ' near the border.
        Me.DrawingPageFrame(pGraphic, Me.CurPageFrameStyle, pIsPrint)
    End Sub

    Protected Sub DrawingPageFrame(ByVal pGraphic As System.Drawing.Graphics, ByVal pStyle As Integer, Optional ByVal pIsPrint As Boolean = False)
        '绘制每页框
        'pStyle---绘制样式
        Try
            ' Smoothing is turned off for the frame lines. Styles 1 to 3 select PageFrame1 to
            ' PageFrame3, any other value draws no frame, and exceptions from the frame routines
            ' are swallowed.
            pGraphic.SmoothingMode = SmoothingMode.None

            DwgFram = New TFrameOfDWG

            Select Case pStyle
                Case 1
                    Me.PageFrame1(pGraphic, pIsPrint)
                Case 2
                    Me.PageFrame2(pGraphic, pIsPrint)
                Case 3
                    Me.PageFrame3(pGraphic, pIsPrint)
                Case Else
                    Exit Sub
            End Select

        Catch ex As Exception

        End Try
    End Sub

    Protected Sub DrawingTransect(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False, Optional ByVal pDrawingGrid As Boolean = False)
        '绘制断面
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer

        ' One pen and one brush serve the whole page and are disposed on every exit path,
        ' including the early returns below.
        Dim CurSolidBrush As New SolidBrush(Color.Black)
        Dim CurPen As New Pen(Color.Black)

        Dim Rate As Single, k1 As Single
        Dim Space As Single


        Dim HeightTriangleHeight As Single, TextHeight As Single
        ' GDI+ measures dash lengths in pen widths, so the axis shows a long dash, a gap, a short
        ' dash and a gap.
        Dim pattern() As Single = {30, 8, 15, 8}

        ' With On Error Resume Next a failing draw call is skipped and drawing carries on with the
        ' next statement.
        On Error Resume Next

        ' Nothing is drawn when the page index is past the end of TransectPage or the page has no
        ' transects.
        If Me.TransectPage IsNot Nothing Then
            If Me.TransectPage.GetUpperBound(0) < pPageNo Then CurPen.Dispose() : CurSolidBrush.Dispose() : Exit Sub
            If Me.TransectPage(pPageNo).Transects Is Nothing Then CurPen.Dispose() : CurSolidBrush.Dispose() : Exit Sub
        Else
            CurPen.Dispose()
            CurSolidBrush.Dispose()
            Exit Sub
        End If
        ' Every coordinate goes through value * Rate * k1 - Space: the zoom scale with no shift on
        ' screen, and 0.254 with a 5-unit shift on print. Example: x = 200 prints at 200 * 0.254 -
        ' 5 = 45.8 and shows at 300 on screen at zoom 1.5.
        If pIsPrint = False Then
            Rate = Me.CurZoomScale
            k1 = 1
            CurPen.Width = 1
            Space = 0
        Else
            Rate = 1
            k1 = 0.254

            CurPen.Width = 0.25
            Space = 5
        End If

        pGraphic.SmoothingMode = SmoothingMode.None
        ' The grid is drawn before the transects so they paint over it; DrawGrid works from
        ' ValidBound_A, not from the transect passed to it.
        If pDrawingGrid Then
            Me.DrawGrid(pGraphic, Me.TransectPage(pPageNo).Transects(i), pIsPrint)
        End If
        With Me.TransectPage(pPageNo)
            For i = 0 To .Transects.GetUpperBound(0)
                pGraphic.SmoothingMode = SmoothingMode.None
                CurPen.DashPattern = pattern

                ' This evaluates to 0, so the dashed axis starts at the top of the border.
                HeightTriangleHeight = 0 / Me.DrawingScale_A * 3.937008F
                TextHeight = .Transects(i).TextInfoHeight

                ' The vertical dashed axis runs through DrawZero.X from the border top down to the
                ' start of the text strip.
                pGraphic.DrawLine(CurPen, .Transects(i).DrawZero.X * Rate * k1 - Space, (.Transects(i).Border.Bound.Y + HeightTriangleHeight) * Rate * k1 - Space, .Transects(i).DrawZero.X * Rate * k1 - Space, (.Transects(i).Border.Bound.Y + .Transects(i).Border.Bound.Height - TextHeight) * Rate * k1 - Space)

                ' Smoothing applies only to transect geometry; it is set back to None at the start
                ' of each transect for the axis.
                pGraphic.SmoothingMode = SmoothingMode.HighQuality
                If .Transects(i).Transects.TransectLines Is Nothing = False Then
                    For k = 0 To .Transects(i).Transects.TransectLines.GetUpperBound(0)

                        Dim DwgX1 As Single, DwgY1 As Single, DwgX2 As Single, DwgY2 As Single, OldPenWidth As Single
                        If .Transects(i).Transects.TransectLines(k).Points Is Nothing = False Then
                            ' Each segment j to j+1 is drawn with the pen stored on its end point,
                            ' so a line with a single point draws nothing.
                            For j = 0 To .Transects(i).Transects.TransectLines(k).Points.GetUpperBound(0) - 1
                                ' On print the end point's pen width is swapped by line type:
                                ' LineID 0 uses TraPrintWidth, 220 uses DesPrintWidth, and others
                                ' use CurPrintWidth when the preceding line has a positive LineID,
                                ' else PrePrintWidth. The old width is restored after drawing, so
                                ' screen drawing keeps the stored widths.
                                If pIsPrint = False Then
                                Else
                                    OldPenWidth = Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j + 1).DrawPen.Width
                                    Select Case Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).LineID
                                        Case 0
                                            Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j + 1).DrawPen.Width = TraPrintWidth
                                        Case 220
                                            '设计线
                                            Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j + 1).DrawPen.Width = DesPrintWidth
                                        Case Else
                                            If k - 1 >= 0 AndAlso Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k - 1).LineID > 0 Then
                                                Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j + 1).DrawPen.Width = CurPrintWidth
                                            Else
                                                Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j + 1).DrawPen.Width = PrePrintWidth
                                            End If
                                    End Select
                                End If

                                ' Y is negated because transect Y grows upward and screen Y grows
                                ' downward. Example: point (10, 5) with DrawZero (140, 760) on
                                ' screen at zoom 1 lands at (150, 755).
                                DwgX1 = (CType(Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j).X, Single) + Me.TransectPage(pPageNo).Transects(i).DrawZero.X) * Rate * k1 - Space
                                DwgY1 = (-1 * CType(Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j).Y, Single) + .Transects(i).DrawZero.Y) * Rate * k1 - Space
                                DwgX2 = (CType(Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j + 1).X, Single) + .Transects(i).DrawZero.X) * Rate * k1 - Space
                                DwgY2 = (-1 * CType(Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j + 1).Y, Single) + .Transects(i).DrawZero.Y) * Rate * k1 - Space
                                pGraphic.DrawLine(Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j + 1).DrawPen, DwgX1, DwgY1, DwgX2, DwgY2)
                                If pIsPrint Then Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points(j + 1).DrawPen.Width = OldPenWidth

                            Next

                        End If
                        ' Lines with LineID 201 to 207 get no elevation mark; every other line
                        ' gets one at its CenterHeight on the axis.
                        If .Transects(i).Transects.TransectLines(k).LineID <> 207 AndAlso .Transects(i).Transects.TransectLines(k).LineID <> 205 AndAlso .Transects(i).Transects.TransectLines(k).LineID <> 206 AndAlso .Transects(i).Transects.TransectLines(k).LineID <> 203 AndAlso .Transects(i).Transects.TransectLines(k).LineID <> 204 AndAlso .Transects(i).Transects.TransectLines(k).LineID <> 201 AndAlso .Transects(i).Transects.TransectLines(k).LineID <> 202 Then
                            '展示点高
                            Dim Pt1 As PointF
                            Pt1.X = Me.TransectPage(pPageNo).Transects(i).DrawZero.X
                            Pt1.Y = -1 * Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).CenterHeight + Me.TransectPage(pPageNo).Transects(i).DrawZero.Y
                            If Me.isDrawHeightTriagnel = True Then
                                ' Single.Equals treats NaN as equal to NaN, so these tests skip a
                                ' mark whose position is NaN.
                                If Pt1.X.Equals(Single.NaN) = False AndAlso Pt1.Y.Equals(Single.NaN) = False Then
                                    If Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Points Is Nothing = False Then
                                        ' k Mod 2 alternates the label side, right for even lines
                                        ' and left for odd ones, so neighbouring labels are split
                                        ' across both sides; lines without points get no mark.
                                        Me.DrawHeightTriangle(pGraphic, Pt1, Me.TransectPage(pPageNo).Transects(i).Transects.TransectLines(k).Elevation, pIsPrint, k Mod 2)
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If
                Me.DrawTransectText(pGraphic, .Transects(i), pIsPrint)
                If HaveTransectTable Then
                    Me.DrawPointsTable(pGraphic, .Transects(i), pIsPrint)
                End If
            Next

        End With
        CurPen.Dispose()
        CurSolidBrush.Dispose()

    End Sub

    Private Sub DrawPointsTable(ByVal pGraphic As Graphics, ByVal pTransect As CDataType.TTransectOut, ByVal pIsPrint As Boolean)
        ' Draws two CTransectTable blocks at the top-left of the drawing area: the design line
        ' (LineID 220) above and the ground line (LineID 0) below. Both use the same MaxCols so
        ' their columns line up.
        Dim BottomTbl As New CTransectTable
        Dim CenterTbl As New CTransectTable
        Dim CTLCpointsIndex As Integer = -1
        Dim DTLCpointsIndex As Integer = -1, MaxCols As Integer = 0
        Dim k1 As Single, Rate As Single
        Dim Left As Single, Top As Single, Space As Single
        Dim i As Integer


        k1 = 3.937008F / Me.DrawingScale_A
        Left = Me.ValidDrawBound.X + 19.68504F
        Top = Me.ValidDrawBound.Y + 19.68504F
        ' On screen positions scale by the zoom; on print they use 0.254 and a 5-unit shift. In
        ' both cases the k1 computed from DrawingScale_A above is replaced before it is used.
        If pIsPrint = False Then
            k1 = Me.CurZoomScale
            Rate = 1
            Space = 0
        Else
            k1 = 1
            Rate = 0.254
            Space = 5
        End If

        Left = Left * k1 * Rate - Space
        Top = Top * k1 * Rate - Space

        ' If several lines share an ID, the last one wins. MaxCols is the larger upper bound of
        ' the two lines' point arrays, so 12 ground points and 9 design points give 11.
        If pTransect.Transects.TransectLines Is Nothing = False AndAlso pTransect.Transects.TransectLines.Length > 0 Then
            For i = 0 To pTransect.Transects.TransectLines.GetUpperBound(0)

                If pTransect.Transects.TransectLines(i).LineID = 0 Then
                    'Find Zero Line
                    CTLCpointsIndex = i
                    If pTransect.Transects.TransectLines(i).Points Is Nothing = False AndAlso pTransect.Transects.TransectLines(i).Points.GetUpperBound(0) > MaxCols Then
                        MaxCols = pTransect.Transects.TransectLines(i).Points.GetUpperBound(0)
                    End If
                End If

                If pTransect.Transects.TransectLines(i).LineID = 220 Then
                    'Find Des Line
                    DTLCpointsIndex = i
                    If pTransect.Transects.TransectLines(i).Points Is Nothing = False AndAlso pTransect.Transects.TransectLines(i).Points.GetUpperBound(0) > MaxCols Then
                        MaxCols = pTransect.Transects.TransectLines(i).Points.GetUpperBound(0)
                    End If
                End If
            Next
        End If

        With CenterTbl
            .CurZoomScale_A = Me.CurZoomScale_A
            .ValidBound_A = Me.ValidBound_A
            .Left = Left
            .Top = Top
            .Name = "设计线"
            .MaxCols = MaxCols
            ' When no design line exists, the table is created without a TransectLine.
            If DTLCpointsIndex <> -1 Then
                .TransectLine = pTransect.Transects.TransectLines(DTLCpointsIndex)
            End If
            .Create(pGraphic, pIsPrint)
        End With

        With BottomTbl
            .CurZoomScale_A = Me.CurZoomScale_A
            .ValidBound_A = Me.ValidBound_A
            .Left = Left
            ' The ground table starts below the design table, with the gap scaled like every other
            ' coordinate.
            .Top = CenterTbl.Top + CenterTbl.Height + 11.811024F * k1 * Rate
            .Name = "地面线"
            .MaxCols = MaxCols
            If CTLCpointsIndex <> -1 Then
                .TransectLine = pTransect.Transects.TransectLines(CTLCpointsIndex)
            End If
            .Create(pGraphic, pIsPrint)
        End With
    End Sub

    Private Sub DrawGrid(ByVal pGraphic As Graphics, ByVal pCurPeg As CDataType.TTransectOut, ByVal pIsPrint As Boolean)
        '绘制网格
        Dim i As Integer = 1
        ' Draws a light-grey grid over ValidBound_A: a centre cross, then lines every 3.937008
        ' units outward from the centre in four directions, with every tenth line heavier. Each
        ' loop stops before reaching the bound's edge. The pen is disposed in Finally and
        ' exceptions are swallowed.
        Dim Rate As Single, k1 As Single, lineWidth As Single
        Dim Space As Single
        Dim CurPen As Pen

        Try
            Me.GriddrawBound = Me.ValidBound_A

            CurPen = New Pen(Color.FromArgb(225, 225, 225))
            CurPen.DashStyle = DashStyle.Solid
            ' lineWidth insets the grid lines from the bound's edges; screen and print use
            ' different pen widths.
            If pIsPrint = False Then
                Rate = Me.CurZoomScale_A
                k1 = 1
                Space = 0
                lineWidth = 0.984252
                CurPen.Width = 2
            Else
                Rate = 1
                Space = 5
                k1 = 0.254
                lineWidth = 0.25
                CurPen.Width = 0.25

            End If

            '画中心十字线
            pGraphic.DrawLine(CurPen, (Me.GriddrawBound.X + Me.GriddrawBound.Width / 2) * Rate * k1 - Space, (Me.GriddrawBound.Y + lineWidth) * Rate * k1 - Space, (Me.GriddrawBound.X + Me.GriddrawBound.Width / 2) * Rate * k1 - Space, (Me.GriddrawBound.Y - lineWidth + Me.GriddrawBound.Height) * Rate * k1 - Space)
            pGraphic.DrawLine(CurPen, (Me.GriddrawBound.X + lineWidth) * Rate * k1 - Space, (Me.GriddrawBound.Y + Me.GriddrawBound.Height / 2) * Rate * k1 - Space, (Me.GriddrawBound.X + Me.GriddrawBound.Width - lineWidth) * Rate * k1 - Space, (Me.GriddrawBound.Y + Me.GriddrawBound.Height / 2) * Rate * k1 - Space)

            Do Until Me.GriddrawBound.X + Me.GriddrawBound.Width / 2 - (i * 3.937008F) <= Me.GriddrawBound.X + lineWidth
                If i Mod 10 = 0 Then
                    If pIsPrint Then
                        CurPen.Width = 0.25
                    Else
                        CurPen.Width = 2
                    End If
                Else
                    If pIsPrint = False Then
                        CurPen.Width = 1
                    Else
                        CurPen.Width = 0.13
                    End If
                End If
                pGraphic.DrawLine(CurPen, (Me.GriddrawBound.X - (i * 3.937008F) + Me.GriddrawBound.Width / 2) * Rate * k1 - Space, (Me.GriddrawBound.Y + lineWidth) * Rate * k1 - Space, (Me.GriddrawBound.X - (i * 3.937008F) + Me.GriddrawBound.Width / 2) * Rate * k1 - Space, (Me.GriddrawBound.Y - lineWidth + Me.GriddrawBound.Height) * Rate * k1 - Space)

                i += 1
            Loop
            ' i restarts at 1 for each direction, so heavy lines are always counted from the
            ' centre.
            i = 1
            Do Until Me.GriddrawBound.X + Me.GriddrawBound.Width / 2 + (i * 3.937008F) >= Me.GriddrawBound.X + Me.GriddrawBound.Width - lineWidth
                If i Mod 10 = 0 Then
                    If pIsPrint Then
                        CurPen.Width = 0.25
                    Else
                        CurPen.Width = 2
                    End If
                Else
                    If pIsPrint = False Then
                        CurPen.Width = 1
                    Else
                        CurPen.Width = 0.13
                    End If
                End If
                pGraphic.DrawLine(CurPen, (Me.GriddrawBound.X + (i * 3.937008F) + Me.GriddrawBound.Width / 2) * Rate * k1 - Space, (Me.GriddrawBound.Y + lineWidth) * Rate * k1 - Space, (Me.GriddrawBound.X + (i * 3.937008F) + Me.GriddrawBound.Width / 2) * Rate * k1 - Space, (Me.GriddrawBound.Y - lineWidth + Me.GriddrawBound.Height) * Rate * k1 - Space)
                i += 1
            Loop


            ' Horizontal lines follow the same pattern, first above the centre and then below it.
            i = 1
            Do Until Me.GriddrawBound.Y + Me.GriddrawBound.Height / 2 - (i * 3.937008F) <= Me.GriddrawBound.Y + lineWidth
                If i Mod 10 = 0 Then
                    If pIsPrint Then
                        CurPen.Width = 0.25
                    Else
                        CurPen.Width = 2
                    End If
                Else
                    If pIsPrint = False Then
                        CurPen.Width = 1
                    Else
                        CurPen.Width = 0.13
                    End If
                End If
                pGraphic.DrawLine(CurPen, (Me.GriddrawBound.X) * Rate * k1 + lineWidth - Space, (Me.GriddrawBound.Y - (i * 3.937008F) + Me.GriddrawBound.Height / 2) * Rate * k1 - Space, (Me.GriddrawBound.X - lineWidth + Me.GriddrawBound.Width) * Rate * k1 - Space, (Me.GriddrawBound.Y - (i * 3.937008F) + Me.GriddrawBound.Height / 2) * Rate * k1 - Space)

                i += 1
            Loop

            i = 1
            Do Until Me.GriddrawBound.Y + Me.GriddrawBound.Height / 2 + (i * 3.937008F) >= Me.GriddrawBound.Y + Me.GriddrawBound.Height + lineWidth
                If i Mod 10 = 0 Then
                    If pIsPrint Then
                        CurPen.Width = 0.25
                    Else
                        CurPen.Width = 2
                    End If
                Else
                    If pIsPrint = False Then
                        CurPen.Width = 1
                    Else
                        CurPen.Width = 0.13
                    End If
                End If

                pGraphic.DrawLine(CurPen, (Me.GriddrawBound.X) * Rate * k1 + lineWidth - Space, (Me.GriddrawBound.Y + (i * 3.937008F) + Me.GriddrawBound.Height / 2) * Rate * k1 - Space, (Me.GriddrawBound.X - lineWidth + Me.GriddrawBound.Width) * Rate * k1 - Space, (Me.GriddrawBound.Y + (i * 3.937008F) + Me.GriddrawBound.Height / 2) * Rate * k1 - Space)
                i += 1
            Loop

        Catch ex As Exception

        Finally
            If CurPen IsNot Nothing Then CurPen.Dispose()
        End Try
    End Sub


    Private Sub DrawHeightTriangle(ByVal pGraphic As Graphics, ByVal pLocate As PointF, ByVal pTopText As String, ByVal pIsPrint As Boolean, Optional ByVal nDirect As Integer = 0)
        ' Draws an inverted triangle with its tip at pLocate and the label pTopText above it,
        ' extending the triangle's top edge sideways as a line under the label. nDirect 0 puts the
        ' label on the right and 1 on the left.
        Dim rate As Single, k1 As Single
        Dim CurPen As Pen
        Dim Space As Single, PrintRate As Single
        Dim SolidBrush As New SolidBrush(Color.Black)
        Dim ValueBorder As PointF, TextFont As Font
        Dim TextWidth As Single
        '画三角
        Dim TrianglePoint(3) As PointF

        CurPen = New Pen(Color.Black)

        Try
            ' On screen, rate scales positions by CurZoomScale_A and k1 scales the font by
            ' CurZoomScale; on print, positions use 0.254 with a 5-unit shift and the font is
            ' unscaled.
            If pIsPrint = False Then
                rate = Me.CurZoomScale_A
                k1 = Me.CurZoomScale
                CurPen.Width = 1
                PrintRate = 1
                Space = 0
            Else
                rate = 1
                PrintRate = 0.254
                k1 = 1
                CurPen.Width = 0.25
                Space = 5
            End If
            ' The font height is given in millimetres, 3 * k1.
            TextFont = New Font("宋体", 3 * k1, FontStyle.Regular, GraphicsUnit.Millimeter)

            ' Point 1 is the tip, point 0 the upper right corner and point 2 the upper left
            ' corner, each 5.9055 units above the tip and 3.1496 to its side.
            TrianglePoint(1).X = (pLocate.X) * rate * PrintRate - Space
            TrianglePoint(1).Y = (pLocate.Y) * rate * PrintRate - Space

            TrianglePoint(0).X = (pLocate.X + 3.1496063232421876) * rate * PrintRate - Space
            TrianglePoint(0).Y = (pLocate.Y - 5.905511856079102) * rate * PrintRate - Space

            TrianglePoint(2).X = (pLocate.X - 3.1496063232421876) * rate * PrintRate - Space
            TrianglePoint(2).Y = TrianglePoint(0).Y

            If pTopText Is Nothing = False Then
                ' The label width is estimated as half the font size per character plus one.
                ' Example: a 6-character label printed gives 3 * 7 / 2 * 3.937008 * 0.254 ≈ 10.5.
                TextWidth = TextFont.Size * (pTopText.Length + 1) / 2 * 3.937008F * PrintRate
            Else
                TextWidth = 0
            End If
            If nDirect = 0 Then
                TrianglePoint(3).X = TrianglePoint(0).X + TextWidth
            ElseIf nDirect = 1 Then
                TrianglePoint(3).X = TrianglePoint(2).X - TextWidth
            End If
            TrianglePoint(3).Y = TrianglePoint(0).Y
            '文字定位点
            If nDirect = 0 Then
                ValueBorder.X = TrianglePoint(0).X
            ElseIf nDirect = 1 Then
                ValueBorder.X = TrianglePoint(2).X - TextWidth
            End If

            ' The text box top is one font height above the triangle's top edge, so the label
            ' stands on the extended line.
            ValueBorder.Y = TrianglePoint(0).Y - TextFont.Size * 3.937008F * PrintRate

            ' For nDirect 1 the points rotate so the path begins at the far left end of the
            ' underline. It then runs across the top, down to the tip and up to the upper left,
            ' tracing the same outline as direction 0.
            If nDirect <> 0 Then
                If nDirect = 1 Then
                    Dim pt As PointF
                    pt = TrianglePoint(3)

                    TrianglePoint(3) = TrianglePoint(2)
                    TrianglePoint(2) = TrianglePoint(1)
                    TrianglePoint(1) = TrianglePoint(0)
                    TrianglePoint(0) = pt
                End If
            End If

            '线条画法
            pGraphic.DrawLines(CurPen, TrianglePoint)
            pGraphic.DrawString(pTopText, TextFont, SolidBrush, ValueBorder)

        Catch ex As Exception

        Finally
            ' The pen, brush and font are released in Finally even when drawing throws.
            CurPen.Dispose()
            SolidBrush.Dispose()
            If TextFont IsNot Nothing Then TextFont.Dispose()
        End Try
    End Sub

#End Region

End Class
End Namespace
