' Lays out ground-clearing records on paged sheets of an Excel template, two sheet rows per
' record, with per-page subtotals and a grand total. InitCellData copies ClearRecords into the
' shared grid gudtInterface.udtBodyCells and leaves the quantity fields of some slots empty.
' FillData asks the base class for the page count and writes the header and footer of every page.
' It then blanks the last page's record slots, hands the body to the base WriteBodyCells, and
' finally sums the grid's quantity column into subtotal and total cells. WriteTableTotal reads the
' grid rather than the sheet, so it needs the grid InitCellData built for the same records.
Option Compare Text
Option Explicit On
Public Class CExcelClear
    Inherits CExcelBase

    ''' <summary>
    ''' Backing array for ClearRecords, read by index from 0 to its upper bound.
    ''' </summary>
    Private objClearRecords_A() As CClearRecord
    Public Property ClearRecords() As CClearRecord()
        Get
            Return objClearRecords_A
        End Get
        Set(ByVal Value As CClearRecord())
            objClearRecords_A = Value
        End Set
    End Property

    ''' <summary>
    ''' A page spans 90 sheet rows, and each record takes ADDROWNUM (2) rows starting at row 7. The
    ''' 39 slots therefore end at row 7 + 38 * 2 = 83 on page one, followed by the subtotal (85),
    ''' grand total (86), signatures (87) and page label (90).
    ''' </summary>
    Private Class CClearProject
        Public Const CELLBEGINROW As Integer = 7
        Public Const MAXCELLROW As Integer = 39
        Public Const MAXCELLCOL As Integer = 7
        Public Const TOTALCELLROW As Integer = 90
        Public Const ADDROWNUM As Integer = 2
        Public Const SUBTOTALROW As Integer = 85
        Public Const SUBTOTALCOL As Integer = 2
        Public Const ALLTOTALROW As Integer = 86
        Public Const ALLTOTALCOL As Integer = 2

        Public Const CALCROW As Integer = 87
        Public Const CALCCOL As Integer = 1
        Public Const AUDITROW As Integer = 87
        Public Const AUDITCOL As Integer = 3
        Public Const ENGINEERROW As Integer = 87
        Public Const ENGINEERCOL As Integer = 5

        Public Const PAGENUMROW As Integer = 90
        Public Const PAGENUMCOL As Integer = 6

        Public Const PROJECTROW As Integer = 4
        Public Const PROJECTCOL As Integer = 1
        Public Const CONTRACTNOROW As Integer = 4
        Public Const CONTRACTNOCOL As Integer = 5

        Public Const SUBCONTRACTROW As Integer = 5
        Public Const SUBCONTRACTCOL As Integer = 1
        Public Const DATEROW As Integer = 5
        Public Const DATECOL As Integer = 5

        Public Const IDPEGNO As Integer = 0
        Public Const IDWIDTH As Integer = 1
        Public Const IDDISTANCE As Integer = 2
        Public Const IDAREA As Integer = 3
        Public Const IDDEEP As Integer = 4
        ''' <summary>
        ''' IDPROJECT is the grid column holding the measure that WriteTableTotal sums.
        ''' </summary>
        Public Const IDPROJECT As Integer = 5

    End Class

    ''' <summary>
    ''' Instance used only to reach the constants; FillData uses the class name directly.
    ''' </summary>
    Private mobjClearU As New CClearProject

#Region "Public Methods"
    Public Sub New()
        Try
            mstrFileName = "清表工程量表.xls"
        Catch excp As Exception
            MsgBox("CExcelClear:WriteTableTitle" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
#End Region

#Region "write excel"
    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Try
            ' Zero-based page offset; page 2's header lands 90 rows lower, e.g. the project name
            ' on row 4 + 90 = 94.
            pPageNum = pPageNum - 1

            Dim strTemp As String

            strTemp = gudtInterface.udtTitle.strProjectName
            SetCellValue(mobjClearU.PROJECTROW + pPageNum * mobjClearU.TOTALCELLROW, mobjClearU.PROJECTCOL, strTemp)

            strTemp = gudtInterface.udtTitle.strContractNo
            SetCellValue(mobjClearU.CONTRACTNOROW + pPageNum * mobjClearU.TOTALCELLROW, mobjClearU.CONTRACTNOCOL, strTemp)

            strTemp = gudtInterface.udtTitle.strSubContractName
            SetCellValue(mobjClearU.SUBCONTRACTROW + pPageNum * mobjClearU.TOTALCELLROW, mobjClearU.SUBCONTRACTCOL, strTemp)

            strTemp = gudtInterface.udtTitle.strDate
            SetCellValue(mobjClearU.DATEROW + pPageNum * mobjClearU.TOTALCELLROW, mobjClearU.DATECOL, strTemp)

        Catch excp As Exception
            MsgBox("CExcelClear:WriteTableTitle" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try

    End Sub

    '写入简介
    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, _
                                ByVal pTotalPageCount As Long)
        Dim strTemp As String

        Try
            strTemp = gudtInterface.udtBrief.strCalc
            ' Footer of page n sits at its page-one row plus (n - 1) * 90; page 2's signatures go
            ' on row 87 + 90 = 177.
            SetCellValue(mobjClearU.CALCROW + (pCurPageNum - 1) * mobjClearU.TOTALCELLROW, _
                mobjClearU.CALCCOL, strTemp)

            strTemp = gudtInterface.udtBrief.strAudit
            SetCellValue(mobjClearU.AUDITROW + (pCurPageNum - 1) * mobjClearU.TOTALCELLROW, _
                mobjClearU.AUDITCOL, strTemp)

            strTemp = gudtInterface.udtBrief.strEngineer
            SetCellValue(mobjClearU.ENGINEERROW + (pCurPageNum - 1) * mobjClearU.TOTALCELLROW, _
                mobjClearU.ENGINEERCOL, strTemp)

            ' Page label showing the current page and the total FillData passed in.
            strTemp = "第" & pCurPageNum & "页，共" & pTotalPageCount & "页"
            SetCellValue(mobjClearU.PAGENUMROW + (pCurPageNum - 1) * mobjClearU.TOTALCELLROW, _
                mobjClearU.PAGENUMCOL, strTemp)

        Catch excp As Exception
            MsgBox("CExcelClear:WriteTableBrief" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    '写入小计和总结
    Private Sub WriteTableTotal(ByVal pTotalPageCount As Long)
        Dim dblTotalValue As Double, _
            lngPageIndex As Long, _
            lngRowIndex As Long


        Try
            ' Now the zero-based index of the last page, the only page that gets both a subtotal
            ' and the grand total.
            pTotalPageCount = pTotalPageCount - 1

            For lngPageIndex = 0 To pTotalPageCount
                ' Every page before the last holds a full 39 grid rows, so its subtotal sums grid
                ' rows page*39 to page*39+38. With three pages, page 0 sums rows 0 to 38 and page
                ' 1 sums rows 39 to 77.
                If lngPageIndex <> pTotalPageCount Then
                    dblTotalValue = 0
                    For lngRowIndex = 0 To mobjClearU.MAXCELLROW - 1
                        ' Empty cells are skipped. Stored text that CDbl cannot parse throws, and
                        ' the empty Catch then ends the method, leaving every later total
                        ' unwritten.
                        If gudtInterface.udtBodyCells(lngRowIndex + lngPageIndex * (mobjClearU.MAXCELLROW), mobjClearU.IDPROJECT).strValue IsNot Nothing Then
                            dblTotalValue += CDbl(gudtInterface.udtBodyCells(lngRowIndex + lngPageIndex * (mobjClearU.MAXCELLROW), mobjClearU.IDPROJECT).strValue)
                        End If
                    Next

                    ' A zero sum leaves the subtotal cell untouched; subtotals go in sheet column
                    ' 6 on row 85 of the page.
                    If dblTotalValue <> 0 Then
                        SetCellValue((mobjClearU.SUBTOTALROW + lngPageIndex * mobjClearU.TOTALCELLROW), _
                            6, CStr(dblTotalValue))
                    End If
                Else
                    'Sub total
                    dblTotalValue = 0
                    ' The last page may be partial, so its subtotal runs from its first grid row
                    ' to the grid's upper bound rather than a fixed 39 rows; with three pages that
                    ' is row 78 onward.
                    For lngRowIndex = (lngPageIndex * mobjClearU.MAXCELLROW) To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDPROJECT).strValue IsNot Nothing Then
                            dblTotalValue += CDbl(gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDPROJECT).strValue)
                        End If
                    Next

                    If dblTotalValue <> 0 Then
                        SetCellValue((mobjClearU.SUBTOTALROW + lngPageIndex * mobjClearU.TOTALCELLROW), _
                            6, CStr(dblTotalValue))
                    End If

                    'All total
                    dblTotalValue = 0
                    ' The grand total sums every grid row and is written only on the last page, at
                    ' row 86 of that page.
                    For lngRowIndex = 0 To gudtInterface.udtBodyCells.GetUpperBound(0)
                        If gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDPROJECT).strValue IsNot Nothing Then
                            dblTotalValue += CDbl(gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDPROJECT).strValue)
                        End If
                    Next

                    If dblTotalValue <> 0 Then
                        SetCellValue((mobjClearU.ALLTOTALROW + lngPageIndex * mobjClearU.TOTALCELLROW), _
                            6, CStr(dblTotalValue))
                    End If

                End If

            Next
        Catch excp As Exception

        End Try
    End Sub
#End Region

#Region "clear Excel:"
    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Dim lngRowIndex As Long, _
            lngColIndex As Long, _
            lngCount As Long

        Try
            pPageCount = pPageCount - 1

            For lngCount = 0 To mobjClearU.MAXCELLROW - 1
                ' Slot k of the last page starts at row 7 + (pages - 1) * 90 + 2k; with two pages
                ' slot 0 starts at row 97.
                lngRowIndex = mobjClearU.CELLBEGINROW + pPageCount * mobjClearU.TOTALCELLROW
                lngRowIndex = lngRowIndex + lngCount * mobjClearU.ADDROWNUM
                For lngColIndex = 1 To mobjClearU.MAXCELLCOL
                    ' Columns 1, 2 and 7 are blanked on the slot's first row, and columns 3 to 6
                    ' on the row below it. The other column-row pairs of the slot are not touched.
                    Select Case lngColIndex
                        Case 1, 2, 7
                            SetCellValue(lngRowIndex, lngColIndex, "")
                        Case 3, 4, 5, 6
                            SetCellValue(lngRowIndex + 1, lngColIndex, "")
                    End Select

                Next
            Next
        Catch excp As Exception
            MsgBox("CExcelClear:ClearLastPage" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

#End Region

#Region "Override Methods"

    Protected Overrides Sub InitCellData()
        Dim lngRowIndex As Long, _
            blnTrue As Boolean

        Try
            ' With no records the grid is not redimensioned and keeps its earlier content.
            If Not ClearRecords Is Nothing Then
                '声明UDT
                ReDim gudtInterface.udtBodyCells(UBound(ClearRecords), mobjClearU.MAXCELLCOL - 1)
                For lngRowIndex = 0 To UBound(ClearRecords)

                    If ClearRecords(CInt(lngRowIndex)).PegNo IsNot Nothing Then
                        gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDPEGNO).strValue = ClearRecords(CInt(lngRowIndex)).PegNo
                    End If

                    ' Double.Equals matches NaN with NaN, so a NaN width is treated as missing and
                    ' left empty.
                    If Not ClearRecords(CInt(lngRowIndex)).Width.Equals(System.Double.NaN) Then
                        gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDWIDTH).strValue = CStr(ClearRecords(CInt(lngRowIndex)).Width)
                    End If

                    ' Distance, area, depth and measure are copied only when blnTrue is set. That
                    ' never happens for the last record, nor for any record whose 1-based position
                    ' is a multiple of 39, the final slot of a full page. Example: indexes 38 and
                    ' 77 get only peg number and width.
                    blnTrue = False
                    If lngRowIndex <> UBound(ClearRecords) Then
                        If lngRowIndex = 0 Then
                            blnTrue = True
                        Else
                            ' 39 equals MAXCELLROW, so this test follows the page boundary; index
                            ' 0 is allowed by the branch above unless it is also the last record.
                            If (lngRowIndex + 1) Mod 39 <> 0 Then blnTrue = True

                        End If
                    End If
                    If blnTrue = True Then
                        If Not ClearRecords(CInt(lngRowIndex)).Distance.Equals(System.Double.NaN) Then
                            gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDDISTANCE).strValue = CStr(ClearRecords(CInt(lngRowIndex)).Distance)
                        End If

                        If Not ClearRecords(CInt(lngRowIndex)).Area.Equals(System.Double.NaN) Then
                            gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDAREA).strValue = CStr(ClearRecords(CInt(lngRowIndex)).Area)
                        End If

                        If Not ClearRecords(CInt(lngRowIndex)).Deep.Equals(System.Double.NaN) Then
                            gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDDEEP).strValue = CStr(ClearRecords(CInt(lngRowIndex)).Deep)
                        End If

                        If Not ClearRecords(CInt(lngRowIndex)).Measure.Equals(System.Double.NaN) Then
                            ' Slots skipped above have no measure, so they add nothing to the
                            ' subtotals or the grand total.
                            gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjClearU.IDPROJECT).strValue = CStr(ClearRecords(CInt(lngRowIndex)).Measure)
                        End If

                    End If
                Next

            End If

        Catch excp As Exception
            ' A failure keeps the rows already copied and leaves later rows as the ReDim created
            ' them.
            MsgBox("CExcelClear:InitCellData" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        ' The records-per-page figure passed is 39. Header and footer are written on every page
        ' before any body cell.
        Dim lngPageCount As Long = GetPageCount(CClearProject.MAXCELLROW)
        For lngPage As Long = 1 To lngPageCount
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' Blanking must precede WriteBodyCells, or it would erase the last page's newly written
        ' records.
        ClearLastPage(lngPageCount)
        ' The extra 3, 4, 5, 6 are the same columns ClearLastPage blanks on a slot's second row.
        WriteBodyCells(CClearProject.CELLBEGINROW, CClearProject.MAXCELLROW, CClearProject.TOTALCELLROW, CClearProject.ADDROWNUM, 3, 4, 5, 6)
        ' Totals come last and are computed from the grid, not from the cells just written to the
        ' sheet.
        WriteTableTotal(lngPageCount)
    End Sub

End Class
