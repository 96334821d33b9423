' Builds two change report tables. CTableChange1 compresses the peg array mobjTotalPegs with
' GetChangePeg to the pegs marked Vary plus their neighbours, calls InitLines, and turns each pair
' of adjacent kept pegs into a CChange1Record holding the change area, averaged area, distance and
' fill/dig volume. CChange1Record getters round values as they are read. CTableChange2 loads rows
' of the prochange table for the contract set through ContractId, and keeps every loaded row and
' every queried id in two caches, so a contract is queried once until a form flag asks for a
' reload. Both InitList methods run under On Error Resume Next, so a failing statement is skipped
' rather than raised.
Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.Main
Namespace ControlCls
''' <summary>
''' Holds one CChange1Record per kept peg, and InitList must run before Change1RecordList is read.
''' It uses mobjTotalPegs, intCurrContractType and InitLines, which it does not declare itself.
''' </summary>
Public Class CTableChange1
    Inherits CTableBase
    ''' <summary>
    ''' Indexed like the compressed peg array: record k belongs to peg k after GetChangePeg.
    ''' </summary>
    Private objChange1RecordList_A() As CChange1Record
    ''' <summary>
    ''' 改造项目数量增减表
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Change1RecordList() As CChange1Record()
        Get
            Return objChange1RecordList_A
        End Get
        Set(ByVal Value As CChange1Record())
            objChange1RecordList_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 初始化改造项目数量增减表记录
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitList()
        ' A runtime error here, such as a failed CType cast or a missing line object, moves on to
        ' the next statement, so the affected fields keep their defaults and the table is still
        ' built.
        On Error Resume Next
        ' With no pegs there is nothing to compress, and the record list keeps whatever a previous
        ' call left in it.
        If mobjTotalPegs Is Nothing Then Exit Sub
        ' dblFillArea and dblDigArea hold the unrounded change areas at peg i, and the *2 pair
        ' hold those at peg i+1. The averages are built from these locals rather than from the
        ' rounding getters.
        Dim dblFillArea As Double
        Dim dblDigArea As Double
        Dim dblFillArea2 As Double
        Dim dblDigArea2 As Double
        ' dblFillArea4 and dblDigArea4 are the segment volumes that are summed into TotalMeasure.
        Dim dblFillArea4 As Double
        Dim dblDigArea4 As Double
        ' Average of the two end areas of the current segment.
        Dim dblNeiWaiFill As Double
        Dim dblNeiWaiDig As Double
        '取变更百米桩
        Call GetChangePeg(mobjTotalPegs)
        ' GetChangePeg yields Nothing when no peg is marked Vary, and in that case the table is
        ' not rebuilt.
        If mobjTotalPegs Is Nothing Then Exit Sub
        Dim lngLast, i As Integer
        ' The record array gets the same bounds as the compressed peg array, so the indices line
        ' up.
        lngLast = mobjTotalPegs.GetUpperBound(0)
        ReDim objChange1RecordList_A(lngLast)
        For i = 0 To lngLast
            ' Each slot needs its own record before the property setters below can run.
            objChange1RecordList_A(i) = New CChange1Record
        Next
        '初始化计算边坡，不计算路肩和超填
        Call InitLines(False, True, False)
        ' A single kept peg has no neighbour to form a segment with, so only its number, height
        ' and change areas are filled, and Distance, the averages and the volumes stay 0.
        If lngLast = 0 Then
            Change1RecordList(0).PegNo = mobjTotalPegs(0).PegNo
            Change1RecordList(0).DesignHeight = mobjTotalPegs(0).DesHeight
            If Not mobjTotalPegs(0).DesLine.DesPoints Is Nothing Then
                ' Only a road project whose structure layer does not set IfCalDustShoulder
                ' measures on DesShoulderLine; every other case uses DesLine. The change area is
                ' the area after the change minus the area before it, so a negative value means
                ' the area shrank.
                If intCurrContractType = TProjectType.ROAD AndAlso Not CType(mobjTotalPegs(0).DesPara, CRoadDesignPara).StructureLayer.IfCalDustShoulder Then
                    Change1RecordList(0).BreakAreaFill = mobjTotalPegs(0).DesShoulderLine.FillAreaAfterVary - mobjTotalPegs(0).DesShoulderLine.FillAreaBeforeVary
                    Change1RecordList(0).BreakAreaDig = mobjTotalPegs(0).DesShoulderLine.DigAreaAfterVary - mobjTotalPegs(0).DesShoulderLine.DigAreaBeforeVary
                Else
                    Change1RecordList(0).BreakAreaFill = mobjTotalPegs(0).DesLine.FillAreaAfterVary - mobjTotalPegs(0).DesLine.FillAreaBeforeVary
                    Change1RecordList(0).BreakAreaDig = mobjTotalPegs(0).DesLine.DigAreaAfterVary - mobjTotalPegs(0).DesLine.DigAreaBeforeVary
                End If
            Else
                ' NaN marks a peg without design points and is turned into 0 just below, so such a
                ' peg adds nothing to the table.
                Change1RecordList(0).BreakAreaFill = Double.NaN
                Change1RecordList(0).BreakAreaDig = Double.NaN
            End If
            ' Double.Equals is used because, unlike =, it treats NaN as equal to itself.
            If Change1RecordList(0).BreakAreaFill.Equals(Double.NaN) Then Change1RecordList(0).BreakAreaFill = 0
            If Change1RecordList(0).BreakAreaDig.Equals(Double.NaN) Then Change1RecordList(0).BreakAreaDig = 0
        Else
            ' Each pass handles the segment from peg i to peg i+1 and writes its results onto
            ' record i. Record i+1's change areas are also written here and rewritten as record i
            ' on the next pass, so the last record gets its areas from the final pass.
            For i = 0 To lngLast - 1
                Change1RecordList(i).PegNo = mobjTotalPegs(i).PegNo
                Change1RecordList(i).DesignHeight = mobjTotalPegs(i).DesHeight
                If Not mobjTotalPegs(i).DesLine.DesPoints Is Nothing Then
                    If intCurrContractType = TProjectType.ROAD AndAlso Not CType(mobjTotalPegs(i).DesPara, CRoadDesignPara).StructureLayer.IfCalDustShoulder Then
                        Change1RecordList(i).BreakAreaFill = mobjTotalPegs(i).DesShoulderLine.FillAreaAfterVary - mobjTotalPegs(i).DesShoulderLine.FillAreaBeforeVary
                        dblFillArea = mobjTotalPegs(i).DesShoulderLine.FillAreaAfterVary - mobjTotalPegs(i).DesShoulderLine.FillAreaBeforeVary
                        Change1RecordList(i).BreakAreaDig = mobjTotalPegs(i).DesShoulderLine.DigAreaAfterVary - mobjTotalPegs(i).DesShoulderLine.DigAreaBeforeVary
                        dblDigArea = mobjTotalPegs(i).DesShoulderLine.DigAreaAfterVary - mobjTotalPegs(i).DesShoulderLine.DigAreaBeforeVary
                    Else
                        Change1RecordList(i).BreakAreaFill = mobjTotalPegs(i).DesLine.FillAreaAfterVary - mobjTotalPegs(i).DesLine.FillAreaBeforeVary
                        dblFillArea = mobjTotalPegs(i).DesLine.FillAreaAfterVary - mobjTotalPegs(i).DesLine.FillAreaBeforeVary
                        Change1RecordList(i).BreakAreaDig = mobjTotalPegs(i).DesLine.DigAreaAfterVary - mobjTotalPegs(i).DesLine.DigAreaBeforeVary
                        dblDigArea = mobjTotalPegs(i).DesLine.DigAreaAfterVary - mobjTotalPegs(i).DesLine.DigAreaBeforeVary
                    End If
                Else
                    Change1RecordList(i).BreakAreaFill = Double.NaN
                    Change1RecordList(i).BreakAreaDig = Double.NaN
                End If
                ' The local must be reset as well: the branch above leaves it untouched when there
                ' are no design points, and without the reset the previous segment's value would
                ' leak into the average.
                If Change1RecordList(i).BreakAreaFill.Equals(Double.NaN) Then
                    Change1RecordList(i).BreakAreaFill = 0
                    dblFillArea = 0
                End If
                If Change1RecordList(i).BreakAreaDig.Equals(Double.NaN) Then
                    Change1RecordList(i).BreakAreaDig = 0
                    dblDigArea = 0
                End If
                '下个设计点
                If Not mobjTotalPegs(i + 1).DesLine.DesPoints Is Nothing Then
                    ' Applies the same line choice and after-minus-before rule as for peg i, this
                    ' time to the segment's far end.
                    If intCurrContractType = TProjectType.ROAD AndAlso Not CType(mobjTotalPegs(i + 1).DesPara, CRoadDesignPara).StructureLayer.IfCalDustShoulder Then
                        Change1RecordList(i + 1).BreakAreaFill = mobjTotalPegs(i + 1).DesShoulderLine.FillAreaAfterVary - mobjTotalPegs(i + 1).DesShoulderLine.FillAreaBeforeVary
                        dblFillArea2 = mobjTotalPegs(i + 1).DesShoulderLine.FillAreaAfterVary - mobjTotalPegs(i + 1).DesShoulderLine.FillAreaBeforeVary
                        Change1RecordList(i + 1).BreakAreaDig = mobjTotalPegs(i + 1).DesShoulderLine.DigAreaAfterVary - mobjTotalPegs(i + 1).DesShoulderLine.DigAreaBeforeVary
                        dblDigArea2 = mobjTotalPegs(i + 1).DesShoulderLine.DigAreaAfterVary - mobjTotalPegs(i + 1).DesShoulderLine.DigAreaBeforeVary
                    Else
                        Change1RecordList(i + 1).BreakAreaFill = mobjTotalPegs(i + 1).DesLine.FillAreaAfterVary - mobjTotalPegs(i + 1).DesLine.FillAreaBeforeVary
                        dblFillArea2 = mobjTotalPegs(i + 1).DesLine.FillAreaAfterVary - mobjTotalPegs(i + 1).DesLine.FillAreaBeforeVary
                        Change1RecordList(i + 1).BreakAreaDig = mobjTotalPegs(i + 1).DesLine.DigAreaAfterVary - mobjTotalPegs(i + 1).DesLine.DigAreaBeforeVary
                        dblDigArea2 = mobjTotalPegs(i + 1).DesLine.DigAreaAfterVary - mobjTotalPegs(i + 1).DesLine.DigAreaBeforeVary
                    End If
                Else
                    Change1RecordList(i + 1).BreakAreaFill = Double.NaN
                    Change1RecordList(i + 1).BreakAreaDig = Double.NaN
                End If
                ' Resets the local in the same way, so a far end without design points counts as
                ' 0.
                If Change1RecordList(i + 1).BreakAreaFill.Equals(Double.NaN) Then
                    Change1RecordList(i + 1).BreakAreaFill = 0
                    dblFillArea2 = 0
                End If
                If Change1RecordList(i + 1).BreakAreaDig.Equals(Double.NaN) Then
                    Change1RecordList(i + 1).BreakAreaDig = 0
                    dblDigArea2 = 0
                End If
                ' Distance is the mileage difference and is positive when pegs run in increasing
                ' mileage. Because the Distance getter rounds to two decimals, the volumes below
                ' use the rounded distance, while the averages use the unrounded locals.
                Change1RecordList(i).Distance = mobjTotalPegs(i + 1).Mileage - mobjTotalPegs(i).Mileage
                ' Average end area times distance gives the segment volume. Example: fill changes
                ' of 4.00 at mileage 100 and 6.00 at 120 give AveAreaFill 5.00, Distance 20.00 and
                ' ProjectFill 100.00. With dig changes of 2.00 and 0.00, the dig average is 1.00,
                ' ProjectDig is 20.00 and TotalMeasure is 120.00.
                Change1RecordList(i).AveAreaFill = (dblFillArea + dblFillArea2) / 2
                dblNeiWaiFill = (dblFillArea + dblFillArea2) / 2
                Change1RecordList(i).AveAreaDig = (dblDigArea + dblDigArea2) / 2
                dblNeiWaiDig = (dblDigArea + dblDigArea2) / 2
                ' Volumes count only when the segment's end peg, peg i+1, has Bed set. Otherwise
                ' the averages and distance are still shown, but all three quantities are 0.
                If mobjTotalPegs(i + 1).Bed Then
                    Change1RecordList(i).ProjectFill = dblNeiWaiFill * Change1RecordList(i).Distance
                    dblFillArea4 = dblNeiWaiFill * Change1RecordList(i).Distance
                    Change1RecordList(i).ProjectDig = dblNeiWaiDig * Change1RecordList(i).Distance
                    dblDigArea4 = dblNeiWaiDig * Change1RecordList(i).Distance
                    ' TotalMeasure adds the fill and dig volumes together rather than netting one
                    ' against the other.
                    Change1RecordList(i).TotalMeasure = dblFillArea4 + dblDigArea4
                Else
                    Change1RecordList(i).ProjectFill = 0
                    Change1RecordList(i).ProjectDig = 0
                    Change1RecordList(i).TotalMeasure = 0
                End If
            Next
            ' The last record has no segment of its own, so only its number and height are added
            ' here; its areas came from the final loop pass.
            Change1RecordList(lngLast).PegNo = mobjTotalPegs(lngLast).PegNo
            Change1RecordList(lngLast).DesignHeight = mobjTotalPegs(lngLast).DesHeight
        End If
    End Sub
    ''' <summary>
    '''解析百米桩，实现压缩百米桩
    ''' </summary>
    ''' <param name="pTraPegs"></param>
    ''' <remarks></remarks>
    Private Sub GetChangePeg(ByRef pTraPegs() As CTraPeg)
        ' Compresses the ByRef peg array in place. Each peg marked Vary is kept together with the
        ' pegs just before and after it, in input order and without repeats. Example: with pegs 0
        ' to 5 and Vary on 2 and 4, pass 2 gives [1,2,3] and pass 4 adds 4 and 5, giving
        ' [1,2,3,4,5]. The result is Nothing when no peg varies.
        Dim typTraPegs_A() As CTraPeg
        Dim i, j As Integer
        Dim intUbound As Integer
        Dim gblnExist As Boolean
        Dim lngLast As Integer
        Dim traPegPre As New CTraPeg
        Dim TraPegCur As New CTraPeg
        Dim traPegNext As New CTraPeg
        Try
            typTraPegs_A = Nothing
            ' A Nothing input exits before the replacement at the end, so the caller still holds
            ' Nothing.
            If pTraPegs Is Nothing Then Exit Sub
            ' Each peg is handled as first, middle or last, because the first has no predecessor
            ' and the last has no successor to add.
            For i = 0 To UBound(pTraPegs)
                ' A varying first peg starts the list: it is stored alone if it is the only peg,
                ' otherwise together with its successor.
                If i = 0 Then '第一个点
                    If pTraPegs(i).Vary Then '第一个点是变更点
                        If UBound(pTraPegs) = 0 Then
                            ReDim typTraPegs_A(0)
                            typTraPegs_A(0) = pTraPegs(i)
                        Else
                            ReDim typTraPegs_A(1)
                            typTraPegs_A(0) = pTraPegs(0)
                            typTraPegs_A(1) = pTraPegs(1)
                        End If
                    End If
                ElseIf i > 0 And i < UBound(pTraPegs) Then ' 第二个点
                    ' A varying middle peg brings in its predecessor, itself and its successor.
                    If pTraPegs(i).Vary Then
                        traPegPre = pTraPegs(i - 1)
                        TraPegCur = pTraPegs(i)
                        traPegNext = pTraPegs(i + 1)
                        If Not typTraPegs_A Is Nothing Then
                            ' Only the last two kept entries are searched for duplicates. Pegs are
                            ' added in input order and neighbouring triples overlap by at most two
                            ' pegs, so an earlier copy can only sit there. Example: with [1,2,3]
                            ' kept and Vary on 3, the search covers indices 1..2, finds 2 and 3,
                            ' and appends 4.
                            If UBound(typTraPegs_A) >= 1 Then
                                lngLast = UBound(typTraPegs_A) - 1
                            Else
                                lngLast = 0
                            End If
                            gblnExist = False
                            ' Pegs count as the same entry when their PegID values are equal.
                            For j = lngLast To UBound(typTraPegs_A)
                                If typTraPegs_A(j).PegID = traPegPre.PegID Then
                                    gblnExist = True
                                    Exit For
                                End If
                            Next
                            ' Appending keeps input order, which InitList relies on when it pairs
                            ' each record with the next one to form a segment.
                            If gblnExist = False Then
                                intUbound = UBound(typTraPegs_A)
                                intUbound = intUbound + 1
                                ReDim Preserve typTraPegs_A(intUbound)
                                typTraPegs_A(intUbound) = traPegPre
                            End If
                            gblnExist = False
                            For j = lngLast To UBound(typTraPegs_A)
                                If typTraPegs_A(j).PegID = TraPegCur.PegID Then
                                    gblnExist = True
                                    Exit For
                                End If
                            Next
                            If gblnExist = False Then
                                intUbound = UBound(typTraPegs_A)
                                intUbound = intUbound + 1
                                ReDim Preserve typTraPegs_A(intUbound)
                                typTraPegs_A(intUbound) = TraPegCur
                            End If
                            gblnExist = False
                            For j = lngLast To UBound(typTraPegs_A)
                                If typTraPegs_A(j).PegID = traPegNext.PegID Then
                                    gblnExist = True
                                    Exit For
                                End If
                            Next
                            If gblnExist = False Then
                                intUbound = UBound(typTraPegs_A)
                                intUbound = intUbound + 1
                                ReDim Preserve typTraPegs_A(intUbound)
                                typTraPegs_A(intUbound) = traPegNext
                            End If
                        Else
                            ' When the first varying peg is a middle one, the list starts with the
                            ' full triple.
                            ReDim typTraPegs_A(2)
                            typTraPegs_A(0) = traPegPre
                            typTraPegs_A(1) = TraPegCur
                            typTraPegs_A(2) = traPegNext
                        End If
                    End If
                ElseIf i = UBound(pTraPegs) And i > 0 Then
                    ' The last peg has no successor, so only its predecessor and itself are added,
                    ' using the same two-entry duplicate search.
                    If pTraPegs(i).Vary Then
                        traPegPre = pTraPegs(i - 1)
                        TraPegCur = pTraPegs(i)
                        If Not typTraPegs_A Is Nothing Then
                            If UBound(typTraPegs_A) >= 1 Then
                                lngLast = UBound(typTraPegs_A) - 1
                            Else
                                lngLast = 0
                            End If
                            gblnExist = False
                            For j = lngLast To UBound(typTraPegs_A)
                                If typTraPegs_A(j).PegID = traPegPre.PegID Then
                                    gblnExist = True
                                    Exit For
                                End If
                            Next
                            If gblnExist = False Then
                                intUbound = UBound(typTraPegs_A)
                                intUbound = intUbound + 1
                                ReDim Preserve typTraPegs_A(intUbound)
                                typTraPegs_A(intUbound) = traPegPre
                            End If
                            gblnExist = False
                            For j = lngLast To UBound(typTraPegs_A)
                                If typTraPegs_A(j).PegID = TraPegCur.PegID Then
                                    gblnExist = True
                                    Exit For
                                End If
                            Next
                            If gblnExist = False Then
                                intUbound = UBound(typTraPegs_A)
                                intUbound = intUbound + 1
                                ReDim Preserve typTraPegs_A(intUbound)
                                typTraPegs_A(intUbound) = TraPegCur
                            End If
                        Else
                            ' An empty list starts with the pair of the last two pegs.
                            ReDim typTraPegs_A(1)
                            typTraPegs_A(0) = pTraPegs(i - 1)
                            typTraPegs_A(1) = pTraPegs(i)
                        End If
                    End If
                End If
            Next
            ' Reached only when no exception occurred, so after an error the caller keeps the
            ' uncompressed array.
            pTraPegs = Nothing
            pTraPegs = typTraPegs_A
        Catch ex As Exception
            ' The error is shown in a message box and is not rethrown.
            MsgBox("CTableChange1:GetChangePeg" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
End Class
''' <summary>
''' Holds one row of the change table. Setters keep full precision, while each numeric getter
''' formats the stored value to a fixed number of decimals and converts it back to Double, so a
''' value read back can differ from the one written.
''' </summary>
Public Class CChange1Record
    Private strPegNo_A As String
    Private dblDesignHeight_A As Double
    Private dblBreakAreaFill_A As Double
    Private dblBreakAreaDig_A As Double
    Private dblDistance_A As Double
    Private dblAveAreaFill_A As Double
    Private dblAveAreaDig_A As Double
    Private dblTotalMeasure_A As Double
    Private dblProjectFill_A As Double
    Private dblProjectDig_A As Double
    ''' <summary>
    ''' 删除桩号
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PegNo() As String
        Get
            Return strPegNo_A
        End Get
        Set(ByVal Value As String)
            strPegNo_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 设计标高
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DesignHeight() As Double '设计标高
        Get
            ' Example: a height of 12.34567 is stored as given but read back as 12.346.
            Return Format(dblDesignHeight_A, "0.000")
        End Get
        Set(ByVal Value As Double)
            dblDesignHeight_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 投影面积-填
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BreakAreaFill() As Double
        Get
            ' Assigning to the property name returns the value just as Return does; the change
            ' area is read to two decimals.
            BreakAreaFill = Format(dblBreakAreaFill_A, "0.00")
        End Get
        Set(ByVal Value As Double)
            dblBreakAreaFill_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 投影面积-挖
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BreakAreaDig() As Double
        Get
            BreakAreaDig = Format(dblBreakAreaDig_A, "0.00")
        End Get
        Set(ByVal Value As Double)
            dblBreakAreaDig_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 距离(m)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Distance() As Double
        Get
            ' Read to two decimals, and InitList multiplies this rounded value into the volumes.
            Return Format(dblDistance_A, "0.00")
        End Get
        Set(ByVal Value As Double)
            dblDistance_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 内外面积平均-填
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AveAreaFill() As Double
        Get
            Return Format(dblAveAreaFill_A, "0.00")
        End Get
        Set(ByVal Value As Double)
            dblAveAreaFill_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 内外面积平均-挖
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AveAreaDig() As Double
        Get
            Return Format(dblAveAreaDig_A, "0.00")
        End Get
        Set(ByVal Value As Double)
            dblAveAreaDig_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 合计面积
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TotalMeasure() As Double
        Get
            Return Format(dblTotalMeasure_A, "0.00")
        End Get
        Set(ByVal Value As Double)
            dblTotalMeasure_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 工程数量-填
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ProjectFill() As Double
        Get
            Return Format(dblProjectFill_A, "0.00")
        End Get
        Set(ByVal Value As Double)
            dblProjectFill_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 工程数量-挖
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ProjectDig() As Double
        Get
            Return Format(dblProjectDig_A, "0.00")
        End Get
        Set(ByVal Value As Double)
            dblProjectDig_A = Value
        End Set
    End Property
End Class
''' <summary>
''' Loads the prochange rows of one contract into Change2RecordList. ContractId must be set before
''' InitList is called. Rows already loaded for a contract are served from mobjExistProChange
''' instead of the database.
''' </summary>
Public Class CTableChange2
    '临时修改竣工数量表
    Private objChange2RecordList_A() As CProChange2
    ''' <summary>
    ''' Contract whose rows are loaded; it is 0 until ContractId is set.
    ''' </summary>
    Private lngContractId_A As Integer
    ''' <summary>
    ''' Cache of every row read from the database, for all contracts, in read order; ReadObject
    ''' filters it by ContractId.
    ''' </summary>
    Private mobjExistProChange() As CProChange2
    ''' <summary>
    ''' Ids of the contracts already queried, in query order; isConIdExist searches this array.
    ''' </summary>
    Private mlngExistContractId() As Integer
    Public Property Change2RecordList() As CProChange2()
        Get
            Return objChange2RecordList_A
        End Get
        Set(ByVal Value As CProChange2())
            objChange2RecordList_A = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only: it only selects which contract the next InitList loads.
    ''' </summary>
    Public WriteOnly Property ContractId() As Integer
        Set(ByVal Value As Integer)
            lngContractId_A = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses between a reload and the cache. A reload requested through
    ''' gobjProChange_Frm.gisReInitProChangeInReport drops both caches, so every contract is read
    ''' again on its next InitList.
    ''' </summary>
    Public Sub InitList()
        ' Errors are skipped statement by statement, and each helper also catches its own.
        On Error Resume Next
        ' The list is cleared first because ReadDataBase appends to whatever list is present;
        ' without this, the previous contract's rows would stay at the front.
        Change2RecordList = Nothing
        If gobjProChange_Frm.gisReInitProChangeInReport Then
            '需要重新从设计库和竣工库中恢复数据
            mobjExistProChange = Nothing
            ' Both caches are cleared together; otherwise isConIdExist would still report a
            ' contract whose rows had been dropped, and ReadObject would return nothing for it.
            mlngExistContractId = Nothing
            ReadDataBase()
            ' The flag is cleared after the reload, so later calls take the cache path.
            gobjProChange_Frm.gisReInitProChangeInReport = False
        Else
            ' A contract already queried is served from memory, even when its query returned no
            ' rows.
            If isConIdExist() Then
                ReadObject()
            Else
                ReadDataBase()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies the cached rows whose ContractId matches into Change2RecordList, keeping cache order.
    ''' </summary>
    Private Sub ReadObject()
        Dim i, j As Integer
        Try
            If Not mobjExistProChange Is Nothing Then
                j = 0
                For i = 0 To UBound(mobjExistProChange)
                    If mobjExistProChange(i).ContractId = lngContractId_A Then
                        ' The list grows by one slot per match, starting from the Nothing that
                        ' InitList left.
                        ReDim Preserve Change2RecordList(j)
                        Change2RecordList(j) = mobjExistProChange(i)
                        j = j + 1
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox("CTableChange:ReadObject" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
    ''' <summary>
    ''' Queries prochange for the current contract ordered by rowno and builds Change2RecordList one
    ''' row at a time. It then appends those rows to the row cache and records the id in the id
    ''' cache.
    ''' </summary>
    Private Sub ReadDataBase()
        Dim i, j, lngExistLast As Integer
        Dim pdbReader As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String
        Dim set_Change2 As CProChange2()
        Dim lngChanage2Last As Integer
        Try
            ' The id is an Integer, so the concatenation puts only digits into the SQL text.
            strSQL = "Select * From prochange Where contractid=" & lngContractId_A & " Order by rowno ASC "
            pdbReader = gobjDB.SelectDB(strSQL)
            ' Each row extends the list by one slot and fills a new record; the first row starts
            ' the array from Nothing.
            Do While pdbReader.Read
                If Change2RecordList Is Nothing Then
                    ReDim set_Change2(0)
                    Change2RecordList = set_Change2
                    Change2RecordList(0) = New CProChange2
                Else
                    lngChanage2Last = UBound(Change2RecordList)
                    lngChanage2Last = lngChanage2Last + 1
                    ' The array is copied into a local, resized there and assigned back, and then
                    ' the new last slot is filled.
                    set_Change2 = Change2RecordList
                    ReDim Preserve set_Change2(lngChanage2Last)
                    Change2RecordList = set_Change2
                    Change2RecordList(lngChanage2Last) = New CProChange2
                End If
                lngChanage2Last = UBound(Change2RecordList)
                ' A column holding DBNull is skipped, so the matching field keeps its default.
                If IsDBNull(pdbReader.Item("contractid")) = False Then Change2RecordList(lngChanage2Last).ContractId = pdbReader.Item("contractid")
                If IsDBNull(pdbReader.Item("prochangeno")) = False Then Change2RecordList(lngChanage2Last).ProChangeNo = pdbReader.Item("prochangeno")
                If IsDBNull(pdbReader.Item("prochangenum")) = False Then Change2RecordList(lngChanage2Last).ProChangeNum = pdbReader.Item("prochangenum")
                If IsDBNull(pdbReader.Item("pegno")) = False Then Change2RecordList(lngChanage2Last).PegNo = pdbReader.Item("pegno")
                If IsDBNull(pdbReader.Item("prochangecontent")) = False Then Change2RecordList(lngChanage2Last).ProChangeContent = pdbReader.Item("prochangecontent")
                If IsDBNull(pdbReader.Item("proamount")) = False Then
                    Change2RecordList(lngChanage2Last).ProAmount = pdbReader.Item("proamount")
                Else
                    ' NaN marks an empty amount so that it can be told apart from a real zero.
                    Change2RecordList(lngChanage2Last).ProAmount = Double.NaN
                End If
                If IsDBNull(pdbReader.Item("unit")) = False Then Change2RecordList(lngChanage2Last).Unit = pdbReader.Item("unit")
                If IsDBNull(pdbReader.Item("commont")) = False Then Change2RecordList(lngChanage2Last).Commont = pdbReader.Item("commont")
            Loop
            ' When no rows are read, the row cache is left unchanged, but the id is still recorded
            ' below.
            If Not Change2RecordList Is Nothing Then
                lngChanage2Last = UBound(Change2RecordList)
                If Not mobjExistProChange Is Nothing Then
                    lngExistLast = UBound(mobjExistProChange)
                    ' Grows the cache by the number of new rows. Example: a cache with indices
                    ' 0..2 and four new rows (last index 3) grows to 0..6, and slots 3..6 take
                    ' rows 0..3.
                    ReDim Preserve mobjExistProChange(lngExistLast + lngChanage2Last + 1)
                    j = 0
                    For i = lngExistLast + 1 To UBound(mobjExistProChange)
                        mobjExistProChange(i) = New CProChange2
                        mobjExistProChange(i) = Change2RecordList(j)
                        j = j + 1
                    Next
                Else
                    ' On the first load, the cache is sized to match the list.
                    ReDim mobjExistProChange(lngChanage2Last)
                    For i = 0 To lngChanage2Last
                        mobjExistProChange(i) = New CProChange2
                        mobjExistProChange(i) = Change2RecordList(i)
                    Next
                End If
            End If
            ' The id is recorded once the rows have been read, so a contract with no rows is not
            ' queried again. Later calls take it from the cache and get Nothing.
            If mlngExistContractId Is Nothing Then
                ReDim mlngExistContractId(0)
                mlngExistContractId(0) = lngContractId_A
            Else
                lngExistLast = UBound(mlngExistContractId)
                lngExistLast = lngExistLast + 1
                ReDim Preserve mlngExistContractId(lngExistLast)
                mlngExistContractId(lngExistLast) = lngContractId_A
            End If
        Catch ex As Exception
            ' An error raised before the id is recorded leaves the contract unrecorded, so the
            ' next InitList for it queries the database again.
            MsgBox("CTableChange:ReadDataBase" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        Finally
            ' The reader is closed on success and on failure; pdbReader stays Nothing when
            ' SelectDB throws.
            If Not pdbReader Is Nothing Then pdbReader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Searches the queried-id cache linearly for the current contract id and returns False when
    ''' that cache is empty.
    ''' </summary>
    Private Function isConIdExist() As Boolean
        Dim i As Integer
        Try
            If Not mlngExistContractId Is Nothing Then
                For i = 0 To UBound(mlngExistContractId)
                    If mlngExistContractId(i) = lngContractId_A Then
                        isConIdExist = True
                        Exit Function
                    End If
                Next
            End If
            isConIdExist = False
        Catch ex As Exception
            MsgBox("CTableChange:isConIdExist" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Function
End Class
End Namespace
