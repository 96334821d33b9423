' Builds one contract-quantity record for each peg from the peg array held by the base class and
' from each peg's construction lines, chosen by the index window LineBeginIndex to LineEndIndex.
' For each segment from peg i to peg i+1, it sums the fill and dig areas of the selected lines at
' both pegs and averages them. It then turns those averages into fill and dig volumes, using
' either average-area times distance or the prism routine, depending on the mode stored for peg i.
' SelectTraLine decides whether the peg's TraHeight is the earlier level and every selected line
' counts, or the first selected line is a baseline left out of the sums. Option Compare Text makes
' the mode comparison ignore case.
Option Compare Text

Imports System.Data.OleDb
Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
    ''' <summary>
    ''' 短原始、合同
    ''' </summary>
    Public Class CTableContract
        Inherits CTableBase

#Region "Field & Property"
        ''' <summary>
        ''' Both indexes default to -1, which fails the LineEndIndex &gt;= 0 test in InitList, so no
        ''' construction lines are selected until the window is set; an end below the begin has the
        ''' same effect.
        ''' </summary>
        Private lngLineBeginIndex_A As Integer = -1
        Public Property LineBeginIndex() As Integer
            Get
                Return lngLineBeginIndex_A
            End Get
            Set(ByVal Value As Integer)
                lngLineBeginIndex_A = Value
            End Set
        End Property
        Private lngLineEndIndex_A As Integer = -1
        Public Property LineEndIndex() As Integer
            Get
                Return lngLineEndIndex_A
            End Get
            Set(ByVal Value As Integer)
                lngLineEndIndex_A = Value
            End Set
        End Property
        ''' <summary>
        ''' When True, the peg's TraHeight is the earlier level and every selected line's areas are
        ''' summed. When False, the first selected line gives the earlier level and only the lines
        ''' after it are summed. The value is also the first argument to InitLines.
        ''' </summary>
        Private isSelectTraLine_A As Boolean = False
        Public Property SelectTraLine() As Boolean
            Get
                Return isSelectTraLine_A
            End Get
            Set(ByVal Value As Boolean)
                isSelectTraLine_A = Value
            End Set
        End Property
        ''' <summary>
        ''' When True, InitAllConsLinesByDate is called for each peg just before its lines are
        ''' picked, and the window indexes are tested after that call.
        ''' </summary>
        Private isSortLineByDate_A As Boolean = False
        Public Property SortLineByDate() As Boolean
            Get
                Return isSortLineByDate_A
            End Get
            Set(ByVal Value As Boolean)
                isSortLineByDate_A = Value
            End Set
        End Property
        '---------------------------------
        '公开数组
        Private objContractRecordList_A() As CContractRecord
        ''' <summary>
        ''' Output of InitList, one record per peg in peg order; each call builds a fresh array.
        ''' </summary>
        Public Property ContractRecordList() As CContractRecord()
            Get
                Return objContractRecordList_A
            End Get
            Set(ByVal Value As CContractRecord())
                objContractRecordList_A = Value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Walks the pegs pairwise. Record i gets peg i's heights and areas plus the distance,
        ''' averages and volumes of the segment to peg i+1. A single peg gets heights and areas
        ''' only.
        ''' </summary>
        Public Sub InitList()
            ' Errors are skipped statement by statement, so a failure inside one peg leaves that
            ' record partly filled and the loop continues.
            On Error Resume Next
            If mobjTotalPegs Is Nothing Then
                Exit Sub
            End If
            Dim i, j, lngTotalNumber As Integer
            Dim dblEndPegNowMeasureFill, dblEndPegNowMeasureDig As Double
            Dim dblBeginPegNowMeasureFill, dblBeginPegNowMeasureDig As Double
            Dim dblAverageMeasureFill, dblAverageMeasureDig As Double
            Dim dblProjectMeasureFill, dblProjectMeasureDig As Double
            ' Highest index, so 0 means exactly one peg and no segment.
            lngTotalNumber = mobjTotalPegs.GetUpperBound(0)
            ReDim objContractRecordList_A(lngTotalNumber)
            Dim objConsBeginLine As CConstructLine() = Nothing
            Dim objConsEndLine As CConstructLine() = Nothing
            For i = 0 To lngTotalNumber
                objContractRecordList_A(i) = New CContractRecord
            Next
            ' Called before any ConsLines are read, with SelectTraLine passed through.
            Call InitLines(SelectTraLine, True, True)
            If lngTotalNumber = 0 Then
                objConsEndLine = Nothing
                If SortLineByDate = True Then
                    InitAllConsLinesByDate(mobjTotalPegs(0), LineBeginIndex, LineEndIndex, SelectTraLine)
                End If
                ' The window is used only when the end index is non-negative and not below the
                ' begin index; otherwise objConsEndLine stays Nothing and the no-lines branch
                ' runs.
                If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                    Dim iCons As Integer = LineEndIndex - LineBeginIndex
                    ReDim objConsEndLine(iCons)
                    ' The array returned by GetConsLines replaces the one just sized, so its
                    ' length comes from that call.
                    objConsEndLine = GetConsLines(mobjTotalPegs(0).ConsLines, LineBeginIndex, LineEndIndex)
                End If
                objContractRecordList_A(0).PegNo = mobjTotalPegs(0).PegNo
                objContractRecordList_A(0).DesignHeight = mobjTotalPegs(0).DesHeight
                If Not objConsEndLine Is Nothing Then
                    If SelectTraLine = True Then
                        objContractRecordList_A(0).PreMeasure = mobjTotalPegs(0).TraHeight
                        ' In both branches NowMeasure is the last selected line's height; only the
                        ' source of PreMeasure differs.
                        objContractRecordList_A(0).NowMeasure = objConsEndLine(UBound(objConsEndLine)).ConsHeight
                    Else
                        objContractRecordList_A(0).PreMeasure = objConsEndLine(0).ConsHeight
                        objContractRecordList_A(0).NowMeasure = objConsEndLine(UBound(objConsEndLine)).ConsHeight
                    End If
                    Dim dblNowMeasureFill As Double = 0

                    If SelectTraLine = True Then
                        For j = 0 To UBound(objConsEndLine)
                            dblNowMeasureFill = dblNowMeasureFill + objConsEndLine(j).FillArea
                        Next j
                        objContractRecordList_A(0).NowMeasureAreaFill = dblNowMeasureFill
                    Else
                        ' Without a traverse line, the first selected line is the baseline and
                        ' only later lines are summed. Example: three lines with fill 0, 5 and 7
                        ' give 12; a single line leaves nothing to sum, so the area is 0.
                        If UBound(objConsEndLine) >= 1 Then
                            For j = 1 To UBound(objConsEndLine)
                                dblNowMeasureFill = dblNowMeasureFill + objConsEndLine(j).FillArea
                            Next j
                            objContractRecordList_A(0).NowMeasureAreaFill = dblNowMeasureFill
                        Else
                            objContractRecordList_A(0).NowMeasureAreaFill = 0
                        End If
                    End If
                    Dim dblNowMeasureDig As Double = 0

                    If SelectTraLine = True Then
                        For j = 0 To UBound(objConsEndLine)
                            dblNowMeasureDig = dblNowMeasureDig + objConsEndLine(j).DigArea
                        Next j
                        objContractRecordList_A(0).NowMeasureAreaDig = dblNowMeasureDig
                    Else
                        If UBound(objConsEndLine) >= 1 Then
                            For j = 1 To UBound(objConsEndLine)
                                dblNowMeasureDig = dblNowMeasureDig + objConsEndLine(j).DigArea
                            Next j
                            objContractRecordList_A(0).NowMeasureAreaDig = dblNowMeasureDig
                        Else
                            objContractRecordList_A(0).NowMeasureAreaDig = 0
                        End If
                    End If
                Else
                    ' With no selected lines, both levels fall back to TraHeight, or to NaN when
                    ' traverse lines are off, and both areas are 0.
                    If SelectTraLine = True Then
                        objContractRecordList_A(0).PreMeasure = mobjTotalPegs(0).TraHeight
                        objContractRecordList_A(0).NowMeasure = mobjTotalPegs(0).TraHeight
                    Else
                        objContractRecordList_A(0).PreMeasure = System.Double.NaN
                        objContractRecordList_A(0).NowMeasure = System.Double.NaN
                    End If
                    objContractRecordList_A(0).NowMeasureAreaFill = 0
                    objContractRecordList_A(0).NowMeasureAreaDig = 0
                End If
            Else
                For i = 0 To lngTotalNumber - 1
                    objConsEndLine = Nothing
                    If SortLineByDate = True Then
                        InitAllConsLinesByDate(mobjTotalPegs(i), LineBeginIndex, LineEndIndex, SelectTraLine)
                    End If
                    If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                        Dim iCons As Integer = LineEndIndex - LineBeginIndex
                        ReDim objConsEndLine(iCons)
                        objConsEndLine = GetConsLines(mobjTotalPegs(i).ConsLines, LineBeginIndex, LineEndIndex)
                    End If
                    objContractRecordList_A(i).PegNo = mobjTotalPegs(i).PegNo
                    objContractRecordList_A(i).DesignHeight = mobjTotalPegs(i).DesHeight
                    ' Segment length by mileage to the next peg; the volume formulas below read it
                    ' back through the rounding getter.
                    objContractRecordList_A(i).Distance = mobjTotalPegs(i + 1).Mileage - mobjTotalPegs(i).Mileage

                    Dim m As Integer
                    If Not objConsEndLine Is Nothing Then
                        If SelectTraLine = True Then
                            objContractRecordList_A(i).PreMeasure = mobjTotalPegs(i).TraHeight
                            objContractRecordList_A(i).NowMeasure = objConsEndLine(UBound(objConsEndLine)).ConsHeight

                        Else
                            objContractRecordList_A(i).PreMeasure = objConsEndLine(0).ConsHeight
                            objContractRecordList_A(i).NowMeasure = objConsEndLine(UBound(objConsEndLine)).ConsHeight
                        End If
                        Dim dblNowMeasureFill As Double = 0
                        If SelectTraLine = True Then
                            For m = 0 To UBound(objConsEndLine)
                                dblNowMeasureFill = dblNowMeasureFill + objConsEndLine(m).FillArea
                            Next m
                            objContractRecordList_A(i).NowMeasureAreaFill = dblNowMeasureFill
                            dblEndPegNowMeasureFill = dblNowMeasureFill
                        Else
                            ' With only one selected line and traverse lines off, that line is the
                            ' baseline, so NaN is stored and turned into 0 below.
                            If UBound(objConsEndLine) >= 1 Then
                                For m = 1 To UBound(objConsEndLine)
                                    dblNowMeasureFill = dblNowMeasureFill + objConsEndLine(m).FillArea
                                Next m
                                objContractRecordList_A(i).NowMeasureAreaFill = dblNowMeasureFill
                                dblEndPegNowMeasureFill = dblNowMeasureFill

                            Else
                                objContractRecordList_A(i).NowMeasureAreaFill = System.Double.NaN
                                dblEndPegNowMeasureFill = System.Double.NaN
                            End If
                        End If
                        Dim dblNowMeasureDig As Double = 0
                        If SelectTraLine = True Then
                            For m = 0 To UBound(objConsEndLine)
                                dblNowMeasureDig = dblNowMeasureDig + objConsEndLine(m).DigArea
                            Next m
                            objContractRecordList_A(i).NowMeasureAreaDig = dblNowMeasureDig
                            dblEndPegNowMeasureDig = dblNowMeasureDig
                        Else
                            If UBound(objConsEndLine) >= 1 Then
                                For m = 1 To UBound(objConsEndLine)
                                    dblNowMeasureDig = dblNowMeasureDig + objConsEndLine(m).DigArea
                                Next m
                                objContractRecordList_A(i).NowMeasureAreaDig = dblNowMeasureDig
                                dblEndPegNowMeasureDig = dblNowMeasureDig

                            Else
                                objContractRecordList_A(i).NowMeasureAreaDig = System.Double.NaN
                                dblEndPegNowMeasureDig = System.Double.NaN
                            End If
                        End If
                    Else
                        If SelectTraLine = True Then
                            objContractRecordList_A(i).PreMeasure = mobjTotalPegs(i).TraHeight
                            objContractRecordList_A(i).NowMeasure = mobjTotalPegs(i).TraHeight
                        Else
                            objContractRecordList_A(i).PreMeasure = System.Double.NaN
                            objContractRecordList_A(i).NowMeasure = System.Double.NaN
                        End If
                        objContractRecordList_A(i).NowMeasureAreaFill = System.Double.NaN
                        objContractRecordList_A(i).NowMeasureAreaDig = System.Double.NaN
                    End If
                    ' A NaN area, from a lone baseline line or from no selected lines, becomes 0
                    ' both in the record and in the local that feeds the average, so one empty
                    ' side does not make the whole segment NaN.
                    If objContractRecordList_A(i).NowMeasureAreaFill.Equals(System.Double.NaN) Then
                        objContractRecordList_A(i).NowMeasureAreaFill = 0
                        dblEndPegNowMeasureFill = 0
                    End If
                    If objContractRecordList_A(i).NowMeasureAreaDig.Equals(System.Double.NaN) Then
                        objContractRecordList_A(i).NowMeasureAreaDig = 0
                        dblEndPegNowMeasureDig = 0
                    End If
                    ' The same selection is repeated for peg i+1; its sums go to record i+1 and to
                    ' the Begin locals, which form the other end of the segment.
                    objConsBeginLine = Nothing
                    If SortLineByDate = True Then
                        InitAllConsLinesByDate(mobjTotalPegs(i + 1), LineBeginIndex, LineEndIndex, SelectTraLine)
                    End If
                    If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                        Dim iCons As Integer = LineEndIndex - LineBeginIndex
                        ReDim objConsBeginLine(iCons)
                        objConsBeginLine = GetConsLines(mobjTotalPegs(i + 1).ConsLines, LineBeginIndex, LineEndIndex)
                    End If
                    If Not objConsBeginLine Is Nothing Then
                        Dim dblNextMeasureFill As Double = 0
                        If SelectTraLine = True Then
                            For m = 0 To UBound(objConsBeginLine)
                                dblNextMeasureFill = dblNextMeasureFill + objConsBeginLine(m).FillArea
                            Next m
                            ' These writes to record i+1 are recomputed on the next pass, when
                            ' that peg becomes the left-hand one; for the last peg they are the
                            ' only area values it receives.
                            objContractRecordList_A(i + 1).NowMeasureAreaFill = dblNextMeasureFill
                            dblBeginPegNowMeasureFill = dblNextMeasureFill
                        Else
                            If UBound(objConsBeginLine) >= 1 Then
                                For m = 1 To UBound(objConsBeginLine)
                                    dblNextMeasureFill = dblNextMeasureFill + objConsBeginLine(m).FillArea
                                Next m
                                objContractRecordList_A(i + 1).NowMeasureAreaFill = dblNextMeasureFill
                                dblBeginPegNowMeasureFill = dblNextMeasureFill
                            Else
                                objContractRecordList_A(i + 1).NowMeasureAreaFill = System.Double.NaN
                                dblBeginPegNowMeasureFill = System.Double.NaN
                            End If
                        End If

                        Dim dblNextMeasureDig As Double = 0
                        If SelectTraLine = True Then
                            For m = 0 To UBound(objConsBeginLine)
                                dblNextMeasureDig = dblNextMeasureDig + objConsBeginLine(m).DigArea
                            Next m
                            objContractRecordList_A(i + 1).NowMeasureAreaDig = dblNextMeasureDig
                            dblBeginPegNowMeasureDig = dblNextMeasureDig
                        Else
                            If UBound(objConsBeginLine) >= 1 Then
                                For m = 1 To UBound(objConsBeginLine)
                                    dblNextMeasureDig = dblNextMeasureDig + objConsBeginLine(m).DigArea
                                Next m
                                objContractRecordList_A(i + 1).NowMeasureAreaDig = dblNextMeasureDig
                                dblBeginPegNowMeasureDig = dblNextMeasureDig
                            Else
                                objContractRecordList_A(i + 1).NowMeasureAreaDig = System.Double.NaN
                                dblBeginPegNowMeasureDig = System.Double.NaN
                            End If
                        End If
                    Else
                        objContractRecordList_A(i + 1).NowMeasureAreaFill = System.Double.NaN
                        objContractRecordList_A(i + 1).NowMeasureAreaDig = System.Double.NaN
                    End If

                    If objContractRecordList_A(i + 1).NowMeasureAreaFill.Equals(System.Double.NaN) Then
                        objContractRecordList_A(i + 1).NowMeasureAreaFill = 0
                        dblBeginPegNowMeasureFill = 0
                    End If
                    If objContractRecordList_A(i + 1).NowMeasureAreaDig.Equals(System.Double.NaN) Then
                        objContractRecordList_A(i + 1).NowMeasureAreaDig = 0
                        dblBeginPegNowMeasureDig = 0
                    End If
                    ' Average end area of the segment; example: fill 12 at peg i and 8 at peg i+1
                    ' give AveAreaFill 10.
                    objContractRecordList_A(i).AveAreaFill = (dblEndPegNowMeasureFill + _
                                                              dblBeginPegNowMeasureFill) / 2
                    dblAverageMeasureFill = (dblEndPegNowMeasureFill + _
                                                              dblBeginPegNowMeasureFill) / 2
                    objContractRecordList_A(i).AveAreaDig = (dblEndPegNowMeasureDig + _
                                                           dblBeginPegNowMeasureDig) / 2
                    dblAverageMeasureDig = (dblEndPegNowMeasureDig + _
                                                           dblBeginPegNowMeasureDig) / 2
                    ' Volumes are computed only when the next peg has Bed set; otherwise the
                    ' segment's fill, dig and total are 0.
                    If mobjTotalPegs(i + 1).Bed = True Then
                        ' The mode is looked up by peg i's id and compared as text with the enum
                        ' member names; under Option Compare Text the match ignores case.
                        Select Case LoadCalcMode(mobjTotalPegs(i).PegID)
                            Case TCalcMode.Average.ToString()
                                ' Example: average fill 10 and Distance 20 give ProjectFill 200.
                                objContractRecordList_A(i).ProjectFill = dblAverageMeasureFill * _
                                                                         objContractRecordList_A(i).Distance
                                dblProjectMeasureFill = dblAverageMeasureFill * _
                                                                         objContractRecordList_A(i).Distance
                                objContractRecordList_A(i).ProjectDig = dblAverageMeasureDig * _
                                                                        objContractRecordList_A(i).Distance
                                dblProjectMeasureDig = dblAverageMeasureDig * _
                                                                        objContractRecordList_A(i).Distance

                            Case TCalcMode.Prism.ToString()
                                ' Prism mode passes both end areas and the distance to
                                ' CLineCalControl instead of using the average.
                                objContractRecordList_A(i).ProjectFill = CLineCalControl.CalCubageByPrism( _
                                                                        dblEndPegNowMeasureFill, _
                                                                        dblBeginPegNowMeasureFill, _
                                                                        objContractRecordList_A(i).Distance)
                                dblProjectMeasureFill = objContractRecordList_A(i).ProjectFill
                                objContractRecordList_A(i).ProjectDig = CLineCalControl.CalCubageByPrism( _
                                                                        dblEndPegNowMeasureDig, _
                                                                        dblBeginPegNowMeasureDig, _
                                                                        objContractRecordList_A(i).Distance)
                                dblProjectMeasureDig = objContractRecordList_A(i).ProjectDig
                        End Select
                        ' TotalMeasure is the sum of the locals set in the chosen mode branch; in
                        ' Average mode they are unrounded, in Prism mode they are the rounded
                        ' record values.
                        objContractRecordList_A(i).TotalMeasure = dblProjectMeasureFill + dblProjectMeasureDig
                    Else
                        objContractRecordList_A(i).ProjectFill = 0
                        objContractRecordList_A(i).ProjectDig = 0
                        objContractRecordList_A(i).TotalMeasure = 0
                    End If
                Next i
                ' The last peg has no next peg, so after the loop only its number, design height
                ' and levels are set; its distance, averages and volumes stay 0.
                objConsEndLine = Nothing
                If SortLineByDate = True Then
                    InitAllConsLinesByDate(mobjTotalPegs(lngTotalNumber), LineBeginIndex, LineEndIndex, SelectTraLine)
                End If
                If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                    Dim iCons As Integer = LineEndIndex - LineBeginIndex
                    ReDim objConsEndLine(iCons)
                    objConsEndLine = GetConsLines(mobjTotalPegs(lngTotalNumber).ConsLines, LineBeginIndex, LineEndIndex)
                End If
                objContractRecordList_A(lngTotalNumber).PegNo = mobjTotalPegs(lngTotalNumber).PegNo
                objContractRecordList_A(lngTotalNumber).DesignHeight = mobjTotalPegs(lngTotalNumber).DesHeight
                If Not objConsEndLine Is Nothing Then
                    If SelectTraLine = True Then
                        objContractRecordList_A(lngTotalNumber).PreMeasure = mobjTotalPegs(lngTotalNumber).TraHeight
                        objContractRecordList_A(lngTotalNumber).NowMeasure = objConsEndLine(UBound(objConsEndLine)).ConsHeight

                    Else
                        objContractRecordList_A(lngTotalNumber).PreMeasure = objConsEndLine(0).ConsHeight
                        objContractRecordList_A(lngTotalNumber).NowMeasure = objConsEndLine(UBound(objConsEndLine)).ConsHeight
                    End If
                Else
                    If SelectTraLine = True Then
                        objContractRecordList_A(lngTotalNumber).PreMeasure = mobjTotalPegs(lngTotalNumber).TraHeight
                        objContractRecordList_A(lngTotalNumber).NowMeasure = mobjTotalPegs(lngTotalNumber).TraHeight
                    Else
                        objContractRecordList_A(lngTotalNumber).PreMeasure = System.Double.NaN
                        objContractRecordList_A(lngTotalNumber).NowMeasure = System.Double.NaN
                    End If
                End If
            End If
        End Sub
    End Class

    ''' <summary>
    ''' 合同数量表记录信息
    ''' </summary>
    Public Class CContractRecord
#Region "Field & Property"
        Private strPegNo_A As String
        Public Property PegNo() As String
            Get
                Return strPegNo_A
            End Get
            Set(ByVal Value As String)
                strPegNo_A = Value
            End Set
        End Property
        '设计标高
        Private dblDesignHeight_A As Double
        ''' <summary>
        ''' Getters format the stored value and convert it back to Double, so reads are rounded:
        ''' DesignHeight to three decimals (12.3456 reads as 12.346) and every other property to
        ''' two.
        ''' </summary>
        Public Property DesignHeight() As Double
            Set(ByVal Value As Double)
                dblDesignHeight_A = Value
            End Set
            Get
                Return Format(dblDesignHeight_A, "0.000")
            End Get
        End Property
        '前期数量
        Private dblPreMeasure_A As Double
        Public Property PreMeasure() As Double
            Set(ByVal Value As Double)
                dblPreMeasure_A = Value
            End Set
            Get
                Return Format(dblPreMeasure_A, "0.00")
            End Get
        End Property
        '本期数量
        Private dblNowMeasure_A As Double
        Public Property NowMeasure() As Double
            Set(ByVal Value As Double)
                dblNowMeasure_A = Value
            End Set
            Get
                Return Format(dblNowMeasure_A, "0.00")
            End Get
        End Property
        Private dblNowMeasureAreaFill_A As Double
        Public Property NowMeasureAreaFill() As Double
            Set(ByVal Value As Double)
                dblNowMeasureAreaFill_A = Value
            End Set
            Get
                Return Format(dblNowMeasureAreaFill_A, "0.00")
            End Get
        End Property
        Private dblNowMeasureAreaDig_A As Double
        Public Property NowMeasureAreaDig() As Double
            Set(ByVal Value As Double)
                dblNowMeasureAreaDig_A = Value
            End Set
            Get
                Return Format(dblNowMeasureAreaDig_A, "0.00")
            End Get
        End Property
        '下一点距离
        Private dblDistance_A As Double
        Public Property Distance() As Double
            Set(ByVal Value As Double)
                dblDistance_A = Value
            End Set
            Get
                Return Format(dblDistance_A, "0.00")
            End Get
        End Property
        '填方平均面积
        Private dblAveAreaFill_A As Double
        Public Property AveAreaFill() As Double
            Set(ByVal Value As Double)
                dblAveAreaFill_A = Value
            End Set
            Get
                Return Format(dblAveAreaFill_A, "0.00")
            End Get
        End Property
        '挖方平均面积
        Private dblAveAreaDig_A As Double
        Public Property AveAreaDig() As Double
            Set(ByVal Value As Double)
                dblAveAreaDig_A = Value
            End Set
            Get
                Return Format(dblAveAreaDig_A, "0.00")
            End Get
        End Property
        '合计数量小计
        Private dblTotalMeasure_A As Double
        Public Property TotalMeasure() As Double
            Set(ByVal Value As Double)
                dblTotalMeasure_A = Value
            End Set
            Get
                Return Format(dblTotalMeasure_A, "0.00")
            End Get
        End Property
        '填方数量
        Private dblProjectFill_A As Double
        Public Property ProjectFill() As Double
            Set(ByVal Value As Double)
                dblProjectFill_A = Value
            End Set
            Get
                Return Format(dblProjectFill_A, "0.00")
            End Get
        End Property
        '挖方数量
        Private dblProjectDig_A As Double
        Public Property ProjectDig() As Double
            Set(ByVal Value As Double)
                dblProjectDig_A = Value
            End Set
            Get
                Return Format(dblProjectDig_A, "0.00")
            End Get
        End Property
#End Region
    End Class
End Namespace
