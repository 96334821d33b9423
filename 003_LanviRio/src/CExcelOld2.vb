' Fills a paged spreadsheet template from Old2Records, where each record has a peg number and left
' and right lines made of points with X and Y values. InitCellData lays the records out in the
' shared gudtInterface.udtBodyCells grid. Each block of up to nine points takes two rows, X above
' Y. Left points are written last-first from column 10 toward column 2, and right points
' first-last from column 11 to 19. FillData then writes header and footer text on every 35-row
' page, blanks the last page's body rows and hands the grid to WriteBodyCells.
Option Compare Text
Imports NorvoVel.LanviRioComponent
Imports NorvoVel.LanviRioComponent.CDataType

Partial Public Class CExcelOld2
    Inherits CExcelBase
    ''' <summary>
    ''' Backing array for Old2Records; when it is Nothing, InitCellData leaves udtBodyCells as it
    ''' was.
    ''' </summary>
    Private objOld2Records_A() As TTraDataReport
    Public Property Old2Records() As TTraDataReport()
        Get
            Return objOld2Records_A
        End Get
        Set(ByVal Value() As TTraDataReport)
            objOld2Records_A = Value
        End Set
    End Property

    ''' <summary>
    ''' Row values are positions on the first page; each later page repeats them TOTALCELLROW (35)
    ''' rows lower, so row r of page p sits at r + (p - 1) * 35.
    ''' </summary>
    Private Class COldData2
        '原始二记录表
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
        Public Const CHECKCOL = 11
        '页数
        Public Const PAGENUMROW = 35
        Public Const PAGENUMCOL = 16
        '承包单位
        Public Const SUBCONTRACTROW = 4 '承包单位的行
        Public Const SUBCONTRACTCOL = 1 '单位的列
        '日期
        Public Const DATEROW = 4 '填写日期的行
        Public Const DATECOL = 11 '填写日期的列
        ''' <summary>
        ''' Nine points per block: each X row and its Y row carry up to nine left and nine right
        ''' points, in udtBodyCells columns 10 down to 2 and 11 up to 19.
        ''' </summary>
        Public Const COLLEN = 9
        Public Const COLLEFTBEGIN = 10
        Public Const COLLEFTEND = 2
        Public Const COLRIGHTBEGIN = 11
        Public Const COLRIGHTEND = 19
    End Class

    Private mobjOld2U As COldData2
    Public Sub New()
        mobjOld2U = New COldData2
        Try
            ' Stores this sheet's template workbook name in the inherited mstrFileName.
            mstrFileName = "原始数据记录表2.xls"
        Catch e As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the contractor name and date into one page's header row; any exception is caught and
    ''' dropped, so FillData goes on with the next page.
    ''' </summary>
    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Try
            ' Turns the 1-based page number into an offset, so on page 3 both values go to row 4 +
            ' 2 * 35 = 74.
            pPageNum = pPageNum - 1
            '写承包单位
            Dim temp As String = gudtInterface.udtTitle.strSubContractName
            SetCellValue(COldData2.SUBCONTRACTROW + (pPageNum) * COldData2.TOTALCELLROW, COldData2.SUBCONTRACTCOL, temp)
            '写日期
            temp = gudtInterface.udtTitle.strDate
            SetCellValue(COldData2.DATEROW + (pPageNum) * COldData2.TOTALCELLROW, COldData2.DATECOL, temp)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the footer: for page 2 of 3, the table name and checker go on row 33 + 35 = 68, and
    ''' the label '第2页，共3页' goes on row 70, column 16.
    ''' </summary>
    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, ByVal pTotalPageCount As Long)
        Try
            Dim temp As String = gudtInterface.udtBrief.strTable
            SetCellValue(COldData2.TABLEROW + (pCurPageNum - 1) * COldData2.TOTALCELLROW, COldData2.TABLECOL, temp)
            temp = gudtInterface.udtBrief.strCheck
            SetCellValue(COldData2.CHECKROW + (pCurPageNum - 1) * COldData2.TOTALCELLROW, COldData2.CHECKCOL, temp)
            temp = "第" & pCurPageNum & "页，共" & pTotalPageCount & "页"
            SetCellValue(COldData2.PAGENUMROW + (pCurPageNum - 1) * COldData2.TOTALCELLROW, COldData2.PAGENUMCOL, temp)
        Catch ex As Exception
            MsgBox("CExcelOld2:WriteTableBrief" + ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' Blanks the body area of the last page, 26 rows from row 6 of that page; with three pages
    ''' this is rows 76 to 101. Errors are dropped silently.
    ''' </summary>
    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Try
            Dim i As Long
            Dim t As Long
            Dim r As Long
            pPageCount = pPageCount - 1
            For r = 0 To COldData2.MAXCELLROW - 1
                i = COldData2.CELLBEGINROW + pPageCount * COldData2.TOTALCELLROW
                i = i + r * COldData2.ADDROWNUM
                For t = 1 To COldData2.MAXCELLCOL
                    ' Column 1 and columns 3 to 20 are cleared, while column 2 keeps whatever the
                    ' template holds.
                    Select Case t
                        Case 1
                            SetCellValue(i, t, "")
                        Case 3 To COldData2.MAXCELLCOL
                            SetCellValue(i, t, "")
                    End Select
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works in two passes: the first sums the rows every record needs so udtBodyCells is sized
    ''' once, and the second fills each record's run of rows. Both passes repeat the same row
    ''' formula and must stay identical, because the second pass indexes the array sized by the
    ''' first.
    ''' </summary>
    Protected Overrides Sub InitCellData()
        Try
            Dim i, j, k, n As Long
            If Not Old2Records Is Nothing Then
                Dim count As Long = 0
                For i = 0 To UBound(Old2Records)
                    Dim maxLeftLineIndex As Long = 0
                    Dim maxRightLineIndex As Long = 0
                    ''计算左侧数据点最大索引
                    If Not Old2Records(i).LeftTraLine Is Nothing Then
                        maxLeftLineIndex = UBound(Old2Records(i).LeftTraLine) + 1
                    End If
                    ''计算右侧数据点最大索引
                    If Not Old2Records(i).RightTraLine Is Nothing Then
                        maxRightLineIndex = UBound(Old2Records(i).RightTraLine) + 1
                    End If
                    ' Rows come from the longer side as ceil(points / 9) * 2; 12 left and 5 right
                    ' points give 2 blocks and 4 rows, and a record with both lines empty adds
                    ' none.
                    Dim maxPointCount As Long = IIf(maxLeftLineIndex > maxRightLineIndex, maxLeftLineIndex, maxRightLineIndex)
                    Dim cellRowCount As Long = maxPointCount \ COldData2.COLLEN
                    If maxPointCount Mod COldData2.COLLEN = 0 Then
                        cellRowCount = cellRowCount * 2
                    Else
                        cellRowCount = (cellRowCount + 1) * 2
                    End If
                    count = count + cellRowCount
                Next
                ReDim gudtInterface.udtBodyCells(CLng(count - 1), COldData2.MAXCELLCOL - 1)
                Dim lRowTotal As Long = 0
                For i = 0 To UBound(Old2Records)
                    Dim maxLeftLineIndex As Long = 0
                    Dim maxRightLineIndex As Long = 0
                    If Not Old2Records(i).LeftTraLine Is Nothing Then
                        maxLeftLineIndex = UBound(Old2Records(i).LeftTraLine) + 1
                    End If
                    If Not Old2Records(i).RightTraLine Is Nothing Then
                        maxRightLineIndex = UBound(Old2Records(i).RightTraLine) + 1
                    End If
                    Dim maxPointCount As Long = IIf(maxLeftLineIndex > maxRightLineIndex, maxLeftLineIndex, maxRightLineIndex)
                    Dim cellRowCount As Long = maxPointCount \ COldData2.COLLEN
                    ' Start row of this record's run; after the next step lRowTotal is one past
                    ' its last row.
                    Dim lLastTotal As Long = lRowTotal
                    If maxPointCount Mod COldData2.COLLEN = 0 Then
                        cellRowCount = cellRowCount * 2
                    Else
                        cellRowCount = (cellRowCount + 1) * 2
                    End If
                    lRowTotal = lRowTotal + cellRowCount

                    ' j is each block's X row; stopping at lRowTotal - 2 keeps the Y row j + 1
                    ' inside this record's run.
                    For j = lLastTotal To lRowTotal - 1 - 1 Step 2
                        ' True only at the record's first row, so the peg number appears once per
                        ' record.
                        If j <= lLastTotal Then
                            gudtInterface.udtBodyCells(j, 0).strValue = Old2Records(i).strPegNo
                        End If
                        If maxLeftLineIndex > 0 Then
                            ' At the first block the count becomes the last valid index, and later
                            ' blocks reuse that value.
                            If j = lLastTotal Then maxLeftLineIndex = maxLeftLineIndex - 1
                            ' j - lLastTotal is twice the block number, so k = block * 9 is the
                            ' block's first point index; a side that ends before k leaves its
                            ' cells in this block empty.
                            If maxLeftLineIndex >= (j - lLastTotal) * COldData2.COLLEN \ 2 Then
                                k = (j - lLastTotal) * COldData2.COLLEN \ 2
                                ' A full block writes nine points; otherwise the loop stops at the
                                ' last index.
                                If maxLeftLineIndex > ((j - lLastTotal) \ 2 + 1) * COldData2.COLLEN - 1 Then
                                    For n = k To ((j - lLastTotal) \ 2 + 1) * COldData2.COLLEN - 1
                                        ' Left points go in reverse: with 12 points, block 0 puts
                                        ' points 11 to 3 in columns 10 to 2, and block 1 puts
                                        ' points 2, 1, 0 in columns 10, 9, 8.
                                        gudtInterface.udtBodyCells(j, CInt(COldData2.COLLEFTBEGIN - n + k)).strValue = Old2Records(i).LeftTraLine(CInt(maxLeftLineIndex - n)).X
                                        gudtInterface.udtBodyCells(j + 1, CInt(COldData2.COLLEFTBEGIN - n + k)).strValue = Old2Records(i).LeftTraLine(CInt(maxLeftLineIndex - n)).Y
                                    Next
                                Else
                                    For n = k To maxLeftLineIndex
                                        gudtInterface.udtBodyCells(j, CInt(COldData2.COLLEFTBEGIN - n + k)).strValue = Old2Records(i).LeftTraLine(CInt(maxLeftLineIndex - n)).X
                                        gudtInterface.udtBodyCells(j + 1, CInt(COldData2.COLLEFTBEGIN - n + k)).strValue = Old2Records(i).LeftTraLine(CInt(maxLeftLineIndex - n)).Y
                                    Next
                                End If
                            End If
                        End If
                        If maxRightLineIndex > 0 Then
                            If j = lLastTotal Then maxRightLineIndex = maxRightLineIndex - 1
                            If maxRightLineIndex >= (j - lLastTotal) * COldData2.COLLEN \ 2 Then
                                k = (j - lLastTotal) * COldData2.COLLEN \ 2
                                If maxRightLineIndex > ((j - lLastTotal) \ 2 + 1) * COldData2.COLLEN - 1 Then
                                    For n = k To ((j - lLastTotal) \ 2 + 1) * COldData2.COLLEN - 1
                                        ' Right points keep array order: with 5 points, block 0
                                        ' puts points 0 to 4 in columns 11 to 15.
                                        gudtInterface.udtBodyCells(j, CInt(COldData2.COLRIGHTBEGIN + n - k)).strValue = Old2Records(i).RightTraLine(CInt(n)).X
                                        gudtInterface.udtBodyCells(j + 1, CInt(COldData2.COLRIGHTBEGIN + n - k)).strValue = Old2Records(i).RightTraLine(CInt(n)).Y
                                    Next
                                Else
                                    For n = k To maxRightLineIndex
                                        gudtInterface.udtBodyCells(j, CInt(COldData2.COLRIGHTBEGIN + n - k)).strValue = Old2Records(i).RightTraLine(CInt(n)).X
                                        gudtInterface.udtBodyCells(j + 1, CInt(COldData2.COLRIGHTBEGIN + n - k)).strValue = Old2Records(i).RightTraLine(CInt(n)).Y
                                    Next
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        Catch e As Exception
            MsgBox("CExcelOld2:InitCellData" + e.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        ' Gets the page count from the base class, passing MAXCELLROW (26), the body rows per page
        ' that ClearLastPage blanks.
        Dim lngPageCount As Long = GetPageCount(COldData2.MAXCELLROW)
        For lngPage As Long = 1 To lngPageCount
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' Clearing must come before WriteBodyCells; clearing afterwards would erase the last
        ' page's body data.
        ClearLastPage(lngPageCount)
        WriteBodyCells(COldData2.CELLBEGINROW, COldData2.MAXCELLROW, COldData2.TOTALCELLROW, COldData2.ADDROWNUM)
    End Sub

End Class
