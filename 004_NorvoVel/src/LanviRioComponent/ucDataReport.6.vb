' Lays out, draws and fills paged survey and earthwork report sheets on a Graphics surface, and
' keeps track of the fonts it creates. The two drawing methods share one pattern: call
' DrawBaseStyle, size a 35-row by 20-column grid inside PageFrameRect, create and draw every Cell,
' then merge blocks, redraw some borders in white or black, and write the titles and labels. The
' Fill methods run against an existing Cells grid and page through one data array, putting point
' values on even rows and interval values on the odd row below. They add per-page sums in row 54
' (row 84 for the clear-surface table) and, on the last page only, totals for the whole array in
' the next row. NewCellFont and ReleaseCellFonts share mCellFonts, so fonts from one layout pass
' are disposed when the next pass rebuilds the grid.
Namespace LanviRioComponent
Partial Public Class ucDataReport
    Inherits System.Windows.Forms.UserControl

#Region "变量定义"

    '总页数

    '数据定义
    Private mCellFonts As New System.Collections.Generic.List(Of Font)
#End Region

#Region "报表基础显示函数"

    ''' <summary>
    ''' 绘制平面图测量、土方横断面法纵断面测量（三角网法）外业数据计算表
    ''' </summary>
    ''' <param name="pGraphic"></param>
    ''' <param name="pPageNo">当前的页码</param>
    ''' <param name="pIsPrint">是否打印</param>
    ''' <remarks></remarks>
    Protected Sub DrawPriTraDataReport2(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)
        ' The grid size is fixed. Rows 0–4 hold the title and header, rows 5–30 hold 13 two-row
        ' data blocks, and rows 31–34 hold the footer.
        Const Cols As Integer = 20
        Const Rows As Integer = 35
        Dim curR As Integer, i As Integer
        Dim tmpHeigth As Single
        Dim sf As New Drawing.StringFormat()
        Dim ZoomScale As Single

        ' Any runtime error from here on is skipped and execution continues with the next
        ' statement, so a failed draw or merge leaves that part of the page incomplete instead of
        ' stopping the method.
        On Error Resume Next
        ' This runs before any sizing because every later step reads PageFrameRect and draws on
        ' pGraphic.
        Me.DrawBaseStyle(pGraphic, pIsPrint)

        '计算缩放比例
        If Not pIsPrint Then
            ' On screen, font sizes follow the current zoom. For example, with CurZoomScale = 1.5
            ' the body font becomes 10 × 1.5 = 15 points.
            ZoomScale = Me.CurZoomScale
        Else
            ZoomScale = 1  '打印1比1
        End If

        ' The grid sizes are published to the control's Cols and Rows, and the width, height and
        ' Cells arrays are reallocated to match before anything is placed.
        Me.Cols = Cols
        Me.Rows = Rows
        ReDim ColWidth(Cols - 1)
        ReDim RowHeight(Rows - 1)
        ' The fonts from the previous layout are disposed here, before Cells is reallocated and
        ' new fonts are registered. Calling this after the loop below would dispose the fonts that
        ' the new cells are using.
        ReleaseCellFonts()
        ReDim Cells(Rows - 1, Cols - 1)
        '设置行高
        For curR = 0 To Rows - 1
            ' All rows have equal height. For example, a frame 700 high gives 700 / 35 = 20 per
            ' row.
            RowHeight(curR) = PageFrameRect.Height / Rows
        Next

        '设置列宽
        For i = 0 To Cols - 1
            If i = 0 Then
                ' Columns 0 and 1 get fixed shares of the frame width, and the 18 remaining
                ' columns split the rest equally. With a width of 1000: 73, 62, and (1000 − 135) /
                ' 18 ≈ 48.06 each.
                ColWidth(i) = PageFrameRect.Width * 0.073
            ElseIf i = 1 Then
                ColWidth(i) = PageFrameRect.Width * 0.062
            Else
                ColWidth(i) = (PageFrameRect.Width - ColWidth(0) - ColWidth(1)) / (Cols - 2)
            End If

        Next i

        '创建和绘制表格（此函数执行后，不包含合并单元格）
        For curR = 0 To Rows - 1
            ' tmpHeigth and curColWidth are running sums of earlier row heights and column widths.
            ' Each cell's top-left corner is the frame origin plus these offsets, and they restart
            ' at zero at the first row and first column.
            Dim curColWidth As Single
            If curR = 0 Then
                tmpHeigth = 0
            Else
                tmpHeigth += RowHeight(curR - 1)
            End If
            For i = 0 To Cols - 1
                If i = 0 Then
                    curColWidth = 0
                Else
                    curColWidth += ColWidth(i - 1)
                End If
                ' A fresh Cell is created for every position, so nothing from an earlier layout
                ' carries over. Each cell is told its rectangle, the target Graphics, centred
                ' alignment and a registered font.
                Cells(curR, i) = New Cell
                Me.Cells(curR, i).Top = PageFrameRect.Y + tmpHeigth
                Me.Cells(curR, i).Left = PageFrameRect.X + curColWidth
                Me.Cells(curR, i).Width = ColWidth(i)
                Me.Cells(curR, i).Height = RowHeight(curR)
                Me.Cells(curR, i).GraphicPaper = pGraphic
                sf.LineAlignment = StringAlignment.Center
                sf.Alignment = StringAlignment.Center
                Me.Cells(curR, i).StrFormat = sf
                ' The font goes through NewCellFont so that ReleaseCellFonts can dispose it on the
                ' next layout.
                Cells(curR, i).DrawFont = NewCellFont(New Font("宋体", 10 * ZoomScale)) '设置为缩小后的尺寸
                If pIsPrint Then
                    ' Printed lines are thinner (0.25) than on-screen lines (0.5).
                    Cells(curR, i).DrawPen.Width = 0.25
                Else
                    Cells(curR, i).DrawPen.Width = 0.5
                End If
                ' Every cell is drawn here with its own border. The merge steps below draw over
                ' parts of this plain grid.
                Me.Cells(curR, i).Draw()
            Next
        Next curR

#Region "单元格合并"

        '单元格合并

        '//0
        Me.CombineCell(0, 1, 0, 19)
        ' The merged title block is redrawn with a white pen, which paints over the black grid
        ' lines drawn earlier so the title area shows no border.
        Cells(0, 0).DrawPen.Color = Color.White  '空白不打印边框
        Cells(0, 0).Draw()
        '//3
        Me.CombineCell(3, 3, 0, 9)
        Cells(3, 0).DrawPen.Color = Color.White  '空白不打印边框
        Cells(3, 0).Draw()
        '//3
        Me.CombineCell(3, 3, 10, 19)
        Cells(3, 10).DrawPen.Color = Color.White  '空白不打印边框
        Cells(3, 10).Draw()
        '//2 4
        For i = 0 To 19
            ' Row 2 is a spacer, so its borders are painted white. Row 4 is then redrawn black in
            ' the same pass to restore its top edge, which the white rows above would otherwise
            ' hide.
            Cells(2, i).DrawPen.Color = Color.White  '空白不打印边框
            Cells(2, i).Draw()

            Cells(4, i).DrawPen.Color = Color.Black
            Cells(4, i).Draw()
        Next
        '//4
        Me.CombineCell(4, 4, 2, 10)
        ' Header row 4 keeps column 0 for the mileage label and column 1 unlabelled. Columns 2–10
        ' become the left group and 11–19 the right group, 9 data columns each.
        Me.CombineCell(4, 4, 11, 19)

        '//最后几行空白
        For curR = 31 To 34
            For i = 0 To 19
                ' Rows 31–34 are footer rows without grid lines. Their borders are whitened here,
                ' and the footer text later goes into merged blocks in rows 32 and 34.
                Cells(curR, i).DrawPen.Color = Color.White  '空白不打印边框
                Cells(curR, i).Draw()
            Next
        Next
#End Region
        '合并已知点数据单元格

        For curR = 5 To 29 Step 2
            ' Column 0 of each two-row data block (rows 5/6, 7/8 … 29/30) is merged into one cell
            ' so that a single mileage spans both label rows.
            Me.CombineCell(curR, curR + 1, 0, 0)
        Next

        CombineCell(32, 32, 1, 9)
        CombineCell(32, 32, 10, 19)
        CombineCell(34, 34, 14, 19)
        ' The bottom of the last data block borders the whitened row 31, so its cells are redrawn
        ' black to restore the table's lower edge.
        Cells(29, 0).DrawPen.Color = Color.Black
        Cells(29, 0).Draw()
        For i = 1 To 19
            Cells(30, i).DrawPen.Color = Color.Black
            Cells(30, i).Draw()
        Next


        '//设置字体
        Cells(0, 0).DrawFont = NewCellFont(New Font("宋体", 18 * ZoomScale, FontStyle.Bold))
        '//设置内容
        Cells(0, 0).Text = Me.ReportName_A '标题

        ' The shared StringFormat is switched to top-left before the header text is set, so the
        ' two header halves start at the left edge of their blocks.
        sf.LineAlignment = StringAlignment.Near
        sf.Alignment = StringAlignment.Near
        Cells(3, 0).StrFormat = sf
        Cells(3, 0).Text = Me.HeaderAndFooter_A.strHeader1 + Me.HeaderAndFooter_A.strHeader1Content
        Cells(3, 10).Text = Me.HeaderAndFooter_A.strHeader2 + Me.HeaderAndFooter_A.strHeader2Content

        Cells(32, 1).Text = Me.HeaderAndFooter_A.strFooter1 + Me.HeaderAndFooter_A.strFooter1Content
        Cells(32, 10).Text = Me.HeaderAndFooter_A.strFooter3 + Me.HeaderAndFooter_A.strFooter3Content

        sf.LineAlignment = StringAlignment.Far
        sf.Alignment = StringAlignment.Far
        Cells(34, 14).StrFormat = sf
        ' For example, pPageNo = 2 and PageTotal_A = 5 produce "第2页 共5页", set right- and
        ' bottom-aligned in the merged block of columns 14–19.
        Cells(34, 14).Text = "第" + pPageNo.ToString + "页 共" + Me.PageTotal_A.ToString + "页" '当前页和总页数

        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center
        ' Alignment is reset to centred for the column headings that follow.
        Me.Cells(4, 0).StrFormat = sf
        Me.Cells(4, 2).StrFormat = sf
        Me.Cells(4, 11).StrFormat = sf

        '//列
        Cells(4, 0).Text = "里程"
        Cells(4, 2).Text = "左(m)"
        Cells(4, 11).Text = "右(m)"

        For curR = 5 To 29 Step 2
            ' Each data block labels its upper row with relative horizontal distance and its lower
            ' row with relative height difference.
            Cells(curR, 1).Text = "相对平距"
            Cells(curR + 1, 1).Text = "相对高差"
        Next
    End Sub
    ''' <summary>
    ''' 绘制平面图测量、土方横断面法纵断面测量（断面法）外业数据计算表
    ''' </summary>
    ''' <param name="pGraphic"></param>
    ''' <param name="pPageNo"></param>
    ''' <param name="pIsPrint"></param>
    ''' <remarks></remarks>
    Protected Sub DrawPriTraDataReport3(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)
        ' The layout, merging, header and footer match DrawPriTraDataReport2. Only the column
        ' widths and the two row labels differ.
        Const Cols As Integer = 20
        Const Rows As Integer = 35
        Dim curR As Integer, i As Integer
        Dim tmpHeigth As Single
        Dim sf As New Drawing.StringFormat()
        Dim ZoomScale As Single

        On Error Resume Next

        Me.DrawBaseStyle(pGraphic, pIsPrint)
        '计算缩放比例
        If Not pIsPrint Then
            ZoomScale = Me.CurZoomScale
        Else
            ZoomScale = 1  '打印1比1
        End If

        Me.Cols = Cols
        Me.Rows = Rows
        ReDim ColWidth(Cols - 1)
        ReDim RowHeight(Rows - 1)
        ReleaseCellFonts()
        ReDim Cells(Rows - 1, Cols - 1)
        '设置行高
        For curR = 0 To Rows - 1
            RowHeight(curR) = PageFrameRect.Height / Rows
        Next

        '设置列宽
        For i = 0 To Cols - 1
            If i = 0 Then
                ' Here only column 0 is fixed, at 8%, and the other 19 columns share the rest.
                ' With a width of 1000: 80, then (1000 − 80) / 19 ≈ 48.42 each.
                ColWidth(i) = PageFrameRect.Width * 0.08
            Else
                ColWidth(i) = (PageFrameRect.Width - ColWidth(0)) / (Cols - 1)
            End If
        Next i

        '创建和绘制表格（此函数执行后，不包含合并单元格）
        For curR = 0 To Rows - 1
            Dim curColWidth As Single
            If curR = 0 Then
                tmpHeigth = 0
            Else
                tmpHeigth += RowHeight(curR - 1)
            End If
            For i = 0 To Cols - 1
                If i = 0 Then
                    curColWidth = 0
                Else
                    curColWidth += ColWidth(i - 1)
                End If
                Cells(curR, i) = New Cell
                Me.Cells(curR, i).Top = PageFrameRect.Y + tmpHeigth
                Me.Cells(curR, i).Left = PageFrameRect.X + curColWidth
                Me.Cells(curR, i).Width = ColWidth(i)
                Me.Cells(curR, i).Height = RowHeight(curR)
                Me.Cells(curR, i).GraphicPaper = pGraphic
                sf.LineAlignment = StringAlignment.Center
                sf.Alignment = StringAlignment.Center
                Me.Cells(curR, i).StrFormat = sf
                Cells(curR, i).DrawFont = NewCellFont(New Font("宋体", 10 * ZoomScale)) '设置为缩小后的尺寸
                If pIsPrint Then
                    Cells(curR, i).DrawPen.Width = 0.25
                Else
                    Cells(curR, i).DrawPen.Width = 0.5
                End If
                ' As in DrawPriTraDataReport2, the plain grid is drawn fully before any merge or
                ' border redraw.
                Me.Cells(curR, i).Draw()
            Next
        Next curR

#Region "单元格合并"

        '单元格合并

        '//0
        Me.CombineCell(0, 1, 0, 19)
        Cells(0, 0).DrawPen.Color = Color.White  '空白不打印边框
        Cells(0, 0).Draw()
        '//3
        Me.CombineCell(3, 3, 0, 9)
        Cells(3, 0).DrawPen.Color = Color.White  '空白不打印边框
        Cells(3, 0).Draw()
        '//3
        Me.CombineCell(3, 3, 10, 19)
        Cells(3, 10).DrawPen.Color = Color.White  '空白不打印边框
        Cells(3, 10).Draw()
        '//2 4
        For i = 0 To 19
            Cells(2, i).DrawPen.Color = Color.White  '空白不打印边框
            Cells(2, i).Draw()

            Cells(4, i).DrawPen.Color = Color.Black
            Cells(4, i).Draw()
        Next
        '//4
        Me.CombineCell(4, 4, 2, 10)
        Me.CombineCell(4, 4, 11, 19)

        '//最后几行空白
        For curR = 31 To 34
            For i = 0 To 19
                Cells(curR, i).DrawPen.Color = Color.White  '空白不打印边框
                Cells(curR, i).Draw()
            Next
        Next
#End Region
        '合并已知点数据单元格

        For curR = 5 To 29 Step 2
            ' Column 0 of each data block is merged across its two rows, the same as in the other
            ' layout.
            CombineCell(curR, curR + 1, 0, 0)
        Next

        CombineCell(32, 32, 1, 9)
        CombineCell(32, 32, 10, 19)
        CombineCell(34, 34, 14, 19)
        Cells(29, 0).DrawPen.Color = Color.Black
        Cells(29, 0).Draw()
        For i = 1 To 19
            Cells(30, i).DrawPen.Color = Color.Black
            Cells(30, i).Draw()
        Next


        '//设置字体
        Cells(0, 0).DrawFont = NewCellFont(New Font("宋体", 18 * ZoomScale, FontStyle.Bold))
        '//设置内容
        Cells(0, 0).Text = Me.ReportName_A '标题

        sf.LineAlignment = StringAlignment.Near
        sf.Alignment = StringAlignment.Near
        Cells(3, 0).StrFormat = sf
        Cells(3, 0).Text = Me.HeaderAndFooter_A.strHeader1 + Me.HeaderAndFooter_A.strHeader1Content
        Cells(3, 10).Text = Me.HeaderAndFooter_A.strHeader2 + Me.HeaderAndFooter_A.strHeader2Content

        Cells(32, 1).Text = Me.HeaderAndFooter_A.strFooter1 + Me.HeaderAndFooter_A.strFooter1Content
        Cells(32, 10).Text = Me.HeaderAndFooter_A.strFooter3 + Me.HeaderAndFooter_A.strFooter3Content

        sf.LineAlignment = StringAlignment.Far
        sf.Alignment = StringAlignment.Far
        Cells(34, 14).StrFormat = sf
        Cells(34, 14).Text = "第" + pPageNo.ToString + "页 共" + Me.PageTotal_A.ToString + "页" '当前页和总页数

        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Center
        Me.Cells(4, 0).StrFormat = sf
        Me.Cells(4, 2).StrFormat = sf
        Me.Cells(4, 11).StrFormat = sf

        '//列
        Cells(4, 0).Text = "里程"
        Cells(4, 2).Text = "左(m)"
        Cells(4, 11).Text = "右(m)"

        For curR = 5 To 29 Step 2
            ' The labels are plain distance and height difference, without the word relative used
            ' in DrawPriTraDataReport2.
            Cells(curR, 1).Text = "平距"
            Cells(curR + 1, 1).Text = "高差"
        Next

    End Sub

    '-------------------------------------------------------------------------------------------
    '//4类显示****************************************************************************************************************
    '-------------------------------------------------------------------------------------------

    ''' <summary>
    ''' 填充DigReport(土方横断面法横断面法用的)数据
    ''' </summary>
    ''' <param name="pCurPage"></param>
    ''' <param name="pIsPrint"></param>
    ''' <remarks></remarks>
    Protected Sub FillDigReport(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        Dim cnt As Integer
        Dim tmpPoint As Integer
        ' Point rows run over the even rows 6, 8 … 52, which is (52 − 6) / 2 + 1 = 24 points per
        ' page. equaDimDatas counts the rows filled so far, offset by 6 so that it starts at the
        ' first row number.
        Dim firstRow As Integer = 6
        Dim lastRow As Integer = 52
        Dim linesPerPage As Integer = 24
        Dim equaDimDatas As Integer = 6


        Dim sumType1 As Single = 0
        Dim sumType2 As Single = 0
        Dim sumType3 As Single = 0
        Dim sumType4 As Single = 0
        Dim sumProTotalAmount As Single = 0


        Dim consProTotalAmount1 As Single = 0
        Dim consProTotalAmount2 As Single = 0
        Dim consProTotalAmount3 As Single = 0
        Dim consProTotalAmount4 As Single = 0
        Dim consProTotalAmount As Single = 0

        ' Errors are skipped line by line, so one unreadable record leaves its cells blank and
        ' filling continues.
        On Error Resume Next

        ' No array means nothing is written. The table text already drawn stays as it is.
        If DigReportDatas Is Nothing Then Exit Sub

        ' The method relies on Cells having been laid out beforehand with at least 56 rows and 13
        ' columns, because it writes up to row 55 and column 12.
        For cnt = firstRow To lastRow Step 2
            ' The start index for page p is (p − 1) × 24 − (p − 1) = 23(p − 1). So page 1 shows
            ' records 0–23 and page 2 shows 23–46, and each page repeats the previous page's last
            ' point as its first.
            tmpPoint = (pCurPage - 1) * linesPerPage + equaDimDatas - 6 - (pCurPage - 1) '用这个来计算要正确 每页的放法：按实测的点的数目放
            ' Rows past the end of the array are skipped, and equaDimDatas stops advancing, so the
            ' rest of a short last page stays empty.
            If tmpPoint <= UBound(DigReportDatas) Then
                Cells(cnt, 0).Text = DigReportDatas(tmpPoint).strPegNo
                ' Single.Equals treats NaN as equal to NaN, so NaN marks a missing value and its
                ' cell is left untouched.
                If Not DigReportDatas(tmpPoint).sngDesignHeight.Equals(Single.NaN) Then Cells(cnt, 1).Data = DigReportDatas(tmpPoint).sngDesignHeight
                If Not DigReportDatas(tmpPoint).sngPreConsHeight.Equals(Single.NaN) Then Cells(cnt, 2).Data = DigReportDatas(tmpPoint).sngPreConsHeight
                If Not DigReportDatas(tmpPoint).sngNowConsHeight.Equals(Single.NaN) Then Cells(cnt, 3).Data = DigReportDatas(tmpPoint).sngNowConsHeight
                If Not DigReportDatas(tmpPoint).sngNowMeasureArea.Equals(Single.NaN) Then Cells(cnt, 4).Data = DigReportDatas(tmpPoint).sngNowMeasureArea

                ' The index in this test, (p − 1) × 23 + equaDimDatas − 6, equals tmpPoint.
                ' Interval values go on the odd row below the point, but not for the page's last
                ' point row or the array's final record, since neither has a following point on
                ' this page.
                If Not (cnt = lastRow) And Not (pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6 = UBound(DigReportDatas) Then
                    ' Distance, design and cumulative amounts stored on the current record are
                    ' written into the interval row between this point and the next.
                    If Not DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDistance.Equals(Single.NaN) Then Cells(cnt + 1, 5).Data = DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDistance
                    If Not DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDesignAmount.Equals(Single.NaN) Then Cells(cnt + 1, 6).Data = DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDesignAmount
                    If Not DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAddUpAmount.Equals(Single.NaN) Then Cells(cnt + 1, 7).Data = DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAddUpAmount
                    If Not DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProTotalAmount.Equals(Single.NaN) Then
                        Cells(cnt + 1, 8).Data = DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProTotalAmount
                        ' Each page sum reads the value back from the cell it was just written to.
                        ' Because the last point row of a page writes no interval, an interval
                        ' shared by two pages is counted only once, on the page that shows both
                        ' ends.
                        sumProTotalAmount += Cells(cnt + 1, 8).Data
                    End If
                    If Not DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngType1.Equals(Single.NaN) Then
                        Cells(cnt + 1, 9).Data = DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngType1
                        sumType1 += Cells(cnt + 1, 9).Data
                    End If
                    If Not DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngType2.Equals(Single.NaN) Then
                        Cells(cnt + 1, 10).Data = DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngType2
                        sumType2 += Cells(cnt + 1, 10).Data
                    End If
                    If Not DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngType3.Equals(Single.NaN) Then
                        Cells(cnt + 1, 11).Data = DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngType3
                        sumType3 += Cells(cnt + 1, 11).Data
                    End If
                    If Not DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngType4.Equals(Single.NaN) Then
                        Cells(cnt + 1, 12).Data = DigReportDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngType4
                        sumType4 += Cells(cnt + 1, 12).Data
                    End If
                End If
                ' This step moves to the next record only after a point row was filled.
                equaDimDatas += 1
            End If
        Next

        ' Row 54 receives the sums of the interval values shown on this page only.
        Cells(54, 9).Data = sumType1
        Cells(54, 10).Data = sumType2
        Cells(54, 11).Data = sumType3
        Cells(54, 12).Data = sumType4

        Cells(54, 8).Data = sumProTotalAmount

        '本报表只填多个数据都存在时的值，因为这个工程量是一个总量值
        If Me.PageTotal_A = pCurPage Then
            ' The whole-array totals are computed only when this is the last page, so on earlier
            ' pages row 55 keeps whatever it already held.
            Dim cnt2 As Integer
            consProTotalAmount1 = 0
            consProTotalAmount2 = 0
            consProTotalAmount3 = 0
            consProTotalAmount4 = 0
            consProTotalAmount = 0
            ' The totals run over every record in the array, not just those on this page, again
            ' skipping NaN values.
            For cnt2 = 0 To UBound(DigReportDatas)
                If Not DigReportDatas(cnt2).sngType1.Equals(Single.NaN) Then consProTotalAmount1 += DigReportDatas(cnt2).sngType1
                If Not DigReportDatas(cnt2).sngType2.Equals(Single.NaN) Then consProTotalAmount2 += DigReportDatas(cnt2).sngType2
                If Not DigReportDatas(cnt2).sngType3.Equals(Single.NaN) Then consProTotalAmount3 += DigReportDatas(cnt2).sngType3
                If Not DigReportDatas(cnt2).sngType4.Equals(Single.NaN) Then consProTotalAmount4 += DigReportDatas(cnt2).sngType4
                If Not DigReportDatas(cnt2).sngProTotalAmount.Equals(Single.NaN) Then consProTotalAmount += DigReportDatas(cnt2).sngProTotalAmount
            Next
            Cells(55, 9).Data = consProTotalAmount1
            Cells(55, 10).Data = consProTotalAmount2
            Cells(55, 11).Data = consProTotalAmount3
            Cells(55, 12).Data = consProTotalAmount4

            Cells(55, 8).Data = consProTotalAmount
        End If
    End Sub

    ''' <summary>
    ''' 土方横断面法 不平衡法
    ''' </summary>
    ''' <param name="pCurPage"></param>
    ''' <param name="pIsPrint"></param>
    ''' <remarks></remarks>
    Protected Sub FillConsAmountReport(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        ' The paging follows FillDigReport: 24 point rows per page with a stride of 23. The
        ' difference is the column set, which has separate fill and dig areas and amounts.
        Dim cnt As Integer
        Dim tmpPoint As Integer
        Dim firstRow As Integer = 6
        Dim lastRow As Integer = 52
        Dim linesPerPage As Integer = 24
        Dim equaDimDatas As Integer = 6


        Dim sumProAmountFill As Single = 0
        Dim consProAmountFill As Single = 0

        ' These sums have no initializer, but Visual Basic starts numeric locals at zero, so they
        ' accumulate from 0 like the initialized ones.
        Dim consProTotalAmount As Single
        Dim sumProAmountDig As Single
        Dim sumProTotalAmount As Single
        Dim consProAmountDig As Single

        On Error Resume Next

        ' Without data the method returns before touching any cell.
        If ConsAmountDatas Is Nothing Then Exit Sub


        '每一个单元格
        For cnt = firstRow To lastRow Step 2
            ' tmpPoint = 23(p − 1) + equaDimDatas − 6. For page 3 the first row shows record 46.
            tmpPoint = (pCurPage - 1) * linesPerPage + equaDimDatas - 6 - (pCurPage - 1) '用这个来计算要正确 每页的放法：按实测的点的数目放
            If tmpPoint <= UBound(ConsAmountDatas) Then
                Cells(cnt, 0).Text = ConsAmountDatas(tmpPoint).strPegNo
                If Not ConsAmountDatas(tmpPoint).sngDesignHeight.Equals(Single.NaN) Then Cells(cnt, 1).Data = ConsAmountDatas(tmpPoint).sngDesignHeight
                If Not ConsAmountDatas(tmpPoint).sngPreConsHeight.Equals(Single.NaN) Then Cells(cnt, 2).Data = ConsAmountDatas(tmpPoint).sngPreConsHeight
                If Not ConsAmountDatas(tmpPoint).sngNowConsHeight.Equals(Single.NaN) Then Cells(cnt, 3).Data = ConsAmountDatas(tmpPoint).sngNowConsHeight
                ' Fill area goes in column 4 and dig area in column 5 of the point row.
                If Not ConsAmountDatas(tmpPoint).sngNowMeasureAreaFill.Equals(Single.NaN) Then Cells(cnt, 4).Data = ConsAmountDatas(tmpPoint).sngNowMeasureAreaFill
                If Not ConsAmountDatas(tmpPoint).sngNowMeasureAreaDig.Equals(Single.NaN) Then Cells(cnt, 5).Data = ConsAmountDatas(tmpPoint).sngNowMeasureAreaDig

                ' The interval values sit in columns 6–11 of the odd row. They are skipped on the
                ' last row of the page and for the final record of the array.
                If Not (cnt = lastRow) And Not (pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6 = UBound(ConsAmountDatas) Then
                    If Not ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDistance.Equals(Single.NaN) Then Cells(cnt + 1, 6).Data = ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDistance
                    If Not ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAveAreaFill.Equals(Single.NaN) Then Cells(cnt + 1, 7).Data = ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAveAreaFill
                    If Not ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAveAreaDig.Equals(Single.NaN) Then Cells(cnt + 1, 8).Data = ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAveAreaDig

                    If Not (ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProTotalAmount.Equals(Single.NaN)) Then
                        Cells(cnt + 1, 9).Data = ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProTotalAmount
                        ' The page sums of total, fill and dig amounts come from the interval
                        ' cells just written.
                        sumProTotalAmount += Cells(cnt + 1, 9).Data
                    End If
                    If Not ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmountFill.Equals(Single.NaN) Then
                        Cells(cnt + 1, 10).Data = ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmountFill
                        sumProAmountFill += Cells(cnt + 1, 10).Data

                    End If
                    If Not ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmountDig.Equals(Single.NaN) Then
                        Cells(cnt + 1, 11).Data = ConsAmountDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmountDig
                        sumProAmountDig += Cells(cnt + 1, 11).Data

                    End If
                End If
                ' The record index advances only for rows that actually received a record.
                equaDimDatas += 1
            End If
        Next

        ' In this table the page sums land in row 54, columns 9–11.
        Cells(54, 9).Data = sumProTotalAmount
        Cells(54, 10).Data = sumProAmountFill
        Cells(54, 11).Data = sumProAmountDig

        ' Only the last page gets whole-array totals in row 55, built from every record with NaN
        ' entries skipped.
        If Me.PageTotal_A = pCurPage Then
            Dim cnt2 As Integer
            consProTotalAmount = 0
            consProAmountFill = 0
            consProAmountDig = 0
            For cnt2 = 0 To UBound(ConsAmountDatas)
                If Not ConsAmountDatas(cnt2).sngProAmountFill.Equals(Single.NaN) Then consProAmountFill += ConsAmountDatas(cnt2).sngProAmountFill
                If Not ConsAmountDatas(cnt2).sngProAmountDig.Equals(Single.NaN) Then consProAmountDig += ConsAmountDatas(cnt2).sngProAmountDig
                If Not ConsAmountDatas(cnt2).sngProTotalAmount.Equals(Single.NaN) Then consProTotalAmount += ConsAmountDatas(cnt2).sngProTotalAmount
            Next

            Cells(55, 9).Data = consProTotalAmount
            Cells(55, 10).Data = consProAmountFill
            Cells(55, 11).Data = consProAmountDig
        End If
    End Sub

    ''' <summary>
    ''' 土方横断面法的 剖面法 填挖数据
    ''' </summary>
    ''' <param name="pCurPage"></param>
    ''' <param name="pIsPrint"></param>
    ''' <remarks></remarks>
    Protected Sub FillCountCheckReport(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        ' The paging and row scheme are the same as in FillConsAmountReport. The columns are
        ' shifted one place left because each point has one fewer value.
        Dim cnt As Integer
        Dim tmpPoint As Integer
        Dim firstRow As Integer = 6
        Dim lastRow As Integer = 52
        Dim linesPerPage As Integer = 24
        Dim equaDimDatas As Integer = 6


        Dim sumProAmountFill As Single = 0
        Dim consProAmountFill As Single = 0

        Dim consProTotalAmount As Single
        Dim sumProAmountDig As Single
        Dim sumProTotalAmount As Single
        Dim consProAmountDig As Single

        On Error Resume Next

        ' Without data the method returns before touching any cell.
        If CountCheckDatas Is Nothing Then Exit Sub


        '每一个单元格
        For cnt = firstRow To lastRow Step 2
            tmpPoint = (pCurPage - 1) * linesPerPage + equaDimDatas - 6 - (pCurPage - 1) '用这个来计算要正确 每页的放法：按实测的点的数目放
            If tmpPoint <= UBound(CountCheckDatas) Then
                Cells(cnt, 0).Text = CountCheckDatas(tmpPoint).strPegNo
                If Not CountCheckDatas(tmpPoint).sngDesignHeight.Equals(Single.NaN) Then Cells(cnt, 1).Data = CountCheckDatas(tmpPoint).sngDesignHeight
                ' Each point row holds peg number, design height, the sngTraHeight value, and the
                ' fill and dig areas in columns 0–4.
                If Not CountCheckDatas(tmpPoint).sngTraHeight.Equals(Single.NaN) Then Cells(cnt, 2).Data = CountCheckDatas(tmpPoint).sngTraHeight
                If Not CountCheckDatas(tmpPoint).sngBreakAreaFill.Equals(Single.NaN) Then Cells(cnt, 3).Data = CountCheckDatas(tmpPoint).sngBreakAreaFill
                If Not CountCheckDatas(tmpPoint).sngBreakAreaDig.Equals(Single.NaN) Then Cells(cnt, 4).Data = CountCheckDatas(tmpPoint).sngBreakAreaDig

                ' Interval columns 5–10 are filled on the odd row, except after the page's last
                ' point and the array's final record.
                If Not (cnt = lastRow) And Not (pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6 = UBound(CountCheckDatas) Then
                    If Not CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDistance.Equals(Single.NaN) Then Cells(cnt + 1, 5).Data = CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDistance
                    If Not CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAveAreaFill.Equals(Single.NaN) Then Cells(cnt + 1, 6).Data = CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAveAreaFill
                    If Not CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAveAreaDig.Equals(Single.NaN) Then Cells(cnt + 1, 7).Data = CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngAveAreaDig

                    If Not (CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProTotalAmount.Equals(Single.NaN)) Then
                        Cells(cnt + 1, 8).Data = CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProTotalAmount
                        sumProTotalAmount += Cells(cnt + 1, 8).Data
                    End If
                    If Not CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmountFill.Equals(Single.NaN) Then
                        Cells(cnt + 1, 9).Data = CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmountFill
                        sumProAmountFill += Cells(cnt + 1, 9).Data

                    End If
                    If Not CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmountDig.Equals(Single.NaN) Then
                        Cells(cnt + 1, 10).Data = CountCheckDatas((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmountDig
                        sumProAmountDig += Cells(cnt + 1, 10).Data

                    End If
                End If
                equaDimDatas += 1
            End If
        Next

        ' Page sums go in row 54, columns 8–10.
        Cells(54, 8).Data = sumProTotalAmount
        Cells(54, 9).Data = sumProAmountFill
        Cells(54, 10).Data = sumProAmountDig

        If Me.PageTotal_A = pCurPage Then
            Dim cnt2 As Integer
            consProTotalAmount = 0
            consProAmountFill = 0
            consProAmountDig = 0
            ' On the last page, the totals over all records go in row 55, columns 8–10.
            For cnt2 = 0 To UBound(CountCheckDatas)
                If Not CountCheckDatas(cnt2).sngProAmountFill.Equals(Single.NaN) Then consProAmountFill += CountCheckDatas(cnt2).sngProAmountFill
                If Not CountCheckDatas(cnt2).sngProAmountDig.Equals(Single.NaN) Then consProAmountDig += CountCheckDatas(cnt2).sngProAmountDig
                If Not CountCheckDatas(cnt2).sngProTotalAmount.Equals(Single.NaN) Then consProTotalAmount += CountCheckDatas(cnt2).sngProTotalAmount
            Next

            Cells(55, 8).Data = consProTotalAmount
            Cells(55, 9).Data = consProAmountFill
            Cells(55, 10).Data = consProAmountDig
        End If
    End Sub

    ''' <summary>
    ''' 清除地表土方量 
    ''' </summary>
    ''' <param name="pCurPage"></param>
    ''' <param name="pIsPrint"></param>
    ''' <remarks></remarks>
    Protected Sub FillClearSurAmountReport(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        ' This table is taller. Point rows run over 6, 8 … 82, which is 39 points per page with a
        ' stride of 38, so page 2 starts at record 38. The sums land in rows 84 and 85, so the
        ' grid needs at least 86 rows.
        Dim repPoint As Integer
        Dim firstRow As Integer = 6
        Dim lastRow As Integer = 82
        Dim linesPerPage As Integer = 39
        Dim equaDimDatas As Integer = 6

        Dim proAmountSum As Single
        Dim proAmountSumTotal As Single

        Dim cnt As Integer

        On Error Resume Next

        ' Without data the method returns before touching any cell.
        If ClearSurAmount Is Nothing Then Exit Sub
        '全为隔行表
        proAmountSum = 0
        For cnt = firstRow To lastRow Step 2
            '填数
            repPoint = (pCurPage - 1) * linesPerPage + equaDimDatas - 6 - (pCurPage - 1)
            ' Records past the end are skipped. The index repPoint is 38(p − 1) + equaDimDatas −
            ' 6.
            If repPoint <= UBound(ClearSurAmount) Then

                Cells(cnt, 0).Text = ClearSurAmount(repPoint).strPegNo
                ' Each point row holds only the peg number and the width.
                If Not ClearSurAmount(repPoint).sngWidth.Equals(Single.NaN) Then Cells(cnt, 1).Data = ClearSurAmount(repPoint).sngWidth
                ' Distance, area, the sngHight value and the amount go on the odd row below,
                ' except for the page's last point and the array's final record, matching the
                ' other tables.
                If Not (cnt = lastRow) And Not (pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6 = UBound(ClearSurAmount) Then
                    If Not ClearSurAmount((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDistance.Equals(Single.NaN) Then Cells(cnt + 1, 2).Data = ClearSurAmount((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngDistance
                    If Not ClearSurAmount((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngArea.Equals(Single.NaN) Then Cells(cnt + 1, 3).Data = ClearSurAmount((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngArea
                    If Not ClearSurAmount((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngHight.Equals(Single.NaN) Then Cells(cnt + 1, 4).Data = ClearSurAmount((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngHight
                    If Not ClearSurAmount((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmount.Equals(Single.NaN) Then
                        Cells(cnt + 1, 5).Data = ClearSurAmount((pCurPage - 1) * (linesPerPage - 1) + equaDimDatas - 6).sngProAmount
                        ' Only the amount column feeds the page sum.
                        proAmountSum += Cells(cnt + 1, 5).Data
                    End If
                End If
                ' equaDimDatas advances only after a record is placed.
                equaDimDatas += 1
            End If
        Next
        ' Row 84, column 5 holds the sum for this page.
        Cells(84, 5).Data = proAmountSum

        ' Row 85 receives the total over all records, but only when the last page is filled.
        If pCurPage = Me.PageTotal_A Then
            Dim cnt2 As Integer
            proAmountSumTotal = 0
            For cnt2 = 0 To UBound(ClearSurAmount)
                If Not ClearSurAmount(cnt2).sngProAmount.Equals(Single.NaN) Then proAmountSumTotal += ClearSurAmount(cnt2).sngProAmount
            Next
            Cells(85, 5).Data = proAmountSumTotal
        End If
    End Sub

    ''' <summary>
    ''' The font is registered in mCellFonts and returned unchanged, so a call can wrap a New
    ''' Font(...) inline and still have that font disposed by ReleaseCellFonts later.
    ''' </summary>
    Private Function NewCellFont(ByVal pFont As Font) As Font
        mCellFonts.Add(pFont)
        Return pFont
    End Function

    ''' <summary>
    ''' Every registered font is disposed and the list is cleared. After this, no cell should keep
    ''' using an old font until a new one is assigned, as the layout methods do right after calling
    ''' this.
    ''' </summary>
    Private Sub ReleaseCellFonts()
        For Each f As Font In mCellFonts
            f.Dispose()
        Next
        mCellFonts.Clear()
    End Sub

#End Region

End Class
End Namespace
