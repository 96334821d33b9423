' Turns an array of resurvey measure records into the body of a paged Excel worksheet and adds
' per-page subtotals and a grand total. InitCellData copies each record into one row of the shared
' gudtInterface.udtBodyCells string grid. A NaN or missing value is left as Nothing. FillData
' writes the title and signature rows of every 59-row page, blanks the last page's 24 record
' slots, passes the grid to the inherited WriteBodyCells, and then sums grid columns 8 to 10 into
' the totals. FillData reads only the grid, so its totals reflect whatever InitCellData last
' stored there.
Option Compare Text
Option Strict Off
Option Explicit On

Imports NorvoVel
Imports NorvoVel.LanviRioComponent
Imports NorvoVel.LanviRioComponent.CDataType

Public Class CExcelMeasure
    Inherits CExcelBase

#Region "复测工程量表中使用的常量"
    ''' <summary>
    ''' Sheet layout of one page: 59 rows holding 24 record slots of two rows each, from row 7 down
    ''' to row 54 (7 + 23*2 + 1). The subtotal is on row 55, the grand total on row 56, signatures
    ''' on row 57 and the page number on row 59. The same row on page p lies (p-1)*59 rows lower.
    ''' </summary>
    Private Class CMeasureProject
        Public Const CELLBEGINROW As Integer = 7
        Public Const MAXCELLROW As Integer = 24 '每页24行
        Public Const MAXCELLCOL As Integer = 12 '12列
        Public Const TOTALCELLROW As Integer = 59 '每页Execl行数
        Public Const ADDROWNUM As Integer = 2 '每页多加2行
        Public Const SUBTOTALROW As Integer = 55
        Public Const SUBTOTALCOL As Integer = 2
        Public Const ALLTOTALROW As Integer = 56
        Public Const ALLTOTALCOL As Integer = 2
        Public Const CALCROW As Integer = 57
        Public Const CALCCOL As Integer = 2
        Public Const AUDITROW As Integer = 57
        Public Const AUDITCOL As Integer = 6
        Public Const ENGINEERROW As Integer = 57
        Public Const ENGINEERCOL As Integer = 10
        Public Const PAGENUMCOL As Integer = 12
        Public Const PAGENUMROW As Integer = 59
        Public Const PROJECTROW As Integer = 3
        Public Const PROJECTCOL As Integer = 1
        Public Const CONTRACTNOROW As Integer = 3
        Public Const CONTRACTNOCOL As Integer = 10
        Public Const SUBCONTRACTROW As Integer = 4
        Public Const SUBCONTRACTCOL As Integer = 1
        Public Const DATEROW As Integer = 4
        Public Const DATECOL As Integer = 10
        '复测数据结构

        Public Const IDPEGNO As Integer = 0
        ''' <summary>
        ''' These indexes are column positions in udtBodyCells, from 0 (peg number) to 10 (dig).
        ''' WriteTableTotal puts the total of grid column k into sheet column k+1, so the
        ''' total-volume sum from index 8 lands in sheet column 9.
        ''' </summary>
        Public Const IDDESIGNHEIGHT As Integer = 1
        Public Const IDTRAHEIGHT As Integer = 2
        Public Const IDBREAKFILLAREA As Integer = 3
        Public Const IDBREAKDIGAREA As Integer = 4
        Public Const IDDISTANCE As Integer = 5
        Public Const IDAVEFILLAREA As Integer = 6
        Public Const IDAVEDIGAREA As Integer = 7
        Public Const IDTOTALMEASURE As Integer = 8
        Public Const IDFILL As Integer = 9
        Public Const IDDIG As Integer = 10
    End Class
#End Region

#Region "成员变量定义"
    ''' <summary>
    ''' Holds the array exactly as assigned through MeasureRecords. InitCellData is the only reader
    ''' here.
    ''' </summary>
    Private objMeasureRecords_A() As ControlCls.CMeasureRecord '复测数据
    ''' <summary>
    ''' The layout constants are reached through this instance here, and through the class name in
    ''' FillData.
    ''' </summary>
    Private mobjMeasureU As New CMeasureProject
#End Region
#Region "属性定义"
    '复测数据
    Property MeasureRecords() As ControlCls.CMeasureRecord()
        Get
            MeasureRecords = objMeasureRecords_A
        End Get
        Set(ByVal Value() As ControlCls.CMeasureRecord)
            ' Arrays are reference types, so this stores the caller's array itself. Changes the
            ' caller makes to its elements before InitCellData runs are picked up.
            objMeasureRecords_A = Value
        End Set
    End Property
#End Region
#Region "构造函数与析构函数"
    Public Sub New()
        Try
            ' Sets the inherited file name to this report's template workbook. A failure here only
            ' shows a message box; construction still completes.
            mstrFileName = "复测工程量表.xls"
        Catch exc As Exception
            MsgBox("CExcelMeasure:New" & exc.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

#End Region
#Region "成员函数"
    ''' <summary>
    ''' pPageNum is 1-based and is lowered to a page offset. For page 2 the project and contract go
    ''' on row 3 + 59 = 62 and the unit name and date on row 63, in columns 1 and 10.
    ''' </summary>
    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Dim strValue As String
        Try
            pPageNum = pPageNum - 1
            '工程名称
            strValue = gudtInterface.udtTitle.strProjectName
            SetCellValue(3 + pPageNum * mobjMeasureU.TOTALCELLROW, 1, strValue)
            '合同段号
            strValue = gudtInterface.udtTitle.strContractNo
            SetCellValue(3 + pPageNum * mobjMeasureU.TOTALCELLROW, 10, strValue)
            '单位工程名称
            strValue = gudtInterface.udtTitle.strSubContractName
            SetCellValue(4 + pPageNum * mobjMeasureU.TOTALCELLROW, 1, strValue)
            '记录日期
            strValue = gudtInterface.udtTitle.strDate
            SetCellValue(4 + pPageNum * mobjMeasureU.TOTALCELLROW, 10, strValue)
        Catch exc As Exception
            MsgBox("CReport:WriteTableTitle" & exc.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' For page 3 the three signature names go on row 57 + 2*59 = 175 in columns 2, 6 and 10. The
    ''' "page x of y" text goes on row 177 in column 12.
    ''' </summary>
    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, ByVal pTotalPageCount As Long)
        Dim strValue As String
        Try
            '计算者
            strValue = gudtInterface.udtBrief.strCalc
            SetCellValue(57 + (pCurPageNum - 1) * mobjMeasureU.TOTALCELLROW, 2, strValue)
            '复核者
            strValue = gudtInterface.udtBrief.strAudit
            SetCellValue(57 + (pCurPageNum - 1) * mobjMeasureU.TOTALCELLROW, 6, strValue)
            '测量工程师
            strValue = gudtInterface.udtBrief.strEngineer
            SetCellValue(57 + (pCurPageNum - 1) * mobjMeasureU.TOTALCELLROW, 10, strValue)
            '当前页/总页数
            strValue = "第" & pCurPageNum & "页，共" & pTotalPageCount & "页"
            SetCellValue(59 + (pCurPageNum - 1) * mobjMeasureU.TOTALCELLROW, 12, strValue)

        Catch exc As Exception
            MsgBox("CExcelMeasure:WriteTableBrief" & exc.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' Sums grid columns 8 to 10 for each page's slots and writes the sums to that page's subtotal
    ''' row. The last page also gets a grand total over the whole grid.
    ''' </summary>
    Private Sub WriteTableTotal(ByVal pTotalPageCount As Long)
        Dim dblFillTotal As Double '小计、总计－填方
        Dim dblDigTotal As Double '小计、总计－挖方
        Dim dblProjectTotal As Double '小计、总计－土方
        Dim i As Long, n As Long
        Try
            ' Converts the count into the last page index, so i runs over page offsets 0 to last
            ' and the equality test below picks out the final page.
            pTotalPageCount = pTotalPageCount - 1
            '小计、总计
            For i = 0 To pTotalPageCount
                If i <> pTotalPageCount Then
                    dblFillTotal = 0 : dblDigTotal = 0 : dblProjectTotal = 0
                    ' Pages before the last are always full, so slots i*24 to i*24+23 are summed.
                    ' A cell left Nothing is skipped. A non-numeric string makes CDbl throw, and
                    ' the catch then ends the whole pass, so later pages get no totals.
                    For n = 0 To 23 '每页小计
                        If gudtInterface.udtBodyCells(n + i * mobjMeasureU.MAXCELLROW, mobjMeasureU.IDTOTALMEASURE).strValue IsNot Nothing Then _
                            dblProjectTotal = dblProjectTotal + CDbl(gudtInterface.udtBodyCells(n + i * mobjMeasureU.MAXCELLROW, mobjMeasureU.IDTOTALMEASURE).strValue)
                        If gudtInterface.udtBodyCells(n + i * mobjMeasureU.MAXCELLROW, mobjMeasureU.IDFILL).strValue IsNot Nothing Then _
                            dblFillTotal = dblFillTotal + CDbl(gudtInterface.udtBodyCells(n + i * mobjMeasureU.MAXCELLROW, mobjMeasureU.IDFILL).strValue)
                        If gudtInterface.udtBodyCells(n + i * mobjMeasureU.MAXCELLROW, mobjMeasureU.IDDIG).strValue IsNot Nothing Then _
                            dblDigTotal = dblDigTotal + CDbl(gudtInterface.udtBodyCells(n + i * mobjMeasureU.MAXCELLROW, mobjMeasureU.IDDIG).strValue)
                    Next
                    '小计-土方
                    If dblProjectTotal <> 0 Then SetCellValue(mobjMeasureU.SUBTOTALROW + i * mobjMeasureU.TOTALCELLROW, mobjMeasureU.IDTOTALMEASURE + 1, CStr(dblProjectTotal))
                    '小计-填方面积
                    If dblFillTotal <> 0 Then SetCellValue(mobjMeasureU.SUBTOTALROW + i * mobjMeasureU.TOTALCELLROW, mobjMeasureU.IDFILL + 1, CStr(dblFillTotal))
                    '小计-挖方面积
                    If dblDigTotal <> 0 Then SetCellValue(mobjMeasureU.SUBTOTALROW + i * mobjMeasureU.TOTALCELLROW, mobjMeasureU.IDDIG + 1, CStr(dblDigTotal))
                Else '最后一页
                    dblFillTotal = 0 : dblDigTotal = 0 : dblProjectTotal = 0
                    ' The last page may be partly filled, so it sums from its first slot to the
                    ' grid's upper bound. Example with 30 records on 2 pages: i = 1 sums slots 24
                    ' to 29.
                    For n = i * mobjMeasureU.MAXCELLROW To gudtInterface.udtBodyCells.GetUpperBound(0) '最后一页给汇总值
                        If gudtInterface.udtBodyCells(n, mobjMeasureU.IDTOTALMEASURE).strValue IsNot Nothing Then _
                            dblProjectTotal = dblProjectTotal + CDbl(gudtInterface.udtBodyCells(n, mobjMeasureU.IDTOTALMEASURE).strValue)
                        If gudtInterface.udtBodyCells(n, mobjMeasureU.IDFILL).strValue IsNot Nothing Then _
                            dblFillTotal = dblFillTotal + CDbl(gudtInterface.udtBodyCells(n, mobjMeasureU.IDFILL).strValue)
                        If gudtInterface.udtBodyCells(n, mobjMeasureU.IDDIG).strValue IsNot Nothing Then _
                            dblDigTotal = dblDigTotal + CDbl(gudtInterface.udtBodyCells(n, mobjMeasureU.IDDIG).strValue)
                    Next
                    ' A zero sum writes nothing, so that cell keeps whatever ClearLastPage or the
                    ' template left there. The subtotal row is 55 + i*59, for example row 114 on
                    ' page 2.
                    If dblProjectTotal <> 0 Then SetCellValue(mobjMeasureU.SUBTOTALROW + i * mobjMeasureU.TOTALCELLROW, mobjMeasureU.IDTOTALMEASURE + 1, CStr(dblProjectTotal))
                    If dblFillTotal <> 0 Then SetCellValue(mobjMeasureU.SUBTOTALROW + i * mobjMeasureU.TOTALCELLROW, mobjMeasureU.IDFILL + 1, CStr(dblFillTotal))
                    If dblDigTotal <> 0 Then SetCellValue(mobjMeasureU.SUBTOTALROW + i * mobjMeasureU.TOTALCELLROW, mobjMeasureU.IDDIG + 1, CStr(dblDigTotal))

                    ' Restarts from slot 0 so the three sums cover every record on every page.
                    ' They are written only on the last page.
                    dblFillTotal = 0 : dblDigTotal = 0 : dblProjectTotal = 0
                    For n = 0 To gudtInterface.udtBodyCells.GetUpperBound(0) '最后一页给汇总值
                        If gudtInterface.udtBodyCells(n, mobjMeasureU.IDTOTALMEASURE).strValue IsNot Nothing Then _
                            dblProjectTotal = dblProjectTotal + CDbl(gudtInterface.udtBodyCells(n, mobjMeasureU.IDTOTALMEASURE).strValue)
                        If gudtInterface.udtBodyCells(n, mobjMeasureU.IDFILL).strValue IsNot Nothing Then _
                            dblFillTotal = dblFillTotal + CDbl(gudtInterface.udtBodyCells(n, mobjMeasureU.IDFILL).strValue)
                        If gudtInterface.udtBodyCells(n, mobjMeasureU.IDDIG).strValue IsNot Nothing Then _
                            dblDigTotal = dblDigTotal + CDbl(gudtInterface.udtBodyCells(n, mobjMeasureU.IDDIG).strValue)
                    Next
                    ' The grand total row is 56 + i*59, for example row 115 when there are 2
                    ' pages.
                    If dblProjectTotal <> 0 Then SetCellValue(mobjMeasureU.ALLTOTALROW + i * mobjMeasureU.TOTALCELLROW, mobjMeasureU.IDTOTALMEASURE + 1, CStr(dblProjectTotal))
                    If dblFillTotal <> 0 Then SetCellValue(mobjMeasureU.ALLTOTALROW + i * mobjMeasureU.TOTALCELLROW, mobjMeasureU.IDFILL + 1, CStr(dblFillTotal))
                    If dblDigTotal <> 0 Then SetCellValue(mobjMeasureU.ALLTOTALROW + i * mobjMeasureU.TOTALCELLROW, mobjMeasureU.IDDIG + 1, CStr(dblDigTotal))
                End If
            Next
        Catch exc As Exception
            MsgBox("CExcelMeasure:WriteTableTotal" & exc.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Blanks all 24 slots of the final page before body cells are written. If the last page is
    ''' page 2, slot rows are 66, 68, …, 112.
    ''' </summary>
    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Dim X As Long, Y As Long, n As Long
        Try
            '清除最后一页的空白数据
            pPageCount = pPageCount - 1
            For n = 0 To mobjMeasureU.MAXCELLROW - 1
                X = mobjMeasureU.CELLBEGINROW + pPageCount * mobjMeasureU.TOTALCELLROW
                ' Each slot takes ADDROWNUM (2) sheet rows, so slot n starts 2*n rows below the
                ' page's first slot row.
                X = X + n * mobjMeasureU.ADDROWNUM
                For Y = 1 To mobjMeasureU.MAXCELLCOL
                    ' Sheet columns 1 to 5 and 12 are cleared on the slot's first row. Columns 6
                    ' to 11 are cleared on the row below (X + 1).
                    Select Case Y
                        Case 1 '排序
                            SetCellValue(X, Y, "")
                        Case 2 '设计高程
                            SetCellValue(X, Y, "")
                        Case 3 '地面高程
                            SetCellValue(X, Y, "")
                        Case 4 '断面填方
                            SetCellValue(X, Y, "")
                        Case 5 '断面挖方
                            SetCellValue(X, Y, "")
                        Case 6
                            SetCellValue(X + 1, Y, "")
                        Case 7
                            SetCellValue(X + 1, Y, "")
                        Case 8
                            SetCellValue(X + 1, Y, "")
                        Case 9
                            SetCellValue(X + 1, Y, "")
                        Case 10
                            SetCellValue(X + 1, Y, "")
                        Case 11
                            SetCellValue(X + 1, Y, "")
                        Case 12
                            SetCellValue(X, Y, "")
                    End Select
                Next
            Next
        Catch exc As Exception
            MsgBox("CExcelMeasure:ClearLastPage" & exc.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
#End Region
#Region "基本工程量表基本工程量单元格数据"
    ''' <summary>
    ''' Builds one grid row per record, so record index equals slot index and its page is index \
    ''' 24. If MeasureRecords is Nothing the grid is not resized and keeps its earlier contents.
    ''' </summary>
    Protected Overrides Sub InitCellData()
        Dim lngIndex As Long
        Dim blnFlag As Boolean
        Try
            If MeasureRecords IsNot Nothing Then
                ' ReDim discards any earlier grid. It creates UBound+1 rows and 12 columns (0 to
                ' 11); column 11 is never filled here.
                ReDim gudtInterface.udtBodyCells(UBound(MeasureRecords), 11)
                For lngIndex = 0 To UBound(MeasureRecords)
                    With gudtInterface.udtBodyCells(lngIndex, 0)
                        If MeasureRecords(lngIndex).PegNo IsNot Nothing Then
                            .strValue = MeasureRecords(lngIndex).PegNo
                        End If
                    End With

                    With gudtInterface.udtBodyCells(lngIndex, 1)
                        ' Double.Equals treats NaN as equal to NaN, unlike the = operator, so this
                        ' test does detect NaN. A NaN leaves the cell Nothing, which
                        ' WriteTableTotal skips.
                        If MeasureRecords(lngIndex).DesignHeight.Equals(Double.NaN) = False Then
                            .strValue = CStr(MeasureRecords(lngIndex).DesignHeight)
                        End If
                    End With

                    With gudtInterface.udtBodyCells(lngIndex, 2)
                        If MeasureRecords(lngIndex).TraHeight.Equals(Double.NaN) = False Then
                            .strValue = CStr(MeasureRecords(lngIndex).TraHeight)
                        End If
                    End With

                    With gudtInterface.udtBodyCells(lngIndex, 3)
                        If MeasureRecords(lngIndex).BreakFill.Equals(Double.NaN) = False Then
                            .strValue = CStr(MeasureRecords(lngIndex).BreakFill)
                        End If
                    End With

                    With gudtInterface.udtBodyCells(lngIndex, 4)
                        If MeasureRecords(lngIndex).BreakDig.Equals(Double.NaN) = False Then
                            .strValue = CStr(MeasureRecords(lngIndex).BreakDig)
                        End If
                    End With

                    ' Reset for every record so a true value from the previous record cannot carry
                    ' over.
                    blnFlag = False

                    '6-11列只有第一行的第一个点填写数据，其余点的6-11列都合并
                    If lngIndex <> UBound(MeasureRecords) Then
                        ' The flag is true for index 0 and for every index where (index+1) Mod 24
                        ' <> 0, except the last record. Example: 0 to 22 true, 23 false (24 Mod 24
                        ' = 0), 24 to 46 true, 47 false. A single record gets no columns 5 to 10.
                        If lngIndex = 0 Then blnFlag = True Else If ((lngIndex + 1) Mod mobjMeasureU.MAXCELLROW) <> 0 Then blnFlag = True
                    End If

                    If blnFlag Then

                        ' Columns 5 to 10 are filled only for flagged records. The other records
                        ' keep Nothing there and so add nothing to the page sums.
                        With gudtInterface.udtBodyCells(lngIndex, 5)
                            If MeasureRecords(lngIndex).Distance.Equals(Double.NaN) = False Then
                                .strValue = CStr(MeasureRecords(lngIndex).Distance)
                            End If
                        End With

                        With gudtInterface.udtBodyCells(lngIndex, 6)
                            If MeasureRecords(lngIndex).AveFill.Equals(Double.NaN) = False Then
                                .strValue = CStr(MeasureRecords(lngIndex).AveFill)
                            End If
                        End With

                        With gudtInterface.udtBodyCells(lngIndex, 7)
                            If MeasureRecords(lngIndex).AveDig.Equals(Double.NaN) = False Then
                                .strValue = CStr(MeasureRecords(lngIndex).AveDig)
                            End If
                        End With

                        With gudtInterface.udtBodyCells(lngIndex, 8)
                            If MeasureRecords(lngIndex).TotalProject.Equals(Double.NaN) = False Then
                                .strValue = CStr(MeasureRecords(lngIndex).TotalProject)
                            End If
                        End With

                        With gudtInterface.udtBodyCells(lngIndex, 9)
                            If MeasureRecords(lngIndex).ProjectFill.Equals(Double.NaN) = False Then
                                .strValue = CStr(MeasureRecords(lngIndex).ProjectFill)
                            End If
                        End With

                        With gudtInterface.udtBodyCells(lngIndex, 10)
                            If MeasureRecords(lngIndex).ProjectDig.Equals(Double.NaN) = False Then
                                .strValue = CStr(MeasureRecords(lngIndex).ProjectDig)
                            End If
                        End With

                    End If

                Next
            End If
        Catch ex As Exception
            ' Any failure while converting leaves the rows after the failing record unfilled, and
            ' only a message box reports it.
            MsgBox("CExcelMeasure:InitCellData" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        ' The page count comes from the base helper, given 24 slots per page.
        Dim lngPageCount As Long = GetPageCount(CMeasureProject.MAXCELLROW)
        For lngPage As Long = 1 To lngPageCount
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' This must run before WriteBodyCells; clearing afterwards would erase the last page's
        ' written records.
        ClearLastPage(lngPageCount)
        ' The extra arguments 6 to 11 are the same sheet columns that ClearLastPage clears on the
        ' second row of each slot.
        WriteBodyCells(CMeasureProject.CELLBEGINROW, CMeasureProject.MAXCELLROW, CMeasureProject.TOTALCELLROW, CMeasureProject.ADDROWNUM, 6, 7, 8, 9, 10, 11)
        ' Totals are computed from the grid, not read back from the sheet, so they do not depend
        ' on what WriteBodyCells wrote.
        WriteTableTotal(lngPageCount)
    End Sub

End Class
