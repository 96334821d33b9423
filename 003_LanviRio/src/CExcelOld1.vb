' Lays out raw survey records on a paged worksheet. Each record's left and right point coordinates
' are spread over pairs of grid rows: an X row followed by a Y row, with up to 7 points per side
' on each pair. InitCellData first counts the grid rows all records need, then fills
' gudtInterface.udtBodyCells. FillData writes each 35-row page's title and footer, blanks the last
' page's 26 rows and passes the grid to the inherited WriteBodyCells. No totals are computed.
Option Compare Text
Option Strict Off
Option Explicit On

Imports NorvoVel
Imports NorvoVel.LanviRioComponent.CDataType

Public Class CExcelOld1
    Inherits CExcelBase

    ''' <summary>
    ''' Page layout: 35 sheet rows with 26 one-row body slots from row 6 to row 31. The table number
    ''' and check go on row 33, the page text on row 35. In the grid, left points use columns 8 down
    ''' to 2, the middle peg column 9, and right points columns 10 to 16.
    ''' </summary>
    Private Class COldData1
        Public Const CELLBEGINROW As Integer = 6
        Public Const MAXCELLROW As Integer = 26  '每页26行
        Public Const MAXCELLCOL As Integer = 17  '每页列数
        Public Const TOTALCELLROW As Integer = 35 '实际行数
        Public Const ADDROWNUM As Integer = 1 '每页加行数
        Public Const TABLEROW As Integer = 33
        Public Const TABLECOL As Integer = 2
        Public Const CHECKROW As Integer = 33 '第33行
        Public Const CHECKCOL As Integer = 10 '第10列
        Public Const PAGENUMROW As Integer = 35 '页码行
        Public Const PAGENUMCOL As Integer = 15
        Public Const SUBCONTRACTROW As Integer = 4
        Public Const SUBCONTRACTCOL As Integer = 1
        Public Const DATEROW As Integer = 4
        Public Const DATECOL As Integer = 10

        Public Const COLLEN As Integer = 7
        Public Const COLLEFTBEGIN As Integer = 8
        Public Const COLLEFTEND As Integer = 2
        Public Const COLMIDDLE As Integer = 9
        Public Const COLRIGHTBEGIN As Integer = 10
        Public Const COLRIGHTEND As Integer = 16

    End Class

#Region "成员变量定义"
    ''' <summary>
    ''' Holds the array exactly as assigned through Old1Records. InitCellData is the only reader
    ''' here.
    ''' </summary>
    Private objOld1Records_A() As TTraDataReport '复测数据
    Private mobjOld1U As New COldData1

#End Region
#Region "属性定义"
    '复测数据
    Property Old1Records() As TTraDataReport()
        Get
            Old1Records = objOld1Records_A
        End Get
        Set(ByVal Value() As TTraDataReport)
            ' Arrays are reference types, so the caller's array itself is stored, not a copy.
            objOld1Records_A = Value
        End Set
    End Property
#End Region
#Region "构造函数与析构函数"
    Public Sub New()
        Try
            ' Sets the inherited file name to this report's template workbook.
            mstrFileName = "原始数据记录表1.xls"
        Catch exc As Exception
            MsgBox("CExcelOld1:New" & exc.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

#End Region
#Region "成员函数"
    ''' <summary>
    ''' For page 2 the unit name and date go on row 4 + 35 = 39, in columns 1 and 10. Unlike the
    ''' other writers here, any error is dropped without a message.
    ''' </summary>
    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Dim strValue As String
        Try
            pPageNum = pPageNum - 1
            '单位工程名称
            strValue = gudtInterface.udtTitle.strSubContractName
            SetCellValue(4 + pPageNum * mobjOld1U.TOTALCELLROW, 1, strValue)
            '记录日期
            strValue = gudtInterface.udtTitle.strDate
            SetCellValue(4 + pPageNum * mobjOld1U.TOTALCELLROW, 10, strValue)
        Catch exc As Exception

        End Try
    End Sub
    ''' <summary>
    ''' For page 2 the table number and check go on row 33 + 35 = 68 in columns 2 and 10, and the
    ''' "page x of y" text on row 70 in column 15.
    ''' </summary>
    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, ByVal pTotalPageCount As Long)
        Dim strValue As String
        Try
            '表号
            strValue = gudtInterface.udtBrief.strTable
            SetCellValue(33 + (pCurPageNum - 1) * mobjOld1U.TOTALCELLROW, 2, strValue)
            '校核
            strValue = gudtInterface.udtBrief.strCheck
            SetCellValue(33 + (pCurPageNum - 1) * mobjOld1U.TOTALCELLROW, 10, strValue)
            '当前页/总页数
            strValue = "第" & pCurPageNum & "页，共" & pTotalPageCount & "页"
            SetCellValue(35 + (pCurPageNum - 1) * mobjOld1U.TOTALCELLROW, 15, strValue)

        Catch exc As Exception
            MsgBox("CExcelOld1:WriteTableBrief" & exc.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
  
    ''' <summary>
    ''' Slots are one row each. If the last page is page 2, rows 41 to 66 are blanked in column 1
    ''' and columns 3 to 17; column 2 is left as it is.
    ''' </summary>
    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Dim X As Long, Y As Long, n As Long
        Try
            '清除最后一页的空白数据
            pPageCount = pPageCount - 1
            For n = 0 To mobjOld1U.MAXCELLROW - 1
                X = mobjOld1U.CELLBEGINROW + pPageCount * mobjOld1U.TOTALCELLROW
                X = X + n * mobjOld1U.ADDROWNUM
                For Y = 1 To mobjOld1U.MAXCELLCOL
                    Select Case Y
                        Case 1 '左横1次
                            SetCellValue(X, Y, "")
                        Case 3 To 17 '测量点2-16次
                            SetCellValue(X, Y, "")
                    End Select
                Next
            Next
        Catch exc As Exception
            MsgBox("CExcelOld1:ClearLastPage" & exc.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
#End Region
#Region "原始数据记录表基本工程量单元格数据"
    ''' <summary>
    ''' Runs two passes over the records with the same per-record line calculation. The first pass
    ''' only totals grid rows so the grid can be sized. The second fills the cells. Because every
    ''' record takes an even number of rows and a page holds 26, an X row and its Y row always fall
    ''' on the same page.
    ''' </summary>
    Protected Overrides Sub InitCellData()
        Dim lngIndex As Long, lngIndex2 As Long, lngIndex3 As Long, lngCount As Long, lngLineCount As Long, lngTotalCount As Long, lngCellCount As Long
        Dim lngLeftLine As Long, lngRightLine As Long, lngInfLine As Long, lngLoopLine As Long
        Try
            If Old1Records IsNot Nothing Then
                For lngIndex = 0 To UBound(Old1Records)
                    lngLeftLine = 0 : lngRightLine = 0
                    If Old1Records(lngIndex).LeftTraLine IsNot Nothing Then
                        lngLeftLine = UBound(Old1Records(lngIndex).LeftTraLine) + 1
                    End If
                    If Old1Records(lngIndex).RightTraLine IsNot Nothing Then
                        lngRightLine = UBound(Old1Records(lngIndex).RightTraLine) + 1
                    End If
                    ' The longer side sets the number of lines. Each line holds up to 7 points and
                    ' takes two rows. Example: 9 left and 4 right points give 9 \ 7 = 1, with a
                    ' remainder, so (1+1)*2 = 4 rows. Exactly 7 gives 2 rows. No points at all
                    ' gives 0 rows.
                    lngLoopLine = IIf(lngLeftLine > lngRightLine, lngLeftLine, lngRightLine)
                    lngInfLine = lngLoopLine \ mobjOld1U.COLLEN
                    If lngLoopLine Mod mobjOld1U.COLLEN = 0 Then
                        lngInfLine = lngInfLine * 2
                    Else : lngInfLine = (lngInfLine + 1) * 2
                    End If
                    lngCellCount = lngCellCount + lngInfLine '总行数
                Next
                ' One grid row per counted row and 17 columns (0 to 16). Any earlier grid is
                ' discarded.
                ReDim gudtInterface.udtBodyCells(lngCellCount - 1, 16)
                lngCount = 0 '总格数
                For lngIndex = 0 To UBound(Old1Records)
                    lngLeftLine = 0 : lngRightLine = 0
                    If Old1Records(lngIndex).LeftTraLine IsNot Nothing Then
                        lngLeftLine = UBound(Old1Records(lngIndex).LeftTraLine) + 1
                    End If
                    If Old1Records(lngIndex).RightTraLine IsNot Nothing Then
                        lngRightLine = UBound(Old1Records(lngIndex).RightTraLine) + 1
                    End If
                    lngLoopLine = IIf(lngLeftLine > lngRightLine, lngLeftLine, lngRightLine)
                    lngInfLine = lngLoopLine \ mobjOld1U.COLLEN
                    ' lngLineCount is this record's first grid row; lngCount becomes the first row
                    ' of the next record.
                    lngLineCount = lngCount
                    If lngLoopLine Mod mobjOld1U.COLLEN = 0 Then
                        lngInfLine = lngInfLine * 2
                    Else : lngInfLine = (lngInfLine + 1) * 2
                    End If
                    lngCount = lngCount + lngInfLine '总行数
                    ' Each step handles one line: row lngIndex2 takes X values and row lngIndex2 +
                    ' 1 takes Y values. A record with 0 rows skips this loop, so even its peg
                    ' number is not written.
                    For lngIndex2 = lngLineCount To lngCount - 2 Step 2
                        ' Only the record's first line carries the peg number and the middle peg's
                        ' X and Y.
                        If lngIndex2 <= lngLineCount Then
                            With gudtInterface.udtBodyCells(lngIndex2, 0)
                                .strValue = Old1Records(lngIndex).strPegNo
                            End With
                            With gudtInterface.udtBodyCells(lngIndex2, 9)
                                .strValue = CStr(Old1Records(lngIndex).MiddlePeg.X)
                            End With
                            With gudtInterface.udtBodyCells(lngIndex2 + 1, 9)
                                .strValue = CStr(Old1Records(lngIndex).MiddlePeg.Y)
                            End With
                        End If
                        If lngLeftLine > 0 Then
                            ' Left points are taken from the end of the array backward. With 9
                            ' points, the first line puts points 8 to 2 in columns 8 to 2, next to
                            ' the middle column.
                            If lngLeftLine >= mobjOld1U.COLLEN Then
                                For lngIndex3 = 0 To mobjOld1U.COLLEN - 1
                                    lngLeftLine = lngLeftLine - 1
                                    gudtInterface.udtBodyCells(lngIndex2, 8 - lngIndex3).strValue = CStr(Old1Records(lngIndex).LeftTraLine(lngLeftLine).X)
                                    gudtInterface.udtBodyCells(lngIndex2 + 1, 8 - lngIndex3).strValue = CStr(Old1Records(lngIndex).LeftTraLine(lngLeftLine).Y)
                                Next
                            Else
                                For lngIndex3 = 0 To lngLeftLine - 1
                                    lngLeftLine = lngLeftLine - 1
                                    ' lngTotalCount keeps its initial 0, so a short line also
                                    ' starts at column 8. Continuing the 9-point example, points 1
                                    ' and 0 go to columns 8 and 7. The loop limit is fixed when
                                    ' the loop starts, so decrementing lngLeftLine inside it does
                                    ' not shorten the loop.
                                    gudtInterface.udtBodyCells(lngIndex2, 8 - lngIndex3 + lngTotalCount).strValue = CStr(Old1Records(lngIndex).LeftTraLine(lngLeftLine).X)
                                    gudtInterface.udtBodyCells(lngIndex2 + 1, 8 - lngIndex3 + lngTotalCount).strValue = CStr(Old1Records(lngIndex).LeftTraLine(lngLeftLine).Y)
                                Next
                            End If
                        End If
                        If lngRightLine > 0 Then
                            ' Right points run forward in array order from column 10 outward. The
                            ' index is UBound minus the count still left. With 9 points, the first
                            ' line puts points 0 to 6 in columns 10 to 16 and the second line puts
                            ' points 7 and 8 in columns 10 and 11.
                            If lngRightLine >= mobjOld1U.COLLEN Then
                                For lngIndex3 = 0 To mobjOld1U.COLLEN - 1
                                    lngRightLine = lngRightLine - 1
                                    gudtInterface.udtBodyCells(lngIndex2, 10 + lngIndex3).strValue = CStr(Old1Records(lngIndex).RightTraLine(UBound(Old1Records(lngIndex).RightTraLine) - lngRightLine).X)
                                    gudtInterface.udtBodyCells(lngIndex2 + 1, 10 + lngIndex3).strValue = CStr(Old1Records(lngIndex).RightTraLine(UBound(Old1Records(lngIndex).RightTraLine) - lngRightLine).Y)
                                Next
                            Else
                                For lngIndex3 = 0 To lngRightLine - 1
                                    lngRightLine = lngRightLine - 1
                                    gudtInterface.udtBodyCells(lngIndex2, 10 + lngIndex3).strValue = CStr(Old1Records(lngIndex).RightTraLine(UBound(Old1Records(lngIndex).RightTraLine) - lngRightLine).X)
                                    gudtInterface.udtBodyCells(lngIndex2 + 1, 10 + lngIndex3).strValue = CStr(Old1Records(lngIndex).RightTraLine(UBound(Old1Records(lngIndex).RightTraLine) - lngRightLine).Y)
                                Next
                            End If
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            ' Rows after a failing record stay unfilled, and only this message reports it.
            MsgBox("CExcelOld1:InitCellData" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        ' The page count comes from the base helper, given 26 slots per page.
        Dim lngPageCount As Long = GetPageCount(COldData1.MAXCELLROW)
        For lngPage As Long = 1 To lngPageCount
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' Blanking runs before WriteBodyCells so the written records are not erased.
        ClearLastPage(lngPageCount)
        ' Only the layout values are passed. No totals step follows for this report.
        WriteBodyCells(COldData1.CELLBEGINROW, COldData1.MAXCELLROW, COldData1.TOTALCELLROW, COldData1.ADDROWNUM)
    End Sub

End Class
