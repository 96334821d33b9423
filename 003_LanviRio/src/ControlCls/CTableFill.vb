Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Common

Namespace ControlCls
    ''' <summary>
    ''' Callers set LineBeginIndex, LineEndIndex, SelectTraLine and SortLineByDate, call InitList,
    ''' then read FillRecordList. InitList replaces that list on every call that finds pegs.
    ''' </summary>
    Public Class CTableFill
        Inherits CTableBase
#Region "Enum&Constant&Type&Variant"
        ''' <summary>
        ''' Inclusive start of the construction-line range passed to GetConsLines. InitList only
        ''' checks it against LineEndIndex, never against zero.
        ''' </summary>
        Private lngLineBeginIndex_A As Int32 = -1 '断面最深点线群的起点索引号
        Private lngLineEndIndex_A As Int32 = -1 '断面最深点线群的截止索引号
        ''' <summary>
        ''' When True, the peg's original ground height serves as the earlier measurement and every
        ''' selected line counts, the first included. When False, the first selected line is the
        ''' baseline and is left out of the sums.
        ''' </summary>
        Private isSelectTraLine_A As Boolean = False '是否选择计算原地面线
        ''' <summary>
        ''' When True, InitAllConsLinesByDate runs on each peg before its lines are selected, so the
        ''' range indexes refer to the order that call leaves.
        ''' </summary>
        Private isSortLineByDate_A As Boolean = False '是否根据测量日期排序

        ''' <summary>
        ''' Holds one record per peg, at the same index as in mobjTotalPegs. The last record gets
        ''' only peg number, heights and measured area.
        ''' </summary>
        Private objFillRecordList_A() As CFillRecord '填方数据列表
#End Region


#Region "Property"
        Public Property LineBeginIndex() As Int32
            Get
                LineBeginIndex = lngLineBeginIndex_A
            End Get
            Set(ByVal Value As Int32)
                lngLineBeginIndex_A = Value
            End Set
        End Property

        Public Property LineEndIndex() As Int32
            Get
                LineEndIndex = lngLineEndIndex_A
            End Get
            Set(ByVal Value As Int32)
                lngLineEndIndex_A = Value
            End Set
        End Property

        Public Property SelectTraLine() As Boolean
            Get
                SelectTraLine = isSelectTraLine_A
            End Get
            Set(ByVal Value As Boolean)
                isSelectTraLine_A = Value
            End Set
        End Property

        Public Property SortLineByDate() As Boolean
            Get
                SortLineByDate = isSortLineByDate_A
            End Get
            Set(ByVal Value As Boolean)
                isSortLineByDate_A = Value
            End Set
        End Property

        Public Property FillRecordList() As CFillRecord()
            Get
                FillRecordList = objFillRecordList_A
            End Get
            Set(ByVal Value As CFillRecord())
                objFillRecordList_A = Value
            End Set
        End Property
#End Region

#Region "Function"
        ''' <summary>
        ''' Returns without touching the list when there are no pegs. A single peg gets only its own
        ''' heights and measured area. With two or more pegs, records 0 to K-1 also get distance and
        ''' volumes, and record K gets heights only. Any field never assigned keeps the Double
        ''' default of 0.
        ''' </summary>
        Public Sub InitList()
            Dim objDesLine As New CConstructLine
            Dim lngLeftCubageArea, lngRightCubageArea, lngDesignMeasure As Double
            Dim lngPreArea, lngAfterArea As Double
            Dim lngType1, lngType2, lngType3, lngType4 As Double
            Dim iEnd, I, J, K, lngUpLineIndex As Int32
            Dim ObjLeftLine() As CConstructLine '横断面最左线
            Dim ObjRightLine() As CConstructLine  '横断面最右线
            Dim objDesLineList() As CConstructLine

            ' A statement that raises an error is skipped and execution moves on. A peg with bad
            ' data therefore yields a record with some fields left at 0 or at earlier values,
            ' rather than stopping the whole table.
            On Error Resume Next

            If mobjTotalPegs Is Nothing Then
                Exit Sub
            End If

            '取得记录数
            K = mobjTotalPegs.GetUpperBound(0)

            ' K is an upper bound, so this allocates K+1 records: 5 pegs give K = 4 and indexes 0
            ' to 4. Every record is created here so the property sets below never meet Nothing.
            ReDim objFillRecordList_A(K)
            For I = 0 To K
                objFillRecordList_A(I) = New CFillRecord
            Next I
            ' Called once, before any peg's lines are read, with the original-ground switch passed
            ' through.
            Call InitLines(SelectTraLine, True, True)

            ' A single peg has no neighbour, so no distance or volume is computed.
            If K = 0 Then

                ' Reset so that a failed range test leaves Nothing, and the no-lines branch is
                ' taken.
                objDesLineList = Nothing
                '按测量日期排序
                If SortLineByDate Then
                    Call InitAllConsLinesByDate(mobjTotalPegs(0), LineBeginIndex, LineEndIndex, SelectTraLine)
                End If
                If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                    lngUpLineIndex = LineEndIndex - LineBeginIndex
                    ' The array sized here is replaced by GetConsLines' result on the next line,
                    ' so the final length is whatever that call returns.
                    ReDim objDesLineList(lngUpLineIndex)
                    objDesLineList = GetConsLines(mobjTotalPegs(0).ConsLines, LineBeginIndex, LineEndIndex)
                End If

                FillRecordList(0).PegNo = mobjTotalPegs(0).PegNo
                FillRecordList(0).DesignHeight = mobjTotalPegs(0).DesHeight
                If Not objDesLineList Is Nothing Then
                    ' PreMeasure is either the original ground height or the first selected line's
                    ' height. NowMeasure is the last selected line's height in both cases.
                    If SelectTraLine Then
                        '水文七组计算填方需求，量取原地面高
                        FillRecordList(0).PreMeasure = mobjTotalPegs(0).TraHeight
                        FillRecordList(0).NowMeasure = objDesLineList(UBound(objDesLineList)).ConsHeight
                    Else
                        FillRecordList(0).PreMeasure = objDesLineList(0).ConsHeight
                        FillRecordList(0).NowMeasure = objDesLineList(UBound(objDesLineList)).ConsHeight
                    End If
                    ' With SelectTraLine, all selected lines' FillArea values are summed;
                    ' otherwise index 0 is skipped as the baseline. For example, three lines with
                    ' areas 4, 2 and 3 give 9 in the first case and 5 in the second.
                    lngDesignMeasure = 0
                    '计算计算已测深度
                    If SelectTraLine Then
                        For I = 0 To UBound(objDesLineList)
                            '!!!解决原地面设计线计算面积不一致的问题
                            lngDesignMeasure += objDesLineList(I).FillArea
                        Next I
                        FillRecordList(0).NowMeasureArea = lngDesignMeasure
                    Else
                        ' One selected line leaves nothing after the baseline, so the measured
                        ' area is 0.
                        If UBound(objDesLineList) >= 1 Then
                            For I = 1 To UBound(objDesLineList)
                                lngDesignMeasure += objDesLineList(I).FillArea
                            Next I
                            FillRecordList(0).NowMeasureArea = lngDesignMeasure
                        Else
                            FillRecordList(0).NowMeasureArea = 0
                        End If
                    End If

                Else
                    ' With no lines selected, the original ground height fills both heights,
                    ' showing no change. Without SelectTraLine, NaN marks both heights as unknown.
                    If SelectTraLine Then
                        '水文七组计算填方需求，量取原地面高
                        FillRecordList(0).PreMeasure = mobjTotalPegs(0).TraHeight
                        FillRecordList(0).NowMeasure = mobjTotalPegs(0).TraHeight
                    Else
                        FillRecordList(0).PreMeasure = Double.NaN
                        FillRecordList(0).NowMeasure = Double.NaN
                    End If
                    FillRecordList(0).NowMeasureArea = 0
                End If
            ElseIf K > 0 Then

                '当填方情况
                For I = 0 To K - 1

                    objDesLineList = Nothing
                    '按测量日期排序
                    If SortLineByDate Then
                        ' Sorting happens before range selection, so LineBeginIndex and
                        ' LineEndIndex pick lines in the order the sort leaves.
                        Call InitAllConsLinesByDate(mobjTotalPegs(I), LineBeginIndex, LineEndIndex, SelectTraLine)
                    End If
                    If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                        lngUpLineIndex = LineEndIndex - LineBeginIndex
                        ReDim objDesLineList(lngUpLineIndex)
                        objDesLineList = GetConsLines(mobjTotalPegs(I).ConsLines, LineBeginIndex, LineEndIndex)
                    End If

                    FillRecordList(I).PegNo = mobjTotalPegs(I).PegNo
                    FillRecordList(I).DesignHeight = mobjTotalPegs(I).DesHeight
                    If Not objDesLineList Is Nothing Then
                        If SelectTraLine Then
                            '水文七组计算填方需求，量取原地面高
                            FillRecordList(I).PreMeasure = mobjTotalPegs(I).TraHeight
                            FillRecordList(I).NowMeasure = objDesLineList(UBound(objDesLineList)).ConsHeight
                        Else
                            FillRecordList(I).PreMeasure = objDesLineList(0).ConsHeight
                            FillRecordList(I).NowMeasure = objDesLineList(UBound(objDesLineList)).ConsHeight
                        End If
                        lngDesignMeasure = 0
                        '计算计算已测深度
                        If SelectTraLine Then
                            For J = 0 To UBound(objDesLineList)
                                lngDesignMeasure += objDesLineList(J).FillArea
                            Next J
                            FillRecordList(I).NowMeasureArea = lngDesignMeasure
                        Else
                            If UBound(objDesLineList) >= 1 Then
                                For J = 1 To UBound(objDesLineList)
                                    lngDesignMeasure += objDesLineList(J).FillArea
                                Next J
                                FillRecordList(I).NowMeasureArea = lngDesignMeasure
                            Else
                                FillRecordList(I).NowMeasureArea = 0
                            End If
                        End If

                    Else
                        If SelectTraLine Then
                            '水文七组计算填方需求，量取原地面高
                            FillRecordList(I).PreMeasure = mobjTotalPegs(I).TraHeight
                            FillRecordList(I).NowMeasure = mobjTotalPegs(I).TraHeight
                        Else
                            FillRecordList(I).PreMeasure = Double.NaN
                            FillRecordList(I).NowMeasure = Double.NaN
                        End If
                        FillRecordList(I).NowMeasureArea = 0
                    End If

                    ' The segment length is the mileage difference: pegs at 120.0 and 140.0 give
                    ' 20.0. Pegs out of mileage order give a negative distance.
                    FillRecordList(I).Distance = mobjTotalPegs(I + 1).Mileage - mobjTotalPegs(I).Mileage
                    '计算左面积
                    If mobjTotalPegs(I + 1).DesLine.DesPoints Is Nothing = False Then
                        '路基设计考虑路肩加固的情况
                        If intCurrContractType = TProjectType.ROAD AndAlso (CType(mobjTotalPegs(I + 1).DesPara, CRoadDesignPara)).StructureLayer.IfCalDustShoulder = False Then

                            ' For road projects whose design parameters have IfCalDustShoulder
                            ' False, the shoulder design line supplies the end area; otherwise the
                            ' main design line does. In both cases the after-change area is used
                            ' unless it is NaN, in which case the before-change area is used.
                            If mobjTotalPegs(I + 1).DesShoulderLine.FillAreaAfterVary.Equals(Double.NaN) = False Then
                                lngLeftCubageArea = mobjTotalPegs(I + 1).DesShoulderLine.FillAreaAfterVary
                            Else
                                lngLeftCubageArea = mobjTotalPegs(I + 1).DesShoulderLine.FillAreaBeforeVary
                            End If

                        Else

                            If mobjTotalPegs(I + 1).DesLine.FillAreaAfterVary.Equals(Double.NaN) = False Then
                                lngLeftCubageArea = mobjTotalPegs(I + 1).DesLine.FillAreaAfterVary
                            Else
                                lngLeftCubageArea = mobjTotalPegs(I + 1).DesLine.FillAreaBeforeVary
                            End If

                        End If
                    Else
                        ' Without design points, peg I+1 has no design end area. The NaN set here
                        ' is turned into 0 below.
                        lngLeftCubageArea = Double.NaN
                    End If
                    '计算右面积
                    If mobjTotalPegs(I).DesLine.DesPoints Is Nothing = False Then
                        '路基设计考虑路肩加固的情况
                        If intCurrContractType = TProjectType.ROAD AndAlso (CType(mobjTotalPegs(I).DesPara, CRoadDesignPara)).StructureLayer.IfCalDustShoulder = False Then

                            ' The same source choice as for the left area, applied to peg I.
                            If mobjTotalPegs(I).DesShoulderLine.FillAreaAfterVary.Equals(Double.NaN) = False Then
                                lngRightCubageArea = mobjTotalPegs(I).DesShoulderLine.FillAreaAfterVary
                            Else
                                lngRightCubageArea = mobjTotalPegs(I).DesShoulderLine.FillAreaBeforeVary
                            End If

                        Else

                            If mobjTotalPegs(I).DesLine.FillAreaAfterVary.Equals(Double.NaN) = False Then
                                lngRightCubageArea = mobjTotalPegs(I).DesLine.FillAreaAfterVary
                            Else
                                lngRightCubageArea = mobjTotalPegs(I).DesLine.FillAreaBeforeVary
                            End If

                        End If
                    Else
                        lngRightCubageArea = Double.NaN
                    End If

                    ' Double.Equals treats NaN as equal to NaN, while = does not, so these checks
                    ' do detect NaN. Zeroing keeps one missing end from turning the whole volume
                    ' into NaN.
                    If lngRightCubageArea.Equals(Double.NaN) = True Then
                        lngRightCubageArea = 0
                    End If
                    If lngLeftCubageArea.Equals(Double.NaN) = True Then
                        lngLeftCubageArea = 0
                    End If

                    '-------------------------------2006-01-05------------------------------
                    '计算设计方量
                    Select Case modCommon.LoadCalcMode(CInt(mobjTotalPegs(I).PegID))
                        ' Peg I's calculation mode comes back as text and is matched against the
                        ' enum names, ignoring case under text comparison. A value matching
                        ' neither Case leaves DesignMeasure at 0.
                        Case TCalcMode.Average.ToString()
                            ' The right area comes from peg I, the left from peg I+1, and the
                            ' distance from this record.
                            FillRecordList(I).DesignMeasure = CLineCalControl.CalCubageByAverage( _
                            lngRightCubageArea, lngLeftCubageArea, FillRecordList(I).Distance)
                        Case TCalcMode.Prism.ToString()
                            FillRecordList(I).DesignMeasure = CLineCalControl.CalCubageByPrism( _
                            lngRightCubageArea, lngLeftCubageArea, FillRecordList(I).Distance)
                    End Select
                    '-------------------------------2006-01-05------------------------------
                    '计算前期累计完成
                    '左面积
                    lngPreArea = 0
                    ObjLeftLine = Nothing
                    If LineEndIndex >= 1 Then
                        ' The resized array is replaced by the next call's result.
                        ReDim ObjLeftLine(LineEndIndex - 1)
                    End If
                    ObjLeftLine = GetAllConsLines(mobjTotalPegs(I).ConsLines, LineEndIndex)
                    If Not ObjLeftLine Is Nothing Then
                        ' iEnd is the smaller of the last returned index and LineEndIndex-1.
                        ' LineEndIndex 3 with five lines sums indexes 0 to 2. LineEndIndex 0 or -1
                        ' makes iEnd negative, and nothing is added.
                        iEnd = IIf(UBound(ObjLeftLine) <= LineEndIndex - 1, UBound(ObjLeftLine), LineEndIndex - 1)
                        For J = 0 To iEnd
                            ' Skipping NaN keeps one unmeasured line from spoiling the cumulative
                            ' total.
                            If ObjLeftLine(J).FillArea.Equals(Double.NaN) = False Then
                                lngPreArea = lngPreArea + ObjLeftLine(J).FillArea
                            End If
                        Next J
                    End If

                    ' Peg I+1's selected lines are fetched here for the type breakdown below.
                    ' Sorting it now also fixes the order the next pass reads when this peg
                    ' becomes peg I.
                    objDesLineList = Nothing
                    '按测量日期排序
                    If SortLineByDate Then
                        Call InitAllConsLinesByDate(mobjTotalPegs(I + 1), LineBeginIndex, LineEndIndex, SelectTraLine)
                    End If
                    If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                        lngUpLineIndex = LineEndIndex - LineBeginIndex
                        ReDim objDesLineList(lngUpLineIndex)
                        objDesLineList = GetConsLines(mobjTotalPegs(I + 1).ConsLines, LineBeginIndex, LineEndIndex)
                    End If

                    ' The same cumulative sum, taken at peg I+1.
                    lngAfterArea = 0
                    ObjRightLine = Nothing
                    If LineEndIndex >= 1 Then
                        ReDim ObjRightLine(LineEndIndex - 1)
                    End If
                    ObjRightLine = GetAllConsLines(mobjTotalPegs(I + 1).ConsLines, LineEndIndex)
                    If Not ObjRightLine Is Nothing Then
                        ' The same cap as for peg I, so both ends add the same count of lines when
                        ' enough exist.
                        iEnd = IIf(UBound(ObjRightLine) <= LineEndIndex - 1, UBound(ObjRightLine), LineEndIndex - 1)
                        For J = 0 To iEnd
                            If ObjRightLine(J).FillArea.Equals(Double.NaN) = False Then
                                lngAfterArea = lngAfterArea + ObjRightLine(J).FillArea
                            End If
                        Next J
                    End If
                    '计算累计完成面积
                    Select Case modCommon.LoadCalcMode(CInt(mobjTotalPegs(I).PegID))
                        ' Uses peg I's calculation mode again, with the two cumulative end areas
                        ' in place of the design areas.
                        Case TCalcMode.Average.ToString()
                            FillRecordList(I).AddUpMeasure = CLineCalControl.CalCubageByAverage( _
                            lngPreArea, lngAfterArea, FillRecordList(I).Distance)
                        Case TCalcMode.Prism.ToString()
                            FillRecordList(I).AddUpMeasure = CLineCalControl.CalCubageByPrism( _
                            lngPreArea, lngAfterArea, FillRecordList(I).Distance)
                    End Select

                    '-----------测深处理----2006-0710
                    '计算类型方量
                    If (mobjTotalPegs(I + 1).Bed = True) Then
                        ' Type volumes come only from peg I+1, only when its Bed flag is True and
                        ' lines were selected. Otherwise all five type and total fields are set to
                        ' 0.
                        If objDesLineList Is Nothing = False Then
                            lngType1 = 0
                            lngType2 = 0
                            lngType3 = 0
                            lngType4 = 0
                            '计算计算已测深度
                            If SelectTraLine Then
                                ' Follows the same baseline rule as the measured area. With
                                ' SelectTraLine index 0 counts; otherwise summing starts at 1, and
                                ' a single line gives zero for every type. NaN is skipped
                                ' separately for each type.
                                For J = 0 To UBound(objDesLineList)
                                    If Not objDesLineList(J).FillType1Cubage.Equals(Double.NaN) Then
                                        '!!!解决原地面设计线计算面积不一致的问题
                                        lngType1 = lngType1 + objDesLineList(J).FillType1Cubage
                                    End If
                                    If Not objDesLineList(J).FillType2Cubage.Equals(Double.NaN) Then
                                        lngType2 = lngType2 + objDesLineList(J).FillType2Cubage
                                    End If
                                    If Not objDesLineList(J).FillType3Cubage.Equals(Double.NaN) Then
                                        lngType3 = lngType3 + objDesLineList(J).FillType3Cubage
                                    End If
                                    If Not objDesLineList(J).FillType4Cubage.Equals(Double.NaN) Then
                                        lngType4 = lngType4 + objDesLineList(J).FillType4Cubage
                                    End If
                                Next J
                            ElseIf UBound(objDesLineList) > 0 Then
                                For J = 1 To UBound(objDesLineList)
                                    If Not objDesLineList(J).FillType1Cubage.Equals(Double.NaN) Then
                                        lngType1 = lngType1 + objDesLineList(J).FillType1Cubage
                                    End If
                                    If Not objDesLineList(J).FillType2Cubage.Equals(Double.NaN) Then
                                        lngType2 = lngType2 + objDesLineList(J).FillType2Cubage
                                    End If
                                    If Not objDesLineList(J).FillType3Cubage.Equals(Double.NaN) Then
                                        lngType3 = lngType3 + objDesLineList(J).FillType3Cubage
                                    End If
                                    If Not objDesLineList(J).FillType4Cubage.Equals(Double.NaN) Then
                                        lngType4 = lngType4 + objDesLineList(J).FillType4Cubage
                                    End If
                                Next J
                            End If
                            FillRecordList(I).Type1 = lngType1
                            FillRecordList(I).Type2 = lngType2
                            FillRecordList(I).Type3 = lngType3
                            FillRecordList(I).Type4 = lngType4
                            ' The total is the plain sum of the four types: 1.5, 0, 2.25 and 0
                            ' give 3.75.
                            FillRecordList(I).TotalMeasure = lngType1 + lngType2 + lngType3 + lngType4
                        Else
                            FillRecordList(I).Type1 = 0
                            FillRecordList(I).Type2 = 0
                            FillRecordList(I).Type3 = 0
                            FillRecordList(I).Type4 = 0
                            FillRecordList(I).TotalMeasure = 0
                        End If
                    Else
                        FillRecordList(I).Type1 = 0
                        FillRecordList(I).Type2 = 0
                        FillRecordList(I).Type3 = 0
                        FillRecordList(I).Type4 = 0
                        FillRecordList(I).TotalMeasure = 0
                    End If
                Next I

                '最后一行
                FillRecordList(K).PegNo = mobjTotalPegs(K).PegNo
                ' Peg K has no following peg, so Distance, DesignMeasure, AddUpMeasure, the types
                ' and TotalMeasure keep 0 on this row.
                FillRecordList(K).DesignHeight = mobjTotalPegs(K).DesHeight

                objDesLineList = Nothing
                '按测量日期排序
                If SortLineByDate Then
                    Call InitAllConsLinesByDate(mobjTotalPegs(K), LineBeginIndex, LineEndIndex, SelectTraLine)
                End If
                If LineEndIndex >= 0 And LineEndIndex >= LineBeginIndex Then
                    lngUpLineIndex = LineEndIndex - LineBeginIndex
                    ReDim objDesLineList(lngUpLineIndex)
                    objDesLineList = GetConsLines(mobjTotalPegs(K).ConsLines, LineBeginIndex, LineEndIndex)
                End If

                ' Applies the same height and measured-area rules as the loop, to peg K.
                If Not objDesLineList Is Nothing Then
                    If SelectTraLine Then
                        '水文七组计算填方需求，量取原地面高
                        FillRecordList(K).PreMeasure = mobjTotalPegs(K).TraHeight
                        FillRecordList(K).NowMeasure = objDesLineList(UBound(objDesLineList)).ConsHeight
                    Else
                        FillRecordList(K).PreMeasure = objDesLineList(0).ConsHeight
                        FillRecordList(K).NowMeasure = objDesLineList(UBound(objDesLineList)).ConsHeight
                    End If
                    '计算的方量值为零

                    lngDesignMeasure = 0
                    '计算计算已测深度
                    If SelectTraLine Then
                        For J = 0 To UBound(objDesLineList)
                            '!!!解决原地面设计线计算面积不一致的问题
                            lngDesignMeasure += objDesLineList(J).FillArea
                        Next J
                        FillRecordList(K).NowMeasureArea = lngDesignMeasure
                    Else
                        If UBound(objDesLineList) >= 1 Then
                            For J = 1 To UBound(objDesLineList)
                                lngDesignMeasure += objDesLineList(J).FillArea
                            Next J
                            FillRecordList(K).NowMeasureArea = lngDesignMeasure
                        Else
                            FillRecordList(K).NowMeasureArea = 0
                        End If
                    End If
                Else
                    If SelectTraLine Then
                        '水文七组计算填方需求，量取原地面高
                        FillRecordList(K).PreMeasure = mobjTotalPegs(K).TraHeight
                        FillRecordList(K).NowMeasure = mobjTotalPegs(K).TraHeight
                    Else
                        FillRecordList(K).PreMeasure = Double.NaN
                        FillRecordList(K).NowMeasure = Double.NaN
                    End If
                    FillRecordList(K).NowMeasureArea = 0
                End If
            End If
        End Sub

#End Region
    End Class

    ''' <summary>
    ''' Each instance is one table row. Setters store full precision. Getters pass the value through
    ''' Format to a fixed-decimal string, which converts back to Double, so reads are rounded while
    ''' the stored value is not.
    ''' </summary>
    Public Class CFillRecord
#Region "Property"
        Private strPegNo_A As String
        Private dblDesignHeight_A As Double '设计高程
        Private dblPreMeasure_A As Double '前期测量高程
        Private dblNowMeasure_A As Double '本次测量高程
        ''' <summary>
        ''' The summed FillArea of the selected lines after the baseline, or of all selected lines
        ''' under SelectTraLine.
        ''' </summary>
        Private dblNowMeasureArea_A As Double '本次测量面积
        ''' <summary>
        ''' Zero on the last row, and negative when the next peg has a smaller mileage.
        ''' </summary>
        Private dblDistance_A As Double '相邻两桩距
        ''' <summary>
        ''' Holds the volume InitList computes from the two design end areas and Distance.
        ''' </summary>
        Private dblDesignMeasure_A As Double '设计面积
        '-------------2006-01-10增加-------------
        Private dblAddUpMeasure_A As Double
        ''' <summary>
        ''' InitList sets this to the sum of Type1 through Type4.
        ''' </summary>
        Private dblTotalMeasure_A As Double '当前总体完成
        Private dblType1_A As Double '类型1填方
        Private dblType2_A As Double '类型2填方
        Private dblType3_A As Double '类型3填方
        Private dblType4_A As Double '类型4填方
        Private strRemark_A As String
#End Region

#Region "Property"
        Public Property PegNo() As String
            Get
                PegNo = strPegNo_A
            End Get
            Set(ByVal Value As String)
                strPegNo_A = Value
            End Set
        End Property

        Public Property DesignHeight() As Double
            Get
                ' Rounds to three decimals on read: 12.3456 reads back as 12.346.
                DesignHeight = Format(dblDesignHeight_A, "0.000")
            End Get
            Set(ByVal Value As Double)
                dblDesignHeight_A = Value
            End Set
        End Property

        Public Property PreMeasure() As Double
            Get
                ' Rounds to two decimals: 7.126 reads back as 7.13. Reading a value and setting it
                ' again loses the dropped digits.
                PreMeasure = Format(dblPreMeasure_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblPreMeasure_A = Value
            End Set
        End Property

        Public Property NowMeasure() As Double

            Get
                NowMeasure = Format(dblNowMeasure_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblNowMeasure_A = Value
            End Set
        End Property

        Public Property NowMeasureArea() As Double
            Get
                NowMeasureArea = Format(dblNowMeasureArea_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblNowMeasureArea_A = Value
            End Set
        End Property

        Public Property Distance() As Double
            Get
                ' Distances read rounded to two decimals, while InitList passes the full-precision
                ' value it just set to the volume formulas.
                Distance = Format(dblDistance_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblDistance_A = Value
            End Set
        End Property

        Public Property DesignMeasure() As Double
            Get
                DesignMeasure = Format(dblDesignMeasure_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblDesignMeasure_A = Value
            End Set
        End Property

        Public Property AddUpMeasure() As Double
            Get
                AddUpMeasure = Format(dblAddUpMeasure_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblAddUpMeasure_A = Value
            End Set
        End Property

        Public Property TotalMeasure() As Double
            Get
                ' Rounded independently of the four types, so the rounded types may not add up
                ' exactly to the rounded total.
                TotalMeasure = Format(dblTotalMeasure_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblTotalMeasure_A = Value
            End Set
        End Property
        Public Property Type1() As Double
            Get
                ' Each type field rounds to two decimals on read, like the other measures.
                Type1 = Format(dblType1_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblType1_A = Value
            End Set
        End Property

        Public Property Type2() As Double
            Get
                Type2 = Format(dblType2_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblType2_A = Value
            End Set
        End Property

        Public Property Type3() As Double
            Get
                Type3 = Format(dblType3_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblType3_A = Value
            End Set
        End Property

        Public Property Type4() As Double
            Get
                Type4 = Format(dblType4_A, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblType4_A = Value
            End Set
        End Property

        Public Property Remark() As String
            Get
                ' Holds any text; InitList never sets it.
                Remark = strRemark_A
            End Get
            Set(ByVal Value As String)
                strRemark_A = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
