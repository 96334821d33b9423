' Plane geometry and point-array helpers for cross-section profiles, where X is always a point's
' WidthToZero and Y is its AbHeight. CheckConsLines drives the main job. For each auxiliary (cons)
' line of a section it calls CheckConsLine twice, once for the left end and once for the right
' end. Each call trims or extends that end against the design polyline and the survey polyline.
' That work rests on the GetInterPoint overloads, the JudgePointOnLine tests and the ray-cast test
' JudgePointInCloseArea. The Array* helpers grow, shrink and slice point arrays passed ByRef. The
' ClearRedundancy overloads drop consecutive duplicate points. CalArea (shoelace formula) and the
' CalCubage functions turn cross sections into areas and volumes. Most members catch every
' exception and return the type's default (Nothing, 0 or False), so callers see failures only as
' empty results.
Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.BASimpleControl
Imports LanviRio.CrossProfileComplexControl
Imports LanviRio.Main.modMain

Namespace ControlCls
''' <summary>
''' Every member except RefreshLineNo and SortPointsNo is Shared; those two need an instance.
''' </summary>
Public Class CLineCalControl
    ''' <summary>
    ''' Signed unit steps, the same -1/+1 values CheckConsLine uses as its index direction when
    ''' walking from the right or left end of a point array.
    ''' </summary>
    Public Enum TDirect
        Left = -1
        Right = 1
    End Enum

    ''' <summary>
    ''' Adjusts one end of an auxiliary line so that it meets the boundary formed by the design
    ''' points and the survey points. An end already on either polyline is kept. An end inside the
    ''' closed area the two enclose is extended outward along its end segment to the boundary. Any
    ''' other end is cut back to where its end segment first meets the design line, or failing that
    ''' the survey line. If neither is met, the end point is deleted and the next one is tried. Any
    ''' exception makes the function return Nothing.
    ''' </summary>
    Private Shared Function CheckConsLine(ByVal pDesPoints() As CSurveyPoint, ByVal pTraPoints() As CSurveyPoint, ByVal pConsPoints() As CSurveyPoint, _
                                         ByVal pLeftOrRight As TLeftRightType) As CSurveyPoint()
        Try
            Dim lEndPoint As CSurveyPoint
            Dim lSecPoint As CSurveyPoint
            Dim lCheckConsPoints() As CSurveyPoint
            '核实新辅助实测多边形由于高程值域较大、而造成的窄条形辅助点
            lCheckConsPoints = ClearRedundancy(pConsPoints, THeightMode.HEIGHT_AB)
            If lCheckConsPoints Is Nothing OrElse lCheckConsPoints.Length <= 1 Then Return lCheckConsPoints
            Dim lStaNo, lEndNo, lDirect As Integer
            lDirect = 1
            '核实差值小于0.0001时的线状辅助点
            Do While (True)
                ' LEFT works on index 0 and its right neighbour; RIGHT works on the last index and
                ' its left neighbour. lSecPoint is always the point one step inward from the end.
                If pLeftOrRight = TLeftRightType.LEFT Then
                    lStaNo = 0
                    lDirect = 1
                Else
                    lStaNo = lCheckConsPoints.GetUpperBound(0)
                    lDirect = -1
                End If
                lEndNo = lStaNo + lDirect
                lEndPoint = lCheckConsPoints(lStaNo)
                lSecPoint = lCheckConsPoints(lEndNo)
                ' Tolerance 0.0001 in both X and Y. An end point already lying on a survey or
                ' design segment needs no change.
                If JudgePointOnLine(lEndPoint, pTraPoints, 0.0001) OrElse JudgePointOnLine(lEndPoint, pDesPoints, 0.0001) Then
                    '如果辅助点千米数位于测量点和设计点之间，则中断循环
                    Return lCheckConsPoints
                End If
                ' The end is inside the region whose boundary is the design and survey polylines
                ' taken together. The end has to be pushed outward until it reaches that boundary.
                If JudgePointInCloseArea(pDesPoints, pTraPoints, lEndPoint) Then
                    '如果端点差值位于测量陆地、设计陆地区内，则为状辅助点中，左边为0、右边为最大点号
                    Dim lNewDesPoints() As CSurveyPoint, lInterPoint As CSurveyPoint, lInterSide As TLeftRightType
                    Dim lLineSlope As Double
                    ' Joins the design points with the survey points in reverse order, so the walk
                    ' goes along one polyline and back along the other. The joined array is
                    ' searched as one chain of segments; the joined points are copies carrying
                    ' only five fields.
                    lNewDesPoints = CombinTwoLine(pDesPoints, pTraPoints, False, True) '创建源组合边线
                    ' Slope of the end segment, end point minus inner neighbour. Example: end (2,
                    ' 10) and neighbour (4, 11) give (10 - 11) / (2 - 4) = 0.5, and the extension
                    ' keeps that gradient.
                    lLineSlope = (lEndPoint.AbHeight - lSecPoint.AbHeight) / (lEndPoint.WidthToZero - lSecPoint.WidthToZero)
                    If lDirect < 0 Then
                        lInterSide = TLeftRightType.RIGHT
                    Else
                        lInterSide = TLeftRightType.LEFT
                    End If
                    ' Casts a line through the end point with the end segment's slope. Only hits
                    ' on the outward side are kept: X below the end for the left end, X at or
                    ' above it for the right end. Among them, GetInterPoint picks the one whose
                    ' WidthToZero is nearest zero.
                    lInterPoint = GetInterPoint(lNewDesPoints, lEndPoint, lLineSlope, lInterSide)
                    If Not lInterPoint Is Nothing Then
                        ' The right end grows by appending after the last index. The left end
                        ' grows by inserting at index 0 so the new point becomes the new first
                        ' point. If no hit is found, the line is left as it is and the loop still
                        ' ends.
                        If lDirect < 0 Then
                            ArrayAddNewPoint(lCheckConsPoints, lInterPoint) ' 山谷坡底点号小，连续向上入库时
                        Else
                            ArrayInsertNewPoint(lCheckConsPoints, lInterPoint, 0) ' 山崖坡面点号大，连续向下入库时
                        End If
                    End If
                    Exit Do
                Else
                    Dim lInterPoint As CSurveyPoint
                    ' pGetFirst True returns the hit on the lowest-numbered segment of the design
                    ' line. The survey line is tried only when the design line gives no hit.
                    lInterPoint = GetInterPoint(lEndPoint, lSecPoint, pDesPoints, True, 0.0001)
                    If lInterPoint Is Nothing Then
                        lInterPoint = GetInterPoint(lEndPoint, lSecPoint, pTraPoints, True, 0.0001)
                    End If
                    If Not lInterPoint Is Nothing Then
                        ' The end point is replaced, not added, so the line is shortened to the
                        ' crossing. The crossing point only has WidthToZero and AbHeight set by
                        ' GetInterPoint.
                        lCheckConsPoints(lStaNo) = lInterPoint.Clone
                        Exit Do
                    Else
                        ' The end segment touches neither polyline, so the end point is dropped
                        ' and the loop retries with the next point inward. Example: left points at
                        ' X = -5, -3, 0 where -5..-3 meets nothing; -5 is removed and -3..0 is
                        ' tested next.
                        ArrayDelPoint(lCheckConsPoints, lStaNo)
                        If lDirect > 0 Then
                            ' For the left end, lStaNo is 0, so this exits once a single point
                            ' remains and no end segment is left to test.
                            If lStaNo >= lCheckConsPoints.GetUpperBound(0) Then
                                Exit Do
                            End If
                        Else
                            ' ArrayDelPoint turns a one-element array into Nothing, hence the
                            ' Nothing test before reading the bound.
                            If lCheckConsPoints Is Nothing OrElse lCheckConsPoints.GetUpperBound(0) <= 0 Then
                                Exit Do
                            End If
                        End If
                    End If
                End If
            Loop
            ' Reached after any Exit Do; the array may have grown, shrunk or had its end point
            ' replaced.
            Return lCheckConsPoints
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Runs the end adjustment over every auxiliary line of one section peg and then saves the
    ''' results. The call does nothing when the peg or any of its survey line, survey points, design
    ''' line, design points or cons lines is Nothing. An exception on one line, such as a Nothing
    ''' entry in ConsLines, silently stops processing of the remaining lines.
    ''' </summary>
    Public Shared Sub CheckConsLines(ByVal pTraPeg As CTraPeg)
        Dim lCheckConsLine As CLineCalControl, lTraPoints() As CSurveyPoint
        Dim i, lMinNo, lMaxNo As Integer
        lCheckConsLine = New CLineCalControl
        lMinNo = -1
        lMaxNo = -1
        Try
            If pTraPeg Is Nothing OrElse pTraPeg.TraLine Is Nothing OrElse _
               pTraPeg.TraLine.TraPoints Is Nothing OrElse pTraPeg.DesLine Is Nothing OrElse _
               pTraPeg.DesLine.DesPoints Is Nothing OrElse pTraPeg.ConsLines Is Nothing Then
                Return
            End If
            ' The survey points used are those GetCalcAreaTraPoints returns, not the raw TraLine
            ' points.
            lTraPoints = pTraPeg.GetCalcAreaTraPoints()
            For i = 0 To pTraPeg.ConsLines.GetUpperBound(0)
                ' The left end is adjusted first. The right-end call then receives the already
                ' adjusted array, so an insertion at index 0 does not disturb the right end's
                ' index, which is read fresh from the upper bound.
                pTraPeg.ConsLines(i).ConsPoints = CheckConsLine(pTraPeg.DesLine.DesPoints, lTraPoints, _
                                                                pTraPeg.ConsLines(i).ConsPoints, TLeftRightType.LEFT)
                pTraPeg.ConsLines(i).ConsPoints = CheckConsLine(pTraPeg.DesLine.DesPoints, lTraPoints, _
                                                                pTraPeg.ConsLines(i).ConsPoints, TLeftRightType.RIGHT)
                ' Post-processing runs in this order after both ends are settled: the line
                ' object's own redundancy cleanup, renumbering, refresh against ConsHeight in
                ' absolute-height mode, then saving.
                pTraPeg.ConsLines(i).ClearRedundancy() '核实经过检查，修正过的辅助干扰高程近似的辅助点高
                pTraPeg.ConsLines(i).ReSortPointNo()
                CCommon.RefreshLinePoints(pTraPeg.ConsLines(i).ConsPoints, pTraPeg.ConsLines(i).ConsHeight, THeightMode.HEIGHT_AB)
                pTraPeg.ConsLines(i).SaveConsLinePoints()
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new array without consecutive points whose AbHeight and WidthToZero both lie
    ''' within 0.0001 of the last kept point. Only neighbours are compared, so equal points that are
    ''' not adjacent both survive. On any exception the source array is returned unchanged.
    ''' </summary>
    Public Shared Function ClearRedundancy(ByVal pSourceTraPoints() As CPegCalControl.TCloseInterPoint) As CPegCalControl.TCloseInterPoint()
        Try
            If pSourceTraPoints Is Nothing Then Return Nothing
            ' A single element is returned as it is. An empty array has upper bound -1, so it
            ' passes this test. It then fails at reading element 0 and comes back through the
            ' Catch as the same empty array.
            If pSourceTraPoints.GetUpperBound(0) = 0 Then
                Return pSourceTraPoints
            End If
            Dim lTraPoints() As CPegCalControl.TCloseInterPoint
            Dim i As Integer
            ReDim lTraPoints(0)
            lTraPoints(0) = pSourceTraPoints(0)
            ' The loop starts at 0 although element 0 is already kept. Element 0 matches itself
            ' and is skipped, so it is not added twice.
            For i = 0 To pSourceTraPoints.GetUpperBound(0)
                If Not (Math.Abs(pSourceTraPoints(i).AbHeight - lTraPoints(UBound(lTraPoints)).AbHeight) < 0.0001) _
                   OrElse Not (Math.Abs(pSourceTraPoints(i).WidthToZero - lTraPoints(UBound(lTraPoints)).WidthToZero) < 0.0001) Then
                    ReDim Preserve lTraPoints(UBound(lTraPoints) + 1)
                    lTraPoints(UBound(lTraPoints)) = pSourceTraPoints(i)
                End If
            Next
            Return lTraPoints
        Catch ex As Exception
            Return pSourceTraPoints
        End Try
    End Function

    ''' <summary>
    ''' Same neighbour-only duplicate removal for survey points, with the compared pair chosen by
    ''' pMode. HEIGHT_AB compares AbHeight with WidthToZero, HEIGHT_TO_PRE compares HeightToPre with
    ''' WidthToPre, and HEIGHT_TO_ZERO compares HeightToZero with WidthToZero. Any other mode keeps
    ''' only the first point. Exceptions return the source array.
    ''' </summary>
    Public Shared Function ClearRedundancy(ByVal pSourceConsPoints() As CSurveyPoint, ByVal pMode As THeightMode) As CSurveyPoint()
        Try
            If pSourceConsPoints Is Nothing Then Return Nothing
            If pSourceConsPoints.GetUpperBound(0) = 0 Then
                Return pSourceConsPoints
            End If
            Dim lConsPoints() As CSurveyPoint
            Dim i As Integer
            ReDim lConsPoints(0)
            lConsPoints(0) = New CSurveyPoint
            lConsPoints(0) = pSourceConsPoints(0)
            For i = 0 To pSourceConsPoints.GetUpperBound(0)
                ' Nothing entries in the source are skipped. If the first source point is Nothing,
                ' the last kept point stays Nothing, no later point passes this test, and the
                ' result holds just that Nothing entry.
                If Not pSourceConsPoints(i) Is Nothing And Not lConsPoints(UBound(lConsPoints)) Is Nothing Then
                    Select Case pMode
                        Case THeightMode.HEIGHT_AB
                            ' Equality means the values print alike to three decimals, not that
                            ' they lie within a fixed distance. 10.0004 and 10.0001 both print
                            ' "10.000" and count as duplicates. 10.0004 and 10.0006 print "10.000"
                            ' and "10.001" and are both kept, although they differ by only 0.0002.
                            If Not pSourceConsPoints(i).AbHeight.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).AbHeight.ToString("0.000")) _
                               OrElse Not pSourceConsPoints(i).WidthToZero.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).WidthToZero.ToString("0.000")) Then
                                ReDim Preserve lConsPoints(UBound(lConsPoints) + 1)
                                lConsPoints(UBound(lConsPoints)) = New CSurveyPoint
                                lConsPoints(UBound(lConsPoints)) = pSourceConsPoints(i)
                            End If
                        Case THeightMode.HEIGHT_TO_PRE
                            If Not pSourceConsPoints(i).HeightToPre.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).HeightToPre.ToString("0.000")) _
                               OrElse Not pSourceConsPoints(i).WidthToPre.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).WidthToPre.ToString("0.000")) Then
                                ReDim Preserve lConsPoints(UBound(lConsPoints) + 1)
                                lConsPoints(UBound(lConsPoints)) = New CSurveyPoint
                                lConsPoints(UBound(lConsPoints)) = pSourceConsPoints(i)
                            End If
                        Case THeightMode.HEIGHT_TO_ZERO
                            If Not pSourceConsPoints(i).HeightToZero.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).HeightToZero.ToString("0.000")) _
                                OrElse Not pSourceConsPoints(i).WidthToZero.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).WidthToZero.ToString("0.000")) Then
                                ReDim Preserve lConsPoints(UBound(lConsPoints) + 1)
                                lConsPoints(UBound(lConsPoints)) = New CSurveyPoint
                                lConsPoints(UBound(lConsPoints)) = pSourceConsPoints(i)
                            End If
                    End Select
                End If
            Next
            Return lConsPoints
        Catch ex As Exception
            Return pSourceConsPoints
        End Try
    End Function

    ''' <summary>
    ''' Design-point version of the mode-based duplicate removal, with identical rules:
    ''' three-decimal string equality, neighbours only, Nothing entries skipped, source returned on
    ''' exception.
    ''' </summary>
    Public Shared Function ClearRedundancy(ByVal pSourceConsPoints() As CDesPoint, ByVal pMode As THeightMode) As CDesPoint()
        Try
            If pSourceConsPoints Is Nothing Then Return Nothing
            If pSourceConsPoints.GetUpperBound(0) = 0 Then
                Return pSourceConsPoints
            End If
            Dim lConsPoints() As CDesPoint
            Dim i As Integer
            ReDim lConsPoints(0)
            lConsPoints(0) = New CDesPoint
            lConsPoints(0) = pSourceConsPoints(0)
            For i = 0 To pSourceConsPoints.GetUpperBound(0)
                If Not pSourceConsPoints(i) Is Nothing And Not lConsPoints(UBound(lConsPoints)) Is Nothing Then
                    Select Case pMode
                        Case THeightMode.HEIGHT_AB
                            If Not pSourceConsPoints(i).AbHeight.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).AbHeight.ToString("0.000")) _
                               OrElse Not pSourceConsPoints(i).WidthToZero.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).WidthToZero.ToString("0.000")) Then
                                ReDim Preserve lConsPoints(UBound(lConsPoints) + 1)
                                lConsPoints(UBound(lConsPoints)) = New CDesPoint
                                lConsPoints(UBound(lConsPoints)) = pSourceConsPoints(i)
                            End If
                        Case THeightMode.HEIGHT_TO_PRE
                            If Not pSourceConsPoints(i).HeightToPre.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).HeightToPre.ToString("0.000")) _
                               OrElse Not pSourceConsPoints(i).WidthToPre.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).WidthToPre.ToString("0.000")) Then
                                ReDim Preserve lConsPoints(UBound(lConsPoints) + 1)
                                lConsPoints(UBound(lConsPoints)) = New CDesPoint
                                lConsPoints(UBound(lConsPoints)) = pSourceConsPoints(i)
                            End If
                        Case THeightMode.HEIGHT_TO_ZERO
                            If Not pSourceConsPoints(i).HeightToZero.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).HeightToZero.ToString("0.000")) _
                                OrElse Not pSourceConsPoints(i).WidthToZero.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).WidthToZero.ToString("0.000")) Then
                                ReDim Preserve lConsPoints(UBound(lConsPoints) + 1)
                                lConsPoints(UBound(lConsPoints)) = New CDesPoint
                                lConsPoints(UBound(lConsPoints)) = pSourceConsPoints(i)
                            End If
                    End Select
                End If
            Next
            Return lConsPoints
        Catch ex As Exception
            Return pSourceConsPoints
        End Try
    End Function

    ''' <summary>
    ''' Survey-line point version of the same mode-based duplicate removal, with identical rules to
    ''' the two overloads above.
    ''' </summary>
    Public Shared Function ClearRedundancy(ByVal pSourceConsPoints() As CTraPoint, ByVal pMode As THeightMode) As CTraPoint()
        Try
            If pSourceConsPoints Is Nothing Then Return Nothing
            If pSourceConsPoints.GetUpperBound(0) = 0 Then
                Return pSourceConsPoints
            End If
            Dim lConsPoints() As CTraPoint
            Dim i As Integer
            ReDim lConsPoints(0)
            lConsPoints(0) = New CTraPoint
            lConsPoints(0) = pSourceConsPoints(0)
            For i = 0 To pSourceConsPoints.GetUpperBound(0)
                If Not pSourceConsPoints(i) Is Nothing And Not lConsPoints(UBound(lConsPoints)) Is Nothing Then
                    Select Case pMode
                        Case THeightMode.HEIGHT_AB
                            If Not pSourceConsPoints(i).AbHeight.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).AbHeight.ToString("0.000")) _
                               OrElse Not pSourceConsPoints(i).WidthToZero.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).WidthToZero.ToString("0.000")) Then
                                ReDim Preserve lConsPoints(UBound(lConsPoints) + 1)
                                lConsPoints(UBound(lConsPoints)) = New CTraPoint
                                lConsPoints(UBound(lConsPoints)) = pSourceConsPoints(i)
                            End If
                        Case THeightMode.HEIGHT_TO_PRE
                            If Not pSourceConsPoints(i).HeightToPre.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).HeightToPre.ToString("0.000")) _
                               OrElse Not pSourceConsPoints(i).WidthToPre.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).WidthToPre.ToString("0.000")) Then
                                ReDim Preserve lConsPoints(UBound(lConsPoints) + 1)
                                lConsPoints(UBound(lConsPoints)) = New CTraPoint
                                lConsPoints(UBound(lConsPoints)) = pSourceConsPoints(i)
                            End If
                        Case THeightMode.HEIGHT_TO_ZERO
                            If Not pSourceConsPoints(i).HeightToZero.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).HeightToZero.ToString("0.000")) _
                                OrElse Not pSourceConsPoints(i).WidthToZero.ToString("0.000").Equals(lConsPoints(UBound(lConsPoints)).WidthToZero.ToString("0.000")) Then
                                ReDim Preserve lConsPoints(UBound(lConsPoints) + 1)
                                lConsPoints(UBound(lConsPoints)) = New CTraPoint
                                lConsPoints(UBound(lConsPoints)) = pSourceConsPoints(i)
                            End If
                    End Select
                End If
            Next
            Return lConsPoints
        Catch ex As Exception
            Return pSourceConsPoints
        End Try
    End Function

    Public Shared Function CombinTwoLine(ByVal pLine1() As CSurveyPoint, ByVal pLine2() As CSurveyPoint, Optional ByVal pLine1Reverse As Boolean = False, Optional ByVal pLine2Reverse As Boolean = False) As CSurveyPoint()
        Try
            Dim lLineArr1() As CSurveyPoint, lLineArr2() As CSurveyPoint
            Dim i As Integer
            If pLine1 Is Nothing AndAlso pLine2 Is Nothing Then
                Return Nothing
            End If
            If Not pLine1 Is Nothing Then
                ReDim lLineArr1(pLine1.GetUpperBound(0))
                For i = 0 To lLineArr1.GetUpperBound(0)
                    ' CopyPoint carries over only AbHeight, WidthToZero, Pegid, LineNo and
                    ' PointNo, so other properties of the result points start at their defaults.
                    lLineArr1(i) = CopyPoint(pLine1(i))
                Next
                If pLine1Reverse Then Array.Reverse(lLineArr1)
            End If
            If Not pLine2 Is Nothing Then
                ReDim lLineArr2(pLine2.GetUpperBound(0))
                For i = 0 To lLineArr2.GetUpperBound(0)
                    lLineArr2(i) = CopyPoint(pLine2(i))
                Next
                If pLine2Reverse Then Array.Reverse(lLineArr2)
            End If

            ' Only one input was given, so its (possibly reversed) copy is the whole result.
            If lLineArr1 Is Nothing AndAlso Not pLine2 Is Nothing Then
                Return lLineArr2
            End If
            If lLineArr2 Is Nothing AndAlso Not pLine1 Is Nothing Then
                Return lLineArr1
            End If

            For i = 0 To lLineArr2.GetUpperBound(0)
                ReDim Preserve lLineArr1(lLineArr1.GetUpperBound(0) + 1)
                lLineArr1(lLineArr1.GetUpperBound(0)) = New CSurveyPoint
                lLineArr1(lLineArr1.GetUpperBound(0)) = lLineArr2(i)
            Next

            Return lLineArr1
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Inserts a copy of pNewPoint at pInsertPos and shifts later points up by one. The shifted
    ''' points are rebuilt with CopyPoint, so they become new objects holding only the five copied
    ''' fields. A negative position or a Nothing point shows a message box and leaves the array
    ''' untouched.
    ''' </summary>
    Public Shared Sub ArrayInsertNewPoint(ByRef pSourceArray() As CSurveyPoint, ByVal pNewPoint As CSurveyPoint, ByVal pInsertPos As Integer)
        '从指定位置插入数据，结束位置可为upperbound或pInserPOs
        Try
            Dim j As Integer
            If pInsertPos < 0 OrElse pNewPoint Is Nothing Then
                MsgBox("CLineCalControl:ArrayInsertNewPoint:要插入的数据为空或索引<0!")
                Return
            End If
            ' A Nothing array can only receive an insertion at position 0, which creates a
            ' one-element array.
            If pSourceArray Is Nothing And pInsertPos = 0 Then
                ReDim pSourceArray(0)
                pSourceArray(0) = CopyPoint(pNewPoint)
            ElseIf Not pSourceArray Is Nothing Then
                ' Example: [A, B, C] inserting N at 0 grows to four slots. j = 3 takes C, j = 2
                ' takes B, j = 1 takes A, then slot 0 gets N, giving [N, A, B, C]. A position
                ' above the old length throws after the array has already grown, and the Catch
                ' hides it.
                ReDim Preserve pSourceArray(UBound(pSourceArray) + 1)
                For j = UBound(pSourceArray) To (pInsertPos + 1) Step -1
                    pSourceArray(j) = CopyPoint(pSourceArray(j - 1))
                Next
                pSourceArray(pInsertPos) = CopyPoint(pNewPoint)
            Else
                MsgBox("CLineCalControl:ArrayInsertNewPoint:源数组为空且要插入索引>0!")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends a copy of pNewPoint, creating the array when it is Nothing. The caller's array
    ''' variable is replaced because it is passed ByRef.
    ''' </summary>
    Public Shared Sub ArrayAddNewPoint(ByRef pSourceArray() As CSurveyPoint, ByVal pNewPoint As CSurveyPoint)
        Try
            ' This only shows a message. The array still grows by one slot, and that slot receives
            ' CopyPoint(Nothing), which is Nothing.
            If pNewPoint Is Nothing Then
                MsgBox("CLineCalControl:ArrayAddNewPoints:传入的追加点为空!")
            End If
            If pSourceArray Is Nothing Then
                ReDim pSourceArray(0)
            Else
                ReDim Preserve pSourceArray(UBound(pSourceArray) + 1)
            End If
            pSourceArray(UBound(pSourceArray)) = CopyPoint(pNewPoint)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes the element at pPos in place. A Nothing array or a position outside 0..upper bound
    ''' is ignored.
    ''' </summary>
    Public Shared Sub ArrayDelPoint(ByRef pSourceArray() As CSurveyPoint, ByVal pPos As Integer)
        Try
            Dim i As Integer
            If pSourceArray Is Nothing OrElse pPos < 0 OrElse pPos > UBound(pSourceArray) Then
                Return
            End If
            ' Removing the last remaining element sets the array to Nothing, not to an empty
            ' array, so callers must test for Nothing afterwards.
            If pPos = UBound(pSourceArray) Then
                '如果删除的点号等于最大点号
                If UBound(pSourceArray) = 0 Then
                    pSourceArray = Nothing
                Else
                    ReDim Preserve pSourceArray(UBound(pSourceArray) - 1)
                End If
            Else
                ' Shifts the later elements down by cloning them, then cuts the final slot.
                ' Example: [A, B, C] minus index 0 gives [B, C].
                For i = pPos To UBound(pSourceArray) - 1
                    pSourceArray(i) = pSourceArray(i + 1).Clone
                Next
                ReDim Preserve pSourceArray(UBound(pSourceArray) - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns copies of the elements from pBeginPos to pEndPos, both ends included. When the begin
    ''' index is above the end index, the copy runs backwards. Example: indices 3 to 1 return copies
    ''' of elements 3, 2 and 1 in that order.
    ''' </summary>
    Public Shared Function ArrayGetDataByRange(ByVal pSourceArray() As CSurveyPoint, ByVal pBeginPos As Integer, ByVal pEndPos As Integer) As CSurveyPoint()
        '获取数组对象截取包含开始、结果的子数组，包含头尾
        Dim i, j As Integer
        Dim lGetArray() As CSurveyPoint, lStep As Integer
        lStep = 1
        j = 0
        Try
            If pSourceArray Is Nothing OrElse pBeginPos < 0 Then
                MsgBox("CLineCalControl:GetArrayDataByRange:传入数组为空或开始点<0！")
                Return Nothing
            End If
            If pEndPos > pSourceArray.GetUpperBound(0) Then
                MsgBox("CLineCalControl:GetArrayDataByRange:结束点>数组上限！")
                Return Nothing
            End If
            ' Only pEndPos is checked against the upper bound. In a backward range a begin index
            ' past the end of the array throws inside the loop, and the function then returns
            ' Nothing.
            If pBeginPos > pEndPos Then
                lStep = -1
            End If
            For i = pBeginPos To pEndPos Step lStep
                ReDim Preserve lGetArray(j)
                lGetArray(j) = CopyPoint(pSourceArray(i))
                j = j + 1
            Next
            Return lGetArray
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Merges two design-point arrays into one of clones, removes consecutive duplicates in
    ''' absolute-height mode, and renumbers PointNo from 0 in array order. If both inputs are
    ''' Nothing, the merge array is never created and the function returns Nothing.
    ''' </summary>
    Public Shared Function CombinTwoDesLinePoint(ByVal pDesPoints1() As CDesPoint, ByVal pDesPoints2() As CDesPoint) As CDesPoint()
        Try
            Dim lDesPoints() As CDesPoint
            Dim i, j As Integer
            If pDesPoints1 IsNot Nothing OrElse pDesPoints2 IsNot Nothing Then
                ReDim lDesPoints(0)
                lDesPoints(0) = New CDesPoint
            End If
            If pDesPoints1 IsNot Nothing Then
                ' Growing by the first array's upper bound gives exactly its length, because the
                ' array already has one slot.
                ReDim Preserve lDesPoints(UBound(lDesPoints) + pDesPoints1.GetUpperBound(0))
                For i = 0 To pDesPoints1.GetUpperBound(0)
                    lDesPoints(i) = New CDesPoint
                    lDesPoints(i) = pDesPoints1(i).Clone
                Next
                ' After a VB For loop the counter is one past its last value, so j is the first
                ' array's length. The second array's points are therefore written starting right
                ' after the first.
                j = i
            End If
            If pDesPoints2 IsNot Nothing Then
                ReDim Preserve lDesPoints(UBound(lDesPoints) + pDesPoints2.GetUpperBound(0) + 1)
                For i = 0 To pDesPoints2.GetUpperBound(0)
                    lDesPoints(i + j) = New CDesPoint
                    lDesPoints(i + j) = pDesPoints2(i).Clone
                Next
            End If
            ' Duplicates are removed before renumbering, so PointNo values come out contiguous.
            lDesPoints = ClearRedundancy(lDesPoints, THeightMode.HEIGHT_AB)
            For i = 0 To UBound(lDesPoints)
                lDesPoints(i).PointNo = i
            Next
            Return lDesPoints
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Builds a new design line from clones of the first line's points followed by clones of the
    ''' second line's points except its last. Points are added through CDesLine.Add in that order.
    ''' </summary>
    Public Shared Function CombinTwoDesLine(ByVal pDesLine1 As CDesLine, ByVal pDesLine2 As CDesLine) As CDesLine
        Dim lDesLine As New CDesLine
        Dim i As Integer
        Try
            If Not pDesLine1 Is Nothing AndAlso Not pDesLine1.DesPoints Is Nothing Then
                For i = 0 To pDesLine1.DesPoints.GetUpperBound(0)
                    lDesLine.Add(pDesLine1.DesPoints(i).Clone)
                Next
            End If
            ' Both sides of And are evaluated. A Nothing pDesLine2 therefore raises inside the
            ' Try, and the function returns Nothing instead of the line built so far.
            If Not pDesLine2 Is Nothing And Not pDesLine2.DesPoints Is Nothing Then
                '加入的辅助线与设计线点号要错开
                For i = 0 To pDesLine2.DesPoints.GetUpperBound(0) - 1
                    lDesLine.Add(pDesLine2.DesPoints(i).Clone)
                Next
            End If
            Return lDesLine
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns copies of the points, each with LineNo set to pNewLineNo; the source points keep
    ''' their line number. A Nothing element makes the copy step yield Nothing, the assignment
    ''' throws, and the result is Nothing.
    ''' </summary>
    Protected Function RefreshLineNo(ByVal pSourcePoints() As CSurveyPoint, ByVal pNewLineNo As Integer) As CSurveyPoint()
        Try
            If pSourcePoints Is Nothing Then Return Nothing
            Dim lPoints() As CSurveyPoint
            lPoints = CopyPoint(pSourcePoints)
            Dim i As Integer
            For i = 0 To lPoints.GetUpperBound(0)
                lPoints(i).LineNo = pNewLineNo
            Next
            Return lPoints
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Renumbers PointNo to match array position (0, 1, 2, ...). Array.CopyTo copies references
    ''' here, so the returned array holds the same point objects as the source, and the source
    ''' points are renumbered too.
    ''' </summary>
    Public Function SortPointsNo(ByVal pSourcePoints() As CSurveyPoint) As CSurveyPoint()
        '组合边线排序，按照数组顺序
        Try
            If pSourcePoints Is Nothing Then Return Nothing
            Dim lPoints() As CSurveyPoint
            ReDim lPoints(UBound(pSourcePoints))
            pSourcePoints.CopyTo(lPoints, 0)
            Dim i As Integer
            For i = 0 To UBound(pSourcePoints)
                If Not pSourcePoints(i) Is Nothing Then
                    lPoints(i).PointNo = i
                Else
                    ' A Nothing entry abandons the whole result, but points before it have already
                    ' been renumbered.
                    Return Nothing
                End If
            Next
            Return lPoints
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Deep-copies an array element by element. Nothing elements stay Nothing, and each copy
    ''' carries only the five fields the single-point overload sets.
    ''' </summary>
    Public Shared Function CopyPoint(ByVal pBeCopyPoints() As CSurveyPoint) As CSurveyPoint()
        Try
            If pBeCopyPoints Is Nothing Then Return Nothing
            Dim lPoints() As CSurveyPoint
            Dim i As Integer
            ReDim lPoints(pBeCopyPoints.GetUpperBound(0))
            For i = 0 To pBeCopyPoints.GetUpperBound(0)
                lPoints(i) = CopyPoint(pBeCopyPoints(i))
            Next
            Return lPoints
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Creates a new point with AbHeight, WidthToZero, Pegid, LineNo and PointNo taken from the
    ''' source. All other properties keep CSurveyPoint's defaults. A Nothing source returns Nothing.
    ''' </summary>
    Public Shared Function CopyPoint(ByVal pBeCopyPoint As CSurveyPoint) As CSurveyPoint
        Dim lPoint As New CSurveyPoint
        Try
            If pBeCopyPoint Is Nothing Then Return Nothing
            With lPoint
                .AbHeight = pBeCopyPoint.AbHeight
                .WidthToZero = pBeCopyPoint.WidthToZero
                .Pegid = pBeCopyPoint.Pegid
                .LineNo = pBeCopyPoint.LineNo
                .PointNo = pBeCopyPoint.PointNo
            End With
            Return lPoint
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Area enclosed between two lines. The first line's points are followed by the second line's
    ''' points in descending point-number order, which closes a ring, and the shoelace area is
    ''' taken. If either line or its point array is Nothing, the result is 0.
    ''' </summary>
    Public Shared Function CalArea(ByVal pFirstLine As CLine, ByVal pSecondLine As CLine) As Double
        Try
            Dim lClosePoints() As CSurveyPoint, i As Integer
            If pFirstLine Is Nothing OrElse pFirstLine.SurPoints Is Nothing OrElse _
               pSecondLine Is Nothing OrElse pSecondLine.SurPoints Is Nothing Then
                Return 0
            End If
            lClosePoints = CopyPoint(pFirstLine.SurPoints)
            ' Walking the second line backwards keeps the ring going round in one direction
            ' instead of crossing itself. Points are fetched by point number, so the second line's
            ' numbering must run 0..Count-1.
            For i = pSecondLine.Count - 1 To 0 Step -1
                ArrayAddNewPoint(lClosePoints, pSecondLine.GetByPointNo(i))
            Next
            Return CalArea(lClosePoints)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Shoelace formula over the ring in array order, with the closing edge from the last point
    ''' back to the first added at the end. The absolute value makes the area independent of winding
    ''' direction. Example: (0,0), (2,0), (2,2), (0,2) gives terms 0, 4 and 4, then 0.5 * (8 + 0) =
    ''' 4.
    ''' </summary>
    Public Shared Function CalArea(ByVal pClosePoints() As CSurveyPoint) As Double
        Try
            Dim i As Integer, lArea As Double
            If pClosePoints Is Nothing Then Return 0
            For i = 0 To pClosePoints.GetUpperBound(0)
                ' The last point closes the polygon against point 0, then the half-sum is
                ' returned. A single point gives 0. An empty array skips the loop and returns the
                ' default 0.
                If i = pClosePoints.GetUpperBound(0) Then
                    lArea = 0.5 * (lArea + pClosePoints(i).WidthToZero * pClosePoints(0).AbHeight - pClosePoints(0).WidthToZero * pClosePoints(i).AbHeight)
                    Return Math.Abs(lArea)
                End If
                lArea = lArea + pClosePoints(i).WidthToZero * pClosePoints(i + 1).AbHeight - pClosePoints(i + 1).WidthToZero * pClosePoints(i).AbHeight
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Volume by the average of the two end areas: (A1 + A2) / 2 times the distance. Example: areas
    ''' 4 and 9 over 10 give 65. The value is computed only when gLockType is SENSE3 or SENSE4; for
    ''' any other value the result is 0.
    ''' </summary>
    Public Shared Function CalCubageByAverage(ByVal pFirstArea As Double, _
                                  ByVal pNextArea As Double, ByVal pDistance As Single) As Double
        Try
            Dim lCubage As Double
            Dim lValue(2) As Single
            If gLockType = TLockType.SENSE3 Then
                lCubage = (pFirstArea + pNextArea) * pDistance / 2
            ElseIf gLockType = TLockType.SENSE4 Then
                lCubage = (pFirstArea + pNextArea) * pDistance / 2
            End If
            Return lCubage
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Volume from two end areas by a prism-style formula with K, the smaller area divided by the
    ''' larger, and the factor 1 + sqrt(K) / (1 + K). Example: areas 4 and 9 over 10 give K = 4/9,
    ''' sqrt(K) = 2/3, factor 1 + 6/13 = 19/13, and (1/3) * 13 * 10 * 19/13 = 63.33.
    ''' </summary>
    Public Shared Function CalCubageByPrism(ByVal pFirstArea As Double, ByVal pNextArea As Double, ByVal pDistance As Single) As Double
        Try
            Dim lParaK As Double
            ' Both areas at zero or below give 0. When one area is 0, K is 0 and the result is (A1
            ' + A2) * distance / 3.
            If pFirstArea > 0 OrElse pNextArea > 0 Then
                If pNextArea >= pFirstArea And pNextArea <> 0 Then
                    lParaK = pFirstArea / pNextArea
                ElseIf pNextArea < pFirstArea And pFirstArea <> 0 Then
                    lParaK = pNextArea / pFirstArea
                End If
                Return (1 / 3) * (pFirstArea + pNextArea) * pDistance * (1 + Math.Sqrt(lParaK) / (1 + lParaK))
            Else
                Return 0
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Tests whether a point lies on the segment from pBeginPoint to pEndPoint within pPrecise.
    ''' Vertical and horizontal segments are handled apart, so the slope is never divided by zero.
    ''' Any Nothing argument gives False.
    ''' </summary>
    Public Shared Function JudgePointOnLine(ByVal pJudgePoint As CSurveyPoint, ByVal pBeginPoint As CSurveyPoint, _
                                            ByVal pEndPoint As CSurveyPoint, Optional ByVal pPrecise As Double = 0.0001) As Boolean
        Try
            Dim m As Double '直线斜率
            Dim n As Double '直线截距
            Dim lCheckPointX As Double
            Dim lCheckPointY As Double
            Dim lPointX As Double
            Dim lPointY As Double '判断点的x,y
            Dim lBegPointX As Double, lEndPointX As Double
            Dim lBegPointY As Double, lEndPointY As Double
            Dim lTempDouble As Double '临时存储数值用
            If pJudgePoint Is Nothing OrElse pBeginPoint Is Nothing OrElse _
               pEndPoint Is Nothing Then
                Return False
            End If
            lPointX = pJudgePoint.WidthToZero
            lPointY = pJudgePoint.AbHeight
            lBegPointX = pBeginPoint.WidthToZero
            lBegPointY = pBeginPoint.AbHeight
            lEndPointX = pEndPoint.WidthToZero
            lEndPointY = pEndPoint.AbHeight

            ' Exact equality of X selects the vertical case. Here only X uses the tolerance; Y
            ' must lie within the endpoint heights with no margin.
            If lBegPointX = lEndPointX Then '如果该线是平行于Y轴的直线
                If lBegPointY > lEndPointY Then
                    lTempDouble = lBegPointY
                    lBegPointY = lEndPointY
                    lEndPointY = lTempDouble
                End If
                If Math.Abs(lPointX - lBegPointX) <= pPrecise AndAlso _
                   lPointY <= lEndPointY AndAlso lPointY >= lBegPointY Then
                    Return True
                Else
                    Return False
                End If
            Else    '如果该线是一般的直线
                ' m and n describe the segment's line y = m * x + n. lCheckPointY is the line's
                ' height at the point's X, and lCheckPointX is the line's X at the point's height.
                m = (lEndPointY - lBegPointY) / (lEndPointX - lBegPointX)
                n = lEndPointY - m * lEndPointX
                If m <> 0 Then
                    lCheckPointY = m * lPointX + n
                    lCheckPointX = (lPointY - n) / m
                    If lBegPointX > lEndPointX Then
                        lTempDouble = lBegPointX
                        lBegPointX = lEndPointX
                        lEndPointX = lTempDouble
                    End If
                    If lBegPointY > lEndPointY Then
                        lTempDouble = lBegPointY
                        lBegPointY = lEndPointY
                        lEndPointY = lTempDouble
                    End If
                    ' Two alternative tests pass when the point sits on the line in X or in Y and
                    ' the projected value stays inside the sorted range within pPrecise. Example:
                    ' segment (0,0)-(10,5) and point (4,2) give checkY 2 and checkX 4, so it
                    ' passes. Point (12,6) gives checkY 6 and checkX 12, both beyond the ends, so
                    ' it fails.
                    If Math.Abs(lPointX - lCheckPointX) <= pPrecise AndAlso _
                       lCheckPointY - lBegPointY >= -pPrecise AndAlso _
                       lCheckPointY - lEndPointY <= pPrecise Then
                        Return True
                    End If
                    If Math.Abs(lPointY - lCheckPointY) <= pPrecise AndAlso _
                       lCheckPointX - lBegPointX >= -pPrecise AndAlso _
                       lCheckPointX - lEndPointX <= pPrecise Then
                        Return True
                    End If
                Else
                    ' Horizontal segment: the height must match within pPrecise, and X must lie
                    ' within the endpoints with no margin.
                    If lBegPointX > lEndPointX Then
                        lTempDouble = lBegPointX
                        lBegPointX = lEndPointX
                        lEndPointX = lTempDouble
                    End If
                    If Math.Abs(lPointY - lBegPointY) <= pPrecise AndAlso _
                       lPointX <= lEndPointX AndAlso lPointX >= lBegPointX Then
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds the first segment of pTransectPoints that contains the point. It returns a clone of
    ''' the point whose PointNo is that segment's start index. Example: a point on the segment
    ''' between indices 2 and 3 comes back with PointNo 2. With no match, or a Nothing point, the
    ''' result is Nothing.
    ''' </summary>
    Public Shared Function GetPointOnLine(ByVal pJudgePoint As CSurveyPoint, ByVal pTransectPoints() As CSurveyPoint) As CSurveyPoint
        Try
            Dim i As Integer
            Dim lReturnPoint As CSurveyPoint
            Dim lLow As Integer = -1
            If pTransectPoints Is Nothing Then Return Nothing
            For i = 0 To pTransectPoints.GetUpperBound(0) - 1
                If JudgePointOnLine(pJudgePoint, pTransectPoints(i), pTransectPoints(i + 1)) Then
                    lLow = i
                    Exit For
                End If
            Next
            If lLow >= 0 Then
                lReturnPoint = pJudgePoint.Clone
                lReturnPoint.PointNo = lLow
            End If
            Return lReturnPoint
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' True as soon as any consecutive segment of pLinePoints contains the point within pPrecise.
    ''' Fewer than two points give False.
    ''' </summary>
    Public Shared Function JudgePointOnLine(ByVal pJudgePoint As CSurveyPoint, ByVal pLinePoints() As CSurveyPoint, Optional ByVal pPrecise As Double = 0.0001) As Boolean
        Try
            If pLinePoints Is Nothing OrElse pLinePoints.Length <= 1 Then Return False
            Dim i As Integer
            For i = 0 To pLinePoints.GetUpperBound(0) - 1
                If JudgePointOnLine(pJudgePoint, pLinePoints(i), pLinePoints(i + 1), pPrecise) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Casts a line through pBeginPoint with slope pPointSlope and intersects it with every segment
    ''' of pTransectPoints, keeping only hits on the requested side. It returns a clone of the hit
    ''' whose WidthToZero is closest to zero. Nothing means no segment was hit.
    ''' </summary>
    Public Shared Function GetInterPoint(ByVal pTransectPoints() As CSurveyPoint, ByVal pBeginPoint As CSurveyPoint, _
                                         ByVal pPointSlope As Double, ByVal pLeftOrRight As TLeftRightType) As CSurveyPoint
        Try
            Dim i As Integer
            Dim lTempPoint As CSurveyPoint
            Dim lReturnPoint As CSurveyPoint
            If pTransectPoints Is Nothing OrElse pTransectPoints.Length <= 1 Then Return Nothing
            For i = 0 To pTransectPoints.GetUpperBound(0) - 1
                '如果线点有交点的话，得到交点,得到的一定是中间点
                lTempPoint = CLineCalControl.GetInterPoint(pTransectPoints(i), _
                                                           pTransectPoints(i + 1), _
                                                           pBeginPoint, _
                                                           pPointSlope, _
                                                           pLeftOrRight)
                If Not lTempPoint Is Nothing Then
                    If lReturnPoint Is Nothing Then
                        lReturnPoint = New CSurveyPoint
                        lReturnPoint = lTempPoint.Clone
                    ElseIf Math.Abs(lTempPoint.WidthToZero) < Math.Abs(lReturnPoint.WidthToZero) Then
                        lReturnPoint = lTempPoint.Clone
                    End If
                End If
            Next
            Return lReturnPoint
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Intersection of two finite segments, or Nothing. Nothing is returned when either segment has
    ''' zero length within pPrecise, when the segments are parallel, when both are vertical, or when
    ''' the crossing falls outside either segment. The returned point has only WidthToZero and
    ''' AbHeight set, and any exception also yields Nothing.
    ''' </summary>
    Public Shared Function GetInterPoint(ByVal pLine1BeginPoint As CSurveyPoint, ByVal pLine1EndPoint As CSurveyPoint, _
                                         ByVal pLine2BeginPoint As CSurveyPoint, ByVal pLine2EndPoint As CSurveyPoint, _
                                         Optional ByVal pPrecise As Double = 0.0001) As CSurveyPoint
        Try
            Dim lLine1Slope, lLine2Slope, lLine1Inter, lLine2Inter, lPointX, lPointY As Double
            Dim lReturnPoint As New CSurveyPoint
            ' AndAlso binds tighter than OrElse, so this reads "segment 1 is a single point, or
            ' segment 2 is a single point".
            If Math.Abs(pLine1BeginPoint.WidthToZero - pLine1EndPoint.WidthToZero) < pPrecise AndAlso _
               Math.Abs(pLine1BeginPoint.AbHeight - pLine1EndPoint.AbHeight) < pPrecise OrElse _
               Math.Abs(pLine2BeginPoint.WidthToZero - pLine2EndPoint.WidthToZero) < pPrecise AndAlso _
               Math.Abs(pLine2BeginPoint.AbHeight - pLine2EndPoint.AbHeight) < pPrecise Then
                Return Nothing
            End If
            ' Neither segment is vertical: both slope-intercept forms are built and the crossing
            ' is solved. Example: (0,0)-(4,4) and (0,4)-(4,0) give slopes 1 and -1 and intercepts
            ' 0 and 4, so X = (0 - 4) / (-1 - 1) = 2 and Y = 2.
            If Math.Abs(pLine1BeginPoint.WidthToZero - pLine1EndPoint.WidthToZero) > pPrecise AndAlso _
               Math.Abs(pLine2BeginPoint.WidthToZero - pLine2EndPoint.WidthToZero) > pPrecise Then
                lLine1Slope = (pLine1EndPoint.AbHeight - pLine1BeginPoint.AbHeight) / (pLine1EndPoint.WidthToZero - pLine1BeginPoint.WidthToZero)
                lLine2Slope = (pLine2EndPoint.AbHeight - pLine2BeginPoint.AbHeight) / (pLine2EndPoint.WidthToZero - pLine2BeginPoint.WidthToZero)
                lLine1Inter = pLine1EndPoint.AbHeight - lLine1Slope * pLine1EndPoint.WidthToZero
                lLine2Inter = pLine2EndPoint.AbHeight - lLine2Slope * pLine2EndPoint.WidthToZero
                ' Slopes within 0.0001 count as parallel. Overlapping collinear segments therefore
                ' also return Nothing.
                If Math.Abs(lLine2Slope - lLine1Slope) < 0.0001 Then
                    Return Nothing
                Else
                    ' The bounding-box test that follows compares values rounded to three decimals
                    ' as Single. The crossing may therefore overshoot a segment end by up to about
                    ' 0.0005 and still be accepted; for example X = 4.0004 against an end at 4
                    ' rounds to 4.000 and passes.
                    lPointX = (lLine1Inter - lLine2Inter) / (lLine2Slope - lLine1Slope)
                    lPointY = lLine1Slope * lPointX + lLine1Inter
                End If
                'X点确实位于线上面
                If CSng(lPointX.ToString("0.000")) >= CSng(GetMin(pLine1BeginPoint.WidthToZero, pLine1EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointX.ToString("0.000")) <= CSng(GetMax(pLine1BeginPoint.WidthToZero, pLine1EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) >= CSng(GetMin(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) <= CSng(GetMax(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight).ToString("0.000")) AndAlso _
                   CSng(lPointX.ToString("0.000")) >= CSng(GetMin(pLine2BeginPoint.WidthToZero, pLine2EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointX.ToString("0.000")) <= CSng(GetMax(pLine2BeginPoint.WidthToZero, pLine2EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) >= CSng(GetMin(pLine2BeginPoint.AbHeight, pLine2EndPoint.AbHeight).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) <= CSng(GetMax(pLine2BeginPoint.AbHeight, pLine2EndPoint.AbHeight).ToString("0.000")) Then
                    lReturnPoint.WidthToZero = lPointX
                    lReturnPoint.AbHeight = lPointY
                    Return lReturnPoint
                Else
                    Return Nothing
                End If
            ElseIf Math.Abs(pLine1BeginPoint.WidthToZero - pLine1EndPoint.WidthToZero) < pPrecise AndAlso _
                   Math.Abs(pLine2BeginPoint.WidthToZero - pLine2EndPoint.WidthToZero) > pPrecise Then
                ' Segment 1 is vertical, so the crossing's X is segment 1's X and Y comes from
                ' segment 2's line. Both bounding boxes are still checked.
                lLine2Slope = (pLine2EndPoint.AbHeight - pLine2BeginPoint.AbHeight) / (pLine2EndPoint.WidthToZero - pLine2BeginPoint.WidthToZero)
                lLine2Inter = pLine2BeginPoint.AbHeight - lLine2Slope * pLine2BeginPoint.WidthToZero
                lPointX = pLine1BeginPoint.WidthToZero
                lPointY = lLine2Slope * lPointX + lLine2Inter
                If CSng(lPointX.ToString("0.000")) >= CSng(GetMin(pLine1BeginPoint.WidthToZero, pLine1EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointX.ToString("0.000")) <= CSng(GetMax(pLine1BeginPoint.WidthToZero, pLine1EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) >= CSng(GetMin(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) <= CSng(GetMax(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight).ToString("0.000")) AndAlso _
                   CSng(lPointX.ToString("0.000")) >= CSng(GetMin(pLine2BeginPoint.WidthToZero, pLine2EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointX.ToString("0.000")) <= CSng(GetMax(pLine2BeginPoint.WidthToZero, pLine2EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) >= CSng(GetMin(pLine2BeginPoint.AbHeight, pLine2EndPoint.AbHeight).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) <= CSng(GetMax(pLine2BeginPoint.AbHeight, pLine2EndPoint.AbHeight).ToString("0.000")) Then
                    lReturnPoint.WidthToZero = lPointX
                    lReturnPoint.AbHeight = lPointY
                    Return lReturnPoint
                Else
                    Return Nothing
                End If
            ElseIf Math.Abs(pLine1BeginPoint.WidthToZero - pLine1EndPoint.WidthToZero) > pPrecise AndAlso _
                   Math.Abs(pLine2BeginPoint.WidthToZero - pLine2EndPoint.WidthToZero) < pPrecise Then
                ' Mirror case: segment 2 is vertical, and Y comes from segment 1's line at segment
                ' 2's X.
                lLine1Slope = (pLine1EndPoint.AbHeight - pLine1BeginPoint.AbHeight) / (pLine1EndPoint.WidthToZero - pLine1BeginPoint.WidthToZero)
                lLine1Inter = pLine1BeginPoint.AbHeight - lLine1Slope * pLine1BeginPoint.WidthToZero
                lPointX = pLine2BeginPoint.WidthToZero
                lPointY = lLine1Slope * lPointX + lLine1Inter
                If CSng(lPointX.ToString("0.000")) >= CSng(GetMin(pLine1BeginPoint.WidthToZero, pLine1EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointX.ToString("0.000")) <= CSng(GetMax(pLine1BeginPoint.WidthToZero, pLine1EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) >= CSng(GetMin(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) <= CSng(GetMax(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight).ToString("0.000")) AndAlso _
                   CSng(lPointX.ToString("0.000")) >= CSng(GetMin(pLine2BeginPoint.WidthToZero, pLine2EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointX.ToString("0.000")) <= CSng(GetMax(pLine2BeginPoint.WidthToZero, pLine2EndPoint.WidthToZero).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) >= CSng(GetMin(pLine2BeginPoint.AbHeight, pLine2EndPoint.AbHeight).ToString("0.000")) AndAlso _
                   CSng(lPointY.ToString("0.000")) <= CSng(GetMax(pLine2BeginPoint.AbHeight, pLine2EndPoint.AbHeight).ToString("0.000")) Then
                    lReturnPoint.WidthToZero = lPointX
                    lReturnPoint.AbHeight = lPointY
                    Return lReturnPoint
                Else
                    Return Nothing
                End If
            ElseIf Math.Abs(pLine1BeginPoint.WidthToZero - pLine1EndPoint.WidthToZero) < pPrecise AndAlso _
                   Math.Abs(pLine2BeginPoint.WidthToZero - pLine2EndPoint.WidthToZero) < pPrecise Then
                ' Two vertical segments never yield a point, whether or not they share an X. An X
                ' spread exactly equal to pPrecise matches none of the strict tests above and also
                ' ends in Nothing.
                If Math.Abs(pLine1BeginPoint.WidthToZero - pLine2BeginPoint.WidthToZero) < pPrecise Then
                    Return Nothing
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Intersects one segment with each consecutive segment of pComparePoints. With pGetFirst True
    ''' it returns the hit on the lowest-indexed segment. With False it keeps scanning and returns
    ''' the hit on the highest-indexed segment.
    ''' </summary>
    Public Shared Function GetInterPoint(ByVal pLineBeginPoint As CSurveyPoint, _
                                         ByVal pLineEndpoint As CSurveyPoint, _
                                         ByVal pComparePoints() As CSurveyPoint, _
                                         ByVal pGetFirst As Boolean, _
                                         Optional ByVal pPrecise As Double = 0.0001) As CSurveyPoint
        '获取一条边与一组点的交点：pGetFirst：True:按起点号检测，获取第一个最小点号的交点；False获取一组点中最大点号的交点
        Try
            If pComparePoints Is Nothing OrElse pComparePoints.Length <= 1 OrElse _
               pLineBeginPoint Is Nothing OrElse pLineEndpoint Is Nothing Then
                Return Nothing
            End If
            Dim i As Integer
            Dim lInterPoint, lReturnPoint As CSurveyPoint
            For i = 0 To pComparePoints.GetUpperBound(0) - 1
                ' The default 0.0001 tolerance is used here; the pPrecise argument only gates the
                ' early return's inputs and is not passed on.
                lInterPoint = GetInterPoint(pLineBeginPoint, pLineEndpoint, pComparePoints(i), pComparePoints(i + 1))
                If Not lInterPoint Is Nothing Then
                    lReturnPoint = lInterPoint
                    If pGetFirst Then Exit For
                End If
            Next
            Return lReturnPoint
        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' Intersects a segment with the infinite line through pLine2Point having slope pLine2Slope,
    ''' with 0.0001 tolerance on the segment's extent. pLeftRight filters the result: LEFT keeps
    ''' hits with X strictly below the point's X, RIGHT keeps hits at or above it, and BOTH keeps
    ''' any. There is no Try, so Nothing arguments raise to the caller.
    ''' </summary>
    Public Shared Function GetInterPoint(ByVal pLine1BeginPoint As CSurveyPoint, _
                                  ByVal pLine1EndPoint As CSurveyPoint, _
                                  ByVal pLine2Point As CSurveyPoint, _
                                  ByVal pLine2Slope As Double, Optional ByVal pLeftRight As TLeftRightType = TLeftRightType.BOTH) As CSurveyPoint
        '获取辅助边与某点为起止，且垂直与横轴的线平行于横轴的线段交点，垂直于横轴的线用高程名+斜率表示，通过点与斜率寻找垂致线的第一个交点
        '主要用于坐标转换时获得自己定义的水位坐标框
        '输入参数pLeftRight防止该算法取得四边形中第一个符合条件的交点可以辨别方向 left right ambi
        Dim lline1Slope, lLine1Inter, lLine2Inter, lPointX, lPointY As Double
        Dim lReturnPoint As New CSurveyPoint
        Dim lReturnInterPoint As CSurveyPoint
        ' A segment whose ends coincide within 0.0001 has no direction and gives no hit.
        If Math.Abs(pLine1BeginPoint.WidthToZero - pLine1EndPoint.WidthToZero) < 0.0001 AndAlso _
           Math.Abs(pLine1BeginPoint.AbHeight - pLine1EndPoint.AbHeight) < 0.0001 Then
            Return Nothing
        ElseIf Math.Abs(pLine1BeginPoint.WidthToZero - pLine1EndPoint.WidthToZero) > 0.0001 Then
            ' Slope-intercept solve. When the slopes are equal, Double division by zero gives an
            ' infinity or NaN, which fails the range test below and returns Nothing. Example:
            ' segment (0,0)-(10,10) with point (8,2) and slope 0 gives X = (0 - 2) / (0 - 1) = 2
            ' and Y = 2.
            lline1Slope = (pLine1EndPoint.AbHeight - pLine1BeginPoint.AbHeight) / (pLine1EndPoint.WidthToZero - pLine1BeginPoint.WidthToZero)
            lLine1Inter = pLine1BeginPoint.AbHeight - lline1Slope * pLine1BeginPoint.WidthToZero
            lLine2Inter = pLine2Point.AbHeight - pLine2Slope * pLine2Point.WidthToZero
            lPointX = (lLine1Inter - lLine2Inter) / (pLine2Slope - lline1Slope)
            lPointY = lline1Slope * lPointX + lLine1Inter
            ' The crossing must lie within the segment's X and Y ranges widened by 0.0001.
            If lPointX - GetMin(pLine1BeginPoint.WidthToZero, pLine1EndPoint.WidthToZero) > -0.0001 AndAlso _
               lPointX - GetMax(pLine1BeginPoint.WidthToZero, pLine1EndPoint.WidthToZero) < 0.0001 AndAlso _
               lPointY - GetMin(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight) > -0.0001 AndAlso _
               lPointY - GetMax(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight) < 0.0001 Then
                lReturnPoint.WidthToZero = lPointX
                lReturnPoint.AbHeight = lPointY
                ' In the example, X = 2 is below 8, so LEFT returns (2,2) and RIGHT returns
                ' Nothing.
                If pLeftRight = TLeftRightType.LEFT Then
                    If lReturnPoint.WidthToZero < pLine2Point.WidthToZero Then
                        lReturnInterPoint = lReturnPoint
                    Else
                        lReturnInterPoint = Nothing
                    End If
                ElseIf pLeftRight = TLeftRightType.RIGHT Then
                    If lReturnPoint.WidthToZero < pLine2Point.WidthToZero Then
                        lReturnInterPoint = Nothing
                    Else
                        lReturnInterPoint = lReturnPoint
                    End If
                Else
                    lReturnInterPoint = lReturnPoint
                End If
                Return lReturnInterPoint
            Else
                Return Nothing
            End If
        Else
            ' A vertical segment (X spread not above 0.0001) fixes X at the segment's X. Only the
            ' Y range then decides the hit, and the same side filter follows.
            lLine2Inter = pLine2Point.AbHeight - pLine2Slope * pLine2Point.WidthToZero
            lPointX = pLine1BeginPoint.WidthToZero
            lPointY = pLine2Slope * lPointX + lLine2Inter
            If lPointY - GetMin(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight) > -0.0001 AndAlso _
               lPointY - GetMax(pLine1BeginPoint.AbHeight, pLine1EndPoint.AbHeight) < 0.0001 Then
                lReturnPoint.WidthToZero = lPointX
                lReturnPoint.AbHeight = lPointY
                If pLeftRight = TLeftRightType.LEFT Then
                    If lReturnPoint.WidthToZero < pLine2Point.WidthToZero Then
                        lReturnInterPoint = lReturnPoint
                    Else
                        lReturnInterPoint = Nothing
                    End If
                ElseIf pLeftRight = TLeftRightType.RIGHT Then
                    If lReturnPoint.WidthToZero < pLine2Point.WidthToZero Then
                        lReturnInterPoint = Nothing
                    Else
                        lReturnInterPoint = lReturnPoint
                    End If
                Else
                    lReturnInterPoint = lReturnPoint
                End If
                Return lReturnInterPoint
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Walks the segments of pLinePoints and intersects each with the line through pPoint of slope
    ''' pPointSlope, filtered by side. pIsFirst True returns the first hit in index order; False
    ''' returns the last hit found.
    ''' </summary>
    Public Shared Function GetInterPoint(ByVal pPoint As CSurveyPoint, _
                                         ByVal pPointSlope As Double, _
                                         ByVal pLeftRight As TLeftRightType, _
                                         ByVal pLinePoints() As CSurveyPoint, _
                                         ByVal pIsFirst As Boolean) As CSurveyPoint
        Try
            Dim i As Integer
            Dim lTempPoint, lFirstInterPoint As CSurveyPoint
            If pLinePoints Is Nothing OrElse pLinePoints.Length <= 1 Then Return Nothing
            For i = 0 To pLinePoints.GetUpperBound(0) - 1
                '只取第一个交点
                lTempPoint = GetInterPoint(pLinePoints(i), pLinePoints(i + 1), pPoint, pPointSlope, pLeftRight)
                If Not lTempPoint Is Nothing Then
                    lFirstInterPoint = lTempPoint
                    ' Without Exit For, later hits overwrite earlier ones, which is how the False
                    ' case yields the last hit.
                    If pIsFirst Then
                        Exit For '取辅助岸边第一个交点，建立辅助横断面线
                    Else '取最后一个辅助线边上的点
                    End If
                End If
            Next
            Return lFirstInterPoint
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Point on the segment at the given X, by linear interpolation. Nothing is returned when the X
    ''' lies outside the segment's X range or the segment is vertical. Example: (0,0)-(10,5) at X =
    ''' 4 gives slope 0.5 and height 2. Only WidthToZero and AbHeight are set.
    ''' </summary>
    Public Shared Function GetInterPoint(ByVal pLineBeginPoint As CSurveyPoint, ByVal pLineEndPoint As CSurveyPoint, _
                                         ByVal pXCoordinate As Double) As CSurveyPoint
        '求一条线段与特定X坐标直线的交点
        Try
            Dim lSlope, lInter As Double
            Dim lInterPoint As New CSurveyPoint
            If pLineBeginPoint Is Nothing Then Return Nothing
            If pLineEndPoint Is Nothing Then Return Nothing
            ' The range test has no tolerance: an X even slightly beyond either end returns
            ' Nothing.
            If pXCoordinate < GetMin(pLineBeginPoint.WidthToZero, pLineEndPoint.WidthToZero) OrElse _
               pXCoordinate > GetMax(pLineBeginPoint.WidthToZero, pLineEndPoint.WidthToZero) Then
                Return Nothing
            End If
            If pLineBeginPoint.WidthToZero = pLineEndPoint.WidthToZero Then
                Return Nothing
            End If
            lSlope = (pLineBeginPoint.AbHeight - pLineEndPoint.AbHeight) / (pLineBeginPoint.WidthToZero - pLineEndPoint.WidthToZero)
            lInter = pLineBeginPoint.AbHeight - lSlope * pLineBeginPoint.WidthToZero
            lInterPoint.AbHeight = lSlope * pXCoordinate + lInter
            lInterPoint.WidthToZero = pXCoordinate
            Return lInterPoint
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Ray-casting test of whether a point lies inside the area bounded by the design and survey
    ''' polylines together. A horizontal ray (slope 0) goes to the right of the point, and the
    ''' segments it crosses in both polylines are counted; an odd total means inside. Only segments
    ''' within each polyline are tested, none joining one polyline to the other.
    ''' </summary>
    Public Shared Function JudgePointInCloseArea(ByVal pDesPoints() As CSurveyPoint, ByVal pTraPoints() As CSurveyPoint, ByVal pBeJudgePoint As CSurveyPoint) As Boolean
        Try
            If pDesPoints Is Nothing OrElse pTraPoints Is Nothing OrElse pDesPoints.Length <= 1 OrElse pTraPoints.Length <= 1 OrElse pBeJudgePoint Is Nothing Then
                Return False
            End If
            Dim i, lCount As Integer
            Dim lPoint As CSurveyPoint
            For i = 0 To pDesPoints.GetUpperBound(0) - 1
                ' With slope 0 and RIGHT, a hit means the segment reaches the point's height at or
                ' to the right of it. Example: point (2,5) and segment (0,0)-(10,10) hit at X = 5,
                ' and heights 0 and 10 lie on either side of 5, so it counts.
                lPoint = GetInterPoint(pDesPoints(i), pDesPoints(i + 1), pBeJudgePoint, 0, TLeftRightType.RIGHT)
                ' A crossing counts only when exactly one endpoint is above the point's height, by
                ' strict comparison. A vertex exactly at that height is thus counted for only one
                ' of its two segments.
                If Not lPoint Is Nothing AndAlso _
                   (pDesPoints(i).AbHeight > pBeJudgePoint.AbHeight) <> (pDesPoints(i + 1).AbHeight > pBeJudgePoint.AbHeight) Then
                    lCount += 1
                End If
            Next
            For i = 0 To pTraPoints.GetUpperBound(0) - 1
                lPoint = GetInterPoint(pTraPoints(i), pTraPoints(i + 1), pBeJudgePoint, 0, TLeftRightType.RIGHT)
                If Not lPoint Is Nothing AndAlso _
                   (pTraPoints(i).AbHeight > pBeJudgePoint.AbHeight) <> (pTraPoints(i + 1).AbHeight > pBeJudgePoint.AbHeight) Then
                    lCount += 1
                End If
            Next
            ' Even crossings mean outside and odd mean inside. Fewer than two points on either
            ' polyline, or a Nothing point, give False.
            If lCount Mod 2 = 0 Then Return False Else Return True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' True when the two finite segments intersect by the rules of the four-point GetInterPoint,
    ''' including its parallel and vertical exclusions.
    ''' </summary>
    Public Shared Function JudgeIfExistInterPoint(ByVal pLine1BeginPoint As CSurveyPoint, ByVal pLine1EndPoint As CSurveyPoint, _
                                                  ByVal pLine2BeginPoint As CSurveyPoint, ByVal pLine2EndPoint As CSurveyPoint) As Boolean
        Try
            If GetInterPoint(pLine1BeginPoint, pLine1EndPoint, pLine2BeginPoint, pLine2EndPoint) Is Nothing Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' True when the segment meets the line through pLine2Point with the given slope on either
    ''' side. The side defaults to BOTH, and an exception gives False.
    ''' </summary>
    Public Shared Function JudgeIfExistInterPoint(ByVal pLine1BeginPoint As CSurveyPoint, ByVal pLine1EndPoint As CSurveyPoint, _
                                                  ByVal pLine2Point As CSurveyPoint, ByVal pLine2Slope As Double) As Boolean
        Try
            If GetInterPoint(pLine1BeginPoint, pLine1EndPoint, pLine2Point, pLine2Slope) Is Nothing Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Counts crossings between segments of two lines, fetched by point number, and returns True
    ''' when more than one is found. For each segment of the first line, the scan of the second line
    ''' starts at lBeginNo and stops at the first hit. Any exception, such as a Nothing line, gives
    ''' False.
    ''' </summary>
    Public Shared Function JudgeIfClose(ByVal pFirstLine As CLine, ByVal pSecondLine As CLine) As Boolean
        '判断两个数组是否闭锁
        Try
            Dim i, j As Integer
            Dim lBeginNo As Integer = 0
            Dim lInterPose As Integer = 0
            For i = 0 To pFirstLine.Count - 1
                ' Each hit advances lBeginNo by one, not to the matching segment. A later
                ' first-line segment therefore rescans from just one segment further along the
                ' second line.
                For j = lBeginNo To pSecondLine.Count - 1
                    If GetInterPoint(pFirstLine.GetByPointNo(i), pFirstLine.GetByPointNo(i + 1), _
                                pSecondLine.GetByPointNo(j), pSecondLine.GetByPointNo(j + 1), 0.0001) IsNot Nothing Then
                        lInterPose = lInterPose + 1
                        lBeginNo = lBeginNo + 1
                        Exit For
                    End If
                Next
            Next
            ' Two or more crossings mean the lines close an area between them; a single crossing
            ' or none returns False.
            If lInterPose > 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        End Try
    End Function

End Class
End Namespace
