' Turns an array of CChange1Record into the Change1 workbook that CExcelBase builds. InitCellData
' copies each record into one row of the shared cell buffer, skipping NaN and Nothing fields.
' FillData then writes the headers, signature lines and page labels on every page, blanks the last
' page's record slots, writes the buffer, and adds per-page subtotals plus a grand total on the
' last page. Each template page holds 23 record slots of two sheet rows each: the first four
' columns and column 11 sit on a slot's first row, columns 5 to 10 on its second. CChangeProject1
' holds every position the writers use.
Imports LanviRio.ControlCls

Partial Public Class CExcelChange1
    Inherits CExcelBase
    ''' <summary>
    ''' Page layout in sheet rows: the 23 slots start at row 8 and take two rows each, so they fill
    ''' rows 8 to 53. Subtotals follow on 54, the grand total on 55, signatures on 56 and the page
    ''' label on 58, and each later page repeats this 58 rows further down.
    ''' </summary>
    Private Class CChangeProject1
        Public Const CELLBEGINROW As Integer = 8    '写Cell的起始行
        Public Const MAXCELLROW As Integer = 23     '每页最多Cell行数
        Public Const MAXCELLCOL As Integer = 11     '每页最多Cell列数
        Public Const TOTALCELLROW As Integer = 58   '每页的总行数
        Public Const ADDROWNUM As Integer = 2       '第二页后,加新表的行数
        Public Const SUBTOTALROW As Integer = 54    '小计的行
        Public Const SUBTOTALCOL As Integer = 2     '小计的列
        Public Const ALLTOTALROW As Integer = 55    '合计的行
        Public Const ALLTOTALCOL As Integer = 2     '合计的列
        Public Const CONTRACTUNITROW As Integer = 56    '监理单位所填写的行
        Public Const CONTRACTUNITCOL As Integer = 2     '监理单位所填写的列
        Public Const AUDITUNITROW As Integer = 56       '审核单位所填写的行
        Public Const AUDITUNITCOL As Integer = 5        '审核单位所填写的列
        Public Const ENGINEERROW As Integer = 56        '工程师所填写的行
        Public Const ENGINEERCOL As Integer = 9         '工程师所填写的列
        Public Const PAGENUMCOL As Integer = 11     '页数的列
        Public Const PAGENUMROW As Integer = 58     '页数的行

        Public Const PROJECTROW As Integer = 3      '工程名称所在行
        Public Const PROJECTCOL As Integer = 1      '工程名称所在列
        Public Const CONTRACTNOROW As Integer = 3   '合同号所在行
        Public Const CONTRACTNOCOL As Integer = 9   '合同号所在列
        Public Const SUBCONTRACTROW As Integer = 4  '分部分项所在行
        Public Const SUBCONTRACTCOL As Integer = 1  '分部分项所在列
        Public Const DATEROW As Integer = 4         '日期所在行
        Public Const DATECOL As Integer = 9         '日期所在列
        Public Const CHANGENUMROW As Integer = 5    '变更通知单号所在行
        Public Const CHANGENUMCOL As Integer = 1    '变更通知单号所在列

        ''' <summary>
        ''' The ID constants are 0-based buffer columns; the sheet column is one more, since
        ''' WriteBodyCells and WriteTableTotal both add 1.
        ''' </summary>
        Public Const IDPEGNO As Integer = 0
        Public Const IDDESIGNHEIGHT As Integer = 1 '设计标高
        '断面面积的一阶段'
        Public Const IDBREAKFILLAREA As Integer = 2 '第一阶段填方面积
        Public Const IDBREAKDIGAREA As Integer = 3  '第一阶段挖方面积
        '断面面积的二阶段'
        Public Const IDDISTANCE As Integer = 4  '间距
        Public Const IDAVEFILLAREA As Integer = 5   '平均填方面积
        Public Const IDAVEDIGAREA As Integer = 6    '平均挖方面积
        Public Const IDTOTALMEASURE As Integer = 7  '合计
        Public Const IDFILL As Integer = 8      '填方
        Public Const IDDIG As Integer = 9       '挖方
    End Class

    ''' <summary>
    ''' Instance used only to reach the constants above.
    ''' </summary>
    Private mobjChange1U As New CChangeProject1
    Private objChange1Records_A() As ControlCls.CChange1Record
    ''' <summary>
    ''' Must be set before SaveAsExcelFile; InitCellData reads it and leaves the buffer untouched
    ''' when it is Nothing.
    ''' </summary>
    Public Property Change1Records() As ControlCls.CChange1Record()
        Get
            Return objChange1Records_A
        End Get
        Set(ByVal Value() As ControlCls.CChange1Record)
            objChange1Records_A = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Try
            ' Set in the constructor so OpenReportTemplate can find the Change1 template when
            ' SaveAsExcelFile runs.
            mstrFileName = mobjTableNameU.CHANGE1
        Catch ex As Exception
            MsgBox("CExcelChange1:New" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub



    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Dim lstrTemp As String
        Try
            ' Callers number pages from 1; the 0-based value scales the row offset, so page 2 puts
            ' the project name on row 3 + 58 = 61.
            pPageNum -= 1
            lstrTemp = gudtInterface.udtTitle.strProjectName
            SetCellValue(mobjChange1U.PROJECTROW + pPageNum * mobjChange1U.TOTALCELLROW, mobjChange1U.PROJECTCOL, lstrTemp)
            lstrTemp = gudtInterface.udtTitle.strContractNo
            SetCellValue(mobjChange1U.CONTRACTNOROW + pPageNum * mobjChange1U.TOTALCELLROW, mobjChange1U.CONTRACTNOCOL, lstrTemp)

            lstrTemp = gudtInterface.udtTitle.strSubContractName
            SetCellValue(mobjChange1U.SUBCONTRACTROW + pPageNum * mobjChange1U.TOTALCELLROW, mobjChange1U.SUBCONTRACTCOL, lstrTemp)
            lstrTemp = gudtInterface.udtTitle.strDate
            SetCellValue(mobjChange1U.DATEROW + pPageNum * mobjChange1U.TOTALCELLROW, mobjChange1U.DATECOL, lstrTemp)

            lstrTemp = gudtInterface.udtTitle.strChangeNum
            SetCellValue(mobjChange1U.CHANGENUMROW + pPageNum * mobjChange1U.TOTALCELLROW, mobjChange1U.CHANGENUMCOL, lstrTemp)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rows are offset by (page - 1) * 58, so the same signature and label positions repeat on
    ''' every page.
    ''' </summary>
    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, ByVal pTotalPageCount As Long)
        Dim lstrTemp As String
        Try

            lstrTemp = gudtInterface.udtBrief.strContractUnit
            SetCellValue(mobjChange1U.CONTRACTUNITROW + (pCurPageNum - 1) * mobjChange1U.TOTALCELLROW, mobjChange1U.CONTRACTUNITCOL, lstrTemp)
            lstrTemp = gudtInterface.udtBrief.strAuditUnit
            SetCellValue(mobjChange1U.AUDITUNITROW + (pCurPageNum - 1) * mobjChange1U.TOTALCELLROW, mobjChange1U.AUDITUNITCOL, lstrTemp)
            lstrTemp = gudtInterface.udtBrief.strBuildUnit
            ' The engineer position (row 56, column 9) receives strBuildUnit.
            SetCellValue(mobjChange1U.ENGINEERROW + (pCurPageNum - 1) * mobjChange1U.TOTALCELLROW, mobjChange1U.ENGINEERCOL, lstrTemp)

            ' Reads "page n of m"; on page 3 of 3 it goes to row 58 + 2 * 58 = 174.
            lstrTemp = "第" & pCurPageNum & "页，共" & pTotalPageCount & "页"
            SetCellValue(mobjChange1U.PAGENUMROW + (pCurPageNum - 1) * mobjChange1U.TOTALCELLROW, mobjChange1U.PAGENUMCOL, lstrTemp)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sums buffer columns IDTOTALMEASURE, IDFILL and IDDIG, which land in sheet columns 8 to 10.
    ''' </summary>
    Private Sub WriteTableTotal(ByVal pTotalPageCount As Long)
        Dim ldSub1 As Double
        Dim ldSub2 As Double
        Dim ldSub3 As Double
        Dim lintNum As Long
        Try
            ' Becomes the 0-based index of the last page, which the loop handles apart from the
            ' others.
            pTotalPageCount -= 1

            For lintCount As Long = 0 To pTotalPageCount
                ' Every page before the last is full, so its 23 slots starting at record page * 23
                ' all lie within the buffer.
                If lintCount <> pTotalPageCount Then
                    ldSub1 = 0
                    ldSub2 = 0
                    ldSub3 = 0
                    For lintNum = 0 To mobjChange1U.MAXCELLROW - 1
                        If Not gudtInterface.udtBodyCells(lintNum + lintCount * mobjChange1U.MAXCELLROW, mobjChange1U.IDTOTALMEASURE).strValue Is Nothing Then
                            ' Adding a String to a Double converts the text back to a number. Text
                            ' that cannot convert throws, the empty Catch swallows it, and no
                            ' further totals are written.
                            ldSub1 += gudtInterface.udtBodyCells(lintNum + lintCount * mobjChange1U.MAXCELLROW, mobjChange1U.IDTOTALMEASURE).strValue
                        End If

                        If Not gudtInterface.udtBodyCells(lintNum + lintCount * mobjChange1U.MAXCELLROW, mobjChange1U.IDFILL).strValue Is Nothing Then
                            ldSub2 += gudtInterface.udtBodyCells(lintNum + lintCount * mobjChange1U.MAXCELLROW, mobjChange1U.IDFILL).strValue
                        End If

                        If Not gudtInterface.udtBodyCells(lintNum + lintCount * mobjChange1U.MAXCELLROW, mobjChange1U.IDDIG).strValue Is Nothing Then
                            ldSub3 += gudtInterface.udtBodyCells(lintNum + lintCount * mobjChange1U.MAXCELLROW, mobjChange1U.IDDIG).strValue
                        End If
                    Next
                    ' A zero sum writes nothing, leaving the template's cell as it was.
                    If ldSub1 <> 0 Then
                        SetCellValue(mobjChange1U.SUBTOTALROW + lintCount * mobjChange1U.TOTALCELLROW, mobjChange1U.IDTOTALMEASURE + 1, ldSub1) '写小记的列
                    End If
                    If ldSub2 <> 0 Then
                        SetCellValue(mobjChange1U.SUBTOTALROW + lintCount * mobjChange1U.TOTALCELLROW, mobjChange1U.IDFILL + 1, ldSub2) '写小记的列
                    End If
                    If ldSub3 <> 0 Then
                        SetCellValue(mobjChange1U.SUBTOTALROW + lintCount * mobjChange1U.TOTALCELLROW, mobjChange1U.IDDIG + 1, ldSub3) '写小记的列
                    End If
                Else
                    ldSub1 = 0
                    ldSub2 = 0
                    ldSub3 = 0
                    ' The last page may be partial, so its range runs from its first slot to the
                    ' buffer's end; with 50 records and 3 pages that is records 46 to 49.
                    For lintNum = lintCount * mobjChange1U.MAXCELLROW To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If Not gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDTOTALMEASURE).strValue Is Nothing Then
                            ldSub1 += gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDTOTALMEASURE).strValue
                        End If
                        If Not gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDFILL).strValue Is Nothing Then
                            ldSub2 += gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDFILL).strValue
                        End If
                        If Not gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDDIG).strValue Is Nothing Then
                            ldSub3 += gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDDIG).strValue
                        End If
                    Next
                    If ldSub1 <> 0 Then
                        SetCellValue(mobjChange1U.SUBTOTALROW + lintCount * mobjChange1U.TOTALCELLROW, mobjChange1U.IDTOTALMEASURE + 1, ldSub1) '写小记的列
                    End If
                    If ldSub2 <> 0 Then
                        SetCellValue(mobjChange1U.SUBTOTALROW + lintCount * mobjChange1U.TOTALCELLROW, mobjChange1U.IDFILL + 1, ldSub2) '写小记的列
                    End If
                    If ldSub3 <> 0 Then
                        SetCellValue(mobjChange1U.SUBTOTALROW + lintCount * mobjChange1U.TOTALCELLROW, mobjChange1U.IDDIG + 1, ldSub3) '写小记的列
                    End If
                    '计算总计
                    ldSub1 = 0
                    ldSub2 = 0
                    ldSub3 = 0
                    ' The grand total covers all records and goes only on the last page, one row
                    ' below its subtotal; with 3 pages the subtotal lands on row 54 + 116 = 170
                    ' and the total on 171.
                    For lintNum = 0 To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If Not gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDTOTALMEASURE).strValue Is Nothing Then
                            ldSub1 += gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDTOTALMEASURE).strValue
                        End If
                        If Not gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDFILL).strValue Is Nothing Then
                            ldSub2 += gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDFILL).strValue
                        End If
                        If Not gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDDIG).strValue Is Nothing Then
                            ldSub3 += gudtInterface.udtBodyCells(lintNum, mobjChange1U.IDDIG).strValue
                        End If
                    Next
                    If ldSub1 <> 0 Then
                        SetCellValue(mobjChange1U.ALLTOTALROW + lintCount * mobjChange1U.TOTALCELLROW, mobjChange1U.IDTOTALMEASURE + 1, ldSub1) '写合计的列
                    End If
                    If ldSub2 <> 0 Then
                        SetCellValue(mobjChange1U.ALLTOTALROW + lintCount * mobjChange1U.TOTALCELLROW, mobjChange1U.IDFILL + 1, ldSub2) '写合计的列
                    End If
                    If ldSub3 <> 0 Then
                        SetCellValue(mobjChange1U.ALLTOTALROW + lintCount * mobjChange1U.TOTALCELLROW, mobjChange1U.IDDIG + 1, ldSub3) '写合计的列
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Dim lintRow As Long
        Dim lintCol As Long
        Dim lintCount As Long
        Try
            ' Targets the last page: with 3 pages its first slot begins on row 8 + 116 = 124 and
            ' slot 22 on row 168.
            pPageCount -= 1
            For lintCount = 0 To mobjChange1U.MAXCELLROW - 1
                lintRow = mobjChange1U.CELLBEGINROW + pPageCount * mobjChange1U.TOTALCELLROW
                lintRow = lintRow + lintCount * mobjChange1U.ADDROWNUM

                For lintCol = 1 To mobjChange1U.MAXCELLCOL
                    ' Blanks exactly the cells WriteBodyCells may use: columns 1 to 4 and 11 on a
                    ' slot's first row, 5 to 10 on its second. Unused slots on a partial last page
                    ' therefore come out empty.
                    Select Case lintCol
                        Case 1 To 4, 11
                            SetCellValue(lintRow, lintCol, "")
                        Case 5 To 10
                            SetCellValue(lintRow + 1, lintCol, "")
                        Case Else
                    End Select
                Next
            Next
        Catch ex As Exception
            MsgBox("CExcelChange1:ClearLastPage" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    Protected Overrides Sub InitCellData()
        Dim lintLoop1 As Long
        Dim lblnPutHeight As Boolean
        Try
            If Not Me.Change1Records Is Nothing Then
                ' The column bound MAXCELLCOL - 1 gives 11 buffer columns, 0 to 10. An empty
                ' record array gives zero rows, which GetPageCount still counts as one page.
                ReDim gudtInterface.udtBodyCells(UBound(Me.Change1Records), mobjChange1U.MAXCELLCOL - 1)
                For lintLoop1 = 0 To UBound(Me.Change1Records)
                    If Not Me.Change1Records(lintLoop1).PegNo Is Nothing Then   '桩号
                        gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDPEGNO).strValue = Me.Change1Records(lintLoop1).PegNo
                    End If
                    ' Double.Equals treats NaN as equal to NaN, unlike the = operator, so this
                    ' test does skip NaN fields; kept values are stored converted to text.
                    If Not Me.Change1Records(lintLoop1).DesignHeight.Equals(Double.NaN) Then  '设计标高
                        gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDDESIGNHEIGHT).strValue = Me.Change1Records(lintLoop1).DesignHeight
                    End If
                    If Not Me.Change1Records(lintLoop1).BreakAreaFill.Equals(Double.NaN) Then  '第一阶段填方面积
                        gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDBREAKFILLAREA).strValue = Me.Change1Records(lintLoop1).BreakAreaFill
                    End If
                    If Not Me.Change1Records(lintLoop1).BreakAreaDig.Equals(Double.NaN) Then  '第一阶段挖方面积
                        gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDBREAKDIGAREA).strValue = Me.Change1Records(lintLoop1).BreakAreaDig
                    End If
                    lblnPutHeight = False
                    ' Columns 4 to 9 are filled for every record except the last one overall and
                    ' the last slot of each page, because a nonzero Mod result converts to True.
                    ' Index 22 gives 23 Mod 23 = 0 and is skipped, while index 23 gives 1 and is
                    ' kept. Skipped cells stay Nothing, so they are neither written nor added to
                    ' the totals.
                    If lintLoop1 <> UBound(Me.Change1Records) Then
                        If lintLoop1 = 0 Then
                            lblnPutHeight = True
                        Else
                            If ((lintLoop1 + 1) Mod mobjChange1U.MAXCELLROW) Then
                                lblnPutHeight = True
                            End If
                        End If
                    End If

                    If lblnPutHeight = True Then '每页最后一条记录中，上下转接面积,所以要减1
                        If Not Me.Change1Records(lintLoop1).Distance.Equals(Double.NaN) Then    '间距
                            gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDDISTANCE).strValue = Me.Change1Records(lintLoop1).Distance
                        End If
                        If Not Me.Change1Records(lintLoop1).AveAreaFill.Equals(Double.NaN) Then   '平均填方面积
                            gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDAVEFILLAREA).strValue = Me.Change1Records(lintLoop1).AveAreaFill
                        End If
                        If Not Me.Change1Records(lintLoop1).AveAreaDig.Equals(Double.NaN) Then '平均挖方面积
                            gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDAVEDIGAREA).strValue = Me.Change1Records(lintLoop1).AveAreaDig
                        End If
                        If Not Me.Change1Records(lintLoop1).TotalMeasure.Equals(Double.NaN) Then   '合计
                            gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDTOTALMEASURE).strValue = Me.Change1Records(lintLoop1).TotalMeasure
                        End If
                        If Not Me.Change1Records(lintLoop1).ProjectFill.Equals(Double.NaN) Then    '平整厚度，填方
                            gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDFILL).strValue = Me.Change1Records(lintLoop1).ProjectFill
                        End If
                        If Not Me.Change1Records(lintLoop1).ProjectDig.Equals(Double.NaN) Then '平整厚度，挖方
                            gudtInterface.udtBodyCells(lintLoop1, mobjChange1U.IDDIG).strValue = Me.Change1Records(lintLoop1).ProjectDig
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' The exception is swallowed after the message, so SaveAsExcelFile goes on with
            ' whatever rows were already filled.
            MsgBox("CExcelChange1:InitCellData" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        Dim lngPageCount As Long = GetPageCount(CChangeProject1.MAXCELLROW)
        For lngPage As Long = 1 To lngPageCount
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' Must run before WriteBodyCells, otherwise the blanks would overwrite real values on the
        ' last page.
        ClearLastPage(lngPageCount)
        ' The trailing 5 to 10 are the sheet columns placed on a slot's second row; they must
        ' match ClearLastPage's second-row range.
        WriteBodyCells(CChangeProject1.CELLBEGINROW, CChangeProject1.MAXCELLROW, CChangeProject1.TOTALCELLROW, CChangeProject1.ADDROWNUM, 5, 6, 7, 8, 9, 10)
        WriteTableTotal(lngPageCount)
    End Sub

End Class
