' Fills a paged .xls template from Old3Records, whose records carry a peg number and left and
' right lines of points with X and Y values. InitCellData sizes and fills the shared
' gudtInterface.udtBodyCells grid, giving each record a pair of rows (X above Y) for every nine
' points of its longer side. FillData writes contractor, date, table name, checker and page label
' on every 35-row page, blanks the last page's body rows and passes the grid to WriteBodyCells.
' Each method catches its own exceptions and shows them in a message box instead of passing them
' on.
Option Compare Text
Imports NorvoVel.LanviRioComponent
Imports NorvoVel.LanviRioComponent.CDataType

Partial Public Class CExcelOld3
    Inherits CExcelBase
    ''' <summary>
    ''' Records behind Old3Records; when this is Nothing, InitCellData leaves the body grid as it
    ''' was.
    ''' </summary>
    Private objOld3Records_A() As TTraDataReport
    Public Property Old3Records() As TTraDataReport()
        Get
            Return objOld3Records_A
        End Get
        Set(ByVal Value() As TTraDataReport)
            objOld3Records_A = Value
        End Set
    End Property

    ''' <summary>
    ''' Layout of one page. Row values are positions on page 1, and every later page repeats them 35
    ''' rows further down.
    ''' </summary>
    Private Class COldData3
        '原始三记录表
        'Cell 变量定义
        '当前页的存储从起始行
        Public Const CELLBEGINROW = 6 '整个表数据的开始行
        Public Const MAXCELLROW = 26 '整个 Cell 行数
        Public Const MAXCELLCOL = 20 '整个 Cell 的列数
        Public Const TOTALCELLROW = 35 '一页的行数
        Public Const ADDROWNUM = 1
        '表名
        Public Const TABLEROW = 33 '表名所在行
        Public Const TABLECOL = 2 '表明所在列
        '审核者
        Public Const CHECKROW = 33
        Public Const CHECKCOL = 10
        '页数
        Public Const PAGENUMROW = 35
        Public Const PAGENUMCOL = 17
        '承包单位
        Public Const SUBCONTRACTROW = 4 '承包单位的行
        Public Const SUBCONTRACTCOL = 1 '单位的列
        '日期
        Public Const DATEROW = 4 '填写日期的行
        Public Const DATECOL = 11 '填写日期的列
        ''' <summary>
        ''' Block width is nine points. Left columns run from 10 down to 2 and right columns from 11
        ''' up to 19 of udtBodyCells, with column 0 holding the peg number.
        ''' </summary>
        Public Const COLLEN = 9
        Public Const COLLEFTBEGIN = 10
        Public Const COLLEFTEND = 2
        Public Const COLRIGHTBEGIN = 11
        Public Const COLRIGHTEND = 19
    End Class
    Private mobjOld3U As COldData3
    Public Sub New()
        mobjOld3U = New COldData3
        Try
            ' Template workbook name, kept in the inherited mstrFileName.
            mstrFileName = "原始数据记录表3.xls"
        Catch e As Exception
            MsgBox("CExcelOld3:New" + e.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Try
            ' Page 1 maps to offset 0; on page 2 the contractor and date land on row 4 + 35 = 39.
            pPageNum = pPageNum - 1
            '写承包单位
            Dim temp As String = gudtInterface.udtTitle.strSubContractName
            SetCellValue(COldData3.SUBCONTRACTROW + (pPageNum) * COldData3.TOTALCELLROW, COldData3.SUBCONTRACTCOL, temp)
            '写日期
            temp = gudtInterface.udtTitle.strDate
            SetCellValue(COldData3.DATEROW + (pPageNum) * COldData3.TOTALCELLROW, COldData3.DATECOL, temp)
        Catch ex As Exception
            MsgBox("CExcelOld3:WriteTableTitle" + ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' For page 4 of 5, the table name and checker go on row 33 + 3 * 35 = 138, and the label
    ''' '第4页，共5页' goes on row 140, column 17.
    ''' </summary>
    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, ByVal pTotalPageCount As Long)
        Try
            Dim temp As String = gudtInterface.udtBrief.strTable
            SetCellValue(COldData3.TABLEROW + (pCurPageNum - 1) * COldData3.TOTALCELLROW, COldData3.TABLECOL, temp)
            temp = gudtInterface.udtBrief.strCheck
            SetCellValue(COldData3.CHECKROW + (pCurPageNum - 1) * COldData3.TOTALCELLROW, COldData3.CHECKCOL, temp)
            temp = "第" & pCurPageNum & "页，共" & pTotalPageCount & "页"
            SetCellValue(COldData3.PAGENUMROW + (pCurPageNum - 1) * COldData3.TOTALCELLROW, COldData3.PAGENUMCOL, temp)
        Catch ex As Exception
            MsgBox("CExcelOld3:WriteTableBrief" + ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' Blanks 26 body rows starting at row 6 of the last page; with one page this covers rows 6 to
    ''' 31.
    ''' </summary>
    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Try
            Dim i As Long
            Dim t As Long
            Dim r As Long
            pPageCount = pPageCount - 1
            For r = 0 To COldData3.MAXCELLROW - 1
                i = COldData3.CELLBEGINROW + pPageCount * COldData3.TOTALCELLROW
                i = i + r * COldData3.ADDROWNUM
                For t = 1 To COldData3.MAXCELLCOL
                    ' Columns 1 and 3 to 20 are cleared, and column 2 keeps its template content.
                    Select Case t
                        Case 1
                            SetCellValue(i, t, "")
                        Case 3 To COldData3.MAXCELLCOL
                            SetCellValue(i, t, "")
                    End Select
                Next
            Next
        Catch ex As Exception
            MsgBox("CExcelOld3:ClearLastPage" + ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' First pass totals the rows so udtBodyCells is sized once; the second writes each record into
    ''' its own run. The row formula appears in both passes and must match, or the second pass runs
    ''' past the array.
    ''' </summary>
    Protected Overrides Sub InitCellData()
        Try
            Dim i, j, k, n As Long
            If Not Old3Records Is Nothing Then
                Dim count As Long = 0
                For i = 0 To UBound(Old3Records)
                    Dim maxLeftLineIndex As Long = 0
                    Dim maxRightLineIndex As Long = 0
                    ''计算左侧数据点最大索引
                    If Not Old3Records(i).LeftTraLine Is Nothing Then
                        maxLeftLineIndex = UBound(Old3Records(i).LeftTraLine) + 1
                    End If
                    ''计算右侧数据点最大索引
                    If Not Old3Records(i).RightTraLine Is Nothing Then
                        maxRightLineIndex = UBound(Old3Records(i).RightTraLine) + 1
                    End If
                    ' Row need is ceil(longer side / 9) * 2: nine points give 2 rows, ten points
                    ' give 4, and a record with both lines empty adds none.
                    Dim maxPointCount As Long = IIf(maxLeftLineIndex > maxRightLineIndex, maxLeftLineIndex, maxRightLineIndex)
                    Dim cellRowCount As Long = maxPointCount \ COldData3.COLLEN
                    If maxPointCount Mod COldData3.COLLEN = 0 Then
                        cellRowCount = cellRowCount * 2
                    Else
                        cellRowCount = (cellRowCount + 1) * 2
                    End If
                    count = count + cellRowCount
                Next
                ' Rows 0 to count - 1 and columns 0 to MAXCELLCOL - 1 (0 to 19).
                ReDim gudtInterface.udtBodyCells(CLng(count - 1), COldData3.MAXCELLCOL - 1)
                Dim lRowTotal As Long = 0
                For i = 0 To UBound(Old3Records)
                    Dim maxLeftLineIndex As Long = 0
                    Dim maxRightLineIndex As Long = 0
                    If Not Old3Records(i).LeftTraLine Is Nothing Then
                        maxLeftLineIndex = UBound(Old3Records(i).LeftTraLine) + 1
                    End If
                    If Not Old3Records(i).RightTraLine Is Nothing Then
                        maxRightLineIndex = UBound(Old3Records(i).RightTraLine) + 1
                    End If
                    Dim maxPointCount As Long = IIf(maxLeftLineIndex > maxRightLineIndex, maxLeftLineIndex, maxRightLineIndex)
                    Dim cellRowCount As Long = maxPointCount \ COldData3.COLLEN
                    ' First grid row of this record, saved before lRowTotal moves past the record.
                    Dim lLastTotal As Long = lRowTotal
                    If maxPointCount Mod COldData3.COLLEN = 0 Then
                        cellRowCount = cellRowCount * 2
                    Else
                        cellRowCount = (cellRowCount + 1) * 2
                    End If
                    lRowTotal = lRowTotal + cellRowCount

                    ' Each j is a block's X row and j + 1 its Y row; the bound lRowTotal - 2 keeps
                    ' j + 1 inside this record's run.
                    For j = lLastTotal To lRowTotal - 1 - 1 Step 2
                        ' Holds only at the record's first row, so the peg number is written once
                        ' per record.
                        If j <= lLastTotal Then
                            gudtInterface.udtBodyCells(j, 0).strValue = Old3Records(i).strPegNo
                        End If
                        If maxLeftLineIndex > 0 Then
                            ' The point count becomes the last index once, at the first block, and
                            ' stays that way for the record's later blocks.
                            If j = lLastTotal Then maxLeftLineIndex = maxLeftLineIndex - 1
                            ' k = block * 9, because j - lLastTotal is twice the block number; if
                            ' this side ends before k, its columns in this block stay empty.
                            If maxLeftLineIndex >= (j - lLastTotal) * COldData3.COLLEN \ 2 Then
                                k = (j - lLastTotal) * COldData3.COLLEN \ 2
                                ' The block is full when points remain beyond index (block + 1) *
                                ' 9 - 1; otherwise the loop ends at the last index.
                                If maxLeftLineIndex > ((j - lLastTotal) \ 2 + 1) * COldData3.COLLEN - 1 Then
                                    For n = k To ((j - lLastTotal) \ 2 + 1) * COldData3.COLLEN - 1
                                        ' Left side is written last point first: 10 points put
                                        ' points 9 to 1 in columns 10 to 2 of block 0, and point 0
                                        ' in column 10 of block 1.
                                        gudtInterface.udtBodyCells(j, CInt(COldData3.COLLEFTBEGIN - n + k)).strValue = Old3Records(i).LeftTraLine(CInt(maxLeftLineIndex - n)).X
                                        gudtInterface.udtBodyCells(j + 1, CInt(COldData3.COLLEFTBEGIN - n + k)).strValue = Old3Records(i).LeftTraLine(CInt(maxLeftLineIndex - n)).Y
                                    Next
                                Else
                                    For n = k To maxLeftLineIndex
                                        gudtInterface.udtBodyCells(j, CInt(COldData3.COLLEFTBEGIN - n + k)).strValue = Old3Records(i).LeftTraLine(CInt(maxLeftLineIndex - n)).X
                                        gudtInterface.udtBodyCells(j + 1, CInt(COldData3.COLLEFTBEGIN - n + k)).strValue = Old3Records(i).LeftTraLine(CInt(maxLeftLineIndex - n)).Y
                                    Next
                                End If
                            End If
                        End If
                        If maxRightLineIndex > 0 Then
                            If j = lLastTotal Then maxRightLineIndex = maxRightLineIndex - 1
                            If maxRightLineIndex >= (j - lLastTotal) * COldData3.COLLEN \ 2 Then
                                k = (j - lLastTotal) * COldData3.COLLEN \ 2
                                If maxRightLineIndex > ((j - lLastTotal) \ 2 + 1) * COldData3.COLLEN - 1 Then
                                    For n = k To ((j - lLastTotal) \ 2 + 1) * COldData3.COLLEN - 1
                                        ' Right side keeps array order from column 11: with 11
                                        ' points, block 1 puts points 9 and 10 in columns 11 and
                                        ' 12.
                                        gudtInterface.udtBodyCells(j, CInt(COldData3.COLRIGHTBEGIN + n - k)).strValue = Old3Records(i).RightTraLine(CInt(n)).X
                                        gudtInterface.udtBodyCells(j + 1, CInt(COldData3.COLRIGHTBEGIN + n - k)).strValue = Old3Records(i).RightTraLine(CInt(n)).Y
                                    Next
                                Else
                                    For n = k To maxRightLineIndex
                                        gudtInterface.udtBodyCells(j, CInt(COldData3.COLRIGHTBEGIN + n - k)).strValue = Old3Records(i).RightTraLine(CInt(n)).X
                                        gudtInterface.udtBodyCells(j + 1, CInt(COldData3.COLRIGHTBEGIN + n - k)).strValue = Old3Records(i).RightTraLine(CInt(n)).Y
                                    Next
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        Catch e As Exception
            MsgBox("CExcelOld3:InitCellData" + e.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        ' Passes MAXCELLROW (26), the per-page body row count that ClearLastPage also uses, to the
        ' base class page count.
        Dim lngPageCount As Long = GetPageCount(COldData3.MAXCELLROW)
        For lngPage As Long = 1 To lngPageCount
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' Runs before WriteBodyCells so the blanking cannot wipe the last page's written data.
        ClearLastPage(lngPageCount)
        WriteBodyCells(COldData3.CELLBEGINROW, COldData3.MAXCELLROW, COldData3.TOTALCELLROW, COldData3.ADDROWNUM)
    End Sub

End Class
