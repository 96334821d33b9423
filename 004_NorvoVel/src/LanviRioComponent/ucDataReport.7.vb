' Fills paged report grids from record arrays, writing each record's strings and numbers into
' Me.Cells(row, column) for a 1-based page number. Each Fill method first works out which slice of
' its array lands on the requested page. Numeric fields are written only when they are not NaN, so
' blank measurements leave their cells untouched. The two quantity reports also write page
' subtotals, and on the page equal to PageTotal_A they write grand totals over the whole array. In
' the Cell class, setting Text or Data draws at once on GraphicPaper, so the graphics object and
' the rectangle must be set before any value.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Printing

Namespace LanviRioComponent
Partial Public Class ucDataReport
    Inherits System.Windows.Forms.UserControl
#Region "枚举和事件定义"
    Public Delegate Sub SaveAsExcelEventHandler()
    Public Delegate Sub ClosePreviewEventHandler()
#End Region

#Region "结构体和变量定义"


#End Region

    ''' <summary>
    ''' 填方与挖方量表块数据填写
    ''' </summary>
    Protected Sub FillFillReport(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        ' Any runtime error, such as an index past an array's end, skips to the next statement
        ' instead of ending the method, so a page can come out partly filled.
        On Error Resume Next
        ' 函数功能：填写填方与挖方量表块数据
        ' 函数名　：FillFillReport
        ' 参数　　：pCurPage
        ' 返回值　：无
        ' 函数简介：填写填方与挖方量表块数据

        Dim intStartRow As Integer                             ' 起始行
        Dim intEndRow As Integer                               ' 终止行
        Dim intRow As Integer
        Dim intCurRow As Integer
        Dim intAllLine As Integer
        Dim sngTypeOneAmountsum As Single
        Dim sngTypeTwoAmountsum As Single
        Dim sngTypeThreeAmountsum As Single
        Dim sngTypeFourAmountsum As Single
        Dim sngProAmountsum As Single
        ' Without a data array the method returns before touching any cell, including the total
        ' rows.
        If FillReportDatas Is Nothing Then Exit Sub
        ' Peg rows are 6, 8, …, 52, which gives 24 records per page; the odd row below each peg
        ' holds the values for the interval to the next peg.
        intStartRow = 6
        intEndRow = 52


        ' intAllLine - 6 is the zero-based position of the record within the page; it starts at 0.
        intAllLine = 6
        sngTypeOneAmountsum = 0
        sngTypeTwoAmountsum = 0
        sngTypeThreeAmountsum = 0
        sngTypeFourAmountsum = 0
        sngProAmountsum = 0
        For intRow = intStartRow To intEndRow Step 2
            ' This reduces to (pCurPage - 1) * 23 + offset, so pages overlap by one record. Page 1
            ' shows records 0–23 and page 2 shows 23–46, which repeats the last peg of a page as
            ' the first peg of the next.
            intCurRow = (pCurPage - 1) * 24 + intAllLine - 6 - (pCurPage - 1)
            ' Once the array runs out, intAllLine stops advancing, so this test fails for every
            ' later row and those rows stay blank.
            If intCurRow <= UBound(FillReportDatas) Then
                Me.Cells(intRow, 0).Text = FillReportDatas(intCurRow).strPegNo
                If Not FillReportDatas(intCurRow).sngDesignHeight.Equals(Single.NaN) Then Me.Cells(intRow, 1).Data = FillReportDatas(intCurRow).sngDesignHeight
                If Not FillReportDatas(intCurRow).sngPreConsHeight.Equals(Single.NaN) Then Me.Cells(intRow, 2).Data = FillReportDatas(intCurRow).sngPreConsHeight
                If Not FillReportDatas(intCurRow).sngNowConsHeight.Equals(Single.NaN) Then Me.Cells(intRow, 3).Data = FillReportDatas(intCurRow).sngNowConsHeight
                If Not FillReportDatas(intCurRow).sngNowMeasureArea.Equals(Single.NaN) Then Me.Cells(intRow, 4).Data = FillReportDatas(intCurRow).sngNowMeasureArea


                ' The index here equals intCurRow. Interval values are skipped on the last grid
                ' row (52), whose interval appears on the next page, and for the array's final
                ' record, which has no next peg.
                If intRow <> 52 And ((pCurPage - 1) * 23 + intAllLine - 6) <> UBound(FillReportDatas) Then
                    If Not FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngDistance.Equals(Single.NaN) Then Me.Cells(intRow + 1, 5).Data = FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngDistance
                    If Not FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngDesignAmount.Equals(Single.NaN) Then Me.Cells(intRow + 1, 6).Data = FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngDesignAmount
                    If Not FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngAddUpAmount.Equals(Single.NaN) Then Me.Cells(intRow + 1, 7).Data = FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngAddUpAmount
                    If Not FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngProTotalAmount.Equals(Single.NaN) Then
                        Me.Cells(intRow + 1, 8).Data = FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngProTotalAmount
                        ' The subtotal is read back from the cell, so it counts only values that
                        ' were actually written on this page.
                        sngProAmountsum += Me.Cells(intRow + 1, 8).Data
                    End If

                    If Not FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngType1.Equals(Single.NaN) Then
                        Me.Cells(intRow + 1, 9).Data = FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngType1
                        sngTypeOneAmountsum += Me.Cells(intRow + 1, 9).Data
                    End If
                    If Not FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngType2.Equals(Single.NaN) Then
                        Me.Cells(intRow + 1, 10).Data = FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngType2
                        sngTypeTwoAmountsum += Me.Cells(intRow + 1, 10).Data
                    End If
                    If Not FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngType3.Equals(Single.NaN) Then
                        Me.Cells(intRow + 1, 11).Data = FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngType3
                        sngTypeThreeAmountsum += Me.Cells(intRow + 1, 11).Data
                    End If
                    If Not FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngType4.Equals(Single.NaN) Then
                        Me.Cells(intRow + 1, 12).Data = FillReportDatas((pCurPage - 1) * 23 + intAllLine - 6).sngType4
                        sngTypeFourAmountsum += Me.Cells(intRow + 1, 12).Data
                    End If
                End If

                ' The counter advances only for records that exist, which keeps the offset in step
                ' with the rows filled.
                intAllLine += 1
            End If
        Next
        ' Page subtotals go in row 54. Each interval is written on exactly one page, so subtotals
        ' across pages do not double count the overlapping peg.
        Me.Cells(54, 9).Data = sngTypeOneAmountsum
        Me.Cells(54, 10).Data = sngTypeTwoAmountsum
        Me.Cells(54, 11).Data = sngTypeThreeAmountsum
        Me.Cells(54, 12).Data = sngTypeFourAmountsum
        Me.Cells(54, 8).Data = sngProAmountsum

        ' On the last page, row 55 gets grand totals summed straight from the whole array rather
        ' than from cells, skipping NaN fields.
        If pCurPage = PageTotal_A Then
            Dim sngTypeOneSum As Single
            Dim sngTypeTwoSum As Single
            Dim sngTypeThreeSum As Single
            Dim sngTypeFourSum As Single
            Dim sngProTotalAmountsum As Single
            sngTypeOneSum = 0
            sngTypeTwoSum = 0
            sngTypeThreeSum = 0
            sngTypeFourSum = 0
            sngProTotalAmountsum = 0
            For intRow = 0 To UBound(FillReportDatas)
                If Not FillReportDatas(intRow).sngType1.Equals(Single.NaN) Then sngTypeOneSum += FillReportDatas(intRow).sngType1
                If Not FillReportDatas(intRow).sngType2.Equals(Single.NaN) Then sngTypeTwoSum += FillReportDatas(intRow).sngType2
                If Not FillReportDatas(intRow).sngType3.Equals(Single.NaN) Then sngTypeThreeSum += FillReportDatas(intRow).sngType3
                If Not FillReportDatas(intRow).sngType4.Equals(Single.NaN) Then sngTypeFourSum += FillReportDatas(intRow).sngType4
                If Not FillReportDatas(intRow).sngProTotalAmount.Equals(Single.NaN) Then sngProTotalAmountsum += FillReportDatas(intRow).sngProTotalAmount
            Next
            Me.Cells(55, 9).Data = sngTypeOneSum
            Me.Cells(55, 10).Data = sngTypeTwoSum
            Me.Cells(55, 11).Data = sngTypeThreeSum
            Me.Cells(55, 12).Data = sngTypeFourSum
            Me.Cells(55, 8).Data = sngProTotalAmountsum
        End If
    End Sub

    ''' <summary>
    ''' 土方量变化表一块数据填写
    ''' </summary>
    Protected Sub FillProChangeReport1(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        On Error Resume Next
        ' 函数功能：填写土方量变化表一块数据
        ' 函数名　：FillProChangeReport1
        ' 参数　　：pCurPage
        ' 返回值　：无
        ' 函数简介：填写土方量变化表一块数据

        Dim intStartRow As Integer                             ' 起始行
        Dim intEndRow As Integer                               ' 终止行
        Dim intRow As Integer
        Dim intCurRow As Integer
        Dim sngDigFillAmount As Single
        Dim sngDigAmount As Single
        Dim sngFillAmount As Single
        Dim sngFillDigAmount As Single
        Dim sngProAmount As Single
        Dim intCurLine As Integer
        If ProChange1Datas Is Nothing Then Exit Sub
        ' Peg rows are 7, 9, …, 51, giving 23 records per page, each followed by an interval row.
        intStartRow = 7
        intEndRow = 51


        intCurLine = 7
        sngDigFillAmount = 0
        sngDigAmount = 0
        sngFillAmount = 0
        sngFillDigAmount = 0
        sngProAmount = 0
        For intRow = intStartRow To intEndRow Step 2
            ' This reduces to (pCurPage - 1) * 22 + offset, again overlapping by one record. Page
            ' 2 starts at record 22, the last peg shown on page 1.
            intCurRow = (pCurPage - 1) * 23 + intCurLine - 7 - (pCurPage - 1)
            If intCurRow <= UBound(ProChange1Datas) Then
                Me.Cells(intRow, 0).Text = ProChange1Datas(intCurRow).strPegNo
                If Not ProChange1Datas(intCurRow).sngDesignHeight.Equals(Single.NaN) Then Me.Cells(intRow, 1).Data = ProChange1Datas(intCurRow).sngDesignHeight
                If Not ProChange1Datas(intCurRow).sngBreakAreaFill.Equals(Single.NaN) Then Me.Cells(intRow, 2).Data = ProChange1Datas(intCurRow).sngBreakAreaFill
                If Not ProChange1Datas(intCurRow).sngBreakAreaDig.Equals(Single.NaN) Then Me.Cells(intRow, 3).Data = ProChange1Datas(intCurRow).sngBreakAreaDig

                ' Same index as intCurRow. The interval row is omitted on grid row 51 and for the
                ' final record, so each interval appears on one page only.
                If intRow <> 51 And ((pCurPage - 1) * 22 + intCurLine - 7) <> UBound(ProChange1Datas) Then
                    If Not ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngDistance.Equals(Single.NaN) Then Me.Cells(intRow + 1, 4).Data = ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngDistance
                    If Not ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngAveAreaFill.Equals(Single.NaN) Then Me.Cells(intRow + 1, 5).Data = ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngAveAreaFill
                    If Not ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngAveAreaDig.Equals(Single.NaN) Then Me.Cells(intRow + 1, 6).Data = ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngAveAreaDig
                    If Not ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngProTotalAmount.Equals(Single.NaN) Then
                        Me.Cells(intRow + 1, 7).Data = ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngProTotalAmount
                        sngProAmount += Me.Cells(intRow + 1, 7).Data
                    End If
                    If Not ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngProAmountFill.Equals(Single.NaN) Then
                        Me.Cells(intRow + 1, 8).Data = ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngProAmountFill
                        sngFillAmount += Me.Cells(intRow + 1, 8).Data
                    End If
                    If Not ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngProAmountDig.Equals(Single.NaN) Then
                        Me.Cells(intRow + 1, 9).Data = ProChange1Datas((pCurPage - 1) * 22 + intCurLine - 7).sngProAmountDig
                        sngDigFillAmount += Me.Cells(intRow + 1, 9).Data
                    End If

                End If
                intCurLine += 1
            End If
        Next
        ' Row 53 receives this page's subtotals for columns 7–9. Row 54 receives the whole-array
        ' totals, but only on the last page.
        Me.Cells(53, 7).Data = sngProAmount
        Me.Cells(53, 8).Data = sngFillAmount
        Me.Cells(53, 9).Data = sngDigFillAmount
        If pCurPage = PageTotal_A Then
            Dim sngDigFillAmountsum As Single
            Dim sngDigAmountsum As Single
            Dim sngFillAmountsum As Single
            Dim sngFillDigAmountsum As Single
            Dim sngProAmountsum As Single
            sngDigFillAmountsum = 0
            sngDigAmountsum = 0
            sngFillAmountsum = 0
            sngFillDigAmountsum = 0
            sngProAmountsum = 0
            For intRow = 0 To UBound(ProChange1Datas)
                If Not ProChange1Datas(intRow).sngProTotalAmount.Equals(Single.NaN) Then sngProAmountsum += ProChange1Datas(intRow).sngProTotalAmount
                If Not ProChange1Datas(intRow).sngProAmountFill.Equals(Single.NaN) Then sngFillAmountsum += ProChange1Datas(intRow).sngProAmountFill
                If Not ProChange1Datas(intRow).sngProAmountDig.Equals(Single.NaN) Then sngFillDigAmountsum += ProChange1Datas(intRow).sngProAmountDig
            Next
            Me.Cells(54, 7).Data = sngProAmountsum
            Me.Cells(54, 8).Data = sngFillAmountsum
            Me.Cells(54, 9).Data = sngFillDigAmountsum
        End If
    End Sub

    ''' <summary>
    ''' 土方量变化表二块数据填写
    ''' </summary>
    Protected Sub FillProChangeReport2(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        On Error Resume Next
        ' 函数功能：填写土方量变化表二块数据
        ' 函数名　：FillProChangeReport2
        ' 参数　　：pCurPage
        ' 返回值　：无
        ' 函数简介：填写土方量变化表二块数据

        Dim intStartRow As Integer                             ' 起始行
        Dim intEndRow As Integer                               ' 终止行
        Dim intRow As Integer
        Dim intCurRow As Integer
        Dim intCurLine As Integer
        If ProChange2Datas Is Nothing Then Exit Sub
        intStartRow = 5
        ' Rows 5 through 30 inclusive give 26 single-row records per page, with no interval rows
        ' and no totals.
        intEndRow = 30
        intCurLine = 5
        For intRow = intStartRow To intEndRow
            ' This reduces to (pCurPage - 1) * 26 + offset, so pages do not overlap. Page 2 starts
            ' at record 26.
            intCurRow = (pCurPage - 1) * 25 + intCurLine - 5 + pCurPage - 1
            If intCurRow <= UBound(ProChange2Datas) Then
                Me.Cells(intRow, 0).Text = ProChange2Datas(intCurRow).strProChangeNo
                Me.Cells(intRow, 1).Text = ProChange2Datas(intCurRow).strProChangeNum
                Me.Cells(intRow, 2).Text = ProChange2Datas(intCurRow).strPegNo
                Me.Cells(intRow, 3).Text = ProChange2Datas(intCurRow).strProChangeContent
                If Not ProChange2Datas(intCurRow).sngProAmount.Equals(Single.NaN) Then Me.Cells(intRow, 4).Data = ProChange2Datas(intCurRow).sngProAmount
                Me.Cells(intRow, 5).Text = ProChange2Datas(intCurRow).strUnit
                Me.Cells(intRow, 6).Text = ProChange2Datas(intCurRow).strCommont

                intCurLine += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' 附录A横断面三行测量坐标数据填写
    ''' </summary>
    Protected Sub FillPriTraDataReport1(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        On Error Resume Next
        ' 函数功能：填写附录A横断面三行测量坐标数据块
        ' 函数名　：FillPriTraDataReport1
        ' 参数　　：pCurPage
        ' 返回值　：无
        ' 函数简介：填写附录A横断面三行测量坐标数据块

        If AbXAbYTraDatas Is Nothing Then Exit Sub
        Dim intStartPege As Integer
        Dim i As Integer
        ' Each page holds 13 cross sections, and each one uses two grid rows: row 2i+5 for X and
        ' row 2i+6 for Y.
        intStartPege = (pCurPage - 1) * 13
        For i = 0 To 12
            Me.Cells(2 * i + 5, 0).Text = TraReport1PerLine(intStartPege + i).strPegNo
            ' The middle peg coordinates in column 9 are written only for a named section whose X
            ' is not NaN.
            If TraReport1PerLine(intStartPege + i).strPegNo = "" Then

            Else
                If Not TraReport1PerLine(intStartPege + i).MiddlePeg.X.Equals(Single.NaN) Then
                    Me.Cells(2 * i + 5, 9).Data = TraReport1PerLine(intStartPege + i).MiddlePeg.X
                    Me.Cells(2 * i + 6, 9).Data = TraReport1PerLine(intStartPege + i).MiddlePeg.Y
                End If

            End If
            Dim intj As Integer
            intj = 0
            ' j counts down while intj counts up, so the left points fill toward the centre and
            ' the last one sits in column 8, next to the middle peg. With UBound 2, elements 0, 1
            ' and 2 go to columns 6, 7 and 8.
            For j = UBound(TraReport1PerLine(intStartPege + i).LeftTraLine) To 0 Step -1
                Me.Cells(2 * i + 5, 8 - j).Data = TraReport1PerLine(intStartPege + i).LeftTraLine(intj).X
                Me.Cells(2 * i + 6, 8 - j).Data = TraReport1PerLine(intStartPege + i).LeftTraLine(intj).Y
                intj += 1
            Next
            ' Right-side points run outward from column 10, one column per element.
            For j = 0 To UBound(TraReport1PerLine(intStartPege + i).RightTraLine)
                Me.Cells(2 * i + 5, 10 + j).Data = TraReport1PerLine(intStartPege + i).RightTraLine(j).X
                Me.Cells(2 * i + 6, 10 + j).Data = TraReport1PerLine(intStartPege + i).RightTraLine(j).Y
            Next
        Next

    End Sub

    ''' <summary>
    ''' 附录C横断面三行测量坐标数据填写
    ''' </summary>
    Protected Sub FillPriTraDataReport2(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        On Error Resume Next
        ' 函数功能：填写附录C横断面三行测量坐标数据块
        ' 函数名　：FillPriTraDataReport2
        ' 参数　　：pCurPage
        ' 返回值　：无
        ' 函数简介：填写附录C横断面三行测量坐标数据块

        If ReXReYTraDatas Is Nothing Then Exit Sub
        Dim intStartPege As Integer
        Dim i As Integer
        ' Same paging as Appendix A, with 13 two-row sections per page, but with no middle peg
        ' column.
        intStartPege = (pCurPage - 1) * 13
        For i = 0 To 12
            Me.Cells(2 * i + 5, 0).Text = TraReport2PerLine(intStartPege + i).strPegNo
            Dim intj As Integer
            intj = 0

            ' Left points end at column 10. With UBound 1, element 0 goes to column 9 and element
            ' 1 goes to column 10.
            For j = UBound(TraReport2PerLine(intStartPege + i).LeftTraLine) To 0 Step -1
                Me.Cells(2 * i + 5, 10 - j).Data = TraReport2PerLine(intStartPege + i).LeftTraLine(intj).X
                Me.Cells(2 * i + 6, 10 - j).Data = TraReport2PerLine(intStartPege + i).LeftTraLine(intj).Y
                intj += 1
            Next
            ' Right points start at column 11, directly after the last left column.
            For j = 0 To UBound(TraReport2PerLine(intStartPege + i).RightTraLine)
                Me.Cells(2 * i + 5, 11 + j).Data = TraReport2PerLine(intStartPege + i).RightTraLine(j).X
                Me.Cells(2 * i + 6, 11 + j).Data = TraReport2PerLine(intStartPege + i).RightTraLine(j).Y

            Next
        Next

    End Sub

    ''' <summary>
    ''' 附录N横断面三行测量坐标数据填写
    ''' </summary>
    Protected Sub FillPriTraDataReport3(ByVal pCurPage As Integer, Optional ByVal pIsPrint As Boolean = False)
        On Error Resume Next
        ' 函数功能：填写附录N横断面三行测量坐标数据块
        ' 函数名　：FillPriTraDataReport3
        ' 参数　　：pCurPage
        ' 返回值　：无
        ' 函数简介：填写附录N横断面三行测量坐标数据块

        If AbXReYTraDatas Is Nothing Then Exit Sub
        Dim intStartPege As Integer
        Dim i As Integer
        intStartPege = (pCurPage - 1) * 13
        For i = 0 To 12
            Me.Cells(2 * i + 5, 0).Text = TraReport3PerLine(intStartPege + i).strPegNo
            Dim intj As Integer
            intj = 0
            ' Same right-aligned left layout as Appendix C, ending at column 10.
            For j = UBound(TraReport3PerLine(intStartPege + i).LeftTraLine) To 0 Step -1
                Me.Cells(2 * i + 5, 10 - j).Data = TraReport3PerLine(intStartPege + i).LeftTraLine(intj).X
                Me.Cells(2 * i + 6, 10 - j).Data = TraReport3PerLine(intStartPege + i).LeftTraLine(intj).Y
                intj += 1
            Next
            ' Right points start at column 11.
            For j = 0 To UBound(TraReport3PerLine(intStartPege + i).RightTraLine)
                Me.Cells(2 * i + 5, 11 + j).Data = TraReport3PerLine(intStartPege + i).RightTraLine(j).X
                Me.Cells(2 * i + 6, 11 + j).Data = TraReport3PerLine(intStartPege + i).RightTraLine(j).Y
            Next
        Next

    End Sub

End Class


#Region "定义单元格"
''' <summary>
''' A rectangle on a Graphics surface that renders its text or number the moment the value is
''' assigned; Draw separately outlines its border.
''' </summary>
Public Class Cell
    Private Text_A As String
    Private Data_A As Single
    Private Top_A As Single
    Private Left_A As Single
    Private Width_A As Single
    Private Height_A As Single

    ''' <summary>
    ''' Far alignment places text against the right edge of the cell rectangle.
    ''' </summary>
    Private StrFormat_A As New StringFormat() With {.Alignment = StringAlignment.Far}
    ''' <summary>
    ''' The default font is 宋体 at size 10, and every Cell gets its own Font, Pen and Brush until the
    ''' properties replace them.
    ''' </summary>
    Private DrawFont_A As New Font("宋体", 10)
    Private DrawPen_A As New Pen(Color.Black)
    Private DrawBrush_A As New SolidBrush(Color.Black)

    ''' <summary>
    ''' Must be assigned before Text, Data or Draw is used, because each of them draws straight onto
    ''' this surface.
    ''' </summary>
    Friend GraphicPaper As Graphics

    Public Property DrawFont() As Font
        Get
            Return Me.DrawFont_A
        End Get
        Set(ByVal Value As Font)
            Me.DrawFont_A = Value
        End Set
    End Property

    Public Property DrawBrush() As System.Drawing.SolidBrush
        Get
            Return Me.DrawBrush_A
        End Get
        Set(ByVal Value As System.Drawing.SolidBrush)
            Me.DrawBrush_A = Value
        End Set
    End Property

    Public Property DrawPen() As System.Drawing.Pen
        Get
            Return Me.DrawPen_A
        End Get
        Set(ByVal Value As System.Drawing.Pen)
            Me.DrawPen_A = Value
        End Set
    End Property

    Public Property StrFormat() As System.Drawing.StringFormat
        Get
            Return Me.StrFormat_A
        End Get
        Set(ByVal Value As System.Drawing.StringFormat)
            Me.StrFormat_A = Value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return Me.Text_A
        End Get
        Set(ByVal Value As String)
            Me.Text_A = Value

            ' Drawing happens on every assignment and nothing is cleared first, so assigning twice
            ' draws the second string over the first.
            Me.SetText()
        End Set
    End Property

    Public Property Data() As Single
        Get
            Return Me.Data_A
        End Get
        Set(ByVal Value As Single)
            Me.Data_A = Value

            ' The number is drawn right away using CStr, which formats it with the current
            ' culture.
            Me.SetValue()
        End Set
    End Property

    ''' <summary>
    ''' The geometry setters do not redraw anything, so Left, Top, Width and Height must be set
    ''' before Text or Data for the value to land in the right place.
    ''' </summary>
    Public Property Top() As Single
        Get
            Return Me.Top_A
        End Get
        Set(ByVal Value As Single)
            Me.Top_A = Value
        End Set
    End Property

    Public Property Left() As Single
        Get
            Return Me.Left_A
        End Get
        Set(ByVal Value As Single)
            Me.Left_A = Value
        End Set
    End Property

    Public Property Width() As Single
        Get
            Return Me.Width_A
        End Get
        Set(ByVal Value As Single)
            Me.Width_A = Value
        End Set
    End Property

    Public Property Height() As Single
        Get
            Return Me.Height_A
        End Get
        Set(ByVal Value As Single)
            Me.Height_A = Value
        End Set
    End Property

    ''' <summary>
    ''' The stored fields form the layout rectangle; DrawString wraps and aligns the text inside it
    ''' according to StrFormat.
    ''' </summary>
    Private Sub SetText()
        Dim Rect As RectangleF

        Rect.X = Me.Left_A
        Rect.Y = Me.Top_A
        Rect.Width = Me.Width_A
        Rect.Height = Me.Height_A

        Me.GraphicPaper.DrawString(Me.Text, Me.DrawFont, Me.DrawBrush, Rect, Me.StrFormat)
    End Sub

    Private Sub SetValue()
        Dim Rect As RectangleF

        Rect.X = Me.Left_A
        Rect.Y = Me.Top_A
        Rect.Width = Me.Width_A
        Rect.Height = Me.Height_A

        ' The number is drawn the same way as text, using its CStr form inside the cell rectangle.
        Me.GraphicPaper.DrawString(CStr(Me.Data), Me.DrawFont, Me.DrawBrush, Rect, Me.StrFormat)
    End Sub

    Public Sub Draw()
        ' Outlines the cell border with DrawPen, independently of any value that was drawn.
        Me.GraphicPaper.DrawRectangle(Me.DrawPen, Me.Left, Me.Top, Me.Width, Me.Height)
    End Sub
End Class
#End Region
End Namespace
