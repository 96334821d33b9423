' Lays out and draws the ruled page grids for three earthwork quantity reports (a dig/fill
' quantity sheet, a fill/dig check sheet and a quantity summary) onto a Graphics surface, for
' screen or print. Each drawing method rebuilds the shared Cols, Rows, ColWidth, RowHeight and
' Cells state from PageFrameRect and draws every cell border once. It then merges blocks with
' CombineCell, paints over borders that must disappear, and finally writes the title, heading,
' column-heading and footer text. The grid always has 59 rows: rows 0–5 form the page heading,
' rows 6–53 hold 24 two-row records, and rows 54–58 carry the subtotal, total, footer and page
' number. Whether the total row appears depends on PageCurNo and PageTotal, so those must be set
' before a page is drawn.
Imports NorvoVel.LanviRioComponent.CDataType

Namespace LanviRioComponent
  Partial Public Class ucDataReport
    Inherits System.Windows.Forms.UserControl

    '==========================
    '左上角的内容：填挖工程量
    Protected Sub DrawDigFillBaseStyle(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, ByVal pIfDigReport As Boolean, Optional ByVal pIsPrint As Boolean = False)
      ' Builds the 14-column dig/fill quantity page. Columns 0–7 and 13 have single headings
      ' spanning two rows. Columns 8–12 share the current-measurement quantity heading, with the
      ' total in column 8 and four material-type labels in columns 9–12.
      Dim mZoomScale As Single '放大倍数
      Dim mIRow, mICol As Integer
      Dim mTop, mLeft As Single
      Dim mStrF As New StringFormat

      ' Any runtime error makes execution continue at the next statement, so a failure in one step
      ' still lets the remaining cells be drawn, and nothing is raised to the paint or print
      ' caller.
      On Error Resume Next
      DrawBaseStyle(pGraphic, pIsPrint)
      ' Printing ignores the on-screen zoom: with CurZoomScale 1.5 the cell font is 15 pt on
      ' screen but 10 pt on paper.
      If pIsPrint Then
        mZoomScale = 1
      Else
        mZoomScale = Me.CurZoomScale
      End If
      ReleaseCellFonts()
      ' This single font instance is given to every grid cell; only the title cell gets its own
      ' font later.
      Dim mCellFont As Font = NewCellFont(New Font("宋体", 10 * mZoomScale))

      '初始化表格
      Cols = 14
      Rows = 59
      ' ColWidth, RowHeight and Cells are re-dimensioned on every call, so cell state from a
      ' previous page or report style is discarded; the upper bounds are Rows-1 and Cols-1.
      ReDim ColWidth(13)
      ReDim RowHeight(58)
      ReDim Cells(58, 13)

      '1. 初始化表格坐标
      For mIRow = 0 To 58
        ' Record rows 6–53 are half height. Those 48 rows take 48/70 of the frame and the 11
        ' heading and footer rows take 11×2/70, so together the rows fill exactly
        ' PageFrameRect.Height.
        If mIRow > 5 And mIRow < 54 Then
          RowHeight(mIRow) = PageFrameRect.Height / 70
        Else
          RowHeight(mIRow) = PageFrameRect.Height / 35
        End If
      Next
      ' Column widths also sum to the full frame width W. Column 0 is 0.08W, columns 1–4 split the
      ' rest of the left 0.35W (0.27W, so 0.0675W each), and columns 5–13 split 0.65W into nine
      ' equal parts of about 0.072W.
      ColWidth(0) = PageFrameRect.Width * 0.4 * 0.2
      For mICol = 1 To 13
        If mICol < 5 Then
          ColWidth(mICol) = (PageFrameRect.Width * 0.35 - ColWidth(0)) / 4
        Else
          ColWidth(mICol) = PageFrameRect.Width * 0.65 / 9
        End If
      Next

      ' Positions are cumulative: a row's top is the sum of the earlier row heights, and left
      ' restarts at 0 for each row, both offset by the frame origin. Every cell is created and its
      ' border drawn at once, so the whole ruled grid is on the surface before any merging or
      ' text.
      For mIRow = 0 To 58
        If mIRow = 0 Then
          mTop = 0
        Else
          mTop = mTop + RowHeight(mIRow - 1)
        End If
        For mICol = 0 To 13
          If mICol = 0 Then
            mLeft = 0
          Else
            mLeft = mLeft + ColWidth(mICol - 1)
          End If
          Cells(mIRow, mICol) = New Cell
          Cells(mIRow, mICol).Top = PageFrameRect.Y + mTop
          Cells(mIRow, mICol).Left = PageFrameRect.X + mLeft
          Cells(mIRow, mICol).Width = ColWidth(mICol)
          Cells(mIRow, mICol).Height = RowHeight(mIRow)
          Cells(mIRow, mICol).GraphicPaper = pGraphic
          mStrF.LineAlignment = StringAlignment.Center
          mStrF.Alignment = StringAlignment.Center
          Cells(mIRow, mICol).StrFormat = mStrF
          Cells(mIRow, mICol).DrawFont = mCellFont
          ' Paper output uses a 0.25 border width, half of the 0.5 used on screen.
          If pIsPrint Then
            Cells(mIRow, mICol).DrawPen.Width = 0.25
          Else
            Cells(mIRow, mICol).DrawPen.Width = 0.5
          End If
          Cells(mIRow, mICol).Draw()
        Next
      Next

      '2. 初始化表头
      '工程名称
      CombineCell(0, 1, 0, 13)
      ' After merging, the title block is redrawn with a white pen over the lines drawn in the
      ' first pass, so the title has no box. The four heading blocks below are treated the same
      ' way.
      Cells(0, 0).DrawPen.Color = Color.White '不绘制工程名称
      Cells(0, 0).Draw()
      '====
      '施工中队：
      CombineCell(2, 2, 0, 9)
      Cells(2, 0).DrawPen.Color = Color.White '不绘制
      Cells(2, 0).Draw()
      '里程范围：
      CombineCell(2, 2, 10, 13)
      Cells(2, 10).DrawPen.Color = Color.White '不绘制
      Cells(2, 10).Draw()

      '核方中队：
      CombineCell(3, 3, 0, 9)
      Cells(3, 0).DrawPen.Color = Color.White '不绘制
      Cells(3, 0).Draw()
      '图形特征：
      CombineCell(3, 3, 10, 13)
      Cells(3, 10).DrawPen.Color = Color.White '不绘制
      Cells(3, 10).Draw()

      '3. 绘制表头
      '绘制"完成情况"
      For mICol = 0 To 7
        ' In heading rows 4–5, columns 0–7 and 13 become two-row headings. Columns 8–12 share one
        ' top heading in row 4 and keep separate sub-headings in row 5.
        CombineCell(4, 5, mICol, mICol)
      Next
      CombineCell(4, 4, 8, 12)
      CombineCell(4, 5, 13, 13)
      '4. 合并表格单元，输入数据（2行合并一单元，填挖方只保留填方）
      '里程、设计标高、上次计量标高、本次计量标高、计量断面面积
      For mICol = 0 To 4
        ' Station-aligned columns 0–4 pair rows from row 6 (6–7, 8–9 … 52–53), giving 24 record
        ' blocks per page.
        For mIRow = 6 To 52 Step 2
          CombineCell(mIRow, mIRow + 1, mICol, mICol)
        Next
      Next
      For mICol = 5 To 12
        ' Columns 5–12 pair rows starting one row later (7–8 … 51–52). Each of these 23 blocks
        ' therefore straddles the boundary between two consecutive records, and rows 6 and 53 stay
        ' single in these columns.
        For mIRow = 7 To 51 Step 2
          CombineCell(mIRow, mIRow + 1, mICol, mICol)
        Next
      Next

      ' The remark column 13 follows the record pairing of columns 0–4.
      For mIRow = 6 To 52 Step 2
        CombineCell(mIRow, mIRow + 1, 13, 13)
      Next

      ' On the last page row 54 is the subtotal, row 55 the total and row 57 the footer; on other
      ' pages there is no total row and the footer moves up to row 56. This check uses PageCurNo
      ' and PageTotal, while the page label further down uses pPageNo and PageTotal_A.
      If PageCurNo = PageTotal Then
        '5. 最后一页，绘制页脚表格
        For mIRow = 56 To 58
          For mICol = 0 To 13
            Cells(mIRow, mICol).DrawPen.Color = Color.White '不绘制
            Cells(mIRow, mICol).Draw()
          Next
        Next
        ' Whitening row 56 also painted over the edge it shares with row 55, so row 55 is redrawn
        ' afterwards with its unchanged pen to restore that line; reversing the two loops would
        ' lose it.
        For mICol = 0 To 13
          Cells(55, mICol).Draw()
        Next
        ' The footer line is split into three merged blocks (columns 1–3, 4–7 and 8–13), one for
        ' each footer label/content pair, and columns 12–13 of the last row are merged for the
        ' page number.
        CombineCell(57, 57, 1, 3)
        CombineCell(57, 57, 4, 7)
        CombineCell(57, 57, 8, 13)
        CombineCell(58, 58, 12, 13)
        Cells(55, 1).Text = "合计："
        ' mStrF is the same StringFormat object that was assigned to every cell in the grid loop;
        ' here it is switched to near alignment for the footer text.
        mStrF.LineAlignment = StringAlignment.Near
        mStrF.Alignment = StringAlignment.Near
        Cells(57, 1).StrFormat = mStrF
        Cells(57, 1).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
        Cells(57, 4).Text = HeaderAndFooter_A.strFooter2 & HeaderAndFooter_A.strFooter2Content
        Cells(57, 8).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content
      Else
        ' On a page other than the last, rows 55–58 are whitened and the subtotal row 54 is
        ' redrawn to restore its lower edge.
        For mIRow = 55 To 58
          For mICol = 0 To 13
            Cells(mIRow, mICol).DrawPen.Color = Color.White '不绘制
            Cells(mIRow, mICol).Draw()
          Next
        Next
        For mICol = 0 To 13
          Cells(54, mICol).Draw()
        Next
        ' Same three-block footer as on the last page, one row higher.
        CombineCell(56, 56, 1, 3)
        CombineCell(56, 56, 4, 7)
        CombineCell(56, 56, 8, 13)
        CombineCell(58, 58, 12, 13)
        mStrF.LineAlignment = StringAlignment.Near
        mStrF.Alignment = StringAlignment.Near
        Cells(56, 1).StrFormat = mStrF
        Cells(56, 1).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
        Cells(56, 4).Text = HeaderAndFooter_A.strFooter2 & HeaderAndFooter_A.strFooter2Content
        Cells(56, 8).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content
      End If

      '6. 输入表头
      mStrF.LineAlignment = StringAlignment.Center
      mStrF.Alignment = StringAlignment.Center
      ' The title is centred and gets an 18-pt bold font scaled by zoom like the cell font (27 pt
      ' at zoom 1.5).
      Cells(0, 0).StrFormat = mStrF
      '工程名称
      Cells(0, 0).DrawFont = New Font("宋体", 18 * mZoomScale, FontStyle.Bold)
      Cells(0, 0).Text = ReportName_A
      mStrF.LineAlignment = StringAlignment.Near
      mStrF.Alignment = StringAlignment.Near
      Cells(2, 0).StrFormat = mStrF
      ' Each heading block shows a label immediately followed by its content string; no separator
      ' is inserted here.
      Cells(2, 0).Text = HeaderAndFooter_A.strHeader1 & HeaderAndFooter_A.strHeader1Content
      Cells(3, 0).Text = HeaderAndFooter_A.strHeader3 & HeaderAndFooter_A.strHeader3Content
      Cells(2, 10).StrFormat = mStrF
      Cells(2, 10).Text = HeaderAndFooter_A.strHeader2 & HeaderAndFooter_A.strHeader2Content
      Cells(3, 10).Text = HeaderAndFooter_A.strHeader4 & HeaderAndFooter_A.strHeader4Content

      mStrF.LineAlignment = StringAlignment.Far
      mStrF.Alignment = StringAlignment.Far
      Cells(58, 12).StrFormat = mStrF
      ' Writes the page label in the bottom-right block: pPageNo 3 and PageTotal_A 7 give 第3页 共7页.
      Cells(58, 12).Text = "第" & pPageNo.ToString & "页" & " 共" & PageTotal_A.ToString & "页"


      mStrF.LineAlignment = StringAlignment.Center
      mStrF.Alignment = StringAlignment.Center
      Cells(4, 1).StrFormat = mStrF
      ' The column headings are station, design elevation, previous and current measured
      ' elevation, current section area, distance, design volume, cumulative volume and current
      ' measured volume.
      Cells(4, 0).Text = "里程"
      Cells(4, 1).Text = "设计标高(m)"
      Cells(4, 2).Text = "上次计量标高(m)"
      Cells(4, 3).Text = "本次计量标高(m)"
      Cells(4, 4).Text = "本次计量断面面积(m2)"
      Cells(4, 5).Text = "距离(m)"
      Cells(4, 6).Text = "设计方量(m3)"
      Cells(4, 7).Text = "累计方量(m3)"
      Cells(4, 8).Text = "本次计量方量(m3)"

      Cells(5, 8).Text = "总方量"
      '只列示对应的类型
      If ReportStyle_A = TReportStyle.DigAmountReport Then
        ' Only the type labels that match ReportStyle_A are written: dig types for the dig style,
        ' fill types for the fill style. For any other style, columns 9–12 of row 5 stay blank.
        Cells(5, 9).Text = DigType_A.strType1
        Cells(5, 10).Text = DigType_A.strType2
        Cells(5, 11).Text = DigType_A.strType3
        Cells(5, 12).Text = DigType_A.strType4
        '填方
      ElseIf ReportStyle_A = TReportStyle.FillAmountReport Then
        Cells(5, 9).Text = FillType_A.strType1
        Cells(5, 10).Text = FillType_A.strType2
        Cells(5, 11).Text = FillType_A.strType3
        Cells(5, 12).Text = FillType_A.strType4
      End If
      Cells(4, 13).Text = "备注"
      ' The subtotal label sits in row 54 on every page; on the last page row 55 also carries the
      ' total label.
      Cells(54, 1).Text = "小计："
    End Sub

    ''' <summary>
    ''' Both wrappers draw through DrawDigFillBaseStyle; the type labels shown come from
    ''' ReportStyle_A.
    ''' </summary>
    Protected Sub DrawDigReport(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)
      DrawDigFillBaseStyle(pGraphic, pPageNo, True, pIsPrint)
    End Sub
    Protected Sub DrawFillReport(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)
      DrawDigFillBaseStyle(pGraphic, pPageNo, False, pIsPrint)
    End Sub

    '=========================
    '右上角的内容：填挖工程量表
    Protected Sub DrawCountCheckReport(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)
      ' Builds the 12-column fill/dig check page. Its columns are station, design and ground
      ' elevation, cross-section area split into fill and dig, distance, average area split into
      ' fill and dig, quantity split into total, fill and dig, and remarks. Heading and footer
      ' text come from HeaderAndFooter, and the title comes from ReportName_A.
      Dim mZoomScale As Single '放大倍数
      Dim mIRow, mICol As Integer
      Dim mTop, mLeft As Single
      Dim mStrF As New StringFormat

      On Error Resume Next
      '初始化表格
      DrawBaseStyle(pGraphic, pIsPrint)
      If pIsPrint Then
        mZoomScale = 1
      Else
        mZoomScale = Me.CurZoomScale
      End If
      ReleaseCellFonts()
      Dim mCellFont As Font = NewCellFont(New Font("宋体", 10 * mZoomScale))

      Cols = 12
      Rows = 59
      ReDim ColWidth(11)
      ReDim RowHeight(58)
      ReDim Cells(58, 11)

      '坐标
      For mIRow = 0 To 58
        If mIRow > 5 And mIRow < 54 Then
          RowHeight(mIRow) = PageFrameRect.Height / 70
        Else
          RowHeight(mIRow) = PageFrameRect.Height / 35
        End If
      Next
      ' Columns 0 and 11 take 0.08W each, and columns 1–10 split the remaining 0.84W equally at
      ' 0.084W each, so the widths sum to W.
      ColWidth(0) = PageFrameRect.Width * 0.08
      ColWidth(11) = PageFrameRect.Width * 0.08
      For mICol = 1 To 10
        ColWidth(mICol) = (PageFrameRect.Width - ColWidth(0) - ColWidth(11)) / 10
      Next

      For mIRow = 0 To 58
        If mIRow = 0 Then
          mTop = 0
        Else
          mTop = mTop + RowHeight(mIRow - 1)
        End If
        For mICol = 0 To 11
          If mICol = 0 Then
            mLeft = 0
          Else
            mLeft = mLeft + ColWidth(mICol - 1)
          End If
          Cells(mIRow, mICol) = New Cell
          Cells(mIRow, mICol).Top = PageFrameRect.Y + mTop
          Cells(mIRow, mICol).Left = PageFrameRect.X + mLeft
          Cells(mIRow, mICol).Width = ColWidth(mICol)
          Cells(mIRow, mICol).Height = RowHeight(mIRow)
          Cells(mIRow, mICol).GraphicPaper = pGraphic
          mStrF.LineAlignment = StringAlignment.Center
          mStrF.Alignment = StringAlignment.Center
          Cells(mIRow, mICol).StrFormat = mStrF
          Cells(mIRow, mICol).DrawFont = mCellFont
          If pIsPrint Then
            Cells(mIRow, mICol).DrawPen.Width = 0.25
          Else
            Cells(mIRow, mICol).DrawPen.Width = 0.5
          End If
          Cells(mIRow, mICol).Draw()
        Next
      Next

      CombineCell(0, 1, 0, 11)
      Cells(0, 0).DrawPen.Color = Color.White '不绘制
      Cells(0, 0).Draw()

      '施工中队：，换行
      CombineCell(2, 2, 0, 8)
      Cells(2, 0).DrawPen.Color = Color.White '不绘制
      Cells(2, 0).Draw()
      '里程范围：
      CombineCell(2, 2, 9, 11)
      Cells(2, 9).DrawPen.Color = Color.White '不绘制
      Cells(2, 9).Draw()

      '核方中队：
      CombineCell(3, 3, 0, 8)
      Cells(3, 0).DrawPen.Color = Color.White '不绘制
      Cells(3, 0).Draw()
      '图形特征：
      CombineCell(3, 3, 9, 11)
      Cells(3, 9).DrawPen.Color = Color.White '不绘制
      Cells(3, 9).Draw()

      ' Same last-page rule as the dig/fill page: when PageCurNo equals PageTotal, the total goes
      ' in row 55 and the footer in row 57; otherwise the footer goes in row 56.
      If PageCurNo = PageTotal Then
        '页脚处理区
        For mIRow = 56 To 58
          For mICol = 0 To 11
            Cells(mIRow, mICol).DrawPen.Color = Color.White '不绘制
            Cells(mIRow, mICol).Draw()
          Next
        Next
        For mICol = 0 To 11
          Cells(55, mICol).Draw()
        Next
        ' The footer blocks here are columns 1–4, 5–8 and 9–11. The page number cell in column 11
        ' is not merged.
        CombineCell(57, 57, 1, 4)
        CombineCell(57, 57, 5, 8)
        CombineCell(57, 57, 9, 11)
        Cells(55, 1).Text = "合计："
        mStrF.LineAlignment = StringAlignment.Near
        mStrF.Alignment = StringAlignment.Near
        Cells(57, 1).StrFormat = mStrF
        Cells(57, 1).Text = HeaderAndFooter.strFooter1 & HeaderAndFooter.strFooter1Content
        Cells(57, 5).Text = HeaderAndFooter.strFooter2 & HeaderAndFooter.strFooter2Content
        Cells(57, 9).Text = HeaderAndFooter.strFooter3 & HeaderAndFooter.strFooter3Content
      Else
        '页脚处理区
        For mIRow = 55 To 58
          For mICol = 0 To 11
            Cells(mIRow, mICol).DrawPen.Color = Color.White '不绘制
            Cells(mIRow, mICol).Draw()
          Next
        Next
        For mICol = 0 To 11
          Cells(54, mICol).Draw()
        Next
        CombineCell(56, 56, 1, 4)
        CombineCell(56, 56, 5, 8)
        CombineCell(56, 56, 9, 11)
        mStrF.LineAlignment = StringAlignment.Near
        mStrF.Alignment = StringAlignment.Near
        Cells(56, 1).StrFormat = mStrF
        Cells(56, 1).Text = HeaderAndFooter.strFooter1 & HeaderAndFooter.strFooter1Content
        Cells(56, 5).Text = HeaderAndFooter.strFooter2 & HeaderAndFooter.strFooter2Content
        Cells(56, 9).Text = HeaderAndFooter.strFooter3 & HeaderAndFooter.strFooter3Content
      End If
      '第一行：里程，设计标高，地面标高，横断面面积
      For mICol = 0 To 2
        ' Columns 0–2, 5 and 11 are two-row headings. Pairs 3–4 and 6–7 and the triple 8–10 share
        ' a top heading over sub-headings in row 5.
        CombineCell(4, 5, mICol, mICol)
      Next
      CombineCell(4, 4, 3, 4)
      CombineCell(4, 5, 5, 5)
      CombineCell(4, 4, 6, 7)
      CombineCell(4, 4, 8, 10)
      CombineCell(4, 5, 11, 11)
      '4. 合并表格单元，输入数据（2行合并一单元，填挖方只保留填方）
      '里程、设计标高、上次计量标高、本次计量标高、计量断面面积
      For mICol = 0 To 4
        For mIRow = 6 To 52 Step 2
          CombineCell(mIRow, mIRow + 1, mICol, mICol)
        Next
      Next
      ' As on the dig/fill page, the interval columns 5–10 are paired one row later than the
      ' station columns, so each block sits between two records.
      For mICol = 5 To 10
        For mIRow = 7 To 51 Step 2
          CombineCell(mIRow, mIRow + 1, mICol, mICol)
        Next
      Next
      For mIRow = 6 To 52 Step 2
        CombineCell(mIRow, mIRow + 1, 11, 11)
      Next
      ' Row 54 borders are redrawn here on both branches, after all merging is finished.
      For mICol = 0 To 11
        Cells(54, mICol).Draw()
      Next


      mStrF.LineAlignment = StringAlignment.Center
      mStrF.Alignment = StringAlignment.Center
      Cells(0, 0).StrFormat = mStrF
      '工程名称
      Cells(0, 0).DrawFont = New Font("宋体", 18 * mZoomScale, FontStyle.Bold)
      Cells(0, 0).Text = ReportName_A
      mStrF.LineAlignment = StringAlignment.Near
      mStrF.Alignment = StringAlignment.Near
      Cells(2, 0).StrFormat = mStrF
      Cells(2, 0).Text = HeaderAndFooter.strHeader1 & HeaderAndFooter.strHeader1Content
      Cells(3, 0).Text = HeaderAndFooter.strHeader3 & HeaderAndFooter.strHeader3Content
      Cells(2, 9).StrFormat = mStrF
      Cells(2, 9).Text = HeaderAndFooter.strHeader2 & HeaderAndFooter.strHeader2Content
      Cells(3, 9).Text = HeaderAndFooter.strHeader4 & HeaderAndFooter.strHeader4Content

      mStrF.LineAlignment = StringAlignment.Far
      mStrF.Alignment = StringAlignment.Far
      ' The page label sits in the single cell at column 11 of the last row.
      Cells(58, 11).StrFormat = mStrF
      Cells(58, 11).Text = "第" & pPageNo.ToString & "页" & " 共" & PageTotal_A.ToString & "页"

      mStrF.LineAlignment = StringAlignment.Center
      mStrF.Alignment = StringAlignment.Center
      Cells(4, 0).StrFormat = mStrF
      Cells(4, 0).Text = "里程"
      Cells(4, 1).Text = "设计标高(m)"
      Cells(4, 2).Text = "地面标高(m)"
      Cells(4, 3).Text = "横断面面积(m2)"

      ' The row-5 sub-headings are fill and dig under the area (columns 3–4) and average area
      ' (6–7), and total, fill and dig under quantity (8–10).
      Cells(5, 3).Text = "填"
      Cells(5, 4).Text = "挖"

      Cells(4, 5).Text = "距离(m)"

      Cells(4, 6).Text = "平均面积(m2)"
      Cells(5, 6).Text = "填"
      Cells(5, 7).Text = "挖"

      Cells(4, 8).Text = "工程量(m3)"
      Cells(5, 8).Text = "总工程量"
      Cells(5, 9).Text = "填"
      Cells(5, 10).Text = "挖"
      Cells(4, 11).Text = "备注"
      Cells(54, 1).Text = "小计："
    End Sub

    '=======================
    'Part：工程量汇总表
    Protected Sub DrawConsAmountReport(ByVal pGraphic As Graphics, ByVal pPageNo As Integer, Optional ByVal pIsPrint As Boolean = False)
      ' Builds the 13-column quantity summary page. Its columns are station, design and measured
      ' elevations, current section area split into fill and dig, distance, average area split
      ' into fill and dig, quantity split into total, fill and dig, and remarks. Heading and
      ' footer text come from HeaderAndFooter_A.
      Dim mZoomScale As Single '放大倍数
      Dim mIRow, mICol As Integer
      Dim mTop, mLeft As Single
      Dim mStrF As New StringFormat

      On Error Resume Next
      '初始化表格
      DrawBaseStyle(pGraphic, pIsPrint)
      If pIsPrint Then
        mZoomScale = 1
      Else
        mZoomScale = Me.CurZoomScale
      End If
      ReleaseCellFonts()
      Dim mCellFont As Font = NewCellFont(New Font("宋体", 10 * mZoomScale))

      Cols = 13
      Rows = 59
      ReDim ColWidth(12)
      ReDim RowHeight(58)
      ReDim Cells(58, 12)

      '页脚高度，页头高度
      For mIRow = 0 To 58
        If mIRow > 5 And mIRow < 54 Then
          RowHeight(mIRow) = PageFrameRect.Height / 70
        Else
          RowHeight(mIRow) = PageFrameRect.Height / 35
        End If
      Next

      '初始化表格坐标
      For mICol = 0 To 12
        ' Column 0 takes 0.08W, and columns 1–12 split the remaining 0.92W into twelve equal parts
        ' of about 0.0767W each.
        If mICol = 0 Then
          ColWidth(mICol) = PageFrameRect.Width * 0.08
        Else
          ColWidth(mICol) = (PageFrameRect.Width - ColWidth(0)) / 12
        End If
      Next
      For mIRow = 0 To 58
        If mIRow = 0 Then
          mTop = 0
        Else
          mTop = mTop + RowHeight(mIRow - 1)
        End If
        For mICol = 0 To 12
          If mICol = 0 Then
            mLeft = 0
          Else
            mLeft = mLeft + ColWidth(mICol - 1)
          End If
          Cells(mIRow, mICol) = New Cell
          Cells(mIRow, mICol).Top = PageFrameRect.Y + mTop
          Cells(mIRow, mICol).Left = PageFrameRect.X + mLeft
          Cells(mIRow, mICol).Width = ColWidth(mICol)
          Cells(mIRow, mICol).Height = RowHeight(mIRow)
          Cells(mIRow, mICol).GraphicPaper = pGraphic
          mStrF.LineAlignment = StringAlignment.Center
          mStrF.Alignment = StringAlignment.Center
          Cells(mIRow, mICol).StrFormat = mStrF
          Cells(mIRow, mICol).DrawFont = mCellFont
          If pIsPrint Then
            Cells(mIRow, mICol).DrawPen.Width = 0.25
          Else
            Cells(mIRow, mICol).DrawPen.Width = 0.5
          End If
          Cells(mIRow, mICol).Draw()
        Next
      Next
      CombineCell(0, 1, 0, 12)
      Cells(0, 0).DrawPen.Color = Color.White '不绘制
      Cells(0, 0).Draw()

      '施工中队：
      CombineCell(2, 2, 0, 8)
      Cells(2, 0).DrawPen.Color = Color.White '不绘制
      Cells(2, 0).Draw()
      '里程范围：
      CombineCell(2, 2, 9, 12)
      Cells(2, 9).DrawPen.Color = Color.White '不绘制
      Cells(2, 9).Draw()

      '核方中队：
      CombineCell(3, 3, 0, 8)
      Cells(3, 0).DrawPen.Color = Color.White '不绘制
      Cells(3, 0).Draw()
      '图形特征：
      CombineCell(3, 3, 9, 12)
      Cells(3, 9).DrawPen.Color = Color.White '不绘制
      Cells(3, 9).Draw()

      '合并表头单元
      For mICol = 0 To 3
        ' Columns 0–3, 6 and 12 are two-row headings. Pairs 4–5 and 7–8 and the triple 9–11 share
        ' a top heading over sub-headings in row 5.
        CombineCell(4, 5, mICol, mICol)
      Next
      CombineCell(4, 4, 4, 5)
      CombineCell(4, 5, 6, 6)
      CombineCell(4, 5, 6, 6)
      CombineCell(4, 4, 7, 8)
      CombineCell(4, 4, 9, 11)
      CombineCell(4, 5, 12, 12)
      '合并表格单元（2行合并一单元）
      For mICol = 0 To 5
        ' Station-aligned columns here are 0–5 and 12; the interval columns 6–11 are paired one
        ' row later.
        For mIRow = 6 To 52 Step 2
          CombineCell(mIRow, mIRow + 1, mICol, mICol)
        Next
      Next
      For mICol = 6 To 11
        For mIRow = 7 To 51 Step 2
          CombineCell(mIRow, mIRow + 1, mICol, mICol)
        Next
      Next
      For mIRow = 6 To 52 Step 2
        CombineCell(mIRow, mIRow + 1, 12, 12)
      Next
      '页脚
      If PageCurNo = PageTotal Then
        '页脚处理区
        For mIRow = 56 To 58
          For mICol = 0 To 12
            Cells(mIRow, mICol).DrawPen.Color = Color.White '不绘制
            Cells(mIRow, mICol).Draw()
          Next
        Next
        ' Row 55's borders are restored after the rows below it have been whitened.
        For mICol = 0 To 12
          Cells(55, mICol).Draw()
        Next
        ' The footer blocks are columns 1–4, 5–8 and 9–12, and columns 11–12 of the last row are
        ' merged for the page number.
        CombineCell(57, 57, 1, 4)
        CombineCell(57, 57, 5, 8)
        CombineCell(57, 57, 9, 12)
        CombineCell(58, 58, 11, 12)
        Cells(55, 1).Text = "合计："
        mStrF.LineAlignment = StringAlignment.Near
        mStrF.Alignment = StringAlignment.Near
        Cells(57, 1).StrFormat = mStrF
        Cells(57, 1).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
        Cells(57, 5).Text = HeaderAndFooter_A.strFooter2 & HeaderAndFooter_A.strFooter2Content
        Cells(57, 9).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content
      Else
        '页脚处理区
        For mIRow = 55 To 58
          For mICol = 0 To 12
            Cells(mIRow, mICol).DrawPen.Color = Color.White '不绘制
            Cells(mIRow, mICol).Draw()
          Next
        Next
        For mICol = 0 To 12
          Cells(54, mICol).Draw()
        Next
        CombineCell(56, 56, 1, 4)
        CombineCell(56, 56, 5, 8)
        CombineCell(56, 56, 9, 12)
        CombineCell(58, 58, 11, 12)
        mStrF.LineAlignment = StringAlignment.Near
        mStrF.Alignment = StringAlignment.Near
        Cells(56, 1).StrFormat = mStrF
        Cells(56, 1).Text = HeaderAndFooter_A.strFooter1 & HeaderAndFooter_A.strFooter1Content
        Cells(56, 5).Text = HeaderAndFooter_A.strFooter2 & HeaderAndFooter_A.strFooter2Content
        Cells(56, 9).Text = HeaderAndFooter_A.strFooter3 & HeaderAndFooter_A.strFooter3Content
      End If


      '第一行：里程，设计标高，地面标高，横断面面积
      mStrF.LineAlignment = StringAlignment.Center
      mStrF.Alignment = StringAlignment.Center
      Cells(0, 0).StrFormat = mStrF
      '工程名称
      Cells(0, 0).DrawFont = New Font("宋体", 18 * mZoomScale, FontStyle.Bold)
      Cells(0, 0).Text = ReportName_A
      mStrF.LineAlignment = StringAlignment.Near
      mStrF.Alignment = StringAlignment.Near
      Cells(2, 0).StrFormat = mStrF
      Cells(2, 0).Text = HeaderAndFooter_A.strHeader1 & HeaderAndFooter_A.strHeader1Content
      Cells(3, 0).Text = HeaderAndFooter_A.strHeader3 & HeaderAndFooter_A.strHeader3Content
      Cells(2, 10).StrFormat = mStrF
      Cells(2, 9).Text = HeaderAndFooter_A.strHeader2 & HeaderAndFooter_A.strHeader2Content
      Cells(3, 9).Text = HeaderAndFooter_A.strHeader4 & HeaderAndFooter_A.strHeader4Content

      mStrF.LineAlignment = StringAlignment.Far
      mStrF.Alignment = StringAlignment.Far
      ' The page label starts at column 11, the first cell of the merged block covering columns
      ' 11–12.
      Cells(58, 11).StrFormat = mStrF
      Cells(58, 11).Text = "第" & pPageNo.ToString & "页" & " 共" & PageTotal_A.ToString & "页"


      mStrF.LineAlignment = StringAlignment.Center
      mStrF.Alignment = StringAlignment.Center
      Cells(4, 0).StrFormat = mStrF
      ' Columns 4–5 carry the current section area with fill and dig below it. Distance sits in
      ' column 6, and average area and quantity take columns 7–8 and 9–11.
      Cells(4, 0).Text = "里程"
      Cells(4, 1).Text = "设计标高(m)"
      Cells(4, 2).Text = "上次计量标高(m)"
      Cells(4, 3).Text = "本次计量标高(m)"
      Cells(4, 4).Text = "本次计量断面面积(m2)"

      Cells(5, 4).Text = "填"
      Cells(5, 5).Text = "挖"
      Cells(4, 6).Text = "距离(m)"

      Cells(4, 7).Text = "平均面积(m2)"
      Cells(5, 7).Text = "填"
      Cells(5, 8).Text = "挖"

      Cells(4, 9).Text = "工程量(m3)"
      Cells(5, 9).Text = "总工程量"
      Cells(5, 10).Text = "填"
      Cells(5, 11).Text = "挖"
      Cells(4, 12).Text = "备注"
      Cells(54, 1).Text = "小计："
    End Sub

  End Class
End Namespace
