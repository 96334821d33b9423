' Computes the cross-section geometry of roadside drains and catch-water ditches for the current
' peg and stores finished design lines back on it. Every method works on the shared field
' objTraPeg_A, so it must hold the section being processed before any call. GetDrainPoints and
' GetCatchWaterPoints each build a five-point ditch outline from design parameters and clip its
' outer wall against the ground line. Depending on the extension mode, they may append a point to
' that ground line through AddExtendTraPoint. The SetDesLine overloads stamp peg, line and point
' numbers on finished arrays, merge left and right halves and assign them to the matching line of
' the peg. Every method catches and discards its errors, so failures show up only as Nothing
' results or unchanged lines.
Option Compare Text
Option Explicit On

Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.ControlCls

Namespace ControlCls
    Partial Public Class CDesLineCalControl

#Region "公有函数"

#Region "横断面设计线坐标计算（需对断面进行逐断面计算）"

        ''' <summary>
        ''' Builds a five-point drain outline on side pLR. Index 0 is the last slope point, 1 the
        ''' inner-wall point lvDes above the bottom, 2 and 3 the two ends of the flat bottom, and 4
        ''' the top of the outer wall. Returns Nothing when the side has no drain parameters, when a
        ''' RIGHTABOUT extension is rejected, or when any step throws, since the empty Catch leaves
        ''' the default return value.
        ''' </summary>
        Private Function GetDrainPoints(ByVal pSlopePoints() As CDesPoint, ByVal pLR As TLeftRightType, Optional ByVal pExtendType As TDesCrossTraType = TDesCrossTraType.HANDEDIT, Optional ByVal pIsBatch As Boolean = False) As CDesPoint()
            Try
                If Not HaveDrainPara(pLR) Then
                    Return Nothing
                End If
                Dim lvWidth As Double
                Dim lvSlope As Double
                Dim lvSlopes As Double
                Dim lvDes As Double
                Dim lvDesHeight As Double
                Dim lvWidthK As Double
                Dim lvSlopek As Double
                ' All dimensions for both sides come from the single CDrain object returned by
                ' GetDesParaObj.
                Dim objDrain = DirectCast(GetDesParaObj(TDesParaType.DES_DRAIN), CDrain)
                Dim LR As TLeftRightType
                With objDrain
                    ' Left-side widths and slopes are negated relative to the right, so the same
                    ' point construction below mirrors across the centre line. For a left bottom
                    ' width of 0.6, lvWidthK is -0.6 and point 3 lands 0.6 to the left of point 2.
                    Select Case pLR
                        Case TLeftRightType.LEFT
                            lvWidth = -.LSlopeFootToDrainWidth
                            lvSlope = GetSlopeByPer(.LSlopeFootToDrainGrade, 0)
                            lvSlopes = GetSlopeByScale(.LInnerGrade)
                            lvDes = .LInnerHeight
                            lvWidthK = -.LBottomWidth
                            lvSlopek = -GetSlopeByScale(.LOuterGrade)
                            lvDesHeight = .LInnerPointHeight
                            LR = TLeftRightType.RIGHT
                        Case TLeftRightType.RIGHT
                            lvWidth = .RSlopeFootToDrainWidth
                            lvSlope = GetSlopeByPer(-.RSlopeFootToDrainGrade, 0)
                            lvSlopes = -GetSlopeByScale(.RInnerGrade)
                            lvDes = .RInnerHeight
                            lvWidthK = .RBottomWidth
                            lvSlopek = GetSlopeByScale(.ROuterGrade)
                            lvDesHeight = .RInnerPointHeight
                            LR = TLeftRightType.LEFT
                    End Select
                End With

                ' Double.Equals, unlike =, reports True when both values are NaN. A missing
                ' inner-point height is therefore caught here, and the work passes to the overload
                ' that takes only the last slope point.
                If lvDesHeight.Equals(Double.NaN) Then
                    Return GetDrainPoints(pSlopePoints(UBound(pSlopePoints)), pLR, pExtendType, pIsBatch)
                End If
                ' Starts True and is cleared by each failing or manual path below; False triggers
                ' the notice at the end.
                Dim lvHaveExtendLine As Boolean = True
                Dim lvPoints(4) As CDesPoint
                For iCount = 0 To UBound(lvPoints)
                    lvPoints(iCount) = New CDesPoint
                Next
                ' Point 2 takes lvWidth as its absolute offset from the centre and lvDesHeight as
                ' its absolute height; it is not placed relative to the slope foot.
                lvPoints(2).WidthToZero = lvWidth
                lvPoints(2).AbHeight = lvDesHeight
                ' Point 1 follows the inner-wall slope lvSlopes from point 2 until the height
                ' reaches point 2's height plus lvDes.
                lvPoints(1) = CalcDesPointByY(lvPoints(2), lvSlopes, lvPoints(2).AbHeight + lvDes)
                ' Point 0 copies the width and height of the last slope point so the outline joins
                ' the slope. An empty pSlopePoints throws here and the Catch yields Nothing.
                Dim lvDesPoint_A = DirectCast(pSlopePoints(pSlopePoints.Length - 1), CDesPoint)
                lvPoints(0).WidthToZero = lvDesPoint_A.WidthToZero
                lvPoints(0).AbHeight = lvDesPoint_A.AbHeight
                ' Bottom segment: point 3 sits lvWidthK away at the same height. For example,
                ' point 2 at width 10 with a right bottom width of 0.6 gives point 3 at 10.6.
                lvPoints(3).WidthToZero = lvPoints(2).WidthToZero + lvWidthK
                lvPoints(3).AbHeight = lvPoints(2).AbHeight
                ' Default outer-wall top, |lvDes| above the bottom; it stays in the result unless
                ' a ground crossing or extension below replaces it.
                lvPoints(4) = CalcDesPointByY(lvPoints(3), lvSlopek, lvPoints(3).AbHeight + Math.Abs(lvDes))
                ' Searches the peg's ground line for a crossing with the ray from point 3 along
                ' the outer slope. A hit ends the work at once, with point 4 moved onto the ground
                ' and the ground line unchanged.
                Dim lvInterPoint_A = GetInterPoint(objTraPeg_A.TraLine.TraPoints, lvPoints(3), lvSlopek, pLR, CType(-1, TTopAndUnder))
                Dim lvExtendPoint As CDesPoint
                Dim lvExtendTraStartPoint As New CTraPoint
                Dim lvExtendTraEndPoint As New CTraPoint
                ' No crossing was found, so pExtendType decides how the ground line is extended to
                ' meet the outer wall.
                If lvInterPoint_A Is Nothing Then
                    Select Case pExtendType
                        ' Horizontal mode extends the ground level from its outermost point on
                        ' this side: the first ground point for the left, the last for the right.
                        Case TDesCrossTraType.HORIZONTAL
                            If pLR = TLeftRightType.LEFT Then
                                lvExtendTraStartPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(0).WidthToZero
                                lvExtendTraStartPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(0).AbHeight
                            Else
                                lvExtendTraStartPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).WidthToZero
                                lvExtendTraStartPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).AbHeight
                            End If
                            ' Point 4 becomes the point on the outer slope at that ground height.
                            ' If CalcDesPointByY returns Nothing, the default wall top is restored
                            ' and the ground line is left alone.
                            lvPoints(4) = CalcDesPointByY(lvPoints(3), lvSlopek, lvExtendTraStartPoint.AbHeight)
                            If lvPoints(4) Is Nothing Then
                                lvPoints(4) = CalcDesPointByY(lvPoints(3), lvSlopek, lvPoints(3).AbHeight + Math.Abs(lvDes))
                                lvHaveExtendLine = False
                            Else
                                ' The extension point lies 2.0 further outward at point 4's
                                ' height, so the appended ground segment is flat.
                                lvExtendPoint = New CDesPoint
                                If pLR = TLeftRightType.LEFT Then
                                    lvExtendPoint.WidthToZero = lvPoints(UBound(lvPoints)).WidthToZero - 2.0
                                Else
                                    lvExtendPoint.WidthToZero = lvPoints(UBound(lvPoints)).WidthToZero + 2.0
                                End If
                                lvExtendPoint.AbHeight = lvPoints(UBound(lvPoints)).AbHeight
                            End If
                        ' Slope mode continues the outermost ground segment on this side, using
                        ' its two end points.
                        Case TDesCrossTraType.RIGHTABOUT
                            If pLR = TLeftRightType.LEFT Then
                                lvExtendTraStartPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(0).WidthToZero
                                lvExtendTraStartPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(0).AbHeight

                                lvExtendTraEndPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(1).WidthToZero
                                lvExtendTraEndPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(1).AbHeight
                                ' The outermost point must not lie inward of its neighbour; if
                                ' both share a width, it must be lower. Otherwise the segment is
                                ' not extended outward and Nothing is returned.
                                If lvExtendTraStartPoint.WidthToZero > lvExtendTraEndPoint.WidthToZero Then
                                    Return Nothing
                                ElseIf lvExtendTraStartPoint.WidthToZero = lvExtendTraEndPoint.WidthToZero Then
                                    If lvExtendTraStartPoint.AbHeight >= lvExtendTraEndPoint.AbHeight Then
                                        Return Nothing
                                    End If
                                End If
                            Else
                                lvExtendTraStartPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).WidthToZero
                                lvExtendTraStartPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).AbHeight

                                lvExtendTraEndPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints) - 1).WidthToZero
                                lvExtendTraEndPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints) - 1).AbHeight
                                ' Mirror of the left-side check: the last ground point must not
                                ' lie to the left of the one before it.
                                If lvExtendTraStartPoint.WidthToZero < lvExtendTraEndPoint.WidthToZero Then
                                    Return Nothing
                                ElseIf lvExtendTraStartPoint.WidthToZero = lvExtendTraEndPoint.WidthToZero Then
                                    If lvExtendTraStartPoint.AbHeight >= lvExtendTraEndPoint.AbHeight Then
                                        Return Nothing
                                    End If
                                End If
                            End If

                            ' Slope of the outer ground segment. For example, start (-20, 100) and
                            ' end (-18, 101) give (100 - 101) / (-20 + 18) = 0.5.
                            Dim lvTraSlope As Double = (lvExtendTraStartPoint.AbHeight - lvExtendTraEndPoint.AbHeight) / (lvExtendTraStartPoint.WidthToZero - lvExtendTraEndPoint.WidthToZero)
                            ' If the extended ground line already crosses the drain bottom between
                            ' points 2 and 3, no outline is produced and Nothing is returned.
                            Dim lvInterPoint = CLineCalControl.GetInterPoint(lvPoints(2), lvPoints(3), lvExtendTraStartPoint, lvTraSlope, CType(0, TLeftRightType))
                            If lvInterPoint IsNot Nothing Then
                                Return Nothing
                            End If

                            ' Otherwise point 4 moves to where the extended ground line meets the
                            ' outer wall drawn from point 3.
                            lvInterPoint = GetInterPoint(lvExtendTraStartPoint, lvTraSlope, lvPoints(3), lvSlopek, pLR, False)
                            If lvInterPoint IsNot Nothing Then
                                lvPoints(4).WidthToZero = lvInterPoint.WidthToZero
                                lvPoints(4).AbHeight = lvInterPoint.AbHeight
                                lvExtendPoint = New CDesPoint
                                ' The extension point continues along the ground slope 2 units
                                ' further outward in width from point 4.
                                If pLR = TLeftRightType.LEFT Then
                                    lvExtendPoint = CalcDesPointByX(lvPoints(4), lvTraSlope, lvPoints(4).WidthToZero - 2)
                                Else
                                    lvExtendPoint = CalcDesPointByX(lvPoints(4), lvTraSlope, lvPoints(4).WidthToZero + 2)
                                End If
                            Else
                                lvHaveExtendLine = False
                            End If
                        ' Manual mode never extends the ground line; it goes straight to the
                        ' notice below.
                        Case TDesCrossTraType.HANDEDIT
                            lvHaveExtendLine = False
                    End Select
                Else
                    lvPoints(4).WidthToZero = lvInterPoint_A.WidthToZero
                    lvPoints(4).AbHeight = lvInterPoint_A.AbHeight
                    Return lvPoints
                End If

                ' Only a successful extension alters the ground line stored on objTraPeg_A.
                If lvHaveExtendLine Then
                    If lvExtendPoint IsNot Nothing Then
                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, pLR, lvExtendPoint)
                    End If
                Else
                    ' Batch runs skip the notice. The outline is returned either way, with point 4
                    ' at its default height when no extension was made.
                    If pIsBatch = False Then
                        MessageBox.Show("排水沟和地面线无交点,请调整异常处理方式或地面线数据！", "信息")
                    End If
                End If

                Return lvPoints
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Builds a five-point catch-water outline starting at the slope-top point pTopPoint. Index
        ''' 0 is the top point, 1 the end of the run from the top to the ditch, 2 and 3 the bottom
        ''' ends, and 4 the outer-wall top. Apart from that run and the bottom-crossing check,
        ''' clipping and extension follow GetDrainPoints step for step, including Nothing on any
        ''' exception.
        ''' </summary>
        Private Function GetCatchWaterPoints(ByVal pTopPoint As CDesPoint, ByVal pLR As TLeftRightType, Optional ByVal pExtendType As TDesCrossTraType = TDesCrossTraType.HANDEDIT, Optional ByVal pIsBatch As Boolean = False) As CDesPoint()
            Try
                If Not HaveCatchWaterPara(pLR) Then
                    Return Nothing
                End If
                Dim lvSlope As Double
                Dim lvSlopes As Double
                Dim lvDes As Double
                Dim lvDesHeight As Double
                Dim lvWidthK As Double
                Dim lvSlopek As Double
                ' All dimensions for both sides come from the single CCatchWater object returned
                ' by GetDesParaObj.
                Dim objCatchWater = DirectCast(GetDesParaObj(TDesParaType.DES_CATCHWATER), CCatchWater)
                With objCatchWater
                    ' Here lvDesHeight is a horizontal distance and lvDes is the negated inner
                    ' height. The ditch is reached by moving sideways from the top point and then
                    ' dropping, and left values are negated as in GetDrainPoints.
                    Select Case pLR
                        Case TLeftRightType.LEFT
                            lvDesHeight = -.LSlopeTopToCatch
                            lvSlope = GetSlopeByPer(.LSlopeGradeTopToCatch, 0)
                            lvSlopes = GetSlopeByScale(.LInnerGrade)
                            lvDes = -.LInnerHeight
                            lvWidthK = -.LBottomWidth
                            lvSlopek = -GetSlopeByScale(.LOuterGrade)
                        Case TLeftRightType.RIGHT
                            lvDesHeight = .RSlopeTopToCatch
                            lvSlope = -GetSlopeByPer(.RSlopeGradeTopToCatch, 0)
                            lvSlopes = -GetSlopeByScale(.RInnerGrade)
                            lvDes = -.RInnerHeight
                            lvWidthK = .RBottomWidth
                            lvSlopek = GetSlopeByScale(.ROuterGrade)
                    End Select
                End With

                Dim lvHaveExtendLine As Boolean = True
                Dim lvPoints(4) As CDesPoint
                For iCount = 0 To UBound(lvPoints)
                    lvPoints(iCount) = New CDesPoint
                Next
                lvPoints(0).WidthToZero = pTopPoint.WidthToZero
                lvPoints(0).AbHeight = pTopPoint.AbHeight
                ' Point 1 follows lvSlope from the top point across lvDesHeight in width. For
                ' example, a right distance of 1.5 starting from width 12 ends at width 13.5.
                lvPoints(1) = CalcDesPointByX(lvPoints(0), lvSlope, lvPoints(0).WidthToZero + lvDesHeight)
                ' Point 2 follows the inner wall until its height is point 1's height plus lvDes,
                ' which is the inner height lower.
                lvPoints(2) = CalcDesPointByY(lvPoints(1), lvSlopes, lvPoints(1).AbHeight + lvDes)
                lvPoints(3).WidthToZero = lvPoints(2).WidthToZero + lvWidthK
                lvPoints(3).AbHeight = lvPoints(2).AbHeight
                ' The outer-wall top defaults to |lvDes| above the bottom, climbing back up the
                ' same depth.
                lvPoints(4) = CalcDesPointByY(lvPoints(3), lvSlopek, lvPoints(3).AbHeight + Math.Abs(lvDes))

                ' Any crossing of the ground line with the bottom segment between points 2 and 3
                ' rejects the whole outline for this side.
                Dim lvInterPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, lvPoints(2), lvPoints(3))
                If Not lvInterPoint Is Nothing Then
                    Return Nothing
                End If

                ' From here the flow matches GetDrainPoints: a ground hit from point 3 along the
                ' outer slope fixes point 4 and returns at once.
                Dim lvInterPoint_A = GetInterPoint(objTraPeg_A.TraLine.TraPoints, lvPoints(3), lvSlopek, pLR, CType(-1, TTopAndUnder))
                Dim lvExtendPoint As CDesPoint
                Dim lvExtendTraStartPoint As New CTraPoint
                Dim lvExtendTraEndPoint As New CTraPoint
                If lvInterPoint_A Is Nothing Then
                    Select Case pExtendType
                        ' Horizontal extension from the outermost ground point, as in
                        ' GetDrainPoints.
                        Case TDesCrossTraType.HORIZONTAL
                            If pLR = TLeftRightType.LEFT Then
                                lvExtendTraStartPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(0).WidthToZero
                                lvExtendTraStartPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(0).AbHeight
                            Else
                                lvExtendTraStartPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).WidthToZero
                                lvExtendTraStartPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).AbHeight
                            End If
                            lvPoints(4) = CalcDesPointByY(lvPoints(3), lvSlopek, lvExtendTraStartPoint.AbHeight)
                            If lvPoints(4) Is Nothing Then
                                lvPoints(4) = CalcDesPointByY(lvPoints(3), lvSlopek, lvPoints(3).AbHeight + Math.Abs(lvDes))
                                lvHaveExtendLine = False
                            Else
                                lvExtendPoint = New CDesPoint
                                If pLR = TLeftRightType.LEFT Then
                                    lvExtendPoint.WidthToZero = lvPoints(UBound(lvPoints)).WidthToZero - 2.0
                                Else
                                    lvExtendPoint.WidthToZero = lvPoints(UBound(lvPoints)).WidthToZero + 2.0
                                End If
                                lvExtendPoint.AbHeight = lvPoints(UBound(lvPoints)).AbHeight
                            End If
                        ' Slope extension, using the same direction checks on the outermost ground
                        ' segment as in GetDrainPoints.
                        Case TDesCrossTraType.RIGHTABOUT
                            If pLR = TLeftRightType.LEFT Then
                                lvExtendTraStartPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(0).WidthToZero
                                lvExtendTraStartPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(0).AbHeight

                                lvExtendTraEndPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(1).WidthToZero
                                lvExtendTraEndPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(1).AbHeight
                                If lvExtendTraStartPoint.WidthToZero > lvExtendTraEndPoint.WidthToZero Then
                                    Return Nothing
                                ElseIf lvExtendTraStartPoint.WidthToZero = lvExtendTraEndPoint.WidthToZero Then
                                    If lvExtendTraStartPoint.AbHeight >= lvExtendTraEndPoint.AbHeight Then
                                        Return Nothing
                                    End If
                                End If
                            Else
                                lvExtendTraStartPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).WidthToZero
                                lvExtendTraStartPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).AbHeight

                                lvExtendTraEndPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints) - 1).WidthToZero
                                lvExtendTraEndPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints) - 1).AbHeight
                                If lvExtendTraStartPoint.WidthToZero < lvExtendTraEndPoint.WidthToZero Then
                                    Return Nothing
                                ElseIf lvExtendTraStartPoint.WidthToZero = lvExtendTraEndPoint.WidthToZero Then
                                    If lvExtendTraStartPoint.AbHeight >= lvExtendTraEndPoint.AbHeight Then
                                        Return Nothing
                                    End If
                                End If
                            End If

                            Dim lvTraSlope As Double = (lvExtendTraStartPoint.AbHeight - lvExtendTraEndPoint.AbHeight) / (lvExtendTraStartPoint.WidthToZero - lvExtendTraEndPoint.WidthToZero)
                            ' lvInterPoint is reused here; a hit means the extended ground would
                            ' cross the ditch bottom, so Nothing is returned.
                            lvInterPoint = CLineCalControl.GetInterPoint(lvPoints(2), lvPoints(3), lvExtendTraStartPoint, lvTraSlope, CType(0, TLeftRightType))
                            If lvInterPoint IsNot Nothing Then
                                Return Nothing
                            End If

                            lvInterPoint = GetInterPoint(lvExtendTraStartPoint, lvTraSlope, lvPoints(3), lvSlopek, pLR, False)
                            If lvInterPoint IsNot Nothing Then
                                lvPoints(4).WidthToZero = lvInterPoint.WidthToZero
                                lvPoints(4).AbHeight = lvInterPoint.AbHeight
                                lvExtendPoint = New CDesPoint
                                If pLR = TLeftRightType.LEFT Then
                                    lvExtendPoint = CalcDesPointByX(lvPoints(4), lvTraSlope, lvPoints(4).WidthToZero - 2)
                                Else
                                    lvExtendPoint = CalcDesPointByX(lvPoints(4), lvTraSlope, lvPoints(4).WidthToZero + 2)
                                End If
                            Else
                                lvHaveExtendLine = False
                            End If
                        Case TDesCrossTraType.HANDEDIT
                            lvHaveExtendLine = False
                    End Select
                Else
                    lvPoints(4).WidthToZero = lvInterPoint_A.WidthToZero
                    lvPoints(4).AbHeight = lvInterPoint_A.AbHeight
                    Return lvPoints
                End If

                ' An appended point changes the peg's ground line, and later ground intersections
                ' on this peg read that changed array.
                If lvHaveExtendLine Then
                    If lvExtendPoint IsNot Nothing Then
                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, pLR, lvExtendPoint)
                    End If
                Else
                    If pIsBatch = False Then
                        Call MessageBox.Show("排水沟和地面线无交点,请调整异常处理方式或地面线数据！", "信息")
                    End If
                End If

                Return lvPoints
            Catch ex As Exception
            End Try
        End Function

#End Region

#Region "设置横断面坐标"

        ''' <summary>
        ''' Stamps each point with the current peg ID, line number pLineNo and its array index. It
        ''' then stores the array as the centre design line (ZXX) or the shoulder line (XJX); other
        ''' line numbers are stamped but not stored. A Nothing pPoints makes UBound throw, so the
        ''' call does nothing.
        ''' </summary>
        Private Sub SetDesLine(ByVal pPoints() As CDesPoint, ByVal pLineNo As Integer, Optional ByVal pIsPara As Boolean = True)
            Try

                For iCount = 0 To UBound(pPoints)
                    pPoints(iCount).Pegid = objTraPeg_A.PegID
                    pPoints(iCount).LineNo = pLineNo
                    pPoints(iCount).PointNo = iCount
                Next
                If pLineNo = TLineType.ZXX Then
                    objTraPeg_A.DesLine.DesPoints = pPoints
                ElseIf pLineNo = TLineType.XJX Then
                    objTraPeg_A.DesShoulderLine.DesPoints = pPoints
                    ' Only the shoulder line is refreshed in this branch.
                    CCommon.RefreshLinePoints(objTraPeg_A.DesShoulderLine.DesPoints, objTraPeg_A.DesHeight, THeightMode.HEIGHT_AB, pIsPara)
                End If
                ' The design line is refreshed against DesHeight on every call that gets this far,
                ' whichever line was set, with the same pIsPara.
                With objTraPeg_A.DesLine
                    CCommon.RefreshLinePoints(.DesPoints, objTraPeg_A.DesHeight, THeightMode.HEIGHT_AB, pIsPara)
                End With
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Merges left and right half-lines into one new array of fresh CDesPoint objects holding
        ''' only width and height. It stamps peg, line and point numbers, then assigns the array to
        ''' the peg line chosen by pLineNo. When both halves are Nothing, the stored line is left as
        ''' it was.
        ''' </summary>
        Private Sub SetDesLine(ByVal pLineNo As Integer, Optional ByVal pLPoints() As CDesPoint = Nothing, Optional ByVal pRPoints() As CDesPoint = Nothing, Optional ByVal pHalfNum As THalfNum = -1)
            Try
                '内边线需要反序
                '组合外边线线数据
                Dim lvDesPoints() As CDesPoint
                Dim iCount As Integer
                Dim lvNum As Integer
                ' For the surface line (YMX), the left half is reversed in place, which also
                ' reorders the caller's array. Unless pHalfNum is RIGHT_SURFACE, including the
                ' default -1, the first right point is dropped. For example, left [A, B, C] and
                ' right [P, D, E] merge to [C, B, A, D, E].
                If pLineNo.Equals(TLineType.YMX) Then
                    If Not pLPoints Is Nothing Then
                        Array.Reverse(pLPoints)
                    End If
                    If pHalfNum = THalfNum.RIGHT_SURFACE Then
                        lvNum = 0
                    Else
                        lvNum = 1
                    End If
                End If
                If Not pLPoints Is Nothing Then
                    For jCount = 0 To UBound(pLPoints)
                        ' The array grows by one slot per point with ReDim Preserve. iCount starts
                        ' at 0 and carries on across both loops, so right points follow the left
                        ' ones.
                        ReDim Preserve lvDesPoints(iCount)
                        lvDesPoints(iCount) = New CDesPoint
                        lvDesPoints(iCount).WidthToZero = pLPoints(jCount).WidthToZero
                        lvDesPoints(iCount).AbHeight = pLPoints(jCount).AbHeight
                        iCount += 1
                    Next
                End If
                If Not pRPoints Is Nothing Then
                    ' lvNum is 0 for every line type other than YMX, so all right points are kept.
                    For jCount = lvNum To UBound(pRPoints)
                        ReDim Preserve lvDesPoints(iCount)
                        lvDesPoints(iCount) = New CDesPoint
                        lvDesPoints(iCount).WidthToZero = pRPoints(jCount).WidthToZero
                        lvDesPoints(iCount).AbHeight = pRPoints(jCount).AbHeight
                        iCount += 1
                    Next
                End If
                If Not lvDesPoints Is Nothing Then
                    ' The merged order is reversed for the left drain (ZPG) and left catch-water
                    ' (ZHS) lines before numbering, so PointNo follows the reversed order.
                    If pLineNo = TLineType.ZPG Or pLineNo = TLineType.ZHS Then
                        '反序
                        Array.Reverse(lvDesPoints)
                    End If
                    For jCount = 0 To UBound(lvDesPoints)
                        lvDesPoints(jCount).Pegid = objTraPeg_A.PegID
                        lvDesPoints(jCount).LineNo = pLineNo
                        lvDesPoints(jCount).PointNo = jCount
                    Next
                    ' Line types not listed here are stamped but not stored.
                    Select Case pLineNo
                        Case TLineType.YMX
                            objTraPeg_A.SurfaceLine.DesPoints = lvDesPoints
                        Case TLineType.ZBX
                            objTraPeg_A.LeftWallLine.DesPoints = lvDesPoints
                        Case TLineType.YBX
                            objTraPeg_A.RightWallLine.DesPoints = lvDesPoints
                        Case TLineType.ZPG
                            objTraPeg_A.LeftDrainLine.DesPoints = lvDesPoints
                        Case TLineType.YPG
                            objTraPeg_A.RightDrainLine.DesPoints = lvDesPoints
                        Case TLineType.ZHS
                            objTraPeg_A.LeftCatchWaterLine.DesPoints = lvDesPoints
                        Case TLineType.YHS
                            objTraPeg_A.RightCatchWaterLine.DesPoints = lvDesPoints
                    End Select
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Replaces the caller's variable with a new CDesPoint that copies only width and height
        ''' from pSurPoint; the source object is not modified. If pSurPoint is Nothing, the caller
        ''' still receives the new, empty point, because it is assigned before the copy fails.
        ''' </summary>
        Private Sub SetTraCrossDesPoint(ByRef pDesPoint As CDesPoint, ByVal pSurPoint As CDesPoint)
            Try
                pDesPoint = New CDesPoint()
                pDesPoint.WidthToZero = pSurPoint.WidthToZero
                pDesPoint.AbHeight = pSurPoint.AbHeight
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Same copy from a survey point, giving a design point with the same width and height and
        ''' the same behaviour on Nothing.
        ''' </summary>
        Private Sub SetTraCrossDesPoint(ByRef pDesPoint As CDesPoint, ByVal pSurPoint As CSurveyPoint)
            Try
                pDesPoint = New CDesPoint()
                pDesPoint.WidthToZero = pSurPoint.WidthToZero
                pDesPoint.AbHeight = pSurPoint.AbHeight
            Catch
            End Try
        End Sub

#End Region

#Region "用户选择外延后,对中桩坐标进行重新赋值"

        ''' <summary>
        ''' Inserts pInterPoint into the ground line as a new outermost point on side pLR: at index
        ''' 0 for the left, at the end for the right. The array is passed ByRef and resized, so the
        ''' caller receives the longer array; when a property such as TraLine.TraPoints is passed,
        ''' VB writes the result back into it.
        ''' </summary>
        Private Sub AddExtendTraPoint(ByRef pTraPoints() As CTraPoint, ByVal pLR As TLeftRightType, ByVal pInterPoint As CSurveyPoint)
            Try
                ' Growing the array leaves the new last slot empty, hence the new CTraPoint, which
                ' gets the peg ID and no line type.
                ReDim Preserve pTraPoints(UBound(pTraPoints) + 1)
                pTraPoints(UBound(pTraPoints)) = New CTraPoint
                pTraPoints(UBound(pTraPoints)).Pegid = objTraPeg_A.PegID
                pTraPoints(UBound(pTraPoints)).LineNo = TLineType.None
                pTraPoints(UBound(pTraPoints)).PointNo = UBound(pTraPoints)
                Select Case pLR
                    Case TLeftRightType.LEFT
                        ' Left insertion copies width and height one slot up, from the end down,
                        ' instead of moving objects. For example, coordinates [P0, P1] become
                        ' [new, P0, P1]. LExtended and RExtended are cleared on every shifted
                        ' slot, so only point 0 is marked.
                        For iCount = UBound(pTraPoints) To 1 Step -1
                            pTraPoints(iCount).WidthToZero = pTraPoints(iCount - 1).WidthToZero
                            pTraPoints(iCount).AbHeight = pTraPoints(iCount - 1).AbHeight
                            pTraPoints(iCount).LExtended = False '设计线延长
                            pTraPoints(iCount).RExtended = False
                        Next
                        pTraPoints(0).WidthToZero = pInterPoint.WidthToZero
                        pTraPoints(0).AbHeight = pInterPoint.AbHeight
                        pTraPoints(0).LExtended = True
                    Case TLeftRightType.RIGHT
                        ' Right insertion fills the new last slot directly, and earlier points
                        ' keep their flags.
                        pTraPoints(UBound(pTraPoints)).WidthToZero = pInterPoint.WidthToZero
                        pTraPoints(UBound(pTraPoints)).AbHeight = pInterPoint.AbHeight
                        pTraPoints(UBound(pTraPoints)).LExtended = False '设计线延长
                        pTraPoints(UBound(pTraPoints)).RExtended = True
                End Select
                ' PointNo is renumbered from 0 because the left case shifted every coordinate.
                For iCount = 0 To UBound(pTraPoints)
                    pTraPoints(iCount).PointNo = iCount
                Next
                ' Heights of the grown ground line are refreshed against the peg's TraHeight in
                ' absolute mode.
                CCommon.RefreshLinePoints(pTraPoints, objTraPeg_A.TraHeight, THeightMode.HEIGHT_AB)
            Catch
            End Try
        End Sub

#End Region

#End Region

    End Class
End Namespace
