' Builds per-peg rows for a dig table. InitList walks the inherited peg array mobjTotalPegs and
' fills DigRecordList with one CDigRecord per peg, at the same index. Four properties steer that
' walk and must be set before it runs: LineBeginIndex and LineEndIndex choose the window of
' construction lines read from each peg, SelectTraLine chooses the starting level, and
' SortLineByDate runs InitAllConsLinesByDate on each peg before its lines are read. Each record
' except the last also holds figures for the stretch up to the next peg: distance, design volume,
' accumulated volume and four typed volumes. CDigRecord stores full values but returns them
' rounded. Option Compare Text makes the calc-mode string matches in InitList case-insensitive.
Option Compare Text
Imports LanviRio.Common.modCommon
Imports LanviRio.Entity
Imports System.Windows.Forms
Imports LanviRio.Presenter

Namespace ControlCls
Partial Public Class CTableDig
    Inherits CTableBase
    ''' <summary>
    ''' First index of the construction line window passed to GetConsLines; -1 until a caller sets
    ''' it.
    ''' </summary>
    Private lngLineBeginIndex_A As Integer = -1
    ''' <summary>
    ''' Last index of the window. While it is -1 or below LineBeginIndex, no window lines are
    ''' picked, so every peg falls back to TraHeight or NaN levels with zero area. It also caps the
    ''' accumulated area sums, whose last index read is LineEndIndex - 1.
    ''' </summary>
    Private lngLineEndIndex_A As Integer = -1
    ''' <summary>
    ''' When True, the peg's TraHeight is the starting level and every window line counts toward
    ''' areas and typed volumes. When False, the first window line is the starting level and only
    ''' lines from index 1 on are summed.
    ''' </summary>
    Private isSelectTraLine_A As Boolean = False
    ''' <summary>
    ''' When True, InitList calls InitAllConsLinesByDate on a peg, passing the window bounds and
    ''' SelectTraLine, before it reads that peg's lines.
    ''' </summary>
    Private isSortLineByDate_A As Boolean = False
    ''' <summary>
    ''' Output of InitList: one record per peg, aligned by index with mobjTotalPegs, and replaced as
    ''' a whole on each call.
    ''' </summary>
    Private objDigRecordList_A() As CDigRecord

    Public Property LineBeginIndex() As Integer
        Get
            Return lngLineBeginIndex_A
        End Get
        Set(ByVal Value As Integer)
            lngLineBeginIndex_A = Value
        End Set
    End Property
    Public Property LineEndIndex() As Integer
        Get
            Return lngLineEndIndex_A
        End Get
        Set(ByVal Value As Integer)
            lngLineEndIndex_A = Value
        End Set
    End Property
    Public Property SelectTraLine() As Boolean
        Get
            Return isSelectTraLine_A
        End Get
        Set(ByVal Value As Boolean)
            isSelectTraLine_A = Value
        End Set
    End Property
    Public Property SortLineByDate() As Boolean
        Get
            Return isSortLineByDate_A
        End Get
        Set(ByVal Value As Boolean)
            isSortLineByDate_A = Value
        End Set
    End Property
    ''' <summary>
    ''' Hands out the array itself, so callers reach the same record objects that InitList fills.
    ''' </summary>
    Public Property DigRecordList() As CDigRecord()
        Get
            Return objDigRecordList_A
        End Get
        Set(ByVal Value As CDigRecord())
            objDigRecordList_A = Value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds DigRecordList in three parts. A lone peg gets only its levels and area. With
    ''' several pegs, the loop fills each peg but the last with its own levels plus the figures for
    ''' the stretch to the next peg. The last peg is then handled like a lone one. The stretch
    ''' fields it never writes keep the 0 left by New, so the last record's Distance, DesignMeasure,
    ''' AddUpMeasure, types and total stay 0.
    ''' </summary>
    Public Sub InitList()
        ' Summed dig area of the next peg's lines. Paired with sglNowArea for the current peg, it
        ' feeds AddUpMeasure.
        Dim sglAddUpArea As Double
        Dim sglNowArea As Double
        ' Design area of the next peg; sglDesignArea2 holds the current peg's. Together they feed
        ' DesignMeasure.
        Dim sglDesignArea1 As Double
        Dim sglDesignArea2 As Double
        Dim intIndex As Integer
        Dim intIndex2 As Integer
        Dim intIndex_d As Integer
        Dim intMAXIndex_d As Integer
        Dim intMAXIndex As Integer
        ' colConsLines holds the windowed lines of whichever peg is being read. colAllConsLines
        ' holds the lines from GetAllConsLines used for the accumulated areas.
        Dim colConsLines() As CConstructLine = Nothing
        Dim colAllConsLines() As CConstructLine = Nothing
        Dim objConsLine As New Entity.CConstructLine
        ' Running sum of window DigArea that becomes NowMeasureArea.
        Dim sglLineType1 As Double

        ' Running sums of the four DigTypeNCubage values across the next peg's window lines.
        Dim sglLineBType1 As Double
        Dim sglLineBType2 As Double
        Dim sglLineBType3 As Double
        Dim sglLineBType4 As Double

        ' A statement that raises stops the build with a message; records not reached yet stay
        ' as New left them.
        On Error GoTo InitListError
        ' With no peg array loaded, DigRecordList is left exactly as it was.
        If mobjTotalPegs Is Nothing Then Exit Sub
        ' For an empty peg array UBound is -1, so no records are created and neither branch below
        ' runs.
        intMAXIndex = UBound(mobjTotalPegs)

        ' Sized one-to-one with the pegs; any earlier list is dropped.
        ReDim objDigRecordList_A(0 To intMAXIndex)
        For intIndex = 0 To intMAXIndex
            objDigRecordList_A(intIndex) = New CDigRecord
        Next

        ' Runs once, before any peg's lines are read, using the current SelectTraLine.
        InitLines(SelectTraLine, True, True)

        ' A single peg has no neighbour, so only its levels and area are filled.
        If intMAXIndex = 0 Then
            colConsLines = Nothing
            If SortLineByDate Then
                InitAllConsLinesByDate(mobjTotalPegs(0), LineBeginIndex, LineEndIndex, SelectTraLine)
            End If
            ' A window exists only when LineEndIndex is at least 0 and not below LineBeginIndex.
            ' For example, begin 1 and end 3 reads lines through GetConsLines, while end -1 leaves
            ' colConsLines as Nothing and takes the fallback branch.
            If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                intMAXIndex_d = LineEndIndex - LineBeginIndex
                ReDim colConsLines(0 To intMAXIndex_d)
                colConsLines = GetConsLines(mobjTotalPegs(0).ConsLines, LineBeginIndex, LineEndIndex)
            End If

            DigRecordList(0).PegNo = mobjTotalPegs(0).PegNo
            DigRecordList(0).DesignHeight = mobjTotalPegs(0).DesHeight
            If Not colConsLines Is Nothing Then
                ' With SelectTraLine, the levels run from the peg's TraHeight to the last window
                ' line; without it, from the first window line to the last. For example, window
                ' heights 10.2, 9.8 and 9.5 give PreMeasure 10.2 and NowMeasure 9.5.
                If SelectTraLine Then
                    DigRecordList(0).PreMeasure = mobjTotalPegs(0).TraHeight
                    DigRecordList(0).NowMeasure = colConsLines(UBound(colConsLines)).ConsHeight
                Else
                    DigRecordList(0).PreMeasure = colConsLines(0).ConsHeight
                    DigRecordList(0).NowMeasure = colConsLines(UBound(colConsLines)).ConsHeight
                End If
                ' For example, window DigArea values 2, 3 and 4 sum to 9 with SelectTraLine.
                ' Without it they sum to 7, because the first line is the baseline, and a one-line
                ' window gives 0.
                sglLineType1 = 0
                If SelectTraLine Then
                    For intIndex_d = 0 To UBound(colConsLines)
                        sglLineType1 = sglLineType1 + colConsLines(intIndex_d).DigArea
                    Next
                    DigRecordList(0).NowMeasureArea = sglLineType1
                Else
                    If UBound(colConsLines) >= 1 Then
                        For intIndex_d = 1 To UBound(colConsLines)
                            sglLineType1 = sglLineType1 + colConsLines(intIndex_d).DigArea
                        Next
                        DigRecordList(0).NowMeasureArea = sglLineType1
                    Else
                        DigRecordList(0).NowMeasureArea = 0
                    End If
                End If
            Else
                ' Without window lines, SelectTraLine makes both levels TraHeight, meaning no
                ' change. Otherwise both are NaN, and the area is 0 either way.
                If SelectTraLine Then
                    DigRecordList(0).PreMeasure = mobjTotalPegs(0).TraHeight
                    DigRecordList(0).NowMeasure = mobjTotalPegs(0).TraHeight
                Else
                    DigRecordList(0).PreMeasure = System.Double.NaN
                    DigRecordList(0).NowMeasure = System.Double.NaN
                End If
                DigRecordList(0).NowMeasureArea = 0
            End If

        ElseIf intMAXIndex > 0 Then

            ' Stops one short of the last peg because every step also reads peg intIndex + 1.
            For intIndex = 0 To intMAXIndex - 1

                colConsLines = Nothing
                If SortLineByDate Then
                    InitAllConsLinesByDate(mobjTotalPegs(intIndex), LineBeginIndex, LineEndIndex, SelectTraLine)
                End If
                If LineEndIndex >= 0 AndAlso LineEndIndex >= LineBeginIndex Then
                    intMAXIndex_d = System.Math.Abs(LineEndIndex - LineBeginIndex)
                    colConsLines = GetConsLines(mobjTotalPegs(intIndex).ConsLines, LineBeginIndex, LineEndIndex)
                End If

                DigRecordList(intIndex).PegNo = mobjTotalPegs(intIndex).PegNo
                DigRecordList(intIndex).DesignHeight = mobjTotalPegs(intIndex).DesHeight

                ' Same level and area rules as the lone peg, but an empty window array is treated
                ' like no window.
                If Not colConsLines Is Nothing AndAlso colConsLines.Length > 0 Then
                    If SelectTraLine Then
                        DigRecordList(intIndex).PreMeasure = mobjTotalPegs(intIndex).TraHeight
                        DigRecordList(intIndex).NowMeasure = colConsLines(UBound(colConsLines)).ConsHeight
                    Else
                        DigRecordList(intIndex).PreMeasure = colConsLines(0).ConsHeight
                        DigRecordList(intIndex).NowMeasure = colConsLines(UBound(colConsLines)).ConsHeight
                    End If
                    sglLineType1 = 0
                    If SelectTraLine Then
                        For intIndex_d = 0 To UBound(colConsLines)
                            sglLineType1 = sglLineType1 + colConsLines(intIndex_d).DigArea
                        Next
                        DigRecordList(intIndex).NowMeasureArea = sglLineType1
                    Else
                        If UBound(colConsLines) >= 1 Then
                            For intIndex_d = 1 To UBound(colConsLines)
                                sglLineType1 = sglLineType1 + colConsLines(intIndex_d).DigArea
                            Next
                            DigRecordList(intIndex).NowMeasureArea = sglLineType1
                        Else
                            DigRecordList(intIndex).NowMeasureArea = 0
                        End If
                    End If
                Else
                    If SelectTraLine Then
                        DigRecordList(intIndex).PreMeasure = mobjTotalPegs(intIndex).TraHeight
                        DigRecordList(intIndex).NowMeasure = mobjTotalPegs(intIndex).TraHeight
                    Else
                        DigRecordList(intIndex).PreMeasure = System.Double.NaN
                        DigRecordList(intIndex).NowMeasure = System.Double.NaN
                    End If
                    DigRecordList(intIndex).NowMeasureArea = 0
                End If
                ' Signed mileage gap to the next peg. For example, 100.00 and 120.50 give 20.5;
                ' decreasing mileages give a negative distance.
                DigRecordList(intIndex).Distance = mobjTotalPegs(intIndex + 1).Mileage - mobjTotalPegs(intIndex).Mileage

                ' Design area of the next peg. In ROAD projects whose
                ' StructureLayer.IfCalDustShoulder is False, it comes from DesShoulderLine;
                ' otherwise from DesLine. DigAreaAfterVary is used unless it is NaN, in which case
                ' DigAreaBeforeVary is used. A peg without design points gets NaN.
                If Not mobjTotalPegs(intIndex + 1).DesLine.DesPoints Is Nothing Then
                    If intCurrContractType = Common.TProjectType.ROAD Then
                        ' Overwrites the shared objRoadDesPara field, which is left holding the
                        ' DesPara of the latest ROAD peg read.
                        objRoadDesPara = mobjTotalPegs(intIndex + 1).DesPara
                        If Not CType(mobjTotalPegs(intIndex + 1).DesPara, CRoadDesignPara).StructureLayer.IfCalDustShoulder Then
                            ' Double.Equals counts NaN as equal to NaN, unlike the = operator, so
                            ' this test really detects a NaN area.
                            If Not mobjTotalPegs(intIndex + 1).DesShoulderLine.DigAreaAfterVary.Equals(System.Double.NaN) Then
                                sglDesignArea1 = mobjTotalPegs(intIndex + 1).DesShoulderLine.DigAreaAfterVary
                            Else
                                sglDesignArea1 = mobjTotalPegs(intIndex + 1).DesShoulderLine.DigAreaBeforeVary
                            End If
                        Else
                            If Not mobjTotalPegs(intIndex + 1).DesLine.DigAreaAfterVary.Equals(System.Double.NaN) Then
                                sglDesignArea1 = mobjTotalPegs(intIndex + 1).DesLine.DigAreaAfterVary
                            Else
                                sglDesignArea1 = mobjTotalPegs(intIndex + 1).DesLine.DigAreaBeforeVary
                            End If
                        End If
                    Else
                        If Not mobjTotalPegs(intIndex + 1).DesLine.DigAreaAfterVary.Equals(System.Double.NaN) Then
                            sglDesignArea1 = mobjTotalPegs(intIndex + 1).DesLine.DigAreaAfterVary
                        Else
                            sglDesignArea1 = mobjTotalPegs(intIndex + 1).DesLine.DigAreaBeforeVary
                        End If
                    End If
                Else
                    sglDesignArea1 = System.Double.NaN
                End If


                ' Same selection rules as above, applied to the current peg to give
                ' sglDesignArea2.
                If Not mobjTotalPegs(intIndex).DesLine.DesPoints Is Nothing Then
                    If intCurrContractType = Common.TProjectType.ROAD Then
                        objRoadDesPara = mobjTotalPegs(intIndex).DesPara
                        If Not objRoadDesPara.StructureLayer.IfCalDustShoulder Then
                            If Not mobjTotalPegs(intIndex).DesShoulderLine.DigAreaAfterVary.Equals(System.Double.NaN) Then
                                sglDesignArea2 = mobjTotalPegs(intIndex).DesShoulderLine.DigAreaAfterVary
                            Else
                                sglDesignArea2 = mobjTotalPegs(intIndex).DesShoulderLine.DigAreaBeforeVary
                            End If
                        Else
                            If Not mobjTotalPegs(intIndex).DesLine.DigAreaAfterVary.Equals(System.Double.NaN) Then
                                sglDesignArea2 = mobjTotalPegs(intIndex).DesLine.DigAreaAfterVary
                            Else
                                sglDesignArea2 = mobjTotalPegs(intIndex).DesLine.DigAreaBeforeVary
                            End If
                        End If
                    Else
                        If Not mobjTotalPegs(intIndex).DesLine.DigAreaAfterVary.Equals(System.Double.NaN) Then
                            sglDesignArea2 = mobjTotalPegs(intIndex).DesLine.DigAreaAfterVary
                        Else
                            sglDesignArea2 = mobjTotalPegs(intIndex).DesLine.DigAreaBeforeVary
                        End If
                    End If
                Else
                    sglDesignArea2 = System.Double.NaN
                End If
                ' NaN areas become 0, so a peg without design points passes 0 rather than NaN into
                ' the volume calculation.
                If sglDesignArea2.Equals(System.Double.NaN) Then sglDesignArea2 = 0
                If sglDesignArea1.Equals(System.Double.NaN) Then sglDesignArea1 = 0
                ' The calc mode is looked up by the current peg's PegID and matched against the
                ' enum names as strings. If it matches neither name, DesignMeasure keeps its 0.
                ' The arguments are the current peg's area, the next peg's area and the Distance
                ' read back through its getter, so the distance is already rounded to two
                ' decimals.
                Select Case LoadCalcMode(mobjTotalPegs(intIndex).PegID)
                    Case Common.TCalcMode.Average.ToString
                        DigRecordList(intIndex).DesignMeasure = CLineCalControl.CalCubageByAverage(sglDesignArea2, sglDesignArea1, DigRecordList(intIndex).Distance)
                    Case Common.TCalcMode.Prism.ToString
                        DigRecordList(intIndex).DesignMeasure = CLineCalControl.CalCubageByPrism(sglDesignArea2, sglDesignArea1, DigRecordList(intIndex).Distance)
                End Select

                ' Sums the current peg's GetAllConsLines areas from index 0 to the smaller of
                ' UBound and LineEndIndex - 1, skipping NaN. For example, LineEndIndex 3 with five
                ' lines sums indices 0 to 2, with two lines sums 0 to 1, and LineEndIndex 0 sums
                ' nothing.
                sglNowArea = 0
                colAllConsLines = Nothing
                If LineEndIndex >= 1 Then
                    ReDim colAllConsLines(0 To LineEndIndex - 1)
                End If
                colAllConsLines = GetAllConsLines(mobjTotalPegs(intIndex).ConsLines, LineEndIndex)
                If Not colAllConsLines Is Nothing Then
                    intIndex2 = IIf(UBound(colAllConsLines) <= LineEndIndex - 1, UBound(colAllConsLines), LineEndIndex - 1)
                    For intIndex_d = 0 To intIndex2
                        If Not colAllConsLines(intIndex_d).DigArea.Equals(System.Double.NaN) Then
                            sglNowArea = sglNowArea + colAllConsLines(intIndex_d).DigArea

                        End If
                    Next
                End If
                ' Reads the next peg's window here for the typed volumes below. With
                ' SortLineByDate, that peg is processed by InitAllConsLinesByDate now and again
                ' when it becomes the current peg.
                colConsLines = Nothing
                If SortLineByDate Then
                    InitAllConsLinesByDate(mobjTotalPegs(intIndex + 1), LineBeginIndex, LineEndIndex, SelectTraLine)
                End If
                If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                    intMAXIndex_d = LineEndIndex - LineBeginIndex
                    ReDim colConsLines(0 To intMAXIndex_d)
                    colConsLines = GetConsLines(mobjTotalPegs(intIndex + 1).ConsLines, LineBeginIndex, LineEndIndex)
                End If
                ' Same capped, NaN-skipping sum as sglNowArea, taken over the next peg's lines.
                sglAddUpArea = 0
                colAllConsLines = Nothing
                If LineEndIndex >= 1 Then
                    ReDim colAllConsLines(0 To LineEndIndex - 1)
                End If
                colAllConsLines = GetAllConsLines(mobjTotalPegs(intIndex + 1).ConsLines, LineEndIndex)
                If Not colAllConsLines Is Nothing Then
                    intIndex2 = IIf(UBound(colAllConsLines) <= LineEndIndex - 1, UBound(colAllConsLines), LineEndIndex - 1)
                    For intIndex_d = 0 To intIndex2
                        If Not colAllConsLines(intIndex_d).DigArea.Equals(System.Double.NaN) Then
                            sglAddUpArea = sglAddUpArea + colAllConsLines(intIndex_d).DigArea
                        End If
                    Next
                End If
                ' Uses the current peg's calc mode again, pairing both accumulated sums with the
                ' rounded distance.
                Select Case LoadCalcMode(mobjTotalPegs(intIndex).PegID)
                    Case Common.TCalcMode.Average.ToString
                        DigRecordList(intIndex).AddUpMeasure = CLineCalControl.CalCubageByAverage(sglNowArea, sglAddUpArea, DigRecordList(intIndex).Distance)
                    Case Common.TCalcMode.Prism.ToString
                        DigRecordList(intIndex).AddUpMeasure = CLineCalControl.CalCubageByPrism(sglNowArea, sglAddUpArea, DigRecordList(intIndex).Distance)
                End Select

                ' The stretch's typed volumes come from the next peg's window, and only when that
                ' peg is marked Bed. Otherwise all types and the total are 0.
                If mobjTotalPegs(intIndex + 1).Bed Then

                    If Not colConsLines Is Nothing Then
                        sglLineBType1 = 0
                        sglLineBType2 = 0
                        sglLineBType3 = 0
                        sglLineBType4 = 0
                        ' Uses the same inclusion rule as the area sums, and NaN cubages are
                        ' skipped. For example, DigType1Cubage values 5, NaN and 2 give Type1 7
                        ' with SelectTraLine, but 2 without it, since index 0 is left out.
                        If SelectTraLine Then
                            For intIndex_d = 0 To UBound(colConsLines)
                                If Not colConsLines(intIndex_d).DigType1Cubage.Equals(System.Double.NaN) Then
                                    sglLineBType1 = sglLineBType1 + colConsLines(intIndex_d).DigType1Cubage
                                End If
                                If Not colConsLines(intIndex_d).DigType2Cubage.Equals(System.Double.NaN) Then
                                    sglLineBType2 = sglLineBType2 + colConsLines(intIndex_d).DigType2Cubage
                                End If
                                If Not colConsLines(intIndex_d).DigType3Cubage.Equals(System.Double.NaN) Then
                                    sglLineBType3 = sglLineBType3 + colConsLines(intIndex_d).DigType3Cubage
                                End If
                                If Not colConsLines(intIndex_d).DigType4Cubage.Equals(System.Double.NaN) Then
                                    sglLineBType4 = sglLineBType4 + colConsLines(intIndex_d).DigType4Cubage
                                End If
                            Next
                        Else
                            If UBound(colConsLines) > 0 Then
                                For intIndex_d = 1 To UBound(colConsLines)
                                    If Not colConsLines(intIndex_d).DigType1Cubage.Equals(System.Double.NaN) Then
                                        sglLineBType1 = sglLineBType1 + colConsLines(intIndex_d).DigType1Cubage
                                    End If
                                    If Not colConsLines(intIndex_d).DigType2Cubage.Equals(System.Double.NaN) Then
                                        sglLineBType2 = sglLineBType2 + colConsLines(intIndex_d).DigType2Cubage
                                    End If
                                    If Not colConsLines(intIndex_d).DigType3Cubage.Equals(System.Double.NaN) Then
                                        sglLineBType3 = sglLineBType3 + colConsLines(intIndex_d).DigType3Cubage
                                    End If
                                    If Not colConsLines(intIndex_d).DigType4Cubage.Equals(System.Double.NaN) Then
                                        sglLineBType4 = sglLineBType4 + colConsLines(intIndex_d).DigType4Cubage
                                    End If
                                Next
                            End If
                        End If

                        DigRecordList(intIndex).Type1 = sglLineBType1
                        DigRecordList(intIndex).Type2 = sglLineBType2
                        DigRecordList(intIndex).Type3 = sglLineBType3
                        DigRecordList(intIndex).Type4 = sglLineBType4
                        ' Adds the unrounded sums, so the total can differ from the sum of the
                        ' rounded Type getters. For example, 1.004 + 1.004 is stored as 2.008 and
                        ' returned as 2.01, while each type returns 1.00.
                        DigRecordList(intIndex).TotalMeasure = sglLineBType1 + sglLineBType2 + sglLineBType3 + sglLineBType4
                    Else
                        DigRecordList(intIndex).Type1 = 0
                        DigRecordList(intIndex).Type2 = 0
                        DigRecordList(intIndex).Type3 = 0
                        DigRecordList(intIndex).Type4 = 0
                        DigRecordList(intIndex).TotalMeasure = 0
                    End If
                Else
                    DigRecordList(intIndex).Type1 = 0
                    DigRecordList(intIndex).Type2 = 0
                    DigRecordList(intIndex).Type3 = 0
                    DigRecordList(intIndex).Type4 = 0
                    DigRecordList(intIndex).TotalMeasure = 0
                End If


            Next

            ' The last peg is handled after the loop with the lone-peg rules. Its stretch fields
            ' stay 0.
            DigRecordList(intMAXIndex).PegNo = mobjTotalPegs(intMAXIndex).PegNo
            DigRecordList(intMAXIndex).DesignHeight = mobjTotalPegs(intMAXIndex).DesHeight
            colConsLines = Nothing
            If SortLineByDate Then
                InitAllConsLinesByDate(mobjTotalPegs(intMAXIndex), LineBeginIndex, LineEndIndex, SelectTraLine)
            End If
            If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                intMAXIndex_d = LineEndIndex - LineBeginIndex
                ReDim colConsLines(0 To intMAXIndex_d)
                colConsLines = GetConsLines(mobjTotalPegs(intMAXIndex).ConsLines, LineBeginIndex, LineEndIndex)
            End If
            If Not colConsLines Is Nothing Then
                sglLineType1 = 0
                If SelectTraLine Then
                    For intIndex_d = 0 To UBound(colConsLines)
                        sglLineType1 = sglLineType1 + colConsLines(intIndex_d).DigArea
                    Next
                    DigRecordList(intMAXIndex).NowMeasureArea = sglLineType1
                Else
                    If UBound(colConsLines) >= 1 Then
                        For intIndex_d = 1 To UBound(colConsLines)
                            sglLineType1 = sglLineType1 + colConsLines(intIndex_d).DigArea
                        Next
                        DigRecordList(intMAXIndex).NowMeasureArea = sglLineType1
                    Else
                        DigRecordList(intMAXIndex).NowMeasureArea = 0
                    End If
                End If
                If SelectTraLine Then
                    DigRecordList(intMAXIndex).PreMeasure = mobjTotalPegs(intMAXIndex).TraHeight
                    DigRecordList(intMAXIndex).NowMeasure = colConsLines(UBound(colConsLines)).ConsHeight
                Else
                    DigRecordList(intMAXIndex).PreMeasure = colConsLines(0).ConsHeight
                    DigRecordList(intMAXIndex).NowMeasure = colConsLines(UBound(colConsLines)).ConsHeight
                End If
            Else
                If SelectTraLine Then
                    DigRecordList(intMAXIndex).PreMeasure = mobjTotalPegs(intMAXIndex).TraHeight
                    DigRecordList(intMAXIndex).NowMeasure = mobjTotalPegs(intMAXIndex).TraHeight
                Else
                    DigRecordList(intMAXIndex).PreMeasure = System.Double.NaN
                    DigRecordList(intMAXIndex).NowMeasure = System.Double.NaN
                End If
                DigRecordList(intMAXIndex).NowMeasureArea = 0
            End If

        End If
        ' Ends the normal path before it can run into the error handler.
        Exit Sub
InitListError:
        ' Shows the method tag followed directly by Err.Description. InitList then returns with
        ' only the records filled so far.
        MsgBox("CTableDig:InitList" & Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
    End Sub

End Class

''' <summary>
''' One table row. Setters store full precision, and every numeric getter returns Format then CDbl:
''' three decimals for DesignHeight and two for the rest. For example, a stored 12.34567 reads back
''' as 12.346, and 3.456 as 3.46 from PreMeasure. Any math that reads values back through these
''' getters works on the rounded values.
''' </summary>
Public Class CDigRecord
    Private strPegNo_A As String
    Private dblDesignHeight_A As Double
    Private dblPreMeasure_A As Double
    Private dblNowMeasure_A As Double
    Private dblNowMeasureArea_A As Double
    Private dblDistance_A As Double
    Private dblDesignMeasure_A As Double
    Private dblAddUpMeasure_A As Double
    Private dblTotalMeasure_A As Double
    Private dblType1_A As Double
    Private dblType2_A As Double
    Private dblType3_A As Double
    Private dblType4_A As Double

    Public Property PegNo() As String
        Get
            Return strPegNo_A
        End Get
        Set(ByVal Value As String)
            strPegNo_A = Value
        End Set
    End Property
    Public Property DesignHeight() As Double
        Get
            Return CDbl(Format(dblDesignHeight_A, "0.000"))
        End Get
        Set(ByVal Value As Double)
            dblDesignHeight_A = Value
        End Set
    End Property
    Public Property PreMeasure() As Double
        Get
            Return CDbl(Format(dblPreMeasure_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblPreMeasure_A = Value
        End Set
    End Property
    Public Property NowMeasure() As Double
        Get
            Return CDbl(Format(dblNowMeasure_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblNowMeasure_A = Value
        End Set
    End Property
    Public Property NowMeasureArea() As Double
        Get
            Return CDbl(Format(dblNowMeasureArea_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblNowMeasureArea_A = Value
        End Set
    End Property
    Public Property Distance() As Double
        Get
            ' InitList reads this getter when computing volumes, so a mileage gap of 20.004 enters
            ' the volume calculation as 20.00.
            Return CDbl(Format(dblDistance_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblDistance_A = Value
        End Set
    End Property
    Public Property DesignMeasure() As Double
        Get
            Return CDbl(Format(dblDesignMeasure_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblDesignMeasure_A = Value
        End Set
    End Property
    Public Property AddUpMeasure() As Double
        Get
            Return CDbl(Format(dblAddUpMeasure_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblAddUpMeasure_A = Value
        End Set
    End Property
    Public Property TotalMeasure() As Double
        Get
            ' Rounded from the stored total on its own, not from the rounded Type values.
            Return CDbl(Format(dblTotalMeasure_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblTotalMeasure_A = Value
        End Set
    End Property
    Public Property Type1() As Double
        Get
            Return CDbl(Format(dblType1_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblType1_A = Value
        End Set
    End Property
    Public Property Type2() As Double
        Get
            Return CDbl(Format(dblType2_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblType2_A = Value
        End Set
    End Property
    Public Property Type3() As Double
        Get
            Return CDbl(Format(dblType3_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblType3_A = Value
        End Set
    End Property
    Public Property Type4() As Double
        Get
            Return CDbl(Format(dblType4_A, "0.00"))
        End Get
        Set(ByVal Value As Double)
            dblType4_A = Value
        End Set
    End Property
End Class
End Namespace
