' Part of the report-preview user control. It turns the data array for the current ReportStyle_A
' into a page count and a list of page numbers, and for the trajectory styles it first splits each
' record's points into fixed-width display rows. It also applies printer settings and handles the
' zoom and page-navigation menu commands. InitialPagesAndCombox needs the data array for the
' chosen style to be assigned first; it sets PageTotal_A and PageCurNo_A, which the navigation
' handlers then pass to GoPage. The zoom commands read the percentage from cboZoom, change it,
' write it back and call Zoom with the same text, so the combo box and the drawn scale stay in
' step.
Imports System.String
Imports NorvoVel.EMLabInfo


Namespace LanviRioComponent
Partial Public Class ucDataReport
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Print-settings form whose MaxPage is set from the page count, but only in the
    ''' DigAmountReport branch of InitialPagesAndCombox.
    ''' </summary>
    Private frmPrintSet As frmBeforePrintSet
    ''' <summary>
    ''' This and the next six arrays each hold the rows for one report style. InitialPagesAndCombox
    ''' reads only the one that matches ReportStyle_A; if that array is Nothing, it disables the
    ''' page buttons and returns.
    ''' </summary>
    Public DigReportDatas As CDataType.TDigFillReport()
    Public FillReportDatas As CDataType.TDigFillReport()
    Public ConsAmountDatas As CDataType.TConsAmountReport()
    Public CountCheckDatas As CDataType.TCountCheckReport()
    Public ProChange1Datas As CDataType.TProChangeReport1()
    Public ProChange2Datas As CDataType.TProChangeReport2()
    Public ClearSurAmount As CDataType.TClearSurAmountReport()
    ''' <summary>
    ''' Per-peg trajectory records for PriTraDataReport1. InitialPagesAndCombox writes each record's
    ''' LineNum and expands the record into TraReport1PerLine.
    ''' </summary>
    Public AbXAbYTraDatas As CDataType.TTraDataReport()
    ''' <summary>
    ''' Display rows built from AbXAbYTraDatas, 7 points per side per row. This array and the next
    ''' two grow with ReDim Preserve and are paged at 13 rows per page.
    ''' </summary>
    Public TraReport1PerLine As CDataType.TTraDataReport()
    Public TraReport2PerLine As CDataType.TTraDataReport()
    Public TraReport3PerLine As CDataType.TTraDataReport()
    ''' <summary>
    ''' Source records for PriTraDataReport3, expanded into TraReport3PerLine.
    ''' </summary>
    Public AbXReYTraDatas As CDataType.TTraDataReport()
    ''' <summary>
    ''' Source records for PriTraDataReport2, expanded into TraReport2PerLine.
    ''' </summary>
    Public ReXReYTraDatas As CDataType.TTraDataReport()


    ''' <summary>
    ''' Computes PageTotal_A for ReportStyle_A, adds the page numbers 1 to PageTotal_A to cboPage
    ''' and selects page 1. For the three trajectory styles it first builds the per-line row arrays,
    ''' and the page count is based on those rows.
    ''' </summary>
    Public Sub InitialPagesAndCombox()
        Dim i As Integer = 0

        ' Any runtime error in this method is ignored and execution resumes at the next statement,
        ' so a failed step leaves later state as far as it got.
        On Error Resume Next

        Dim DataNum As Integer
        Dim j As Integer
        Dim JJ As Integer
        Dim k As Integer
        Dim KK As Integer
        Dim K1 As Integer
        Dim M As Integer
        Dim N As Integer
        Dim TraLineNum1, TraLineNum2 As Integer
        Dim S1, S2 As Integer
        Dim MM As Integer
        Dim DataStartPosion As Integer
        Dim PTemp As CDataType.TPoint

        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer
        Dim i4 As Integer
        Dim i5 As Integer
        Dim i6 As Integer
        Dim i7 As Integer
        Dim i8 As Integer
        Dim i9 As Integer
        Dim i10 As Integer
        ' Each branch handles one style. A Nothing data array disables all four page buttons and
        ' leaves the method before cboPage is filled or PageCurNo_A is set.
        Select Case ReportStyle_A
            Case CDataType.TReportStyle.DigAmountReport
                If DigReportDatas Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                ' UBound of an empty array is -1, so DataNum is 0 then and the Else branch gives
                ' one page.
                DataNum = UBound(DigReportDatas) + 1
                If DataNum > 1 Then
                    ' Ceiling of (DataNum - 1) / 23, built from Int and the fractional remainder.
                    ' 47 rows give 46/23 = 2 pages exactly; 48 rows give 47/23, about 2.04, so 3
                    ' pages; 2 rows give 1 page.
                    PageTotal_A = IIf(((DataNum - 1) / 23 - Int((DataNum - 1) / 23)) > 0, Int((DataNum - 1) / 23) + 1, Int((DataNum - 1) / 23))
                Else
                    PageTotal_A = 1
                End If
                i1 = 0
                For i1 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i1 + 1)
                Next i1
                ' Only this style passes the page total on to the print-settings form.
                frmPrintSet.MaxPage = PageTotal_A
            Case CDataType.TReportStyle.FillAmountReport
                If FillReportDatas Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                DataNum = UBound(FillReportDatas) + 1
                If DataNum > 1 Then
                    PageTotal_A = IIf(((DataNum - 1) / 23 - Int((DataNum - 1) / 23)) > 0, Int((DataNum - 1) / 23) + 1, Int((DataNum - 1) / 23))
                Else
                    PageTotal_A = 1
                End If
                i2 = 0
                For i2 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i2 + 1)
                Next i2

            Case CDataType.TReportStyle.ClearSurAmountReport
                If ClearSurAmount Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                DataNum = UBound(ClearSurAmount) + 1
                If DataNum > 1 Then
                    ' Same ceiling rule with 38 rows per page: 40 rows give 39/38, so 2 pages.
                    PageTotal_A = IIf(((DataNum - 1) / 38 - Int((DataNum - 1) / 38)) > 0, Int((DataNum - 1) / 38) + 1, Int((DataNum - 1) / 38))
                Else
                    PageTotal_A = 1
                End If
                i3 = 0
                For i3 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i3 + 1)
                Next i3

            Case CDataType.TReportStyle.ConsAmountReport
                If ConsAmountDatas Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                DataNum = UBound(ConsAmountDatas) + 1
                If DataNum > 1 Then
                    PageTotal_A = IIf(((DataNum - 1) / 23 - Int((DataNum - 1) / 23)) > 0, Int((DataNum - 1) / 23) + 1, Int((DataNum - 1) / 23))
                Else
                    PageTotal_A = 1
                End If
                i4 = 0
                For i4 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i4 + 1)
                Next i4

            Case CDataType.TReportStyle.CountCheckReport
                If CountCheckDatas Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                DataNum = UBound(CountCheckDatas) + 1
                If DataNum > 1 Then
                    PageTotal_A = IIf(((DataNum - 1) / 23 - Int((DataNum - 1) / 23)) > 0, Int((DataNum - 1) / 23) + 1, Int((DataNum - 1) / 23))
                Else
                    PageTotal_A = 1
                End If
                i5 = 0
                For i5 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i5 + 1)
                Next i5
            Case CDataType.TReportStyle.ProChangeReport1
                If ProChange1Datas Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                DataNum = UBound(ProChange1Datas) + 1
                If DataNum > 1 Then
                    ' Same ceiling rule with 22 rows per page.
                    PageTotal_A = IIf(((DataNum - 1) / 22 - Int((DataNum - 1) / 22)) > 0, Int((DataNum - 1) / 22) + 1, Int((DataNum - 1) / 22))
                Else
                    PageTotal_A = 1
                End If
                i6 = 0
                For i6 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i6 + 1)
                Next i6

            Case CDataType.TReportStyle.ProChangeReport2
                If ProChange2Datas Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                DataNum = UBound(ProChange2Datas) + 1
                ' Unlike the other table styles, this counts every row and has no one-page
                ' minimum. 25 rows give 1 page, 26 give 2, and an empty array gives 0 pages and no
                ' combo entries.
                PageTotal_A = IIf((DataNum / 25 - Int(DataNum / 25)) > 0, Int(DataNum / 25) + 1, Int(DataNum / 25))
                i7 = 0
                For i7 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i7 + 1)
                Next i7

            Case CDataType.TReportStyle.PriTraDataReport1
                If AbXAbYTraDatas Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                ' DataStartPosion is the index of the next free row in TraReport1PerLine; it
                ' advances by each record's row count.
                DataStartPosion = 0
                For j = 0 To UBound(AbXAbYTraDatas)
                    If AbXAbYTraDatas(j).LeftTraLine IsNot Nothing Then
                        TraLineNum1 = UBound(AbXAbYTraDatas(j).LeftTraLine) + 1
                    Else
                        TraLineNum1 = 0
                    End If
                    If AbXAbYTraDatas(j).RightTraLine IsNot Nothing Then
                        TraLineNum2 = UBound(AbXAbYTraDatas(j).RightTraLine) + 1
                    Else
                        TraLineNum2 = 0
                    End If
                    If TraLineNum1 = 0 Then
                        S1 = 1
                    Else
                        ' Rows needed for the left points at 7 per row, rounded up: 15 points give
                        ' 3 rows. A side with no points still reserves 1 row.
                        S1 = IIf(((TraLineNum1 / 7 - Int(TraLineNum1 / 7)) > 0), Int(TraLineNum1 / 7) + 1, Int(TraLineNum1 / 7))
                    End If
                    If TraLineNum2 = 0 Then
                        S2 = 1
                    Else
                        S2 = IIf(((TraLineNum2 / 7 - Int(TraLineNum2 / 7)) > 0), Int(TraLineNum2 / 7) + 1, Int(TraLineNum2 / 7))
                    End If
                    ' The record takes as many rows as its longer side needs, and that count is
                    ' written back to the source record as LineNum.
                    KK = IIf(S1 >= S2, S1, S2)
                    AbXAbYTraDatas(j).LineNum = KK
                    ' Grows the row array while keeping the rows from earlier records. Each new
                    ' row then starts with empty point arrays, so a side that needs fewer rows
                    ' leaves empty arrays rather than Nothing.
                    ReDim Preserve TraReport1PerLine(DataStartPosion + KK - 1)
                    For k = DataStartPosion To DataStartPosion + KK - 1
                        TraReport1PerLine(k).RightTraLine = New CDataType.TPoint(-1) {}
                        TraReport1PerLine(k).LeftTraLine = New CDataType.TPoint(-1) {}
                    Next
                    K1 = 0
                    ' Left points fill the record's rows from the bottom up: the lowest row gets
                    ' the first, partial chunk and each row above it gets 7. With 17 points, the
                    ' bottom row gets points 0-2, the middle row 3-9 and the top row 10-16. With 0
                    ' points, M is 0 and the single row gets an empty array.
                    For k = DataStartPosion + S1 - 1 To DataStartPosion Step -1
                        ' Peg number and middle peg go only on the record's first row; the other
                        ' rows get an empty string and Nothing. S1 is at least 1, so this loop
                        ' always reaches the first row and the first row is always labelled.
                        TraReport1PerLine(k).strPegNo = IIf(k = DataStartPosion, AbXAbYTraDatas(j).strPegNo, "")
                        TraReport1PerLine(k).MiddlePeg = IIf(k = DataStartPosion, AbXAbYTraDatas(j).MiddlePeg, Nothing)
                        ' M is the remainder of the point count on the bottom row: 7 when the
                        ' count divides evenly, and the whole count when it is 7 or fewer. Every
                        ' other row gets 7.
                        M = IIf(k = DataStartPosion + S1 - 1, IIf((TraLineNum1 > 7), IIf(((TraLineNum1 Mod 7) = 0), 7, TraLineNum1 Mod 7), TraLineNum1), 7)
                        ReDim TraReport1PerLine(k).LeftTraLine(M - 1)
                        For N = 0 To M - 1
                            TraReport1PerLine(k).LeftTraLine(N) = AbXAbYTraDatas(j).LeftTraLine(K1)
                            K1 = K1 + 1
                        Next N
                    Next k
                    K1 = 0
                    ' Right points fill rows top down and in order, and only the last row of the
                    ' right side gets the remainder. With 10 points, the first row gets 0-6 and
                    ' the second 7-9.
                    For k = DataStartPosion To DataStartPosion + S2 - 1
                        MM = IIf(k = DataStartPosion + S2 - 1, IIf((TraLineNum2 > 7), IIf(((TraLineNum2 Mod 7) = 0), 7, TraLineNum2 Mod 7), TraLineNum2), 7)
                        ReDim TraReport1PerLine(k).RightTraLine(MM - 1)
                        For N = 0 To MM - 1
                            TraReport1PerLine(k).RightTraLine(N) = AbXAbYTraDatas(j).RightTraLine(K1)
                            K1 = K1 + 1
                        Next N
                    Next k
                    DataStartPosion = DataStartPosion + KK
                Next j

                ' Total rows are paged at 13 per page, so 27 rows give 3 pages. With no records
                ' the row count stays 0 and one page is shown.
                If DataStartPosion = 0 Then
                    PageTotal_A = 1
                Else
                    PageTotal_A = IIf((DataStartPosion / 13 - Int(DataStartPosion / 13)) > 0, Int(DataStartPosion / 13) + 1, Int(DataStartPosion / 13))
                End If
                i8 = 0
                For i8 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i8 + 1)
                Next i8
            Case CDataType.TReportStyle.PriTraDataReport2
                If ReXReYTraDatas Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                ' Same expansion as the first trajectory style, but with 9 points per side per row
                ' and no middle peg; the rows go to TraReport2PerLine.
                DataStartPosion = 0
                For j = 0 To UBound(ReXReYTraDatas)
                    If ReXReYTraDatas(j).LeftTraLine IsNot Nothing Then
                        TraLineNum1 = UBound(ReXReYTraDatas(j).LeftTraLine) + 1
                    Else
                        TraLineNum1 = 0
                    End If
                    If ReXReYTraDatas(j).RightTraLine IsNot Nothing Then
                        TraLineNum2 = UBound(ReXReYTraDatas(j).RightTraLine) + 1
                    Else
                        TraLineNum2 = 0
                    End If
                    If TraLineNum1 = 0 Then
                        S1 = 1
                    Else
                        ' Left-side rows at 9 per row, rounded up: 20 points give 3 rows.
                        S1 = IIf(((TraLineNum1 / 9 - Int(TraLineNum1 / 9)) > 0), Int(TraLineNum1 / 9) + 1, Int(TraLineNum1 / 9))
                    End If
                    If TraLineNum2 = 0 Then
                        S2 = 1
                    Else
                        S2 = IIf(((TraLineNum2 / 9 - Int(TraLineNum2 / 9)) > 0), Int(TraLineNum2 / 9) + 1, Int(TraLineNum2 / 9))
                    End If
                    KK = IIf(S1 >= S2, S1, S2)
                    ReXReYTraDatas(j).LineNum = KK
                    ReDim Preserve TraReport2PerLine(DataStartPosion + KK - 1)
                    For k = DataStartPosion To DataStartPosion + KK - 1
                        TraReport2PerLine(k).RightTraLine = New CDataType.TPoint(-1) {}
                        TraReport2PerLine(k).LeftTraLine = New CDataType.TPoint(-1) {}
                    Next
                    K1 = 0
                    For k = DataStartPosion + S1 - 1 To DataStartPosion Step -1
                        TraReport2PerLine(k).strPegNo = IIf(k = DataStartPosion, ReXReYTraDatas(j).strPegNo, "")
                        ' The bottom row holds the remainder (9 when the count divides evenly) and
                        ' every other row holds 9. With 20 points, the bottom row gets points 0-1
                        ' and the two rows above get 9 each.
                        M = IIf(k = DataStartPosion + S1 - 1, IIf((TraLineNum1 > 9), IIf(((TraLineNum1 Mod 9) = 0), 9, (TraLineNum1 Mod 9)), TraLineNum1), 9)
                        ReDim TraReport2PerLine(k).LeftTraLine(M - 1)
                        For N = 0 To M - 1
                            TraReport2PerLine(k).LeftTraLine(N) = ReXReYTraDatas(j).LeftTraLine(K1)
                            K1 = K1 + 1
                        Next N
                    Next k
                    K1 = 0
                    For k = DataStartPosion To DataStartPosion + S2 - 1
                        ' Right side mirrors the left-side sizing, but filled top down, so with 20
                        ' points the last row holds points 18-19.
                        MM = IIf(k = DataStartPosion + S2 - 1, IIf((TraLineNum2 > 9), IIf(((TraLineNum2 Mod 9) = 0), 9, TraLineNum2 Mod 9), TraLineNum2), 9)
                        ReDim TraReport2PerLine(k).RightTraLine(MM - 1)
                        For N = 0 To MM - 1
                            TraReport2PerLine(k).RightTraLine(N) = ReXReYTraDatas(j).RightTraLine(K1)
                            K1 = K1 + 1
                        Next N
                    Next k
                    DataStartPosion = DataStartPosion + KK
                Next j

                If DataStartPosion = 0 Then
                    PageTotal_A = 1
                Else
                    PageTotal_A = IIf((DataStartPosion / 13 - Int(DataStartPosion / 13)) > 0, Int(DataStartPosion / 13) + 1, Int(DataStartPosion / 13))
                End If
                i9 = 0
                For i9 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i9 + 1)
                Next i9
            Case CDataType.TReportStyle.PriTraDataReport3
                If AbXReYTraDatas Is Nothing Then
                    btnFirstPage.Enabled = False
                    btnNext.Enabled = False
                    btnPre.Enabled = False
                    btnLastPage.Enabled = False
                    Exit Sub
                End If
                ' Same as the previous branch, with AbXReYTraDatas feeding TraReport3PerLine.
                DataStartPosion = 0
                For j = 0 To UBound(AbXReYTraDatas)
                    If AbXReYTraDatas(j).LeftTraLine IsNot Nothing Then
                        TraLineNum1 = UBound(AbXReYTraDatas(j).LeftTraLine) + 1
                    Else
                        TraLineNum1 = 0
                    End If
                    If AbXReYTraDatas(j).RightTraLine IsNot Nothing Then
                        TraLineNum2 = UBound(AbXReYTraDatas(j).RightTraLine) + 1
                    Else
                        TraLineNum2 = 0
                    End If
                    If TraLineNum1 = 0 Then
                        S1 = 1
                    Else
                        S1 = IIf(((TraLineNum1 / 9 - Int(TraLineNum1 / 9)) > 0), Int(TraLineNum1 / 9) + 1, Int(TraLineNum1 / 9))
                    End If
                    If TraLineNum2 = 0 Then
                        S2 = 1
                    Else
                        S2 = IIf(((TraLineNum2 / 9 - Int(TraLineNum2 / 9)) > 0), Int(TraLineNum2 / 9) + 1, Int(TraLineNum2 / 9))
                    End If
                    KK = IIf(S1 >= S2, S1, S2)
                    AbXReYTraDatas(j).LineNum = KK
                    ReDim Preserve TraReport3PerLine(DataStartPosion + KK - 1)
                    For k = DataStartPosion To DataStartPosion + KK - 1
                        TraReport3PerLine(k).RightTraLine = New CDataType.TPoint(-1) {}
                        TraReport3PerLine(k).LeftTraLine = New CDataType.TPoint(-1) {}
                    Next
                    K1 = 0
                    For k = DataStartPosion + S1 - 1 To DataStartPosion Step -1
                        TraReport3PerLine(k).strPegNo = IIf(k = DataStartPosion, AbXReYTraDatas(j).strPegNo, "")
                        M = IIf(k = DataStartPosion + S1 - 1, IIf((TraLineNum1 > 9), IIf(((TraLineNum1 Mod 9) = 0), 9, TraLineNum1 Mod 9), TraLineNum1), 9)
                        ReDim TraReport3PerLine(k).LeftTraLine(M - 1)
                        For N = 0 To M - 1
                            TraReport3PerLine(k).LeftTraLine(N) = AbXReYTraDatas(j).LeftTraLine(K1)
                            K1 = K1 + 1
                        Next N
                    Next k
                    K1 = 0
                    For k = DataStartPosion To DataStartPosion + S2 - 1
                        MM = IIf(k = DataStartPosion + S2 - 1, IIf((TraLineNum2 > 9), IIf(((TraLineNum2 Mod 9) = 0), 9, TraLineNum2 Mod 9), TraLineNum2), 9)
                        ReDim TraReport3PerLine(k).RightTraLine(MM - 1)
                        For N = 0 To MM - 1
                            TraReport3PerLine(k).RightTraLine(N) = AbXReYTraDatas(j).RightTraLine(K1)
                            K1 = K1 + 1
                        Next N
                    Next k
                    DataStartPosion = DataStartPosion + KK
                Next j

                If DataStartPosion = 0 Then
                    PageTotal_A = 1
                Else
                    PageTotal_A = IIf((DataStartPosion / 13 - Int(DataStartPosion / 13)) > 0, Int(DataStartPosion / 13) + 1, Int(DataStartPosion / 13))
                End If
                i10 = 0
                For i10 = 0 To PageTotal_A - 1
                    cboPage.Items.Add(i10 + 1)
                Next i10
        End Select
        ' Every branch that reaches this point shows the first page: it selects the first combo
        ' entry, disables the previous-page button and takes PageCurNo_A from the selection.
        cboPage.SelectedIndex = 0
        Me.btnPre.Enabled = False
        PageCurNo_A = cboPage.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' Repaints only the picPaper preview surface, not the whole control.
    ''' </summary>
    Public Overrides Sub Refresh()
        Me.picPaper.Refresh()
    End Sub

    ''' <summary>
    ''' Copies the printer name, copy count, paper size, orientation and margins from PrintingSet_A
    ''' into pdocDrawOutput. Paper size is written both to the printer's default page settings and
    ''' to the document's own default page settings. Nothing is printed here.
    ''' </summary>
    Public Sub SetPrinter()
        Me.pdocDrawOutput.PrinterSettings.PrinterName = PrintingSet_A.PrinterName
        With Me.pdocDrawOutput.DefaultPageSettings
            .PrinterSettings.Copies = PrintingSet_A.Copies
            .PrinterSettings.DefaultPageSettings.PaperSize = PrintingSet_A.PaperSize
            .PaperSize = PrintingSet_A.PaperSize
            .Landscape = PrintingSet_A.LandScape
            .Margins = PrintingSet_A.PaperMargins
        End With
    End Sub


    ''' <summary>
    ''' Raises the zoom by a tenth of its current value: 100% becomes 110% and 50% becomes 55%.
    ''' There is no upper limit, and errors are shown in a message box.
    ''' </summary>
    Private Sub mnuZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomOut.Click
        Try
            Dim Ratio As Single
            Ratio = GetZoomScale(Me.cboZoom.Text) * 100
            ' Formatting with "0" rounds to a whole percent; the resulting string is converted
            ' back to Single.
            Ratio = Format((Ratio + Ratio * 0.1), "0")
            Me.cboZoom.Text = Ratio.ToString & "%"
            Zoom(Ratio.ToString & "%")
        Catch ex As Exception
            MsgBox("ucDrawingOutput:munZoomOut_Click:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lowers the zoom by a tenth of its current value, rounded to a whole percent, and never below
    ''' 10%: 100 becomes 90, and 10 becomes 9, which is then raised back to 10.
    ''' </summary>
    Private Sub mnuZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomIn.Click
        Try
            Dim Ratio As Single
            Ratio = GetZoomScale(Me.cboZoom.Text) * 100
            Ratio = Format((Ratio - Ratio * 0.1), "0")
            If Ratio < 10 Then
                Ratio = 10
            End If
            Me.cboZoom.Text = Ratio.ToString & "%"
            Zoom(Ratio.ToString & "%")
        Catch ex As Exception
            MsgBox("ucDrawingOutput:munZoomOut_Click:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to whole-page mode by passing that mode's text to Zoom and showing the same text in
    ''' cboZoom.
    ''' </summary>
    Private Sub mnuZoomFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomFit.Click
        Try
            Zoom("整页")
            Me.cboZoom.Text = "整页"
        Catch ex As Exception
            MsgBox("ucDrawingOutput:munZoomOut_Click:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to page 1 and sets the previous and next menu items to match; the btn buttons are not
    ''' changed here.
    ''' </summary>
    Private Sub mnuFirstPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFirstPage.Click
        Try
            GoPage(1)
            Me.mnuPrePage.Enabled = False
            Me.mnuNextPage.Enabled = True
        Catch ex As Exception
            MsgBox("cuDrawingOutPut:mnuFistPage:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to page PageTotal_A, then disables next and enables previous.
    ''' </summary>
    Private Sub mnuLastPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLastPage.Click
        Try
            GoPage(PageTotal_A)
            Me.mnuNextPage.Enabled = False
            Me.mnuPrePage.Enabled = True
        Catch ex As Exception
            MsgBox("ucDrawingOutput:mnuLastPage:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Disables the previous item when the target page is 1, so it cannot be used to ask for page
    ''' 0. It then moves back one page and re-enables next, because a later page now exists.
    ''' </summary>
    Private Sub mnuPrePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrePage.Click
        Try
            If (PageCurNo_A - 1) = 1 Then
                Me.mnuPrePage.Enabled = False
            End If
            GoPage(PageCurNo_A - 1)
            If Me.mnuNextPage.Enabled = False Then
                Me.mnuNextPage.Enabled = True
            End If
        Catch ex As Exception
            MsgBox("ucDrawingOutput:mnuPrePage:" & ex.Message)
        End Try
    End Sub



End Class
End Namespace
