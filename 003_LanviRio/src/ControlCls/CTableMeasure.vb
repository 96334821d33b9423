' Builds a per-peg earthwork measurement table by reading each peg's fill and dig cross-section
' areas and averaging them between neighbouring pegs. CTableMeasure.InitList walks adjacent peg
' pairs and fills one CMeasureRecord per peg. The pegs, the contract type and InitLines come from
' the CTableBase base class, so the base must hold the pegs before InitList is called.
' CMeasureRecord stores raw doubles, and its getters hand back values rounded to two or three
' decimals, so anything read back through a property is already rounded.
Option Compare Text


Imports LanviRio.Common
Imports LanviRio.Entity


Namespace ControlCls

    ''' <summary>
    ''' Turns the peg list held by the base class into an array of CMeasureRecord. Each slot is
    ''' aligned by index with the matching peg.
    ''' </summary>
    Public Class CTableMeasure
        Inherits CTableBase

        '***变量***
        '平均纵断计算纪录集合
        Private objMeasureRecordList_A() As CMeasureRecord


        '计算纪录集合属性
        Public Property MeasureRecordList() As CMeasureRecord()
            Get
                ' Returns the live array, not a copy, so edits to its records change the table
                ' directly; InitList replaces the whole array on every run.
                MeasureRecordList = objMeasureRecordList_A
            End Get
            Set(ByVal Value As CMeasureRecord())
                ' Assigning a new array does not recompute anything; the records are kept exactly
                ' as supplied until InitList runs again.
                objMeasureRecordList_A = Value
            End Set
        End Property


        '*******************方法***********************
        '初始化数据计算列表
        Public Sub InitList()
            ' A failing statement stops the build with a message; records not reached yet stay
            ' as New left them.
            On Error GoTo InitListError

            ' With no peg array the previous record list is left as it was rather than cleared.
            If mobjTotalPegs Is Nothing Then
                Exit Sub
            End If

            '获取桩数
            Dim intPegCount As Integer = mobjTotalPegs.GetUpperBound(0)
            ' GetUpperBound gives the last index, so the array is sized to hold one record per
            ' peg, for example 5 pegs give an upper bound of 4 and five records.
            objMeasureRecordList_A = New CMeasureRecord(intPegCount) {}

            Dim i As Integer

            '先初始化第i个
            For i = 0 To intPegCount
                ' Every slot needs an instance before the loops below set properties on it by
                ' index.
                objMeasureRecordList_A(i) = New CMeasureRecord
            Next

            ' Called only after every record exists and before any peg area is read; its three
            ' flags are passed as they stand.
            Call InitLines(True, True, False)

            '两个对象
            Dim objPeg1 As CTraPeg
            Dim objPeg2 As CTraPeg
            '断面面积
            Dim dblBreakFill1#, dblBreakFill2#
            Dim dblBreakDig1#, dblBreakDig2#

            '分段的平均填挖面积，面积
            Dim dblAveFill#, dblAveDig#
            Dim dblProjectFill3#, dblProjectDig4#

            ' Typed Object so each area is boxed and compared with Equals, which treats NaN as
            ' equal to NaN, whereas the = operator never matches NaN.
            Dim dblH As Object

            '开始初始化数据
            If intPegCount = 0 Then
                ' A single peg has no neighbour, so it gets only its own heights and areas;
                ' distance, averages and projections keep their default zero.
                MeasureRecordList(0).PegNo = mobjTotalPegs(0).PegNo
                MeasureRecordList(0).DesignHeight = mobjTotalPegs(0).DesHeight
                MeasureRecordList(0).TraHeight = mobjTotalPegs(0).TraHeight
                If Not mobjTotalPegs(0).DesLine.DesPoints Is Nothing Then
                    ' For road contracts whose structure layer does not set IfCalDustShoulder,
                    ' areas come from the shoulder line; every other case uses the design line.
                    If intCurrContractType = TProjectType.ROAD _
                    AndAlso Not (DirectCast(mobjTotalPegs(0).DesPara, CRoadDesignPara).StructureLayer.IfCalDustShoulder) Then
                        dblH = mobjTotalPegs(0).DesShoulderLine.FillAreaAfterVary
                        ' The after-vary area is preferred and the before-vary area is used only
                        ' when the after-vary value is NaN.
                        If Not dblH.Equals(Double.NaN) Then
                            MeasureRecordList(0).BreakFill = mobjTotalPegs(0).DesShoulderLine.FillAreaAfterVary
                        Else
                            MeasureRecordList(0).BreakFill = mobjTotalPegs(0).DesShoulderLine.FillAreaBeforeVary
                        End If

                        dblH = mobjTotalPegs(0).DesShoulderLine.DigAreaAfterVary
                        If Not dblH.Equals(Double.NaN) Then
                            MeasureRecordList(0).BreakDig = mobjTotalPegs(0).DesShoulderLine.DigAreaAfterVary
                        Else
                            MeasureRecordList(0).BreakDig = mobjTotalPegs(0).DesShoulderLine.DigAreaBeforeVary
                        End If
                    Else
                        dblH = mobjTotalPegs(0).DesLine.FillAreaAfterVary
                        If Not dblH.Equals(Double.NaN) Then
                            MeasureRecordList(0).BreakFill = mobjTotalPegs(0).DesLine.FillAreaAfterVary
                        Else
                            MeasureRecordList(0).BreakFill = mobjTotalPegs(0).DesLine.FillAreaBeforeVary
                        End If

                        dblH = mobjTotalPegs(0).DesLine.DigAreaAfterVary
                        If Not dblH.Equals(Double.NaN) Then
                            MeasureRecordList(0).BreakDig = mobjTotalPegs(0).DesLine.DigAreaAfterVary
                        Else
                            MeasureRecordList(0).BreakDig = mobjTotalPegs(0).DesLine.DigAreaBeforeVary
                        End If
                    End If
                Else
                    ' A peg without design points has no section, so both areas start as NaN and
                    ' are turned into zero just below.
                    MeasureRecordList(0).BreakFill = Double.NaN
                    MeasureRecordList(0).BreakDig = Double.NaN
                End If

                ' Any area still NaN, from either source, is stored as zero so the averages and
                ' products below stay numeric.
                dblH = MeasureRecordList(0).BreakFill
                If dblH.Equals(Double.NaN) Then
                    MeasureRecordList(0).BreakFill = 0
                End If

                dblH = MeasureRecordList(0).BreakDig
                If dblH.Equals(Double.NaN) Then
                    MeasureRecordList(0).BreakDig = 0
                End If
            Else
                ' Walks each adjacent pair (i, i+1); the loop stops one short so that i+1 never
                ' passes the last peg. Record i's areas are written twice, once as the second peg
                ' of pair i-1 and once as the first peg of pair i, with the same result both
                ' times.
                For i = 0 To intPegCount - 1
                    MeasureRecordList(i).PegNo = mobjTotalPegs(i).PegNo
                    MeasureRecordList(i).DesignHeight = mobjTotalPegs(i).DesHeight
                    MeasureRecordList(i).TraHeight = mobjTotalPegs(i).TraHeight

                    objPeg1 = mobjTotalPegs(i)
                    objPeg2 = mobjTotalPegs(i + 1)

                    ' The first peg goes through the same line choice, vary fallback and NaN
                    ' handling as the single-peg case, and its areas are also kept in local
                    ' variables for the averages.
                    If Not objPeg1.DesLine.DesPoints Is Nothing Then
                        If intCurrContractType = TProjectType.ROAD _
                        AndAlso Not (DirectCast(objPeg1.DesPara, CRoadDesignPara).StructureLayer.IfCalDustShoulder) Then
                            dblH = objPeg1.DesShoulderLine.FillAreaAfterVary
                            If Not dblH.Equals(Double.NaN) Then
                                MeasureRecordList(i).BreakFill = objPeg1.DesShoulderLine.FillAreaAfterVary
                                dblBreakFill1 = objPeg1.DesShoulderLine.FillAreaAfterVary
                            Else
                                MeasureRecordList(i).BreakFill = objPeg1.DesShoulderLine.FillAreaBeforeVary
                                dblBreakFill1 = objPeg1.DesShoulderLine.FillAreaBeforeVary
                            End If

                            dblH = objPeg1.DesShoulderLine.DigAreaAfterVary
                            If Not dblH.Equals(Double.NaN) Then
                                MeasureRecordList(i).BreakDig = objPeg1.DesShoulderLine.DigAreaAfterVary
                                dblBreakDig1 = objPeg1.DesShoulderLine.DigAreaAfterVary
                            Else
                                MeasureRecordList(i).BreakDig = objPeg1.DesShoulderLine.DigAreaBeforeVary
                                dblBreakDig1 = objPeg1.DesShoulderLine.DigAreaBeforeVary
                            End If
                        Else
                            dblH = objPeg1.DesLine.FillAreaAfterVary
                            If Not dblH.Equals(Double.NaN) Then
                                MeasureRecordList(i).BreakFill = objPeg1.DesLine.FillAreaAfterVary
                                dblBreakFill1 = objPeg1.DesLine.FillAreaAfterVary
                            Else
                                MeasureRecordList(i).BreakFill = objPeg1.DesLine.FillAreaBeforeVary
                                dblBreakFill1 = objPeg1.DesLine.FillAreaBeforeVary
                            End If

                            dblH = objPeg1.DesLine.DigAreaAfterVary
                            If Not dblH.Equals(Double.NaN) Then
                                MeasureRecordList(i).BreakDig = objPeg1.DesLine.DigAreaAfterVary
                                dblBreakDig1 = objPeg1.DesLine.DigAreaAfterVary
                            Else
                                MeasureRecordList(i).BreakDig = objPeg1.DesLine.DigAreaBeforeVary
                                dblBreakDig1 = objPeg1.DesLine.DigAreaBeforeVary
                            End If
                        End If
                    Else
                        MeasureRecordList(i).BreakFill = Double.NaN
                        dblBreakFill1 = Double.NaN
                        MeasureRecordList(i).BreakDig = Double.NaN
                        dblBreakDig1 = Double.NaN
                    End If

                    ' The local copies are zeroed together with the record so that the averages
                    ' use the same zero that the record stores.
                    dblH = MeasureRecordList(i).BreakFill
                    If dblH.Equals(Double.NaN) Then
                        MeasureRecordList(i).BreakFill = 0
                        dblBreakFill1 = 0
                    End If

                    dblH = MeasureRecordList(i).BreakDig
                    If dblH.Equals(Double.NaN) Then
                        MeasureRecordList(i).BreakDig = 0
                        dblBreakDig1 = 0
                    End If

                    '下一桩
                    If Not objPeg2.DesLine.DesPoints Is Nothing Then
                        ' The second peg is handled the same way; this is the only place where the
                        ' last peg's areas are set.
                        If intCurrContractType = TProjectType.ROAD _
                        AndAlso Not (DirectCast(objPeg2.DesPara, CRoadDesignPara).StructureLayer.IfCalDustShoulder) Then
                            dblH = objPeg2.DesShoulderLine.FillAreaAfterVary
                            If Not dblH.Equals(Double.NaN) Then
                                MeasureRecordList(i + 1).BreakFill = objPeg2.DesShoulderLine.FillAreaAfterVary
                                dblBreakFill2 = objPeg2.DesShoulderLine.FillAreaAfterVary
                            Else
                                MeasureRecordList(i + 1).BreakFill = objPeg2.DesShoulderLine.FillAreaBeforeVary
                                dblBreakFill2 = objPeg2.DesShoulderLine.FillAreaBeforeVary
                            End If

                            dblH = objPeg2.DesShoulderLine.DigAreaAfterVary
                            If Not dblH.Equals(Double.NaN) Then
                                MeasureRecordList(i + 1).BreakDig = objPeg2.DesShoulderLine.DigAreaAfterVary
                                dblBreakDig2 = objPeg2.DesShoulderLine.DigAreaAfterVary
                            Else
                                MeasureRecordList(i + 1).BreakDig = objPeg2.DesShoulderLine.DigAreaBeforeVary
                                dblBreakDig2 = objPeg2.DesShoulderLine.DigAreaBeforeVary
                            End If
                        Else
                            dblH = objPeg2.DesLine.FillAreaAfterVary
                            If Not dblH.Equals(Double.NaN) Then
                                MeasureRecordList(i + 1).BreakFill = objPeg2.DesLine.FillAreaAfterVary
                                dblBreakFill2 = objPeg2.DesLine.FillAreaAfterVary
                            Else
                                MeasureRecordList(i + 1).BreakFill = objPeg2.DesLine.FillAreaBeforeVary
                                dblBreakFill2 = objPeg2.DesLine.FillAreaBeforeVary
                            End If

                            dblH = objPeg2.DesLine.DigAreaAfterVary
                            If Not dblH.Equals(Double.NaN) Then
                                MeasureRecordList(i + 1).BreakDig = objPeg2.DesLine.DigAreaAfterVary
                                dblBreakDig2 = objPeg2.DesLine.DigAreaAfterVary
                            Else
                                MeasureRecordList(i + 1).BreakDig = objPeg2.DesLine.DigAreaBeforeVary
                                dblBreakDig2 = objPeg2.DesLine.DigAreaBeforeVary
                            End If
                        End If

                    Else
                        MeasureRecordList(i + 1).BreakFill = Double.NaN
                        dblBreakFill2 = Double.NaN
                        MeasureRecordList(i + 1).BreakDig = Double.NaN
                        dblBreakDig2 = Double.NaN
                    End If

                    ' As for the first peg, NaN is replaced by zero in both the record and the
                    ' local copy.
                    dblH = MeasureRecordList(i + 1).BreakFill
                    If dblH.Equals(Double.NaN) Then
                        MeasureRecordList(i + 1).BreakFill = 0
                        dblBreakFill2 = 0
                    End If

                    dblH = MeasureRecordList(i + 1).BreakDig
                    If dblH.Equals(Double.NaN) Then
                        MeasureRecordList(i + 1).BreakDig = 0
                        dblBreakDig2 = 0
                    End If


                    '水平计算，总宽
                    MeasureRecordList(i).Distance = objPeg2.Mileage - objPeg1.Mileage

                    ' Distance is the mileage gap, and the averages use the unrounded local areas.
                    ' For example, mileages 100 and 120 with fills 10 and 14 and digs 2 and 0 give
                    ' Distance 20, AveFill 12 and AveDig 1.
                    MeasureRecordList(i).AveFill = (dblBreakFill1 + dblBreakFill2) / 2
                    dblAveFill = (dblBreakFill1 + dblBreakFill2) / 2

                    MeasureRecordList(i).AveDig = (dblBreakDig1 + dblBreakDig2) / 2
                    dblAveDig = (dblBreakDig1 + dblBreakDig2) / 2

                    ' Volumes are produced only when the second peg of the pair has Bed set.
                    ' Otherwise the three projection fields are zero, even though Distance and the
                    ' averages are still filled in.
                    If objPeg2.Bed Then
                        '水平计算，总投影
                        '总投影填
                        MeasureRecordList(i).ProjectFill = dblAveFill * MeasureRecordList(i).Distance
                        ' The product reads Distance back through its getter, so it uses the
                        ' distance rounded to two decimals; in the example it gives 12 × 20 = 240
                        ' for fill and 1 × 20 = 20 for dig.
                        dblProjectFill3 = dblAveFill * MeasureRecordList(i).Distance

                        MeasureRecordList(i).ProjectDig = dblAveDig * MeasureRecordList(i).Distance
                        dblProjectDig4 = dblAveDig * MeasureRecordList(i).Distance

                        ' The total is fill plus dig volume, 260 in the example, built from the
                        ' unrounded local products.
                        MeasureRecordList(i).TotalProject = dblProjectFill3 + dblProjectDig4
                    Else
                        '总投影填
                        MeasureRecordList(i).ProjectFill = 0
                        ' Dig and the total are reset along with fill, so a pair without Bed
                        ' contributes nothing to any volume column.
                        MeasureRecordList(i).ProjectDig = 0
                        MeasureRecordList(i).TotalProject = 0
                    End If
                Next

                ' The loop sets heights and peg number only for the first peg of each pair, so the
                ' last peg gets them here; its areas were already set as the last pair's second
                ' peg.
                MeasureRecordList(intPegCount).PegNo = mobjTotalPegs(intPegCount).PegNo
                MeasureRecordList(intPegCount).DesignHeight = mobjTotalPegs(intPegCount).DesHeight
                MeasureRecordList(intPegCount).TraHeight = mobjTotalPegs(intPegCount).TraHeight
            End If
            Exit Sub
InitListError:
            ' Reports the error with the routine name in front of the error description. The list
            ' keeps whatever records were built before the failure, and the error is not passed on
            ' to the caller.
            MsgBox("CTableMeasure:InitList" & Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Sub

    End Class



    ''' <summary>
    ''' Holds one row of the measurement table. The area and volume fields of a row describe the
    ''' stretch from its peg to the next peg, and the last row has none of these.
    ''' </summary>
    Public Class CMeasureRecord

        '***变量***
        '桩号
        Private strPegNo_A As String
        '设计高程
        Private dblDesignHeight_A As Double
        '地面高程
        Private dblTraHeight_A As Double
        '断面面积，填方
        Private dblBreakFill_A As Double
        '断面面积，挖方
        Private dblBreakDig_A As Double
        '水平计算，总宽
        Private dblDistance_A As Double

        '平均纵断面面积
        '平均纵断，填
        Private dblAveFill_A As Double
        '平均纵断，挖
        Private dblAveDig_A As Double

        '总投影
        Private dblTotalProject_A As Double
        '总投影填
        Private dblProjectFill_A As Double
        '总投影挖
        Private dblProjectDig_A As Double


        '*********************属性*********************
        '桩号
        Public Property PegNo() As String
            Get
                ' The peg number is stored and returned unchanged, with no formatting.
                PegNo = strPegNo_A
            End Get
            Set(ByVal Value As String)
                strPegNo_A = Value
            End Set
        End Property


        '设计高程
        Public Property DesignHeight() As Double
            Get
                ' Format yields a string such as "12.346" for 12.3456, which is converted back to
                ' Double on assignment, so readers see three decimals while the field keeps full
                ' precision.
                DesignHeight = dblDesignHeight_A
                '高程数据保留三位小数
                DesignHeight = Format(DesignHeight, "0.000")
            End Get
            Set(ByVal Value As Double)
                dblDesignHeight_A = Value
            End Set
        End Property

        '地面高程
        Public Property TraHeight() As Double
            Get
                ' Ground height is rounded to three decimals on read in the same way, and the
                ' stored value is not changed.
                TraHeight = dblTraHeight_A
                '高程数据保留三位小数
                TraHeight = Format(TraHeight, "0.000")
            End Get
            Set(ByVal Value As Double)
                dblTraHeight_A = Value
            End Set
        End Property

        '断面面积
        '断面面积，填方
        Public Property BreakFill() As Double
            Get
                ' Areas are rounded to two decimals only when read; InitList's own averages use
                ' the unrounded values it kept locally.
                BreakFill = dblBreakFill_A
                '保留两位小数
                BreakFill = Format(BreakFill, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblBreakFill_A = Value
            End Set
        End Property


        '断面面积，挖方
        Public Property BreakDig() As Double
            Get
                ' Dig area follows the same two-decimal rounding on read, with the stored value
                ' left untouched.
                BreakDig = dblBreakDig_A
                '保留两位小数
                BreakDig = Format(BreakDig, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblBreakDig_A = Value
            End Set
        End Property


        '水平计算，总宽
        Public Property Distance() As Double
            Get
                ' Rounding on read matters here because InitList multiplies by this getter's
                ' result, so the volumes depend on the two-decimal distance.
                Distance = dblDistance_A
                '保留两位小数
                Distance = Format(Distance, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblDistance_A = Value
            End Set
        End Property

        '平均纵断面面积，填方
        Public Property AveFill() As Double
            Get
                ' The average fill is stored at full precision and returned rounded to two
                ' decimals.
                AveFill = dblAveFill_A
                '保留两位小数
                AveFill = Format(AveFill, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblAveFill_A = Value
            End Set
        End Property


        '平均纵断面面积，挖方
        Public Property AveDig() As Double
            Get
                ' The average dig is rounded to two decimals on read, like the other area fields.
                AveDig = dblAveDig_A
                '保留两位小数
                AveDig = Format(AveDig, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblAveDig_A = Value
            End Set
        End Property

        '总投影
        Public Property TotalProject() As Double
            Get
                ' The stored total is the sum of the unrounded fill and dig volumes, so it can
                ' differ in the last digit from the two rounded parts added together.
                TotalProject = dblTotalProject_A
                '保留两位小数
                TotalProject = Format(TotalProject, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblTotalProject_A = Value
            End Set
        End Property

        '总投影填方
        Public Property ProjectFill() As Double
            Get
                ' The fill volume is zero whenever the second peg of the pair lacks Bed, and is
                ' otherwise returned rounded to two decimals.
                ProjectFill = dblProjectFill_A
                '保留两位小数
                ProjectFill = Format(ProjectFill, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblProjectFill_A = Value
            End Set
        End Property

        '总投影挖方
        Public Property ProjectDig() As Double
            Get
                ' The dig volume follows the same Bed rule and rounding as the fill volume.
                ProjectDig = dblProjectDig_A
                '保留两位小数
                ProjectDig = Format(ProjectDig, "0.00")
            End Get
            Set(ByVal Value As Double)
                dblProjectDig_A = Value
            End Set
        End Property


    End Class


End Namespace
