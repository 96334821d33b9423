' Builds a multi-page Excel quantity sheet for fill works from an array of CFillRecord objects,
' using the CExcelBase base class for the file name field, cell writes and page counting.
' InitCellData copies each record into the shared gudtInterface.udtBodyCells grid, with one grid
' row per record and one column per CFill field index. FillData then writes each page's header and
' signature rows, blanks the last page, writes the grid, and sums grid columns into per-page
' subtotals and one grand total. Each page is a fixed 59-row block, so every worksheet row is a
' page-local row plus (page - 1) * 59. Errors are shown in a message box and swallowed, except in
' ClearLastPage, which ignores them silently. Option Compare Text makes the string comparisons in
' this file ignore case.
Option Compare Text

Public Class CExcelFill
    Inherits CExcelBase

    ''' <summary>
    ''' Holds the fixed sheet layout: 1-based worksheet rows and columns for one page's header, body
    ''' and footer cells, and 0-based column indexes into udtBodyCells.
    ''' </summary>
    Private Class CFill
        ''' <summary>
        ''' The body starts on row 7, and each of up to 24 records per page takes two rows
        ''' (ADDROWNUM). Slot 23 therefore starts at 7 + 23 * 2 = 53 and ends on row 54, just above
        ''' the subtotal row 55. The last page-local row, 59, holds the page number.
        ''' </summary>
        Public Const CELLBEGINROW As Integer = 7
        Public Const MAXCELLROW As Integer = 24
        ''' <summary>
        ''' Also sets the second dimension of udtBodyCells (indexes 0 to 13) and the worksheet
        ''' columns 1 to 14 that ClearLastPage blanks.
        ''' </summary>
        Public Const MAXCELLCOL As Integer = 14
        Public Const TOTALCELLROW As Integer = 59
        Public Const ADDROWNUM As Integer = 2

        '定义填方计算人员信息的结构与所在的具体位置
        '       小计		                            1.39-2H
        '       合计		                            1.58-2H
        '       计算人员	        ×××	            7.57-9H
        '       第一页共三页	    第一页，共三页	    11.59-13H
        Public Const SUBTOTALROW As Integer = 55
        ''' <summary>
        ''' The subtotal row 55 and the grand total row 56 are page-local. WriteTableTotal adds the
        ''' page index * 59 to them and writes each sum at the column of its body index + 1.
        ''' </summary>
        Public Const SUBTOTALCOL As Integer = 2
        Public Const ALLTOTALROW As Integer = 56
        Public Const ALLTOTALCOL As Integer = 2

        ''' <summary>
        ''' All three names share row 57, side by side at columns 2, 5 and 9, and each page's block
        ''' gets its own copy.
        ''' </summary>
        Public Const CALCROW As Integer = 57
        Public Const CALCCOL As Integer = 2
        Public Const AUDITROW As Integer = 57
        Public Const AUDITCOL As Integer = 5
        Public Const ENGINEERROW As Integer = 57
        Public Const ENGINEERCOL As Integer = 9
        Public Const PAGENUMROW As Integer = 59
        Public Const PAGENUMCOL As Integer = 13

        ''' <summary>
        ''' Rows 3 and 4 carry the project, contract, subcontract and date. Row 6 carries the four
        ''' type labels at columns 10 to 13, the same columns where the type amounts sit (IDTYPE1 9
        ''' + 1 = 10).
        ''' </summary>
        Public Const PROJECTROW As Integer = 3
        Public Const PROJECTCOL As Integer = 1
        Public Const CONTRACTNOROW As Integer = 3
        Public Const CONTRACTNOCOL As Integer = 11
        Public Const SUBCONTRACTROW As Integer = 4
        Public Const SUBCONTRACTCOL As Integer = 1
        Public Const DATEROW As Integer = 4
        Public Const DATECOL As Integer = 11
        Public Const TYPE1ROW As Integer = 6
        Public Const TYPE1COL As Integer = 10
        Public Const TYPE2ROW As Integer = 6
        Public Const TYPE2COL As Integer = 11
        Public Const TYPE3ROW As Integer = 6
        Public Const TYPE3COL As Integer = 12
        Public Const TYPE4ROW As Integer = 6
        Public Const TYPE4COL As Integer = 13

        '定义表体
        '       桩号     设计高程    前一期     本期      本期完成面积        本期填筑作业		    累计完成填筑作业	            设计工程量	总累计工程量		            总计
        '                                       测仪      测量面积	延长(m)    设计工程量	累计工程量	总累计工程量	类型一	类型二	类型三	类型四	类型一	类型二	类型三	类型四
        Public Const IDPEGNO As Integer = 0
        ''' <summary>
        ''' Body index n maps to worksheet column n + 1. Indexes 0 to 4 (columns 1 to 5) are written
        ''' on the first row of a slot, and indexes 5 to 12 (columns 6 to 13) on its second row,
        ''' which matches the split used in ClearLastPage.
        ''' </summary>
        Public Const IDDESIGNHEIGHT As Integer = 1
        Public Const IDPREMEASURE As Integer = 2
        Public Const IDNOWMEASURE As Integer = 3
        Public Const IDNOWAREA As Integer = 4
        Public Const IDDISTANCE As Integer = 5
        Public Const IDDESIGNMEASURE As Integer = 6
        Public Const IDADDUPMEASURE As Integer = 7
        Public Const IDTOTALMEASURE As Integer = 8
        Public Const IDTYPE1 As Integer = 9
        Public Const IDTYPE2 As Integer = 10
        Public Const IDTYPE3 As Integer = 11
        Public Const IDTYPE4 As Integer = 12

    End Class

    ''' <summary>
    ''' The caller sets this through FillRecords before the sheet is filled. If it is Nothing,
    ''' InitCellData leaves the grid untouched.
    ''' </summary>
    Private objFillRecords_A() As ControlCls.CFillRecord

    Private mobjFillU As New CFill

    ''' <summary>
    ''' Get and Set pass the array reference itself, so element changes the caller makes after
    ''' setting it are seen when InitCellData runs.
    ''' </summary>
    Public Property FillRecords() As ControlCls.CFillRecord()
        Get
            FillRecords = objFillRecords_A
        End Get
        Set(ByVal Value As ControlCls.CFillRecord())
            objFillRecords_A = Value
        End Set
    End Property

    Public Sub New()
        Try
            ' Stores the spreadsheet file name in the base-class field mstrFileName.
            mstrFileName = "填方工程量表.xls"

        Catch ex As Exception
            MsgBox("CExcelFill:New" + ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub

    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Dim strTemp As String

        Try
            ' Turns the 1-based page number into a 0-based block offset. For example, page 2 puts
            ' the project name on row 3 + 1 * 59 = 62, column 1.
            pPageNum = pPageNum - 1
            ' 填充项目名称
            strTemp = gudtInterface.udtTitle.strProjectName
            SetCellValue(CFill.PROJECTROW + pPageNum * CFill.TOTALCELLROW, CFill.PROJECTCOL, strTemp)

            ' 填充合同号
            strTemp = gudtInterface.udtTitle.strContractNo
            SetCellValue(CFill.CONTRACTNOROW + pPageNum * CFill.TOTALCELLROW, CFill.CONTRACTNOCOL, strTemp)

            ' 填充子合同的名称
            strTemp = gudtInterface.udtTitle.strSubContractName
            SetCellValue(CFill.SUBCONTRACTROW + pPageNum * CFill.TOTALCELLROW, CFill.SUBCONTRACTCOL, strTemp)

            ' 填充质检的日期
            strTemp = gudtInterface.udtTitle.strDate
            SetCellValue(CFill.DATEROW + pPageNum * CFill.TOTALCELLROW, CFill.DATECOL, strTemp)

            ' 填充类型一~四
            If gudtInterface.udtTitle.strType1 = "" Then
                strTemp = "类型一"
            Else
                strTemp = gudtInterface.udtTitle.strType1
            End If
            SetCellValue(CFill.TYPE1ROW + pPageNum * CFill.TOTALCELLROW, CFill.TYPE1COL, strTemp)

            If gudtInterface.udtTitle.strType2 = "" Then
                strTemp = "类型二"
            Else
                strTemp = gudtInterface.udtTitle.strType2
            End If
            SetCellValue(CFill.TYPE2ROW + pPageNum * CFill.TOTALCELLROW, CFill.TYPE2COL, strTemp)

            If gudtInterface.udtTitle.strType3 = "" Then
                strTemp = "类型三"
            Else
                strTemp = gudtInterface.udtTitle.strType3
            End If
            SetCellValue(CFill.TYPE3ROW + pPageNum * CFill.TOTALCELLROW, CFill.TYPE3COL, strTemp)

            If gudtInterface.udtTitle.strType4 = "" Then
                strTemp = "类型四"
            Else
                strTemp = gudtInterface.udtTitle.strType4
            End If
            SetCellValue(CFill.TYPE4ROW + pPageNum * CFill.TOTALCELLROW, CFill.TYPE4COL, strTemp)

        Catch ex As Exception
            ' A failure ends the header for this page only, because FillData still goes on to the
            ' next page.
            MsgBox("CExcelFill:WriteTableTitle" + ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub

    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, ByVal pTotalPageCount As Long)
        Dim strTemp As String

        Try
            ' 填充计算人员
            strTemp = gudtInterface.udtBrief.strCalc
            ' Uses the same per-page offset as WriteTableTitle, computed inline from the 1-based
            ' page number.
            SetCellValue(CFill.CALCROW + CFill.TOTALCELLROW * (pCurPageNum - 1), CFill.CALCCOL, strTemp)

            ' 填充审核人员

            strTemp = gudtInterface.udtBrief.strAudit
            SetCellValue(CFill.AUDITROW + CFill.TOTALCELLROW * (pCurPageNum - 1), CFill.AUDITCOL, strTemp)

            ' 填充工程师
            strTemp = gudtInterface.udtBrief.strEngineer
            SetCellValue(CFill.ENGINEERROW + CFill.TOTALCELLROW * (pCurPageNum - 1), CFill.ENGINEERCOL, strTemp)

            ' 填充第几页，共几页
            strTemp = "第" & pCurPageNum & "页，共" & pTotalPageCount & "页"
            SetCellValue(CFill.PAGENUMROW + CFill.TOTALCELLROW * (pCurPageNum - 1), CFill.PAGENUMCOL, strTemp)

        Catch ex As Exception
            MsgBox("CExcelFill:WriteTableBrief" + ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub

    Private Sub WriteTableTotal(ByVal pTotalPageCount As Long)
        Dim dblCountType1 As Double     ' 求小计的临时变量
        Dim dblCountType2 As Double     ' 求小计的临时变量
        Dim dblCountType3 As Double     ' 求小计的临时变量
        Dim dblCountType4 As Double     ' 求小计的临时变量
        Dim dblCountType5 As Double     ' 求小计的临时变量
        Dim dblCountType6 As Double     ' 求小计的临时变量
        Dim dblCountType7 As Double     ' 求小计的临时变量
        Dim lngNum As Long
        Dim lngRowNum As Long

        Try
            ' Turns the count into the 0-based index of the last page. With a count of 0 it
            ' becomes -1, and the loop runs for no page.
            pTotalPageCount = pTotalPageCount - 1

            For lngNum = 0 To pTotalPageCount
                ' 填充小计和总计前一页
                If lngNum <> pTotalPageCount Then
                    dblCountType1 = 0
                    dblCountType2 = 0
                    dblCountType3 = 0
                    dblCountType4 = 0
                    dblCountType5 = 0
                    dblCountType6 = 0
                    dblCountType7 = 0
                    ' Slot r on page index p is grid row r + p * 24, so page index 1 sums rows 24
                    ' to 47. Cells left as Nothing by InitCellData are skipped. Each strValue is
                    ' turned back into a Double by implicit conversion during the addition, so a
                    ' non-numeric string raises an exception that ends all totals at the Catch
                    ' below.
                    For lngRowNum = 0 To CFill.MAXCELLROW - 1
                        If gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDDESIGNMEASURE).strValue IsNot Nothing Then
                            dblCountType1 = dblCountType1 + gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDDESIGNMEASURE).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDADDUPMEASURE).strValue IsNot Nothing Then
                            dblCountType2 = dblCountType2 + gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDADDUPMEASURE).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTOTALMEASURE).strValue IsNot Nothing Then
                            dblCountType3 = dblCountType3 + gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTOTALMEASURE).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTYPE1).strValue IsNot Nothing Then
                            dblCountType4 = dblCountType4 + gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTYPE1).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTYPE2).strValue IsNot Nothing Then
                            dblCountType5 = dblCountType5 + gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTYPE2).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTYPE3).strValue IsNot Nothing Then
                            dblCountType6 = dblCountType6 + gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTYPE3).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTYPE4).strValue IsNot Nothing Then
                            dblCountType7 = dblCountType7 + gudtInterface.udtBodyCells(lngRowNum + lngNum * CFill.MAXCELLROW, CFill.IDTYPE4).strValue
                        End If
                    Next

                    ' Only non-zero sums are written, so a column whose cells are all empty or
                    ' zero leaves its subtotal cell blank. The target is row 55 + page index * 59
                    ' at column index + 1; for example, IDDESIGNMEASURE 6 goes to column 7. CStr
                    ' formats the number with the current culture.
                    If dblCountType1 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDDESIGNMEASURE + 1, CStr(dblCountType1))
                    End If
                    If dblCountType2 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDADDUPMEASURE + 1, CStr(dblCountType2))
                    End If
                    If dblCountType3 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTOTALMEASURE + 1, CStr(dblCountType3))
                    End If
                    If dblCountType4 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE1 + 1, CStr(dblCountType4))
                    End If
                    If dblCountType5 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE2 + 1, CStr(dblCountType5))
                    End If
                    If dblCountType6 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE3 + 1, CStr(dblCountType6))
                    End If
                    If dblCountType7 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE4 + 1, CStr(dblCountType7))
                    End If

                Else    ' 填充最后一页的小计和总计
                    dblCountType1 = 0
                    dblCountType2 = 0
                    dblCountType3 = 0
                    dblCountType4 = 0
                    dblCountType5 = 0
                    dblCountType6 = 0
                    dblCountType7 = 0
                    ' The last page starts at its first grid row and runs to the grid's upper
                    ' bound, which covers a partly filled page. With 30 records on 2 pages, it
                    ' sums rows 24 to 29.
                    For lngRowNum = lngNum * CFill.MAXCELLROW To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDDESIGNMEASURE).strValue IsNot Nothing Then
                            dblCountType1 = dblCountType1 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDDESIGNMEASURE).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDADDUPMEASURE).strValue IsNot Nothing Then
                            dblCountType2 = dblCountType2 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDADDUPMEASURE).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTOTALMEASURE).strValue IsNot Nothing Then
                            dblCountType3 = dblCountType3 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTOTALMEASURE).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE1).strValue IsNot Nothing Then
                            dblCountType4 = dblCountType4 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE1).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE2).strValue IsNot Nothing Then
                            dblCountType5 = dblCountType5 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE2).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE3).strValue IsNot Nothing Then
                            dblCountType6 = dblCountType6 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE3).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE4).strValue IsNot Nothing Then
                            dblCountType7 = dblCountType7 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE4).strValue
                        End If
                    Next

                    If dblCountType1 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDDESIGNMEASURE + 1, CStr(dblCountType1))
                    End If
                    If dblCountType2 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDADDUPMEASURE + 1, CStr(dblCountType2))
                    End If
                    If dblCountType3 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTOTALMEASURE + 1, CStr(dblCountType3))
                    End If
                    If dblCountType4 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE1 + 1, CStr(dblCountType4))
                    End If
                    If dblCountType5 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE2 + 1, CStr(dblCountType5))
                    End If
                    If dblCountType6 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE3 + 1, CStr(dblCountType6))
                    End If
                    If dblCountType7 <> 0 Then
                        SetCellValue(CFill.SUBTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE4 + 1, CStr(dblCountType7))
                    End If

                    ' The accumulators are reset here so that the grand total does not include the
                    ' last page's subtotal a second time.
                    dblCountType1 = 0
                    dblCountType2 = 0
                    dblCountType3 = 0
                    dblCountType4 = 0
                    dblCountType5 = 0
                    dblCountType6 = 0
                    dblCountType7 = 0
                    ' Runs over every grid row from 0, so the grand total covers all pages, yet it
                    ' is written only on the last page.
                    For lngRowNum = 0 To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDDESIGNMEASURE).strValue IsNot Nothing Then
                            dblCountType1 = dblCountType1 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDDESIGNMEASURE).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDADDUPMEASURE).strValue IsNot Nothing Then
                            dblCountType2 = dblCountType2 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDADDUPMEASURE).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTOTALMEASURE).strValue IsNot Nothing Then
                            dblCountType3 = dblCountType3 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTOTALMEASURE).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE1).strValue IsNot Nothing Then
                            dblCountType4 = dblCountType4 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE1).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE2).strValue IsNot Nothing Then
                            dblCountType5 = dblCountType5 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE2).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE3).strValue IsNot Nothing Then
                            dblCountType6 = dblCountType6 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE3).strValue
                        End If
                        If gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE4).strValue IsNot Nothing Then
                            dblCountType7 = dblCountType7 + gudtInterface.udtBodyCells(lngRowNum, CFill.IDTYPE4).strValue
                        End If
                    Next

                    ' With 2 pages, the grand total goes to row 56 + 59 = 115, using the same
                    ' columns as the subtotals.
                    If dblCountType1 <> 0 Then
                        SetCellValue(CFill.ALLTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDDESIGNMEASURE + 1, CStr(dblCountType1))
                    End If
                    If dblCountType2 <> 0 Then
                        SetCellValue(CFill.ALLTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDADDUPMEASURE + 1, CStr(dblCountType2))
                    End If
                    If dblCountType3 <> 0 Then
                        SetCellValue(CFill.ALLTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTOTALMEASURE + 1, CStr(dblCountType3))
                    End If
                    If dblCountType4 <> 0 Then
                        SetCellValue(CFill.ALLTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE1 + 1, CStr(dblCountType4))
                    End If
                    If dblCountType5 <> 0 Then
                        SetCellValue(CFill.ALLTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE2 + 1, CStr(dblCountType5))
                    End If
                    If dblCountType6 <> 0 Then
                        SetCellValue(CFill.ALLTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE3 + 1, CStr(dblCountType6))
                    End If
                    If dblCountType7 <> 0 Then
                        SetCellValue(CFill.ALLTOTALROW + lngNum * CFill.TOTALCELLROW, CFill.IDTYPE4 + 1, CStr(dblCountType7))
                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox("CExcelFill:WriteTableTotal" + ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub

    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Dim lngRowIndex As Long
        Dim lngColIndex As Long
        Dim lngRow As Long

        Try
            ' Turns the page count into the 0-based index of the last page, whose 24 slots are all
            ' blanked.
            pPageCount = pPageCount - 1

            For lngRow = 0 To CFill.MAXCELLROW - 1
                ' With 3 pages, slot 0 starts on row 7 + 2 * 59 = 125, and slot 23 starts on 125 +
                ' 23 * 2 = 171.
                lngRowIndex = CFill.CELLBEGINROW + pPageCount * CFill.TOTALCELLROW
                lngRowIndex = lngRowIndex + lngRow * 2

                For lngColIndex = 1 To CFill.MAXCELLCOL
                    Select Case lngColIndex
                        ' Columns 1 to 5 and 14 are blanked on the slot's first row, and columns 6
                        ' to 13 on its second row. These are the same columns 6 to 13 that
                        ' FillData passes to WriteBodyCells.
                        Case 1, 2, 3, 4, 5, 14
                            SetCellValue(lngRowIndex, lngColIndex, "")
                        Case 6, 7, 8, 9, 10, 11, 12, 13
                            SetCellValue(lngRowIndex + 1, lngColIndex, "")
                        Case Else
                    End Select
                Next
            Next

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds udtBodyCells from FillRecords, one grid row per record. This grid is what
    ''' WriteBodyCells and WriteTableTotal read later.
    ''' </summary>
    Protected Overrides Sub InitCellData()
        Dim lngRow As Long
        Dim blnMerge As Boolean

        Try
            ' A missing record array leaves any earlier grid in place, with no message shown.
            If FillRecords Is Nothing Then
                Exit Sub
            End If

            ' ReDim without Preserve replaces the grid, so every cell starts as Nothing, and the
            ' IsNot Nothing checks in WriteTableTotal skip whatever is not assigned here. Each
            ' Double assigned to strValue below is converted to a String implicitly.
            ReDim gudtInterface.udtBodyCells(UBound(FillRecords), CFill.MAXCELLCOL - 1)

            For lngRow = 0 To UBound(FillRecords)
                ' cell PegNo
                If FillRecords(lngRow).PegNo IsNot Nothing Then
                    gudtInterface.udtBodyCells(lngRow, CFill.IDPEGNO).strValue = FillRecords(lngRow).PegNo
                End If
                ' Double.Equals treats NaN as equal to NaN, unlike the = operator, which never
                ' matches NaN. NaN marks a missing value, and that cell is left empty instead of
                ' showing NaN.
                If Not (FillRecords(lngRow).DesignHeight.Equals(System.Double.NaN)) Then
                    gudtInterface.udtBodyCells(lngRow, CFill.IDDESIGNHEIGHT).strValue = FillRecords(lngRow).DesignHeight
                End If
                If Not (FillRecords(lngRow).PreMeasure.Equals(System.Double.NaN)) Then
                    gudtInterface.udtBodyCells(lngRow, CFill.IDPREMEASURE).strValue = FillRecords(lngRow).PreMeasure
                End If
                If Not (FillRecords(lngRow).NowMeasure.Equals(System.Double.NaN)) Then
                    gudtInterface.udtBodyCells(lngRow, CFill.IDNOWMEASURE).strValue = FillRecords(lngRow).NowMeasure
                End If
                If Not (FillRecords(lngRow).NowMeasureArea.Equals(System.Double.NaN)) Then
                    gudtInterface.udtBodyCells(lngRow, CFill.IDNOWAREA).strValue = FillRecords(lngRow).NowMeasureArea
                End If

                ' 判断是否需要合并行
                blnMerge = False
                ' Columns 5 to 12 are filled for every record except the last record overall and
                ' each record in a page's last slot, where (lngRow + 1) Mod 24 = 0. With 30
                ' records, rows 23 and 29 get no values in these columns, and rows 0 to 22 and 24
                ' to 28 do.
                If lngRow <> UBound(FillRecords) Then
                    If lngRow = 0 Then
                        blnMerge = True
                    Else
                        If ((lngRow + 1) Mod CFill.MAXCELLROW <> 0) Then
                            blnMerge = True
                        End If
                    End If
                End If
                ' When blnMerge is False, these cells stay Nothing, so that record adds nothing to
                ' the subtotals or the grand total.
                If blnMerge Then
                    If Not (FillRecords(lngRow).Distance.Equals(System.Double.NaN)) Then
                        gudtInterface.udtBodyCells(lngRow, CFill.IDDISTANCE).strValue = FillRecords(lngRow).Distance
                    End If
                    If Not (FillRecords(lngRow).DesignMeasure.Equals(System.Double.NaN)) Then
                        gudtInterface.udtBodyCells(lngRow, CFill.IDDESIGNMEASURE).strValue = FillRecords(lngRow).DesignMeasure
                    End If
                    If Not (FillRecords(lngRow).AddUpMeasure.Equals(System.Double.NaN)) Then
                        gudtInterface.udtBodyCells(lngRow, CFill.IDADDUPMEASURE).strValue = FillRecords(lngRow).AddUpMeasure
                    End If
                    If Not (FillRecords(lngRow).TotalMeasure.Equals(System.Double.NaN)) Then
                        gudtInterface.udtBodyCells(lngRow, CFill.IDTOTALMEASURE).strValue = FillRecords(lngRow).TotalMeasure
                    End If
                    If Not (FillRecords(lngRow).Type1.Equals(System.Double.NaN)) Then
                        gudtInterface.udtBodyCells(lngRow, CFill.IDTYPE1).strValue = FillRecords(lngRow).Type1
                    End If
                    If Not (FillRecords(lngRow).Type2.Equals(System.Double.NaN)) Then
                        gudtInterface.udtBodyCells(lngRow, CFill.IDTYPE2).strValue = FillRecords(lngRow).Type2
                    End If
                    If Not (FillRecords(lngRow).Type3.Equals(System.Double.NaN)) Then
                        gudtInterface.udtBodyCells(lngRow, CFill.IDTYPE3).strValue = FillRecords(lngRow).Type3
                    End If
                    If Not (FillRecords(lngRow).Type4.Equals(System.Double.NaN)) Then
                        gudtInterface.udtBodyCells(lngRow, CFill.IDTYPE4).strValue = FillRecords(lngRow).Type4
                    End If
                End If
            Next

        Catch ex As Exception
            ' An exception here leaves the grid partly filled up to the failing record, and
            ' FillData still runs with it.
            MsgBox("CExcelFill:InitCellData" + ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        ' The page count comes from the base class, based on 24 records per page. It controls the
        ' header loop, which page is blanked, and the totals.
        Dim lngPageCount As Long = GetPageCount(CFill.MAXCELLROW)
        For lngPage As Long = 1 To lngPageCount
            ' The header and signature rows are written for every page before any body data.
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' Runs before WriteBodyCells, so that blanking the last page does not erase the records
        ' written to it.
        ClearLastPage(lngPageCount)
        ' The arguments are the first body row 7, 24 records per page, 59 rows per page, 2 rows
        ' per record, and the columns 6 to 13 that ClearLastPage blanks on each slot's second row.
        WriteBodyCells(CFill.CELLBEGINROW, CFill.MAXCELLROW, CFill.TOTALCELLROW, CFill.ADDROWNUM, 6, 7, 8, 9, 10, 11, 12, 13)
        ' The totals are summed from udtBodyCells, not read back from the worksheet, so they
        ' depend on InitCellData having already built the grid.
        WriteTableTotal(lngPageCount)
    End Sub

End Class
