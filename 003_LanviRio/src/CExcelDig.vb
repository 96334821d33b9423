' Fills an Excel quantity-sheet template, page by page, from an array of CDigRecord values.
' InitCellData copies each record's non-NaN fields as text into the shared grid
' gudtInterface.udtBodyCells. FillData then writes each 59-row page: the header fields, the
' signature and page-number rows, the record body through the base class, and the column totals.
' Every cell position comes from the constants in the nested CDig class plus an offset of (page -
' 1) * 59 rows. Records must be assigned through DigRecords before InitCellData runs; with no
' records that method leaves the grid as it was.
Option Compare Text
Option Explicit On

Imports LanviRio.ControlCls


Public Class CExcelDig
    Inherits CExcelBase

    ''' <summary>
    ''' Layout of one printed page. Row and column constants are 1-based sheet positions on page 1;
    ''' the ID* constants are 0-based column indexes into udtBodyCells, not sheet columns.
    ''' </summary>
    Private Class CDig
        Public Const CELLBEGINROW As Integer = 7        '从第几行开始写单元格数据,原始定为6
        ''' <summary>
        ''' 24 record slots of ADDROWNUM rows each, starting at row 7, fill rows 7 to 54, so the
        ''' last slot ends just above the subtotal row 55.
        ''' </summary>
        Public Const MAXCELLROW As Integer = 24         '数据单元格行数
        Public Const MAXCELLCOL As Integer = 14         '数据单元格列数
        ''' <summary>
        ''' Every per-page position is its base row plus (page - 1) * 59; e.g. the date on page 2
        ''' goes to row 4 + 59 = 63.
        ''' </summary>
        Public Const TOTALCELLROW As Integer = 59       '单元格数据行总个数
        Public Const ADDROWNUM As Integer = 2           '两行一整体
        Public Const SUBTOTALROW As Integer = 55        '深（高）度小计行
        Public Const SUBTOTALCOL As Integer = 2         '深（高）度小计列
        Public Const ALLTOTALROW As Integer = 56        '深（高）度累计行
        Public Const ALLTOTALCOL As Integer = 2         '深（高）度累计列
        Public Const CALCROW As Integer = 57            '计算行
        Public Const CALCCOL As Integer = 2             '计算列
        Public Const AUDITROW As Integer = 57           '审核行
        Public Const AUDITCOL As Integer = 5            '审核列
        Public Const ENGINEERROW As Integer = 57        '工程师行
        Public Const ENGINEERCOL As Integer = 9         '工程师列
        Public Const PAGENUMCOL As Integer = 13         '页码列
        Public Const PAGENUMROW As Integer = 59         '页码行
        Public Const PROJECTROW As Integer = 3          '工程名称写单元格行数
        Public Const PROJECTCOL As Integer = 1          '工程名称列数
        Public Const CONTRACTNOROW As Integer = 3       '合同标号行数
        Public Const CONTRACTNOCOL As Integer = 11      '合同标号列数
        Public Const SUBCONTRACTROW As Integer = 4      '分包单位行数
        Public Const SUBCONTRACTCOL As Integer = 1      '分包单位列数
        Public Const DATEROW As Integer = 4             '日期行数
        Public Const DATECOL As Integer = 11            '日期列数
        Public Const TYPE1ROW As Integer = 6            '类型一标题行数
        Public Const TYPE1COL As Integer = 10           '类型一标题列数
        Public Const TYPE2ROW As Integer = 6            '类型二标题行数
        Public Const TYPE2COL As Integer = 11           '类型二标题列数
        Public Const TYPE3ROW As Integer = 6            '类型三标题行数
        Public Const TYPE3COL As Integer = 12           '类型三标题列数
        Public Const TYPE4ROW As Integer = 6            '类型四标题行数
        Public Const TYPE4COL As Integer = 13           '类型四标题列数
        ''' <summary>
        ''' These indexes run from 0 to 12, while InitCellData sizes the grid with 14 columns (0 to
        ''' 13).
        ''' </summary>
        Public Const IDPEGNO As Integer = 0             '桩号列数
        Public Const IDDESIGNHEIGHT As Integer = 1      '设计标高列数
        Public Const IDPREMEASURE As Integer = 2        '上期实测标高列数
        Public Const IDNOWMEASURE As Integer = 3        '本期实测标高列数
        Public Const IDNOWAREA As Integer = 4           '本期实测面积列数
        Public Const IDDISTANCE As Integer = 5          '间距列数
        Public Const IDDESIGNMEASURE As Integer = 6     '设计量列数
        Public Const IDADDUPMEASURE As Integer = 7      '累计完成工程量列数
        Public Const IDTOTALMEASURE As Integer = 8      '清单总量列数
        Public Const IDTYPE1 As Integer = 9             '类型一列数
        Public Const IDTYPE2 As Integer = 10            '类型二列数
        Public Const IDTYPE3 As Integer = 11            '类型三列数
        Public Const IDTYPE4 As Integer = 12            '类型四列数
    End Class
    Private mobjDigU As New CDig


    '变量定义
    Private objDigRecords_A() As CDigRecord

    '外部访问属性定义
    Public Property DigRecords() As CDigRecord()
        Get
            Return objDigRecords_A
        End Get
        Set(ByVal Value() As CDigRecord)
            ' Keeps the array reference as given; InitCellData reads it each time it runs, and
            ' Nothing makes that method return without touching the grid.
            objDigRecords_A = Value
        End Set
    End Property

    Public Sub New()
        Try
            ' Sets the workbook file name held by CExcelBase; like the other methods here, any
            ' error is reported in a message box and not rethrown.
            mstrFileName = "挖方工程量表.xls"
        Catch ex As Exception
            MsgBox("CExcelDig:New" + ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' pPageNum is 1-based; the header cells of page n lie at their CDig row plus (n - 1) * 59,
    ''' e.g. the project name of page 3 lands on row 3 + 118 = 121, column 1.
    ''' </summary>
    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Dim strTitle As String
        Try
            ' Converts to a zero-based page offset; the change stays local because the parameter
            ' is ByVal.
            pPageNum = pPageNum - 1
            strTitle = gudtInterface.udtTitle.strProjectName
            SetCellValue(CDig.PROJECTROW + (pPageNum * CDig.TOTALCELLROW), CDig.PROJECTCOL, strTitle)
            strTitle = gudtInterface.udtTitle.strContractNo
            SetCellValue(CDig.CONTRACTNOROW + (pPageNum * CDig.TOTALCELLROW), CDig.CONTRACTNOCOL, strTitle)
            strTitle = gudtInterface.udtTitle.strSubContractName
            SetCellValue(CDig.SUBCONTRACTROW + (pPageNum * CDig.TOTALCELLROW), CDig.SUBCONTRACTCOL, strTitle)
            strTitle = gudtInterface.udtTitle.strDate
            SetCellValue(CDig.DATEROW + (pPageNum * CDig.TOTALCELLROW), CDig.DATECOL, strTitle)

            ' A blank type heading falls back to a fixed label; in VB a Nothing string compares
            ' equal to "", so an unset heading gets the label too.
            If gudtInterface.udtTitle.strType1 = "" Then
                strTitle = "类型一"
            Else
                strTitle = gudtInterface.udtTitle.strType1
            End If
            SetCellValue(CDig.TYPE1ROW + (pPageNum * CDig.TOTALCELLROW), CDig.TYPE1COL, strTitle)

            If gudtInterface.udtTitle.strType2 = "" Then
                strTitle = "类型二"
            Else
                strTitle = gudtInterface.udtTitle.strType2
            End If
            SetCellValue(CDig.TYPE2ROW + (pPageNum * CDig.TOTALCELLROW), CDig.TYPE2COL, strTitle)

            If gudtInterface.udtTitle.strType3 = "" Then
                strTitle = "类型三"
            Else
                strTitle = gudtInterface.udtTitle.strType3
            End If
            SetCellValue(CDig.TYPE3ROW + (pPageNum * CDig.TOTALCELLROW), CDig.TYPE3COL, strTitle)

            If gudtInterface.udtTitle.strType4 = "" Then
                strTitle = "类型四"
            Else
                strTitle = gudtInterface.udtTitle.strType4
            End If
            SetCellValue(CDig.TYPE4ROW + (pPageNum * CDig.TOTALCELLROW), CDig.TYPE4COL, strTitle)

        Catch ex As Exception
            MsgBox("CExcelDig:WriteTableTitle" + ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the three signature fields on row 57 of the given page and the page label on its last
    ''' row; e.g. page 2 of 5 gets its signatures on row 116 and "第2页，共5页" on row 118, column 13.
    ''' </summary>
    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, ByVal pTotalPageCount As Long)
        Dim strPageNum, strTitle As String
        Try
            strTitle = gudtInterface.udtBrief.strCalc
            SetCellValue(CDig.CALCROW + ((pCurPageNum - 1) * CDig.TOTALCELLROW), CDig.CALCCOL, strTitle)
            strTitle = gudtInterface.udtBrief.strAudit
            SetCellValue(CDig.AUDITROW + ((pCurPageNum - 1) * CDig.TOTALCELLROW), CDig.AUDITCOL, strTitle)
            strTitle = gudtInterface.udtBrief.strEngineer
            SetCellValue(CDig.ENGINEERROW + ((pCurPageNum - 1) * CDig.TOTALCELLROW), CDig.ENGINEERCOL, strTitle)

            strPageNum = "第" + CStr(pCurPageNum) + "页，共" + CStr(pTotalPageCount) + "页"
            SetCellValue(CDig.PAGENUMROW + ((pCurPageNum - 1) * CDig.TOTALCELLROW), CDig.PAGENUMCOL, strPageNum)

        Catch ex As Exception
            MsgBox("CExcelDig:WriteTableBrief" + ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Sums grid columns 6 to 12 page by page into the subtotal row 55 of each page, then sums them
    ''' over all records into the cumulative row 56 of the last page only. Reads udtBodyCells, not
    ''' the sheet, so InitCellData must have filled the grid first.
    ''' </summary>
    Private Sub WriteTableTotal(ByVal pTotalPageCount As Long)
        Try
            Dim dblTotal1, dblTotal2, dblTotal3, dblTotal4, dblTotal5, dblTotal6, dblTotal7 As Double
            Dim i As Long, iRow As Long

            ' Turns the count into the index of the last page, so the loop visits pages 0 to count
            ' - 1 and the Else branch runs exactly once, for the final page.
            pTotalPageCount = pTotalPageCount - 1


            For i = 0 To pTotalPageCount Step 1
                If i <> pTotalPageCount Then
                    dblTotal1 = 0
                    dblTotal2 = 0
                    dblTotal3 = 0
                    dblTotal4 = 0
                    dblTotal5 = 0
                    dblTotal6 = 0
                    dblTotal7 = 0

                    ' A full page covers grid rows i * 24 to i * 24 + 23. Grid columns 6 to 12
                    ' land in sheet columns 7 to 13, one to the right, because the grid is 0-based
                    ' and the sheet 1-based.
                    For iRow = 0 To 23 Step 1
                        ' Cells left Nothing by InitCellData (NaN fields, or the last slot of a
                        ' page) add nothing. Text that CDbl cannot parse throws, and the empty
                        ' Catch ends the whole method without a message, so later pages get no
                        ' totals.
                        If (gudtInterface.udtBodyCells(iRow + i * 24, 6).strValue) IsNot Nothing Then
                            dblTotal1 = dblTotal1 + CDbl(gudtInterface.udtBodyCells(iRow + i * 24, 6).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow + i * 24, 7).strValue) IsNot Nothing Then
                            dblTotal2 = dblTotal2 + CDbl(gudtInterface.udtBodyCells(iRow + i * 24, 7).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow + i * 24, 8).strValue) IsNot Nothing Then
                            dblTotal3 = dblTotal3 + CDbl(gudtInterface.udtBodyCells(iRow + i * 24, 8).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow + i * 24, 9).strValue) IsNot Nothing Then
                            dblTotal4 = dblTotal4 + CDbl(gudtInterface.udtBodyCells(iRow + i * 24, 9).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow + i * 24, 10).strValue) IsNot Nothing Then
                            dblTotal5 = dblTotal5 + CDbl(gudtInterface.udtBodyCells(iRow + i * 24, 10).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow + i * 24, 11).strValue) IsNot Nothing Then
                            dblTotal6 = dblTotal6 + CDbl(gudtInterface.udtBodyCells(iRow + i * 24, 11).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow + i * 24, 12).strValue) IsNot Nothing Then
                            dblTotal7 = dblTotal7 + CDbl(gudtInterface.udtBodyCells(iRow + i * 24, 12).strValue)
                        End If
                    Next
                    ' Comparing a Double with Nothing compares it with 0, so a column whose sum is
                    ' exactly zero leaves its subtotal cell as the template has it.
                    If dblTotal1 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 7, CStr(dblTotal1))
                    End If
                    If dblTotal2 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 8, CStr(dblTotal2))
                    End If
                    If dblTotal3 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 9, CStr(dblTotal3))
                    End If
                    If dblTotal4 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 10, CStr(dblTotal4))
                    End If
                    If dblTotal5 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 11, CStr(dblTotal5))
                    End If
                    If dblTotal6 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 12, CStr(dblTotal6))
                    End If
                    If dblTotal7 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 13, CStr(dblTotal7))
                    End If
                Else
                    dblTotal1 = 0
                    dblTotal2 = 0
                    dblTotal3 = 0
                    dblTotal4 = 0
                    dblTotal5 = 0
                    dblTotal6 = 0
                    dblTotal7 = 0

                    ' The last page may be partial, so it sums from its first grid row to the
                    ' grid's upper bound. E.g. with 50 records over 3 pages, rows 48 and 49 are
                    ' summed and written to row 55 + 2 * 59 = 173.
                    For iRow = i * 24 To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If (gudtInterface.udtBodyCells(iRow, 6).strValue) IsNot Nothing Then
                            dblTotal1 = dblTotal1 + CDbl(gudtInterface.udtBodyCells(iRow, 6).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 7).strValue) IsNot Nothing Then
                            dblTotal2 = dblTotal2 + CDbl(gudtInterface.udtBodyCells(iRow, 7).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 8).strValue) IsNot Nothing Then
                            dblTotal3 = dblTotal3 + CDbl(gudtInterface.udtBodyCells(iRow, 8).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 9).strValue) IsNot Nothing Then
                            dblTotal4 = dblTotal4 + CDbl(gudtInterface.udtBodyCells(iRow, 9).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 10).strValue) IsNot Nothing Then
                            dblTotal5 = dblTotal5 + CDbl(gudtInterface.udtBodyCells(iRow, 10).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 11).strValue) IsNot Nothing Then
                            dblTotal6 = dblTotal6 + CDbl(gudtInterface.udtBodyCells(iRow, 11).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 12).strValue) IsNot Nothing Then
                            dblTotal7 = dblTotal7 + CDbl(gudtInterface.udtBodyCells(iRow, 12).strValue)
                        End If
                    Next
                    If dblTotal1 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 7, CStr(dblTotal1))
                    End If
                    If dblTotal2 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 8, CStr(dblTotal2))
                    End If
                    If dblTotal3 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 9, CStr(dblTotal3))
                    End If
                    If dblTotal4 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 10, CStr(dblTotal4))
                    End If
                    If dblTotal5 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 11, CStr(dblTotal5))
                    End If
                    If dblTotal6 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 12, CStr(dblTotal6))
                    End If
                    If dblTotal7 <> Nothing Then
                        SetCellValue(CDig.SUBTOTALROW + i * CDig.TOTALCELLROW, 13, CStr(dblTotal7))
                    End If
                    ' The grand-total pass reuses the same seven accumulators, so they are zeroed
                    ' again here.
                    dblTotal1 = 0
                    dblTotal2 = 0
                    dblTotal3 = 0
                    dblTotal4 = 0
                    dblTotal5 = 0
                    dblTotal6 = 0
                    dblTotal7 = 0
                    ' The grand total starts at grid row 0 and is written once, on row 56 of the
                    ' last page (row 174 in the 3-page example). Earlier pages get no cumulative
                    ' figure from this method.
                    For iRow = 0 To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If (gudtInterface.udtBodyCells(iRow, 6).strValue) IsNot Nothing Then
                            dblTotal1 = dblTotal1 + CDbl(gudtInterface.udtBodyCells(iRow, 6).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 7).strValue) IsNot Nothing Then
                            dblTotal2 = dblTotal2 + CDbl(gudtInterface.udtBodyCells(iRow, 7).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 8).strValue) IsNot Nothing Then
                            dblTotal3 = dblTotal3 + CDbl(gudtInterface.udtBodyCells(iRow, 8).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 9).strValue) IsNot Nothing Then
                            dblTotal4 = dblTotal4 + CDbl(gudtInterface.udtBodyCells(iRow, 9).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 10).strValue) IsNot Nothing Then
                            dblTotal5 = dblTotal5 + CDbl(gudtInterface.udtBodyCells(iRow, 10).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 11).strValue) IsNot Nothing Then
                            dblTotal6 = dblTotal6 + CDbl(gudtInterface.udtBodyCells(iRow, 11).strValue)
                        End If
                        If (gudtInterface.udtBodyCells(iRow, 12).strValue) IsNot Nothing Then
                            dblTotal7 = dblTotal7 + CDbl(gudtInterface.udtBodyCells(iRow, 12).strValue)
                        End If
                    Next
                    If dblTotal1 <> Nothing Then
                        SetCellValue(CDig.ALLTOTALROW + i * CDig.TOTALCELLROW, 7, CStr(dblTotal1))
                    End If
                    If dblTotal2 <> Nothing Then
                        SetCellValue(CDig.ALLTOTALROW + i * CDig.TOTALCELLROW, 8, CStr(dblTotal2))
                    End If
                    If dblTotal3 <> Nothing Then
                        SetCellValue(CDig.ALLTOTALROW + i * CDig.TOTALCELLROW, 9, CStr(dblTotal3))
                    End If
                    If dblTotal4 <> Nothing Then
                        SetCellValue(CDig.ALLTOTALROW + i * CDig.TOTALCELLROW, 10, CStr(dblTotal4))
                    End If
                    If dblTotal5 <> Nothing Then
                        SetCellValue(CDig.ALLTOTALROW + i * CDig.TOTALCELLROW, 11, CStr(dblTotal5))
                    End If
                    If dblTotal6 <> Nothing Then
                        SetCellValue(CDig.ALLTOTALROW + i * CDig.TOTALCELLROW, 12, CStr(dblTotal6))
                    End If
                    If dblTotal7 <> Nothing Then
                        SetCellValue(CDig.ALLTOTALROW + i * CDig.TOTALCELLROW, 13, CStr(dblTotal7))
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Blanks every record slot of the last page, two rows per slot: columns 1 to 5 and 14 on the
    ''' slot's first row, and columns 6 to 13 on its second. The 6–13 set is the same list that
    ''' FillData passes to WriteBodyCells.
    ''' </summary>
    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Dim l As Long
        Dim i As Long
        Dim iIndex As Long
        Try
            pPageCount = pPageCount - 1
                For iIndex = 0 To 23
                    ' Slot k of page p starts at row 7 + (p - 1) * 59 + 2k; e.g. page 3, slot 5
                    ' starts at row 7 + 118 + 10 = 135, and its second row is 136.
                    l = CDig.CELLBEGINROW + (pPageCount * CDig.TOTALCELLROW)
                    l = l + iIndex * CDig.ADDROWNUM
                    ' Columns not listed in either Case are never reached, since i only runs from
                    ' 1 to 14 and each value is handled once.
                    For i = 1 To 14
                        Select Case i
                            Case 1, 2, 3, 4, 5, 14
                                SetCellValue(CInt(l), i, "")
                            Case 6, 7, 8, 9, 10, 11, 12, 13
                                SetCellValue(CInt(l + 1), i, "")
                        End Select
                    Next
                Next
        Catch ex As Exception
            MsgBox("CExcelDig:ClearLastPage" + ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds udtBodyCells with one grid row per record. Every value is stored as a string, so
    ''' the writers and WriteTableTotal can tell an unwritten cell by its Nothing value.
    ''' </summary>
    Protected Overrides Sub InitCellData()
        Dim blnFillBuf As Boolean
        Try
            ' With no records the grid is not resized, and whatever it held from earlier runs
            ' stays in place.
            If DigRecords Is Nothing Then Exit Sub
            ' ReDim without Preserve discards earlier grid contents. Fields skipped below
            ' therefore keep the freshly created default rather than values from an earlier run.
            ReDim gudtInterface.udtBodyCells(UBound(DigRecords), 13)

            For i As Long = 0 To UBound(DigRecords)
                '写入排序号
                If DigRecords(i).PegNo IsNot Nothing Then gudtInterface.udtBodyCells(i, CDig.IDPEGNO).strValue = DigRecords(i).PegNo
                ' Equals is used because Double.NaN.Equals(Double.NaN) is True whereas NaN = NaN
                ' is False. A NaN field is thus the marker for a value that is not written.
                If Not DigRecords(i).DesignHeight.Equals(Double.NaN) Then
                    gudtInterface.udtBodyCells(i, CDig.IDDESIGNHEIGHT).strValue = CStr((DigRecords(i).DesignHeight))
                End If
                If Not DigRecords(i).PreMeasure.Equals(Double.NaN) Then
                    gudtInterface.udtBodyCells(i, CDig.IDPREMEASURE).strValue = CStr((DigRecords(i).PreMeasure))
                End If
                If Not DigRecords(i).NowMeasure.Equals(Double.NaN) Then
                    gudtInterface.udtBodyCells(i, CDig.IDNOWMEASURE).strValue = CStr((DigRecords(i).NowMeasure))
                End If
                If Not DigRecords(i).NowMeasureArea.Equals(Double.NaN) Then
                    gudtInterface.udtBodyCells(i, CDig.IDNOWAREA).strValue = CStr((DigRecords(i).NowMeasureArea))
                End If

                ' The per-interval fields (distance, volumes and the four type columns) are
                ' written for each record except the last one overall and the last slot of each
                ' 24-row page. E.g. with 30 records, indexes 23 and 29 get none of them.
                blnFillBuf = False
                If i <> UBound(DigRecords) Then
                    ' This branch gives the same result as the Mod test below, since (0 + 1) Mod
                    ' 24 is 1. A single record is still excluded by the upper-bound check above.
                    If i = 0 Then
                        blnFillBuf = True
                    Else
                        ' (i + 1) Mod 24 = 0 marks the 24th slot of a page (i = 23, 47, ...).
                        If (i + 1) Mod 24 <> 0 Then
                            blnFillBuf = True
                        End If
                    End If
                End If

                ' Slots skipped here stay empty in grid columns 5 to 12, so they add nothing to
                ' the subtotals that WriteTableTotal sums from columns 6 to 12.
                If blnFillBuf Then
                    If Not DigRecords(i).Distance.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CDig.IDDISTANCE).strValue = CStr((DigRecords(i).Distance))
                    End If
                    If Not DigRecords(i).DesignMeasure.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CDig.IDDESIGNMEASURE).strValue = CStr((DigRecords(i).DesignMeasure))
                    End If
                    If Not DigRecords(i).AddUpMeasure.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CDig.IDADDUPMEASURE).strValue = CStr((DigRecords(i).AddUpMeasure))
                    End If
                    If Not DigRecords(i).TotalMeasure.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CDig.IDTOTALMEASURE).strValue = CStr((DigRecords(i).TotalMeasure))
                    End If
                    If Not DigRecords(i).Type1.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CDig.IDTYPE1).strValue = CStr((DigRecords(i).Type1))
                    End If
                    If Not DigRecords(i).Type2.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CDig.IDTYPE2).strValue = CStr((DigRecords(i).Type2))
                    End If
                    If Not DigRecords(i).Type3.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CDig.IDTYPE3).strValue = CStr((DigRecords(i).Type3))
                    End If
                    If Not DigRecords(i).Type4.Equals(Double.NaN) Then
                        gudtInterface.udtBodyCells(i, CDig.IDTYPE4).strValue = CStr((DigRecords(i).Type4))
                    End If

                End If
            Next
        Catch ex As Exception
            MsgBox("CReport:InitCellData" + ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub


    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        ' GetPageCount comes from CExcelBase and is given the 24 record slots per page; the same
        ' count drives the header, brief, clearing and total steps.
        Dim lngPageCount As Long = GetPageCount(CDig.MAXCELLROW)
        ' Each page gets its own header and its own "page n of m" label, so the loop runs over
        ' every page, not only the first.
        For lngPage As Long = 1 To lngPageCount
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' Clearing has to come before WriteBodyCells; running it afterwards would erase the last
        ' page's freshly written records.
        ClearLastPage(lngPageCount)
        ' The layout arguments are the CDig constants: first data row 7, 24 slots per page, 59
        ' rows per page and 2 rows per slot. The trailing list 6 to 13 matches the columns that
        ' ClearLastPage blanks on a slot's second row.
        WriteBodyCells(CDig.CELLBEGINROW, CDig.MAXCELLROW, CDig.TOTALCELLROW, CDig.ADDROWNUM, 6, 7, 8, 9, 10, 11, 12, 13)
        ' Totals come last and are computed from udtBodyCells, so they do not depend on what
        ' WriteBodyCells put on the sheet.
        WriteTableTotal(lngPageCount)
    End Sub

End Class
