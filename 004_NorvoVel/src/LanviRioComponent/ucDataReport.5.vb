' Lays out four fixed-format report pages as ruled grids on a supplied Graphics surface, for
' screen display or for printing. The four drawing routines share the control's grid state (Cols,
' Rows, ColWidth, RowHeight and Cells), and each one reallocates it, so whichever routine ran last
' defines the grid. Each routine follows the same order: call DrawBaseStyle, choose a scale,
' rebuild the cell font, size the rows and columns so they exactly fill PageFrameRect, then create
' and draw every cell. It then merges blocks with CombineCell and redraws title, header and footer
' areas with a white pen to hide their grid lines. Finally it fills in text from ReportName_A,
' HeaderAndFooter_A and PageTotal_A.
Namespace LanviRioComponent
    Partial Public Class ucDataReport
        Inherits System.Windows.Forms.UserControl

#Region "变量定义"

#End Region


#Region "获取或者设置得变量以及函数"

        ''' <summary>
        ''' 变更设计调查表
        ''' </summary>
        Protected Sub DrawProChange1Report(ByVal pGraphic As Drawing.Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)
            ' Builds an 11-column by 58-row page. Rows 7 to 52 are half-height rows that are
            ' merged in pairs, so each station gets one double row, and the per-interval columns
            ' are offset by one half-row.
            Dim i As Integer, j As Integer
            Dim strFormat As New Drawing.StringFormat(), PenWidthFactor As Single
            Dim curHeight As Single, curWidth As Single
            ' With Resume Next, any statement that fails, such as a cell index or a font problem,
            ' is skipped and drawing continues, so a bad value leaves a partly drawn page instead
            ' of raising an error.
            On Error Resume Next
            DrawBaseStyle(pGraphic, pIsPrint)

            ' On screen, font sizes follow the control's zoom. When printing, the factor is 1, so
            ' the 10 and 18 point fonts keep their nominal size.
            If pIsPrint = False Then PenWidthFactor = Me.CurZoomScale Else PenWidthFactor = 1
            ' Fonts from the previous layout are released before a new body font is registered
            ' through NewCellFont and shared by every cell below.
            ReleaseCellFonts()
            Dim CellFont As Drawing.Font = NewCellFont(New Drawing.Font("宋体", 10 * PenWidthFactor))
            ' Each ReDim upper bound is one less than the count: 11 columns become indexes 0 to
            ' 10, and 58 rows become indexes 0 to 57.
            Cols = 11 : Rows = 58
            ReDim ColWidth(10)
            ReDim RowHeight(57)
            ReDim Cells(57, 10)
            For i = 0 To 57
                ' There are 46 half rows at H/70 and 12 full rows at H/35, which is 24/70, and
                ' together these sum to exactly the frame height.
                If i > 6 And i < 53 Then
                    RowHeight(i) = PageFrameRect.Height / 70
                Else
                    RowHeight(i) = PageFrameRect.Height / 35
                End If

            Next
            ' curWidth temporarily holds the remarks column width, 10% of the frame. For example,
            ' with W=1000, column 10 is 100, column 0 is 0.11×900=99, and columns 1 to 9 are each
            ' 801/9=89, for a total of 1000.
            curWidth = PageFrameRect.Width * 0.1
            ColWidth(0) = 0.11 * (PageFrameRect.Width - curWidth)

            ColWidth(10) = curWidth
            For i = 1 To 9
                ColWidth(i) = (PageFrameRect.Width - ColWidth(0) - ColWidth(10)) / 9
            Next

            ' Top and Left are running sums of the previous rows' heights and columns' widths,
            ' offset by the frame origin. curWidth is reset at j=0 for every row.
            For i = 0 To 57
                If i = 0 Then
                    curHeight = 0
                Else
                    curHeight += RowHeight(i - 1)

                End If
                For j = 0 To 10
                    If j = 0 Then
                        curWidth = 0
                    Else
                        curWidth = curWidth + ColWidth(j - 1)
                    End If
                    Cells(i, j) = New Cell()
                    Cells(i, j).Top = PageFrameRect.Y + curHeight
                    Cells(i, j).Left = PageFrameRect.X + curWidth
                    Cells(i, j).Width = ColWidth(j)
                    Cells(i, j).Height = RowHeight(i)
                    Cells(i, j).GraphicPaper = pGraphic
                    strFormat.LineAlignment = Drawing.StringAlignment.Center
                    strFormat.Alignment = Drawing.StringAlignment.Center
                    Cells(i, j).StrFormat = strFormat
                    Cells(i, j).DrawFont = CellFont
                    ' Print output uses a thinner 0.25 pen, and the screen uses 0.5.
                    If pIsPrint = True Then Cells(i, j).DrawPen.Width = 0.25 Else Cells(i, j).DrawPen.Width = 0.5
                    ' Every cell is drawn with its default pen before any merging, so the later
                    ' white redraws are what erase lines inside the title and header areas.
                    Cells(i, j).Draw()
                Next
            Next

            ' CombineCell is called as (first row, last row, first column, last column). The
            ' merged block is then addressed through its top-left cell, here (0,0), which is
            ' redrawn white so the title area shows no border.
            CombineCell(0, 1, 0, 10)
            Cells(0, 0).DrawPen.Color = Drawing.Color.White
            Cells(0, 0).Draw()
            ' Header rows 2 to 4 are each split into a wide left block (columns 0 to 7) and a
            ' right block (columns 8 to 10), with both borders hidden.
            CombineCell(2, 2, 0, 7)
            Cells(2, 0).DrawPen.Color = Drawing.Color.White
            Cells(2, 0).Draw()
            CombineCell(2, 2, 8, 10)
            Cells(2, 8).DrawPen.Color = Drawing.Color.White
            Cells(2, 8).Draw()

            CombineCell(3, 3, 0, 7)
            Cells(3, 0).DrawPen.Color = Drawing.Color.White
            Cells(3, 0).Draw()
            CombineCell(3, 3, 8, 10)
            Cells(3, 8).DrawPen.Color = Drawing.Color.White
            Cells(3, 8).Draw()
            CombineCell(4, 4, 0, 7)
            Cells(4, 0).DrawPen.Color = Drawing.Color.White
            Cells(4, 0).Draw()
            CombineCell(4, 4, 8, 10)
            Cells(4, 8).DrawPen.Color = Drawing.Color.White
            Cells(4, 8).Draw()
            ' Column heads use two rows. Station, elevation, distance and remarks span rows 5 and
            ' 6, while the area, average-area and quantity heads span several columns in row 5
            ' above their sub-labels in row 6.
            For j = 0 To 1
                CombineCell(5, 6, j, j)
            Next
            CombineCell(5, 5, 2, 3)
            CombineCell(5, 6, 4, 4)
            CombineCell(5, 5, 5, 6)
            CombineCell(5, 5, 7, 9)
            CombineCell(5, 6, 10, 10)
            ' Station-related columns 0 to 3 merge rows 7-8, 9-10, and so on up to 51-52, giving
            ' 23 double rows.
            For j = 0 To 3
                For i = 7 To 52 Step 2
                    CombineCell(i, i + 1, j, j)
                Next
            Next
            ' Distance, average area and quantity columns merge 8-9 up to 50-51 instead. This is
            ' one half-row lower, so each of these 22 values sits between two consecutive
            ' stations. Rows 7 and 52 stay single in these columns.
            For j = 4 To 9
                For i = 8 To 51 Step 2
                    CombineCell(i, i + 1, j, j)
                Next
            Next
            ' Remarks follow the station rows, with the same pairs as columns 0 to 3.
            For i = 7 To 52 Step 2
                CombineCell(i, i + 1, 10, 10)
            Next
            ' The check uses the control's PageCurNo, not pPageNo. The last page keeps one more
            ' ruled row (54) for the grand total, and the footer moves down by one row.
            If Me.PageCurNo = Me.PageTotal Then
                For i = 55 To 57
                    For j = 0 To 10
                        Cells(i, j).DrawPen.Color = Drawing.Color.White
                        Cells(i, j).Draw()
                    Next
                Next
                ' Whitening row 55 also repaints the edge it shares with row 54, so row 54 is
                ' drawn again to restore that line.
                For j = 0 To 10
                    Cells(54, j).Draw()
                Next
                CombineCell(56, 56, 1, 3)
                CombineCell(56, 56, 4, 7)
                CombineCell(56, 56, 8, 10)
                ' Row 53 holds the page subtotal (set at the end), and row 54 holds the grand
                ' total, which appears only on the last page.
                Cells(54, 1).Text = "合计："
                strFormat.LineAlignment = Drawing.StringAlignment.Near
                strFormat.Alignment = Drawing.StringAlignment.Near
                Cells(56, 1).StrFormat = strFormat
                Cells(56, 1).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
                Cells(56, 4).Text = HeaderAndFooter_A.strFooter2 & HeaderAndFooter_A.strFooter2Content
                Cells(56, 8).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content

            Else

                ' On other pages, row 53 is the last ruled row, and rows 54 to 57 are blanked.
                For i = 54 To 57
                    For j = 0 To 10
                        Cells(i, j).DrawPen.Color = Drawing.Color.White
                        Cells(i, j).Draw()
                    Next
                Next
                ' This restores row 53's bottom edge after row 54 was whitened.
                For j = 0 To 10
                    Cells(53, j).Draw()
                Next
                CombineCell(55, 55, 1, 3)
                CombineCell(55, 55, 4, 7)
                CombineCell(55, 55, 8, 10)
                strFormat.LineAlignment = Drawing.StringAlignment.Near
                strFormat.Alignment = Drawing.StringAlignment.Near
                Cells(55, 1).StrFormat = strFormat
                Cells(55, 1).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
                Cells(55, 4).Text = HeaderAndFooter_A.strFooter2 & HeaderAndFooter_A.strFooter2Content
                Cells(55, 8).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content
            End If
            strFormat.LineAlignment = Drawing.StringAlignment.Center
            strFormat.Alignment = Drawing.StringAlignment.Center
            Cells(0, 0).StrFormat = strFormat
            ' The title uses an 18 point bold font scaled by the same zoom factor as the body
            ' font.
            Cells(0, 0).DrawFont = New Drawing.Font("宋体", 18 * PenWidthFactor, Drawing.FontStyle.Bold)
            Cells(0, 0).Text = ReportName_A


            strFormat.LineAlignment = Drawing.StringAlignment.Near
            strFormat.Alignment = Drawing.StringAlignment.Near
            Cells(2, 0).StrFormat = strFormat
            ' Header pairs 1 and 3 go on the left in rows 2 and 3, pairs 2 and 4 go on the right
            ' in column 8, and pair 5 goes in row 4. Each pair is a caption followed by its
            ' content string.
            Cells(2, 0).Text = HeaderAndFooter_A.strHeader1 & HeaderAndFooter_A.strHeader1Content
            Cells(3, 0).Text = HeaderAndFooter_A.strHeader3 & HeaderAndFooter_A.strHeader3Content
            Cells(2, 10).StrFormat = strFormat
            Cells(2, 8).Text = HeaderAndFooter_A.strHeader2 & HeaderAndFooter_A.strHeader2Content
            Cells(3, 8).Text = HeaderAndFooter_A.strHeader4 & HeaderAndFooter_A.strHeader4Content

            Cells(4, 0).Text = HeaderAndFooter_A.strHeader5 & HeaderAndFooter_A.strHeader5Content

            strFormat.LineAlignment = Drawing.StringAlignment.Far
            strFormat.Alignment = Drawing.StringAlignment.Far
            Cells(57, 10).StrFormat = strFormat
            ' The page label goes in the bottom-right cell, right- and bottom-aligned. It combines
            ' the pPageNo argument with PageTotal_A.
            Cells(57, 10).Text = "第" & pPageNo.ToString() & "页 共" & PageTotal_A.ToString & "页"

            strFormat.LineAlignment = Drawing.StringAlignment.Center
            strFormat.Alignment = Drawing.StringAlignment.Center
            Cells(5, 0).StrFormat = strFormat
            ' Column headings are placed in rows 5 and 6, matching the merged blocks made above.
            Cells(5, 0).Text = "里程"
            Cells(5, 1).Text = "设计标高(m)"
            Cells(5, 2).Text = "横断面面积(m2)"
            Cells(6, 2).Text = "填"
            Cells(6, 3).Text = "挖"
            Cells(5, 4).Text = "距离(m)"
            Cells(5, 5).Text = "平均面积(m2)"
            Cells(6, 5).Text = "填"
            Cells(6, 6).Text = "挖"
            Cells(5, 7).Text = "工程量(m3)"
            Cells(6, 7).Text = "总工程量"
            Cells(6, 8).Text = "填"
            Cells(6, 9).Text = "挖"
            Cells(5, 10).Text = "备注"
            ' The subtotal caption is set on every page, including the last one.
            Cells(53, 1).Text = "小计："

        End Sub

        ''' <summary>
        ''' 变更设计数量调查表
        ''' </summary>
        Protected Sub DrawProChange2Report(ByVal pGraphic As Drawing.Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)

            ' Builds a 7-column by 35-row page with equal row heights. Each data row (5 to 30) is
            ' one record, and no rows are merged in pairs.
            Dim i As Integer, j As Integer
            Dim strFormat As New Drawing.StringFormat(), PenWidthFactor As Single
            Dim curHeight As Single, curWidth As Single
            On Error Resume Next
            DrawBaseStyle(pGraphic, pIsPrint)
            If pIsPrint = False Then PenWidthFactor = Me.CurZoomScale Else PenWidthFactor = 1
            ReleaseCellFonts()
            Dim CellFont As Drawing.Font = NewCellFont(New Drawing.Font("宋体", 10 * PenWidthFactor))
            ' The ReDim upper bounds are 6 and 34 for the 7 columns and 35 rows.
            Cols = 7 : Rows = 35
            ReDim ColWidth(6)
            ReDim RowHeight(34)
            ReDim Cells(34, 6)
            ' There are 35 rows of H/35 each, so they fill the frame height exactly.
            For i = 0 To 34
                RowHeight(i) = PageFrameRect.Height / 35
            Next
            ' The shares sum to 1: 0.1, four columns of 0.35/4, 0.4 and 0.15. With W=1000, this
            ' gives 100, 87.5, 87.5, 400, 87.5, 87.5 and 150.
            ColWidth(0) = PageFrameRect.Width * 0.1
            ColWidth(1) = (PageFrameRect.Width * 0.35) / 4
            ColWidth(2) = (PageFrameRect.Width * 0.35) / 4
            ColWidth(3) = PageFrameRect.Width * 0.4
            ColWidth(4) = (PageFrameRect.Width * 0.35) / 4
            ColWidth(5) = (PageFrameRect.Width * 0.35) / 4
            ColWidth(6) = PageFrameRect.Width * 0.15

            For i = 0 To 34
                If i = 0 Then
                    curHeight = 0
                Else
                    curHeight += RowHeight(i - 1)
                End If
                For j = 0 To 6
                    If j = 0 Then
                        curWidth = 0
                    Else
                        curWidth = curWidth + ColWidth(j - 1)
                    End If
                    Cells(i, j) = New Cell()
                    Cells(i, j).Top = PageFrameRect.Y + curHeight
                    Cells(i, j).Left = PageFrameRect.X + curWidth
                    Cells(i, j).Width = ColWidth(j)
                    Cells(i, j).Height = RowHeight(i)
                    Cells(i, j).GraphicPaper = pGraphic

                    strFormat.LineAlignment = Drawing.StringAlignment.Center
                    strFormat.Alignment = Drawing.StringAlignment.Center
                    Cells(i, j).StrFormat = strFormat
                    Cells(i, j).DrawFont = CellFont
                    If pIsPrint = True Then Cells(i, j).DrawPen.Width = 0.25 Else Cells(i, j).DrawPen.Width = 0.5
                    Cells(i, j).Draw()
                Next
            Next

            ' The title spans rows 0 and 1 across all seven columns, with its border hidden.
            CombineCell(0, 1, 0, 6)
            Cells(0, 0).DrawPen.Color = Drawing.Color.White
            Cells(0, 0).Draw()
            ' Header rows 2 and 3 split into columns 0 to 4 and columns 5 to 6.
            CombineCell(2, 2, 0, 4)
            Cells(2, 0).DrawPen.Color = Drawing.Color.White
            Cells(2, 0).Draw()
            CombineCell(2, 2, 5, 6)
            Cells(2, 5).DrawPen.Color = Drawing.Color.White
            Cells(2, 5).Draw()

            CombineCell(3, 3, 0, 4)
            Cells(3, 0).DrawPen.Color = Drawing.Color.White
            Cells(3, 0).Draw()
            CombineCell(3, 3, 5, 6)
            Cells(3, 5).DrawPen.Color = Drawing.Color.White
            Cells(3, 5).Draw()
            ' The column-heading row is redrawn black because whitening row 3 also repainted the
            ' line row 4 shares with it.
            For j = 0 To 6
                Cells(4, j).DrawPen.Color = Drawing.Color.Black
                Cells(4, j).Draw()
            Next
            ' Rows 31 to 34 carry the footer and page label, so their grid lines are removed. This
            ' report does not treat the last page differently.
            For i = 31 To 34
                For j = 0 To 6
                    Cells(i, j).DrawPen.Color = Drawing.Color.White
                    Cells(i, j).Draw()
                Next
            Next
            ' Row 30, the last data row, is redrawn to restore its bottom edge after row 31 was
            ' whitened.
            For j = 0 To 6
                Cells(30, j).Draw()
            Next
            ' The footer row 32 is split into three blocks: columns 0-2, 3-4 and 5-6.
            CombineCell(32, 32, 0, 2)
            CombineCell(32, 32, 3, 4)
            CombineCell(32, 32, 5, 6)
            strFormat.LineAlignment = Drawing.StringAlignment.Center

            strFormat.Alignment = Drawing.StringAlignment.Center
            Cells(0, 0).StrFormat = strFormat
            Cells(0, 0).DrawFont = New Drawing.Font("宋体", 18 * PenWidthFactor, Drawing.FontStyle.Bold)
            Cells(0, 0).Text = ReportName_A

            strFormat.LineAlignment = Drawing.StringAlignment.Near
            strFormat.Alignment = Drawing.StringAlignment.Near
            Cells(2, 0).StrFormat = strFormat

            ' Header pairs 1 and 3 go on the left and pairs 2 and 4 on the right. Header 5 is not
            ' used in this layout.
            Cells(2, 0).Text = HeaderAndFooter_A.strHeader1 & HeaderAndFooter_A.strHeader1Content
            Cells(3, 0).Text = HeaderAndFooter_A.strHeader3 & HeaderAndFooter_A.strHeader3Content
            Cells(2, 5).StrFormat = strFormat
            Cells(2, 5).Text = HeaderAndFooter_A.strHeader2 & HeaderAndFooter_A.strHeader2Content
            Cells(3, 5).Text = HeaderAndFooter_A.strHeader4 & HeaderAndFooter_A.strHeader4Content


            strFormat.LineAlignment = Drawing.StringAlignment.Near
            strFormat.Alignment = Drawing.StringAlignment.Near
            Cells(32, 1).StrFormat = strFormat
            ' The three footer caption/content pairs are written to the left cell of each footer
            ' block.
            Cells(32, 0).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
            Cells(32, 3).Text = HeaderAndFooter.strFooter2 & HeaderAndFooter_A.strFooter2Content
            Cells(32, 5).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content


            strFormat.LineAlignment = Drawing.StringAlignment.Far
            strFormat.Alignment = Drawing.StringAlignment.Far
            Cells(34, 6).StrFormat = strFormat
            ' The page label goes in the bottom-right cell (34,6) and uses pPageNo and
            ' PageTotal_A.
            Cells(34, 6).Text = "第" & pPageNo.ToString() & "页 共" & PageTotal_A.ToString & "页"

            strFormat.LineAlignment = Drawing.StringAlignment.Center
            strFormat.Alignment = Drawing.StringAlignment.Center
            Cells(4, 0).StrFormat = strFormat
            ' Column headings are placed in row 4 and centred.
            Cells(4, 0).Text = "序号"
            Cells(4, 1).Text = "变更编号"
            Cells(4, 2).Text = "里程"
            Cells(4, 3).Text = "变更内容"
            Cells(4, 4).Text = "工程数量"
            Cells(4, 5).Text = "单位"
            Cells(4, 6).Text = "备注"

        End Sub
        ''' <summary>
        ''' 清理表层土方工程量表
        ''' </summary>
        Protected Sub DrawClearSurAmountReport(ByVal pGraphic As Drawing.Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)

            ' Builds a 7-column by 90-row page. Half-height data rows are merged in pairs, and the
            ' interval columns are offset one half-row from the station columns.
            Dim i As Integer, j As Integer
            Dim strFormat As New Drawing.StringFormat(), PenWidthFactor As Single
            Dim curHeight As Single, curWidth As Single
            On Error Resume Next
            DrawBaseStyle(pGraphic, pIsPrint)
            If pIsPrint = False Then PenWidthFactor = Me.CurZoomScale Else PenWidthFactor = 1
            ReleaseCellFonts()
            Dim CellFont As Drawing.Font = NewCellFont(New Drawing.Font("宋体", 10 * PenWidthFactor))
            ' The ReDim upper bounds are 6 and 89 for the 7 columns and 90 rows.
            Cols = 7 : Rows = 90
            ReDim ColWidth(6)
            ReDim RowHeight(89)
            ReDim Cells(89, 6)
            ' 78 rows × 1/102 plus 12 rows × 2/102 sum to exactly the frame height.
            For i = 0 To 89
                ' Rows 6 to 83 are half height (H/102) so they can be merged in pairs. The other
                ' 12 rows are H/51.
                If i > 5 And i < 84 Then
                    RowHeight(i) = PageFrameRect.Height / 102
                Else
                    RowHeight(i) = PageFrameRect.Height / 51
                End If
            Next
            ' All seven columns are equal. For example, W=700 gives 100 per column.
            For j = 0 To 6
                ColWidth(j) = PageFrameRect.Width / 7
            Next

            For i = 0 To 89
                If i = 0 Then
                    curHeight = 0
                Else
                    curHeight += RowHeight(i - 1)
                End If
                For j = 0 To 6
                    If j = 0 Then
                        curWidth = 0
                    Else
                        curWidth = curWidth + ColWidth(j - 1)
                    End If
                    Cells(i, j) = New Cell()
                    Cells(i, j).Top = PageFrameRect.Y + curHeight
                    Cells(i, j).Left = PageFrameRect.X + curWidth
                    Cells(i, j).Width = ColWidth(j)
                    Cells(i, j).Height = RowHeight(i)
                    Cells(i, j).GraphicPaper = pGraphic
                    strFormat.LineAlignment = Drawing.StringAlignment.Center
                    strFormat.Alignment = Drawing.StringAlignment.Center
                    Cells(i, j).StrFormat = strFormat
                    Cells(i, j).DrawFont = CellFont
                    If pIsPrint = True Then Cells(i, j).DrawPen.Width = 0.25 Else Cells(i, j).DrawPen.Width = 0.5
                    Cells(i, j).Draw()
                Next
            Next

            ' The title covers rows 0 and 1, and row 2 is blanked below as a spacer.
            CombineCell(0, 1, 0, 6)
            Cells(0, 0).DrawPen.Color = Drawing.Color.White
            Cells(0, 0).Draw()

            ' Header rows 3 and 4 are each split into columns 0-3 and 4-6, with borders hidden.
            CombineCell(3, 3, 0, 3)
            Cells(3, 0).DrawPen.Color = Drawing.Color.White
            Cells(3, 0).Draw()
            CombineCell(3, 3, 4, 6)
            Cells(3, 4).DrawPen.Color = Drawing.Color.White
            Cells(3, 4).Draw()

            CombineCell(4, 4, 0, 3)
            Cells(4, 0).DrawPen.Color = Drawing.Color.White
            Cells(4, 0).Draw()
            CombineCell(4, 4, 4, 6)
            Cells(4, 4).DrawPen.Color = Drawing.Color.White
            Cells(4, 4).Draw()
            ' Row 2 is blanked. Row 5, which holds the column headings, is redrawn black to
            ' restore the edge it shares with row 4 after the white redraw above.
            For j = 0 To 6
                Cells(2, j).DrawPen.Color = Drawing.Color.White
                Cells(2, j).Draw()
                Cells(5, j).DrawPen.Color = Drawing.Color.Black
                Cells(5, j).Draw()

            Next

            ' The last page keeps row 85 ruled for the grand total. Other pages end the ruling at
            ' row 84.
            If Me.PageCurNo = Me.PageTotal Then
                For i = 86 To 89
                    For j = 0 To 6
                        Cells(i, j).DrawPen.Color = Drawing.Color.White
                        Cells(i, j).Draw()
                    Next
                Next
                ' This restores row 85's bottom edge after row 86 was whitened.
                For j = 0 To 6
                    Cells(85, j).Draw()
                Next
                ' Footer row 87 is split into columns 0-1, 2-3 and 4-6.
                CombineCell(87, 87, 0, 1)
                CombineCell(87, 87, 2, 3)
                CombineCell(87, 87, 4, 6)
                ' Columns 5 and 6 of the bottom row are joined to hold the page label.
                CombineCell(89, 89, 5, 6)
                Cells(85, 1).Text = "合计："
                strFormat.LineAlignment = Drawing.StringAlignment.Near
                strFormat.Alignment = Drawing.StringAlignment.Near
                Cells(87, 0).StrFormat = strFormat
                Cells(87, 0).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
                Cells(87, 2).Text = HeaderAndFooter_A.strFooter2 & HeaderAndFooter_A.strFooter2Content
                Cells(87, 4).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content

            Else
                ' On non-final pages, the footer moves up to row 86 and the blanking starts at row
                ' 85.
                For i = 85 To 89
                    For j = 0 To 6
                        Cells(i, j).DrawPen.Color = Drawing.Color.White
                        Cells(i, j).Draw()
                    Next
                Next
                ' This restores row 84's bottom edge after row 85 was whitened.
                For j = 0 To 6
                    Cells(84, j).Draw()
                Next
                CombineCell(86, 86, 0, 1)
                CombineCell(86, 86, 2, 3)
                CombineCell(86, 86, 4, 6)
                CombineCell(89, 89, 5, 6)
                strFormat.LineAlignment = Drawing.StringAlignment.Near
                strFormat.Alignment = Drawing.StringAlignment.Near
                Cells(87, 0).StrFormat = strFormat
                Cells(86, 0).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
                Cells(86, 2).Text = HeaderAndFooter_A.strFooter2 & HeaderAndFooter_A.strFooter2Content
                Cells(86, 4).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content
            End If

            ' The data merges run after the footer branch and stop at row 83, so they never touch
            ' the subtotal, total or footer rows. Station and width use the pairs 6-7 up to 82-83,
            ' giving 39 rows.
            For i = 6 To 82 Step 2
                For j = 0 To 1
                    CombineCell(i, i + 1, j, j)
                Next
            Next
            ' Distance, area, thickness and quantity use the pairs 7-8 up to 81-82 (38 values), so
            ' each value lies between two consecutive stations. Rows 6 and 83 stay single in these
            ' columns.
            For i = 7 To 81 Step 2
                For j = 2 To 5
                    CombineCell(i, i + 1, j, j)
                Next
            Next

            ' Remarks follow the station pairs.
            For i = 6 To 82 Step 2
                CombineCell(i, i + 1, 6, 6)

            Next

            strFormat.LineAlignment = Drawing.StringAlignment.Center
            strFormat.Alignment = Drawing.StringAlignment.Center
            Cells(0, 0).StrFormat = strFormat
            Cells(0, 0).DrawFont = New Drawing.Font("宋体", 18 * PenWidthFactor, Drawing.FontStyle.Bold)
            ' The title text comes from ReportName_A, in an 18 point bold font scaled by the zoom
            ' factor.
            Cells(0, 0).Text = ReportName_A
            strFormat.LineAlignment = Drawing.StringAlignment.Near
            strFormat.Alignment = Drawing.StringAlignment.Near
            Cells(3, 0).StrFormat = strFormat
            Cells(3, 0).Text = HeaderAndFooter_A.strHeader1 & HeaderAndFooter_A.strHeader1Content
            Cells(4, 0).Text = HeaderAndFooter_A.strHeader3 & HeaderAndFooter_A.strHeader3Content
            Cells(3, 4).StrFormat = strFormat
            Cells(3, 4).Text = HeaderAndFooter_A.strHeader2 & HeaderAndFooter_A.strHeader2Content
            Cells(4, 4).Text = HeaderAndFooter_A.strHeader4 & HeaderAndFooter_A.strHeader4Content
            strFormat.LineAlignment = Drawing.StringAlignment.Far
            strFormat.Alignment = Drawing.StringAlignment.Far
            Cells(89, 5).StrFormat = strFormat
            ' The page label is placed in the merged block (89,5)-(89,6) and aligned to the right
            ' and bottom.
            Cells(89, 5).Text = "第" & pPageNo.ToString() & "页 共" & PageTotal_A.ToString & "页"


            strFormat.LineAlignment = Drawing.StringAlignment.Center
            strFormat.Alignment = Drawing.StringAlignment.Center
            Cells(5, 0).StrFormat = strFormat
            ' Single-row column headings are placed in row 5.
            Cells(5, 0).Text = "里程"
            Cells(5, 1).Text = "宽度(m)"
            Cells(5, 2).Text = "距离(m)"
            Cells(5, 3).Text = "面积(m2)"
            Cells(5, 4).Text = "清表厚度(m)"
            Cells(5, 5).Text = "工程量(m3)"
            Cells(5, 6).Text = "备注"
            ' The subtotal caption in row 84 is set on every page. Row 84 is a full-height row
            ' because it lies outside 6 to 83.
            Cells(84, 1).Text = "小计："
        End Sub


        ''' <summary>
        ''' 路基土石方断面信息数据表(普通断面几何数据表)
        ''' </summary>
        Protected Sub DrawPriTraDataReport1(ByVal pGraphic As Drawing.Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)
            ' Builds a 17-column by 35-row page. Each station occupies two rows: one labelled for
            ' horizontal distance and one for elevation, with 7 value columns on the left, 1 in
            ' the centre and 7 on the right.
            Dim i As Integer, j As Integer
            Dim strFormat As New Drawing.StringFormat(), PenWidthFactor As Single
            Dim curHeight As Single, curWidth As Single
            On Error Resume Next
            DrawBaseStyle(pGraphic, pIsPrint)
            If pIsPrint = False Then PenWidthFactor = Me.CurZoomScale Else PenWidthFactor = 1
            ReleaseCellFonts()
            Dim CellFont As Drawing.Font = NewCellFont(New Drawing.Font("宋体", 10 * PenWidthFactor))
            ' The ReDim upper bounds are 16 and 34 for the 17 columns and 35 rows.
            Cols = 17 : Rows = 35
            ReDim ColWidth(16)
            ReDim RowHeight(34)
            ReDim Cells(34, 16)
            For i = 0 To 34
                RowHeight(i) = PageFrameRect.Height / 35
            Next
            ' For example, with W=1500, column 0 is 120, column 1 is 60, and each of columns 2 to
            ' 16 is 1320/15=88. Together these fill the frame width.
            For j = 0 To 16
                If j = 0 Then
                    ColWidth(j) = PageFrameRect.Width * 0.08
                ElseIf j = 1 Then
                    ColWidth(j) = PageFrameRect.Width * 0.04
                Else
                    ColWidth(j) = (PageFrameRect.Width - ColWidth(0) - ColWidth(1)) / 15
                End If
            Next

            For i = 0 To 34
                If i = 0 Then
                    curHeight = 0
                Else
                    curHeight += RowHeight(i - 1)
                End If
                For j = 0 To 16
                    If j = 0 Then
                        curWidth = 0
                    Else
                        curWidth = curWidth + ColWidth(j - 1)
                    End If
                    Cells(i, j) = New Cell()
                    Cells(i, j).Top = PageFrameRect.Y + curHeight
                    Cells(i, j).Left = PageFrameRect.X + curWidth
                    Cells(i, j).Width = ColWidth(j)
                    Cells(i, j).Height = RowHeight(i)
                    Cells(i, j).GraphicPaper = pGraphic
                    strFormat.LineAlignment = Drawing.StringAlignment.Center
                    strFormat.Alignment = Drawing.StringAlignment.Center
                    Cells(i, j).StrFormat = strFormat
                    Cells(i, j).DrawFont = CellFont

                    If pIsPrint = True Then Cells(i, j).DrawPen.Width = 0.25 Else Cells(i, j).DrawPen.Width = 0.5
                    Cells(i, j).Draw()
                Next
            Next

            ' The title spans rows 0 and 1 across all 17 columns.
            CombineCell(0, 1, 0, 16)
            Cells(0, 0).DrawPen.Color = Drawing.Color.White
            Cells(0, 0).Draw()
            CombineCell(3, 3, 0, 8)
            Cells(3, 0).DrawPen.Color = Drawing.Color.White
            Cells(3, 0).Draw()
            CombineCell(3, 3, 9, 16)
            Cells(3, 9).DrawPen.Color = Drawing.Color.White
            Cells(3, 9).Draw()
            ' Row 2 is blanked as a spacer. Row 4 is redrawn black because the white redraw of row
            ' 3 repaints their shared edge.
            For j = 0 To 16
                Cells(2, j).DrawPen.Color = Drawing.Color.White
                Cells(2, j).Draw()
                Cells(4, j).DrawPen.Color = Drawing.Color.Black
                Cells(4, j).Draw()
            Next
            ' The heading row is split into a left group (columns 2-8), a single centre column (9)
            ' and a right group (columns 10-16).
            CombineCell(4, 4, 2, 8)
            CombineCell(4, 4, 10, 16)
            ' Rows 31 to 34 hold the footer and page label, so their grid lines are removed. This
            ' report does not treat the last page differently.
            For i = 31 To 34
                For j = 0 To 16
                    Cells(i, j).DrawPen.Color = Drawing.Color.White
                    Cells(i, j).Draw()
                Next
            Next

            ' The station column merges the row pairs 5-6 up to 29-30, giving 13 stations per
            ' page.
            For i = 5 To 29 Step 2
                CombineCell(i, i + 1, 0, 0)
            Next
            ' Footer row 32 is split into columns 1-8 and 9-16, and the bottom row joins columns
            ' 14-16 for the page label.
            CombineCell(32, 32, 1, 8)
            CombineCell(32, 32, 9, 16)
            CombineCell(34, 34, 14, 16)

            ' Column 0 of row 30 belongs to the merged block whose top cell is (29,0), so that
            ' block is redrawn to restore the bottom edge lost when row 31 was whitened.
            Cells(29, 0).DrawPen.Color = Drawing.Color.Black
            Cells(29, 0).Draw()
            ' Columns 1 to 16 of row 30 are single cells, so they are redrawn directly for the
            ' same reason.
            For j = 1 To 16
                Cells(30, j).DrawPen.Color = Drawing.Color.Black
                Cells(30, j).Draw()
            Next
            ' The title font is set here. The text alignment comes from the format assigned while
            ' the grid was built.
            Cells(0, 0).DrawFont = New Drawing.Font("宋体", 18 * PenWidthFactor, Drawing.FontStyle.Bold)
            Cells(0, 0).Text = ReportName_A
            strFormat.LineAlignment = Drawing.StringAlignment.Near
            strFormat.Alignment = Drawing.StringAlignment.Near
            Cells(3, 0).StrFormat = strFormat
            Cells(3, 0).Text = HeaderAndFooter_A.strHeader1 & HeaderAndFooter_A.strHeader1Content
            Cells(3, 9).Text = HeaderAndFooter_A.strHeader2 & HeaderAndFooter_A.strHeader2Content
            ' Only footer pairs 1 and 3 are placed, and no header pairs beyond 1 and 2 are used.
            Cells(32, 1).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
            Cells(32, 9).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content
            strFormat.LineAlignment = Drawing.StringAlignment.Far
            strFormat.Alignment = Drawing.StringAlignment.Far
            Cells(34, 14).StrFormat = strFormat
            ' The page label is placed in the merged block starting at (34,14).
            Cells(34, 14).Text = "第" & pPageNo.ToString() & "页 共" & PageTotal_A.ToString & "页"

            strFormat.LineAlignment = Drawing.StringAlignment.Center
            strFormat.Alignment = Drawing.StringAlignment.Center
            Cells(4, 0).StrFormat = strFormat
            ' Headings are placed in row 4, with the left and right labels on the merged groups
            ' and the centre label on column 9.
            Cells(4, 0).Text = "里程"
            Cells(4, 2).Text = "左(m)"
            Cells(4, 9).Text = "中(m)"
            Cells(4, 10).Text = "右(m)"
            ' The extra increment inside the loop makes it advance by two. i takes the values 5,
            ' 7, up to 29, which labels rows 5 to 30 alternately with the horizontal-distance and
            ' elevation captions in column 1.
            For i = 5 To 29
                Cells(i, 1).Text = "平距"
                Cells(i + 1, 1).Text = "高程"
                i = i + 1
            Next

        End Sub

#End Region


    End Class
End Namespace
