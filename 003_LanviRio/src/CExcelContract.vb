' Fills a paged Excel worksheet of construction quantities from an array of contract records.
' InitCellData copies the records set through ContractRecords into the shared grid
' gudtInterface.udtBodyCells as strings, with one grid row per record and one grid column per
' field index in CContractProject. FillData then lays that grid out at 24 records per 59-row page
' block. It writes each page's header and signature rows, blanks the last page's record slots,
' passes the grid to the inherited WriteBodyCells, and finally writes per-page subtotals and a
' grand total summed back from the grid. All cell writes go through the inherited SetCellValue
' with 1-based row and column numbers.
Option Compare Text

Option Explicit On
Public Class CExcelContract
    Inherits CExcelBase

    ''' <summary>
    ''' Holds the records that InitCellData copies into the grid. When this is Nothing, InitCellData
    ''' leaves the grid as it was.
    ''' </summary>
    Public Property ContractRecords() As Global.LanviRio.ControlCls.CContractRecord()
        Get
            Return objContractRecords_A
        End Get
        Set(ByVal Value As Global.LanviRio.ControlCls.CContractRecord())
            objContractRecords_A = Value
        End Set
    End Property

    ''' <summary>
    ''' Page layout and field indexes. Each page-relative row is shifted by (page - 1) *
    ''' TOTALCELLROW. A record slot spans ADDROWNUM sheet rows, so the 24 slots fill rows 7 through
    ''' 54, and the subtotal row follows at 55 (7 + 24 * 2). Totals and signatures sit on rows 56
    ''' and 57, and the page number on row 59.
    ''' </summary>
    Private Class CContractProject
        Public Const CELLBEGINROW As Integer = 7 '数据开始行
        Public Const MAXCELLROW As Integer = 24 '数据行个数
        Public Const MAXCELLCOL As Integer = 13 '数据列个数
        Public Const TOTALCELLROW As Integer = 59 '总行数，数据+多余行

        Public Const ADDROWNUM As Integer = 2 '累加行数

        Public Const SUBTOTALROW As Integer = 55 '小计开始行
        Public Const SUBTOTALCOL As Integer = 2 '小计开始列
        Public Const ALLTOTALROW As Integer = 56 '合计行
        Public Const ALLTOTALCOL As Integer = 2 '合计开始列

        Public Const CALCROW As Integer = 57 '计算行
        Public Const CALCCOL As Integer = 2 '计算列
        Public Const AUDITROW As Integer = 57 '复核行
        Public Const AUDITCOL As Integer = 6 '复核列
        Public Const ENGINEERROW As Integer = 57 '工程师行
        Public Const ENGINEERCOL As Integer = 10 '工程师列

        Public Const PAGENUMCOL As Integer = 12 '页码列
        Public Const PAGENUMROW As Integer = 59 '页码行

        Public Const PROJECTROW As Integer = 3 '工程
        Public Const PROJECTCOL As Integer = 1

        Public Const CONTRACTNOROW As Integer = 3 '承包编号
        Public Const CONTRACTNOCOL As Integer = 10

        Public Const SUBCONTRACTROW As Integer = 4 '合同段
        Public Const SUBCONTRACTCOL As Integer = 1

        Public Const DATEROW As Integer = 4 '日期
        Public Const DATECOL As Integer = 10

        ''' <summary>
        ''' These are second-dimension indexes into udtBodyCells, and a field's sheet column is its
        ''' index plus 1. ClearLastPage blanks indexes 0–5 on a slot's first row and indexes 6–11 on
        ''' the row below it. Columns 7–12 are also the six column numbers FillData passes to
        ''' WriteBodyCells.
        ''' </summary>
        Public Const IDPEGNO As Integer = 0
        Public Const IDDESIGNHEIGHT As Integer = 1
        Public Const IDPREMEASURE As Integer = 2
        Public Const IDNOWMEASURE As Integer = 3
        Public Const IDBREAKFILLAREA As Integer = 4
        Public Const IDBREAKDIGAREA As Integer = 5
        Public Const IDDISTANCE As Integer = 6
        Public Const IDAVEFILLAREA As Integer = 7
        Public Const IDAVEDIGAREA As Integer = 8
        Public Const IDTOTALMEASURE As Integer = 9
        Public Const IDFILL As Integer = 10
        Public Const IDDIG As Integer = 11

    End Class

    Dim objContractRecords_A() As ControlCls.CContractRecord
    Dim mobjContractU As CContractProject = New CContractProject()

    Public Sub New()
        Try
            ' Sets the inherited file name the base class works with. Any failure is shown in a
            ' message box instead of being thrown.
            mstrFileName = "施工工程量表.xls"
        Catch ex As Exception
            MsgBox("CExcelContract:New" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' 写表标题数据
    ''' </summary>
    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Dim strData As String
        Try
            ' Callers pass a 1-based page, and converting it to 0-based lets page 1 use the
            ' constant rows unchanged. On page 2 the project name goes to row 3 + 1 * 59 = 62 in
            ' column 1, and the contract number goes to row 62, column 10.
            pPageNum = pPageNum - 1
            strData = gudtInterface.udtTitle.strProjectName
            SetCellValue(CInt(CContractProject.PROJECTROW + pPageNum * CContractProject.TOTALCELLROW), CContractProject.PROJECTCOL, strData)
            strData = gudtInterface.udtTitle.strContractNo
            SetCellValue(CInt(CContractProject.CONTRACTNOROW + pPageNum * CContractProject.TOTALCELLROW), CContractProject.CONTRACTNOCOL, strData)
            strData = gudtInterface.udtTitle.strSubContractName
            SetCellValue(CInt(CContractProject.SUBCONTRACTROW + pPageNum * CContractProject.TOTALCELLROW), CContractProject.SUBCONTRACTCOL, strData)
            strData = gudtInterface.udtTitle.strDate
            SetCellValue(CInt(CContractProject.DATEROW + pPageNum * CContractProject.TOTALCELLROW), CContractProject.DATECOL, strData)
        Catch ex As Exception
            MsgBox("CExcelContract:WriteTableTitle" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' 写表简要数据
    ''' </summary>
    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, ByVal pTotalPageCount As Long)
        Dim strData As String
        Try
            '计算
            strData = gudtInterface.udtBrief.strCalc
            ' The calculator, auditor and engineer names share row 57 of each page block and
            ' differ only by column (2, 6, 10).
            SetCellValue(CInt(CContractProject.CALCROW + (pCurPageNum - 1) * CContractProject.TOTALCELLROW), CContractProject.CALCCOL, strData)
            '复核
            strData = gudtInterface.udtBrief.strAudit
            SetCellValue(CInt(CContractProject.AUDITROW + (pCurPageNum - 1) * CContractProject.TOTALCELLROW), CContractProject.AUDITCOL, strData)
            '工程师
            strData = gudtInterface.udtBrief.strEngineer
            SetCellValue(CInt(CContractProject.ENGINEERROW + (pCurPageNum - 1) * CContractProject.TOTALCELLROW), CContractProject.ENGINEERCOL, strData)
            '页码
            strData = "第" & pCurPageNum & "页，共" & pTotalPageCount & "页"
            SetCellValue(CInt(CContractProject.PAGENUMROW + (pCurPageNum - 1) * CContractProject.TOTALCELLROW), CContractProject.PAGENUMCOL, strData)

        Catch ex As Exception
            MsgBox("CExcelContract:WriteTableBrief" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' 写合计数据
    ''' </summary>
    ''' <param name="pTotalPageCount">总页数</param>
    Private Sub WriteTableTotal(ByVal pTotalPageCount As Long)
        ' The three accumulators do not hold what their names say. In order, they sum the
        ' total-measure, fill and dig fields (indexes 9, 10 and 11).
        Dim dblGroundFillTotal As Double
        Dim dblGroundDigTotal As Double
        Dim dblProjectTotal As Double

        Dim pCurPageNum As Long
        Dim i As Long

        Try
            '再修改表中数据
            pTotalPageCount = pTotalPageCount - 1
            ' After the decrement, pTotalPageCount is the 0-based index of the last page, and
            ' pCurPageNum runs over 0-based pages. Every page gets a subtotal row, and the last
            ' page also gets the grand-total row.
            For pCurPageNum = 0 To pTotalPageCount
                If pCurPageNum <> pTotalPageCount Then
                    '计算各页累加
                    dblGroundFillTotal = 0
                    dblGroundDigTotal = 0
                    dblProjectTotal = 0
                    ' Each earlier page is summed over exactly 24 grid rows, from page * 24 to
                    ' page * 24 + 23, so the grid must reach that far. An out-of-range index jumps
                    ' to the catch and stops all remaining totals.
                    For i = 0 To CContractProject.MAXCELLROW - 1
                        ' A Nothing strValue marks a field that InitCellData did not fill, either
                        ' because it was NaN or because it was an interval field left off, so it
                        ' adds nothing. Any other string is parsed with CDbl, and an unparsable
                        ' one ends the method through the catch.
                        If gudtInterface.udtBodyCells(i + pCurPageNum * CContractProject.MAXCELLROW, CContractProject.IDTOTALMEASURE).strValue IsNot Nothing Then
                            dblGroundFillTotal = dblGroundFillTotal + CDbl(gudtInterface.udtBodyCells(i + pCurPageNum * CContractProject.MAXCELLROW, CContractProject.IDTOTALMEASURE).strValue)
                        End If
                        If gudtInterface.udtBodyCells(i + pCurPageNum * CContractProject.MAXCELLROW, CContractProject.IDFILL).strValue IsNot Nothing Then
                            dblGroundDigTotal = dblGroundDigTotal + CDbl(gudtInterface.udtBodyCells(i + pCurPageNum * CContractProject.MAXCELLROW, CContractProject.IDFILL).strValue)
                        End If
                        If gudtInterface.udtBodyCells(i + pCurPageNum * CContractProject.MAXCELLROW, CContractProject.IDDIG).strValue IsNot Nothing Then
                            dblProjectTotal = dblProjectTotal + CDbl(gudtInterface.udtBodyCells(i + pCurPageNum * CContractProject.MAXCELLROW, CContractProject.IDDIG).strValue)
                        End If
                    Next
                    '累加
                    If dblGroundFillTotal <> CDbl(0) Then
                        ' A zero sum writes nothing, so the template cell stays as it was. The
                        ' column SUBTOTALCOL + index - 1 equals index + 1, the field's own column;
                        ' for total measure that is 2 + 9 - 1 = 10. The row is 55 + page * 59.
                        SetCellValue(CInt(CContractProject.SUBTOTALROW + pCurPageNum * CContractProject.TOTALCELLROW), CContractProject.SUBTOTALCOL + CContractProject.IDTOTALMEASURE - 1, CStr(dblGroundFillTotal))
                    End If
                    '累加
                    If dblGroundDigTotal <> CDbl(0) Then
                        SetCellValue(CInt(CContractProject.SUBTOTALROW + pCurPageNum * CContractProject.TOTALCELLROW), CContractProject.SUBTOTALCOL + CContractProject.IDFILL - 1, CStr(dblGroundDigTotal))
                    End If
                    '累加
                    If dblProjectTotal <> CDbl(0) Then
                        SetCellValue(CInt(CContractProject.SUBTOTALROW + pCurPageNum * CContractProject.TOTALCELLROW), CContractProject.SUBTOTALCOL + CContractProject.IDDIG - 1, CStr(dblProjectTotal))
                    End If
                Else
                    '计算各页累加
                    dblGroundFillTotal = 0
                    dblGroundDigTotal = 0
                    dblProjectTotal = 0
                    ' The last page can be partly filled, so its subtotal runs from its first grid
                    ' row to the grid's upper bound. For example, with 50 records on 3 pages it
                    ' sums grid rows 48 and 49 only.
                    For i = pCurPageNum * CContractProject.MAXCELLROW To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If gudtInterface.udtBodyCells(i, CContractProject.IDTOTALMEASURE).strValue IsNot Nothing Then
                            dblGroundFillTotal = dblGroundFillTotal + CDbl(gudtInterface.udtBodyCells(i, CContractProject.IDTOTALMEASURE).strValue)
                        End If
                        If gudtInterface.udtBodyCells(i, CContractProject.IDFILL).strValue IsNot Nothing Then
                            dblGroundDigTotal = dblGroundDigTotal + CDbl(gudtInterface.udtBodyCells(i, CContractProject.IDFILL).strValue)
                        End If
                        If gudtInterface.udtBodyCells(i, CContractProject.IDDIG).strValue IsNot Nothing Then
                            dblProjectTotal = dblProjectTotal + CDbl(gudtInterface.udtBodyCells(i, CContractProject.IDDIG).strValue)
                        End If
                    Next
                    '累加
                    If dblGroundFillTotal <> CDbl(0) Then
                        SetCellValue(CInt(CContractProject.SUBTOTALROW + pCurPageNum * CContractProject.TOTALCELLROW), CContractProject.SUBTOTALCOL + CContractProject.IDTOTALMEASURE - 1, CStr(dblGroundFillTotal))
                    End If
                    '累加
                    If dblGroundDigTotal <> CDbl(0) Then
                        SetCellValue(CInt(CContractProject.SUBTOTALROW + pCurPageNum * CContractProject.TOTALCELLROW), CContractProject.SUBTOTALCOL + CContractProject.IDFILL - 1, CStr(dblGroundDigTotal))
                    End If
                    '累加
                    If dblProjectTotal <> CDbl(0) Then
                        SetCellValue(CInt(CContractProject.SUBTOTALROW + pCurPageNum * CContractProject.TOTALCELLROW), CContractProject.SUBTOTALCOL + CContractProject.IDDIG - 1, CStr(dblProjectTotal))
                    End If

                    '计算总累加
                    dblGroundFillTotal = 0
                    dblGroundDigTotal = 0
                    dblProjectTotal = 0
                    For i = 0 To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If gudtInterface.udtBodyCells(i, CContractProject.IDTOTALMEASURE).strValue IsNot Nothing Then
                            dblGroundFillTotal = dblGroundFillTotal + CDbl(gudtInterface.udtBodyCells(i, CContractProject.IDTOTALMEASURE).strValue)
                        End If
                        If gudtInterface.udtBodyCells(i, CContractProject.IDFILL).strValue IsNot Nothing Then
                            dblGroundDigTotal = dblGroundDigTotal + CDbl(gudtInterface.udtBodyCells(i, CContractProject.IDFILL).strValue)
                        End If
                        If gudtInterface.udtBodyCells(i, CContractProject.IDDIG).strValue IsNot Nothing Then
                            dblProjectTotal = dblProjectTotal + CDbl(gudtInterface.udtBodyCells(i, CContractProject.IDDIG).strValue)
                        End If
                    Next
                    '累加
                    If dblGroundFillTotal <> CDbl(0) Then
                        SetCellValue(CInt(CContractProject.ALLTOTALROW + pCurPageNum * CContractProject.TOTALCELLROW), CContractProject.ALLTOTALCOL + CContractProject.IDTOTALMEASURE - 1, CStr(dblGroundFillTotal))
                    End If
                    '累加
                    If dblGroundDigTotal <> CDbl(0) Then
                        SetCellValue(CInt(CContractProject.ALLTOTALROW + pCurPageNum * CContractProject.TOTALCELLROW), CContractProject.ALLTOTALCOL + CContractProject.IDFILL - 1, CStr(dblGroundDigTotal))
                    End If
                    '累加
                    If dblProjectTotal <> CDbl(0) Then
                        SetCellValue(CInt(CContractProject.ALLTOTALROW + pCurPageNum * CContractProject.TOTALCELLROW), CContractProject.ALLTOTALCOL + CContractProject.IDDIG - 1, CStr(dblProjectTotal))
                    End If

                End If
            Next
        Catch ex As Exception
            MsgBox("CExcelContract:WriteTableTotal" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try

    End Sub

    ''' <summary>
    ''' 清除最后一页的数据
    ''' </summary>
    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Dim lngRow As Long
        Dim lngCol As Long
        Dim lngNum As Long

        ' An exception here stops the blanking without the message box the other methods show.
        Try
            ' Converted to the 0-based last page. Slot rows are 7 + lastPage * 59 + slot * 2, so
            ' in a 3-page table slot 0 is row 125 and slot 23 is row 171.
            pPageCount = pPageCount - 1
            For lngNum = 0 To CContractProject.MAXCELLROW - 1
                '偶数取桩号，层号; 奇数取其他字段
                lngRow = CContractProject.CELLBEGINROW + pPageCount * CContractProject.TOTALCELLROW
                lngRow = lngRow + lngNum * CContractProject.ADDROWNUM
                For lngCol = 1 To CContractProject.MAXCELLCOL
                    Select Case lngCol
                        ' Columns 1–6 and column 13 are blanked on the slot's first row, and
                        ' columns 7–12 (indexes 6–11) on the row after it. Column 13 has no field
                        ' index of its own.
                        Case CContractProject.IDPEGNO + 1, CContractProject.IDDESIGNHEIGHT + 1, CContractProject.IDPREMEASURE + 1, CContractProject.IDNOWMEASURE + 1, _
                            CContractProject.IDBREAKFILLAREA + 1, CContractProject.IDBREAKDIGAREA + 1, CContractProject.MAXCELLCOL '偶数行
                            SetCellValue(CInt(lngRow), CInt(lngCol), "")
                        Case CContractProject.IDDISTANCE + 1, CContractProject.IDAVEFILLAREA + 1, CContractProject.IDAVEDIGAREA + 1, CContractProject.IDTOTALMEASURE + 1, _
                            CContractProject.IDFILL + 1, CContractProject.IDDIG + 1 '奇数行
                            SetCellValue(CInt(lngRow + 1), CInt(lngCol), "")
                    End Select
                Next
            Next lngNum
        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub InitCellData()
        Dim i As Long
        Dim booBooleanRow As Boolean
        Try
            If Not ContractRecords Is Nothing Then
                ' The grid gets one row per record and 13 columns, indexed 0–12, and only indexes
                ' 0–11 are ever assigned. Because ReDim runs without Preserve, any earlier grid
                ' contents are discarded.
                ReDim gudtInterface.udtBodyCells(UBound(ContractRecords), 13 - 1)
                For i = 0 To UBound(ContractRecords)
                    '桩号
                    If Not ContractRecords(i).PegNo Is Nothing Then
                        ' A Nothing peg number leaves the cell unassigned.
                        gudtInterface.udtBodyCells(i, CContractProject.IDPEGNO).strValue = ContractRecords(i).PegNo
                    End If
                    '设计高程
                    If Not ContractRecords(i).DesignHeight.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CContractProject.IDDESIGNHEIGHT).strValue = CStr(ContractRecords(i).DesignHeight)
                    End If
                    '前总
                    If Not ContractRecords(i).PreMeasure.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CContractProject.IDPREMEASURE).strValue = CStr(ContractRecords(i).PreMeasure)
                    End If

                    '本总
                    If Not ContractRecords(i).NowMeasure.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CContractProject.IDNOWMEASURE).strValue = CStr(ContractRecords(i).NowMeasure)
                    End If
                    '断面, 断面是填子
                    If Not ContractRecords(i).NowMeasureAreaFill.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CContractProject.IDBREAKFILLAREA).strValue = CStr(ContractRecords(i).NowMeasureAreaFill)
                    End If
                    '挖
                    If Not ContractRecords(i).NowMeasureAreaDig.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CContractProject.IDBREAKDIGAREA).strValue = CStr(ContractRecords(i).NowMeasureAreaDig)
                    End If

                    '判断是否放数据
                    booBooleanRow = False
                    '不是最后一行
                    If i <> UBound(ContractRecords) Then
                        '第一行
                        If i = 0 Then
                            booBooleanRow = True
                        Else
                            '不是分行行
                            If (i + 1) Mod CContractProject.MAXCELLROW <> 0 Then
                                booBooleanRow = True
                            End If
                        End If
                    End If

                    ' Interval fields (indexes 6–11) are copied only when booBooleanRow is set.
                    ' That excludes the final record and the last slot of every page. With 50
                    ' records, i = 23, 47 and 49 get none of them, so those rows add nothing to
                    ' the subtotals or the grand total.
                    If booBooleanRow Then
                        '距离
                        If Not ContractRecords(i).Distance.Equals(Double.NaN) Then
                            gudtInterface.udtBodyCells(i, CContractProject.IDDISTANCE).strValue = CStr(ContractRecords(i).Distance)
                        End If
                        '平填
                        If Not ContractRecords(i).AveAreaFill.Equals(Double.NaN) Then
                            gudtInterface.udtBodyCells(i, CContractProject.IDAVEFILLAREA).strValue = CStr(ContractRecords(i).AveAreaFill)
                        End If
                        '平挖
                        If Not ContractRecords(i).AveAreaDig.Equals(Double.NaN) Then
                            gudtInterface.udtBodyCells(i, CContractProject.IDAVEDIGAREA).strValue = CStr(ContractRecords(i).AveAreaDig)
                        End If
                        '总方量
                        If Not ContractRecords(i).TotalMeasure.Equals(Double.NaN) Then
                            gudtInterface.udtBodyCells(i, CContractProject.IDTOTALMEASURE).strValue = CStr(ContractRecords(i).TotalMeasure)
                        End If

                        '工程量 填
                        If Not ContractRecords(i).ProjectFill.Equals(Double.NaN) Then
                            gudtInterface.udtBodyCells(i, CContractProject.IDFILL).strValue = CStr(ContractRecords(i).ProjectFill)
                        End If
                        '工程量 挖
                        If Not ContractRecords(i).ProjectDig.Equals(Double.NaN) Then
                            gudtInterface.udtBodyCells(i, CContractProject.IDDIG).strValue = CStr(ContractRecords(i).ProjectDig)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox("CExcelContract:InitCellData" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        ' The page count is computed by the inherited GetPageCount for 24 records per page.
        Dim lngPageCount As Long = GetPageCount(CContractProject.MAXCELLROW)
        For lngPage As Long = 1 To lngPageCount
            ' The header and signature rows are written for every page, including a partial last
            ' page.
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' Blanking runs before WriteBodyCells so it cannot erase the newly written records. The
        ' totals come last and are read from the grid, not from the sheet.
        ClearLastPage(lngPageCount)
        ' The arguments describe the layout: start row 7, 24 slots per page, 59 rows per page and
        ' 2 rows per slot. The six column numbers 7–12 are the interval fields that ClearLastPage
        ' blanks on a slot's second row.
        WriteBodyCells(CContractProject.CELLBEGINROW, CContractProject.MAXCELLROW, CContractProject.TOTALCELLROW, CContractProject.ADDROWNUM, CContractProject.IDDISTANCE + 1, CContractProject.IDAVEFILLAREA + 1, CContractProject.IDAVEDIGAREA + 1, CContractProject.IDTOTALMEASURE + 1, CContractProject.IDFILL + 1, CContractProject.IDDIG + 1)
        WriteTableTotal(lngPageCount)
    End Sub

End Class
