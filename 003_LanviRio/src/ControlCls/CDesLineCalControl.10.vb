' Finds where the outer end of a road design cross-section meets the surveyed ground line, on the
' left (negative WidthToZero) or on the right. GetSideSlopeCrossTraPoint works on a caller's
' design point array passed ByRef, cutting it off or extending it at the crossing. GetLastGrade
' supplies the slope used for that extension when the two lines do not meet. GetDrainPoints builds
' a ditch profile outward from the road foot point using the drain parameters, and tests its
' points against the ground with the IsPointUponLine overloads. It may also hand an extension
' point for the ground line held in objTraPeg_A to AddExtendTraPoint. In both routines
' TDesCrossTraType picks the extension rule: HORIZONTAL treats the ground as level past its
' outermost point, RIGHTABOUT prolongs its outermost segment, and HANDEDIT builds nothing.
Option Compare Text

Imports LanviRio.ControlCls
Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
Partial Public Class CDesLineCalControl
#Region "计算边坡和地面线交点"
    '说明 b321 j052 排水沟时，默认原设计线的最后一段 将最后一个点与排水沟边坡算交点 只有一个算路肩 有两个点算路肩时得到的idesaddress 是无穷大 不能与边坡算交点
    ''' <summary>
    ''' 计算边坡和地面线交点,没有交点 按照异常处理方式处理
    ''' </summary>
    ''' <param name="pDesPoints"></param>
    ''' <param name="pTraPoints"></param>
    ''' <param name="pFillDigType"></param>
    ''' <param name="pLR"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSideSlopeCrossTraPoint(ByRef pDesPoints() As CDesPoint, pTraPoints() As CTraPoint, _
                           ByVal pFillDigType As TFillOrDigType, ByVal pLR As TLeftRightType, Optional pType As TDesCrossTraType = -1) As CSurveyPoint

        ' objCrossPoint is what the extend modes return: a point 2 width units outward from the
        ' new design end, for the caller to use when extending the ground. Any exception is
        ' swallowed by the empty Catch, so the result is then Nothing.
        Dim objCrossPoint As New CSurveyPoint
        Dim objTempTraPoint As New CTraPoint
        Dim objTempDesPoint As New CDesPoint
        Dim pTempTraPoint As New CTraPoint
        Dim iDesAddress, iTempDesAddress As Integer

        Dim dSlope As Double
        Dim objTempPoint As CSurveyPoint

        Dim dTempEDesAddress As Double

        Try
            ' With pType left at -1, only a real crossing of the whole design polyline with the
            ' ground is sought. When one is found, the array is cut just after the crossed segment
            ' index iDesAddress and the crossing becomes its last point. When none is found, the
            ' array is unchanged and Nothing is returned.
            If pType = -1 Then  '不算异常处理
                If pDesPoints Is Nothing Then
                    Return Nothing
                End If
                objTempPoint = GetInterPoint(pTraPoints, pDesPoints, iDesAddress, -1)
                If objTempPoint IsNot Nothing Then  '已经有交点则返回
                    ReDim Preserve pDesPoints(iDesAddress + 1)
                    pDesPoints(UBound(pDesPoints)) = New CDesPoint
                    pDesPoints(UBound(pDesPoints)).WidthToZero = objTempPoint.WidthToZero
                    pDesPoints(UBound(pDesPoints)).AbHeight = objTempPoint.AbHeight
                End If
                Return objTempPoint
            End If

            ' Double.Equals, unlike =, counts NaN as equal to NaN, so this test does catch a
            ' missing slope from GetLastGrade.
            dSlope = Me.GetLastGrade(pFillDigType, pLR)
            If dSlope.Equals(Double.NaN) Then
                Return Nothing
            End If

            Select Case pType
                Case TDesCrossTraType.HORIZONTAL  '水平平行
                    objTempDesPoint.WidthToZero = pDesPoints(UBound(pDesPoints)).WidthToZero
                    objTempDesPoint.AbHeight = pDesPoints(UBound(pDesPoints)).AbHeight
                    If pLR = TLeftRightType.LEFT Then
                        objTempTraPoint.WidthToZero = pTraPoints(0).WidthToZero
                        objTempTraPoint.AbHeight = pTraPoints(0).AbHeight
                    Else
                        objTempTraPoint.WidthToZero = pTraPoints(UBound(pTraPoints)).WidthToZero
                        objTempTraPoint.AbHeight = pTraPoints(UBound(pTraPoints)).AbHeight
                    End If
                    ' Intersects the design line with a level line (slope 0.0) at the height of
                    ' the outermost ground point, which is how HORIZONTAL treats the ground as
                    ' running flat past its end.
                    objTempPoint = GetInterPoint(pDesPoints, objTempTraPoint, 0.0, iTempDesAddress, -1, CType(0, TLeftRightType))
                    If objTempPoint Is Nothing Then
                        ' A zero design slope would run parallel to the level ground and never
                        ' meet it.
                        If dSlope.Equals(0.0) Then Return Nothing
                        ReDim Preserve pDesPoints(UBound(pDesPoints) + 1)
                        ' The new end follows dSlope from the old design end to the outermost
                        ' ground height. If CalcDesPointByY gives Nothing, the ReDim is undone so
                        ' the array keeps its original length.
                        pDesPoints(UBound(pDesPoints)) = CalcDesPointByY(objTempDesPoint, dSlope, objTempTraPoint.AbHeight)
                        If pDesPoints(UBound(pDesPoints)) Is Nothing Then
                            ReDim Preserve pDesPoints(UBound(pDesPoints) - 1)
                            Return Nothing
                        Else
                            If pLR = TLeftRightType.LEFT Then
                                ' The 2-unit offset points away from the road: a new end at
                                ' WidthToZero -15.3 on the left gives -17.3, and 15.3 on the right
                                ' gives 17.3, both at the end's height.
                                objCrossPoint.WidthToZero = pDesPoints(UBound(pDesPoints)).WidthToZero - 2
                            Else
                                objCrossPoint.WidthToZero = pDesPoints(UBound(pDesPoints)).WidthToZero + 2
                            End If
                            objCrossPoint.AbHeight = pDesPoints(UBound(pDesPoints)).AbHeight
                        End If
                    Else    '有交点的情况
                        ' Cuts the design line just past the crossed segment and moves its last
                        ' point onto the crossing.
                        ReDim Preserve pDesPoints(iTempDesAddress + 1)
                        pDesPoints(UBound(pDesPoints)).WidthToZero = objTempPoint.WidthToZero
                        pDesPoints(UBound(pDesPoints)).AbHeight = objTempPoint.AbHeight
                        If pLR = TLeftRightType.LEFT Then
                            objCrossPoint.WidthToZero = objTempPoint.WidthToZero - 2
                        Else
                            objCrossPoint.WidthToZero = objTempPoint.WidthToZero + 2
                        End If
                        objCrossPoint.AbHeight = objTempPoint.AbHeight
                    End If
                Case TDesCrossTraType.RIGHTABOUT    '右向折线
                    objTempDesPoint.WidthToZero = pDesPoints(UBound(pDesPoints)).WidthToZero
                    objTempDesPoint.AbHeight = pDesPoints(UBound(pDesPoints)).AbHeight
                    If pLR = TLeftRightType.LEFT Then
                        objTempTraPoint.WidthToZero = pTraPoints(0).WidthToZero
                        objTempTraPoint.AbHeight = pTraPoints(0).AbHeight
                        pTempTraPoint.WidthToZero = pTraPoints(1).WidthToZero
                        pTempTraPoint.AbHeight = pTraPoints(1).AbHeight
                    Else
                        objTempTraPoint.WidthToZero = pTraPoints(UBound(pTraPoints)).WidthToZero
                        objTempTraPoint.AbHeight = pTraPoints(UBound(pTraPoints)).AbHeight
                        pTempTraPoint.WidthToZero = pTraPoints(UBound(pTraPoints) - 1).WidthToZero
                        pTempTraPoint.AbHeight = pTraPoints(UBound(pTraPoints) - 1).AbHeight
                    End If

                    ' Slope of the outermost ground segment, the direction along which the ground
                    ' is prolonged. For example, outer point (-20, 101) and next point (-18, 100)
                    ' give (101-100)/(-20+18) = -0.5. A vertical segment has no finite slope, so
                    ' NaN is used.
                    If objTempTraPoint.WidthToZero.Equals(pTempTraPoint.WidthToZero) Then
                        dTempEDesAddress = Double.NaN
                    Else
                        dTempEDesAddress = (objTempTraPoint.AbHeight - pTempTraPoint.AbHeight) / (objTempTraPoint.WidthToZero - pTempTraPoint.WidthToZero)
                    End If

                    ' Looks for a crossing between the design line and the ground prolonged from
                    ' its outer point along dTempEDesAddress.
                    objTempPoint = GetInterPoint(pDesPoints, objTempTraPoint, dTempEDesAddress, iDesAddress, UBound(pDesPoints) - 1, pLR)
                    If objTempPoint Is Nothing Then
                        ' Equal slopes mean the design slope runs parallel to the prolonged
                        ' ground, so no crossing can be built.
                        If dSlope.Equals(dTempEDesAddress) Then Return Nothing
                        ReDim Preserve pDesPoints(UBound(pDesPoints) + 1)
                        ' CalcDesPoint builds the new design end from the outer ground segment,
                        ' the old design end and dSlope.
                        pDesPoints(UBound(pDesPoints)) = CalcDesPoint(objTempTraPoint, pTempTraPoint, objTempDesPoint, dSlope, pLR)
                        If pDesPoints(UBound(pDesPoints)) Is Nothing Then   '计算左侧Y向坐标不可行,计算无明确交点
                            ReDim Preserve pDesPoints(UBound(pDesPoints) - 1)
                            Return Nothing
                        Else
                            If pLR = TLeftRightType.LEFT Then
                                ' Unlike HORIZONTAL, the cross point follows the prolonged ground
                                ' slope 2 units further out, so it lies on the same extended
                                ' ground line as the new design end.
                                objCrossPoint = CalcDesPointByX(pDesPoints(UBound(pDesPoints)), dTempEDesAddress, pDesPoints(UBound(pDesPoints)).WidthToZero - 2)
                            Else
                                objCrossPoint = CalcDesPointByX(pDesPoints(UBound(pDesPoints)), dTempEDesAddress, pDesPoints(UBound(pDesPoints)).WidthToZero + 2)
                            End If

                        End If
                    Else
                        ReDim Preserve pDesPoints(iDesAddress + 1)
                        pDesPoints(UBound(pDesPoints)).WidthToZero = objTempPoint.WidthToZero
                        pDesPoints(UBound(pDesPoints)).AbHeight = objTempPoint.AbHeight
                        If pLR = TLeftRightType.LEFT Then
                            objCrossPoint = CalcDesPointByX(pDesPoints(UBound(pDesPoints)), dTempEDesAddress, pDesPoints(UBound(pDesPoints)).WidthToZero - 2)
                        Else
                            objCrossPoint = CalcDesPointByX(pDesPoints(UBound(pDesPoints)), dTempEDesAddress, pDesPoints(UBound(pDesPoints)).WidthToZero + 2)
                        End If
                    End If
                ' HANDEDIT produces no point and leaves the design array untouched. A pType
                ' outside the three listed cases falls through and returns the blank
                ' objCrossPoint.
                Case TDesCrossTraType.HANDEDIT  '异常处理
                    Return Nothing
            End Select

            Return objCrossPoint
        Catch
        End Try
    End Function


    ''' <summary>
    ''' 获取插入过渡坡设计线路基中最后坡度,若不存在 返回Double.NaN
    ''' </summary>
    ''' <param name="pFillOrDigType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLastGrade(pFillOrDigType As TFillOrDigType, pLR As TLeftRightType) As Double
        ' An exception here returns NaN, the same as when no slope is set.
        Try
            Dim strValue As String
            Dim strArr() As String
            Dim dSlope As Double
            '获取设计线路基部分的最后一个边坡坡度
            strValue = GetSideSlopeStr(pFillOrDigType, pLR)
            ' An empty slope string means no slope is set for this fill/dig type and side.
            If strValue = "" Then
                Return Double.NaN
            End If
            strArr = Split(strValue, ",")
            ' Reads the second-last comma field: for "a,b,c" it reads "b". With a single field the
            ' index is -1, and the Catch path returns NaN.
            dSlope = GetSlopeByScale(CDbl(strArr(UBound(strArr) - 1)))
            ' The sign is flipped for a fill slope on the right and a dig slope on the left. As a
            ' result, the two sides of a fill get opposite signs, as do the two sides of a dig,
            ' and fill and dig on the same side are also opposite.
            If pFillOrDigType = TFillOrDigType.TYPE_FILL Then
                If pLR = TLeftRightType.RIGHT Then
                    dSlope = -dSlope
                End If
            Else
                If pLR = TLeftRightType.LEFT Then
                    dSlope = -dSlope
                End If
            End If
            Return dSlope
        Catch
            Return Double.NaN
        End Try
    End Function


    ''' <summary>
    ''' 判断点是否在线上
    ''' </summary>
    ''' <param name="point"></param>
    ''' <param name="beginPoint"></param>
    ''' <param name="endPoint"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function IsPointUponLine(point As CSurveyPoint, beginPoint As CSurveyPoint, endPoint As CSurveyPoint) As Boolean
        Dim slope As Double
        Dim y As Double

        ' A point outside the segment's width range counts as above. Callers only get False for a
        ' point that lies within range and strictly below the line.
        If point.WidthToZero < beginPoint.WidthToZero Or point.WidthToZero > endPoint.WidthToZero Then
            Return True
        End If

        ' Interpolates the line's height at the point's width, measured from endPoint. For
        ' example, begin (0, 100), end (10, 110) and point (4, 106) give slope 1 and y =
        ' (4-10)*1+110 = 104, so the point is above. A point exactly on the line gives False.
        slope = (endPoint.AbHeight - beginPoint.AbHeight) / (endPoint.WidthToZero - beginPoint.WidthToZero)
        y = (point.WidthToZero - endPoint.WidthToZero) * slope + endPoint.AbHeight

        Return point.AbHeight > y
    End Function

    ''' <summary>
    ''' 判断点是否在折线上
    ''' </summary>
    ''' <param name="point">判断的点</param>
    ''' <param name="pointsInLine">折线上的点</param>
    ''' <returns>true 在折线上 false 在折线下</returns>
    ''' <remarks></remarks>
    Private Shared Function IsPointUponLine(point As CSurveyPoint, pointsInLine() As CSurveyPoint) As Boolean
        Dim index As Integer
        ' Expects the points sorted by increasing WidthToZero. Only the first segment whose width
        ' range holds the point is checked, so a point on a shared vertex is judged against the
        ' earlier segment.
        For index = 1 To UBound(pointsInLine)
            If point.WidthToZero >= pointsInLine(index - 1).WidthToZero And _
               point.WidthToZero <= pointsInLine(index).WidthToZero Then
                Return IsPointUponLine(point, pointsInLine(index - 1), pointsInLine(index))
            End If

        Next

        ' A point beyond both ends of the line, or a line with fewer than two points, is treated
        ' as above.
        Return True
    End Function


    ''' <summary>
    ''' 获取和下一段地面线的交点排水沟
    ''' </summary>
    ''' <param name="pFootPoint">路肩标高点 左侧时为 路肩点 右侧时为路肩横坡点</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDrainPoints(pFootPoint As CDesPoint, pLR As TLeftRightType, Optional pExtendType As TDesCrossTraType = TDesCrossTraType.HANDEDIT, Optional ByVal pIsBatch As Boolean = False) As CDesPoint()
        ' Returns Nothing when the side has no drain parameters, when RIGHTABOUT finds an outer
        ' ground segment it cannot prolong, or after an exception. pIsBatch only suppresses the
        ' message boxes.
        Try
            Dim objSurveyPoint As CSurveyPoint = Nothing
            Dim objExtendPoint As CDesPoint = Nothing
            Dim objDrain As CDrain
            Dim iIndex As Integer
            Dim bIsCalSuccess As Boolean
            Dim lastPoint As CTraPoint = New CTraPoint
            Dim tempSurveyPoint As CTraPoint = New CTraPoint
            Dim dyf_a As Double
            Dim dxf_a As Double
            Dim dyj_a As Double
            Dim dxb_a As Double
            Dim dsp_a As Double

            Dim dE2DesAddress As Double
            Dim dRTraAddress As Double
            Dim drain_f_x As Double
            Dim drain_out_y As Double

            dsp_a = dE2DesAddress

            If HaveDrainPara(pLR) = False Then Return Nothing
            objDrain = GetDesParaObj(TDesParaType.DES_DRAIN)
            With objDrain
                ' On the left, widths are negated so each step moves toward more negative
                ' WidthToZero, away from the road, and the inner height is negated so the inner
                ' wall goes down. For example, LSlopeFootToDrainWidth 1, LInnerHeight 0.6 and
                ' LBottomWidth 0.4 give dxf_a -1, dyj_a -0.6 and drain_f_x -0.4.
                Select Case pLR
                    Case TLeftRightType.LEFT
                        dxf_a = -.LSlopeFootToDrainWidth
                        dyf_a = GetSlopeByPer(CDbl(.LSlopeFootToDrainGrade), 0)
                        dxb_a = GetSlopeByScale(.LInnerGrade)
                        dyj_a = -.LInnerHeight
                        drain_f_x = -.LBottomWidth
                        dE2DesAddress = -GetSlopeByScale(.LOuterGrade)
                        drain_out_y = objDrain.LeftOuterHeight
                        dsp_a = GetSlopeByScale(.LeftDtnGrade)
                    ' The right side mirrors the left: widths keep their sign, the scale grades
                    ' take the opposite sign to the left, and the foot-to-drain grade is negated
                    ' before conversion.
                    Case TLeftRightType.RIGHT
                        dxf_a = .RSlopeFootToDrainWidth
                        dyf_a = GetSlopeByPer(CDbl(-.RSlopeFootToDrainGrade), 0)
                        dxb_a = -GetSlopeByScale(.RInnerGrade)
                        dyj_a = -.RInnerHeight
                        drain_f_x = .RBottomWidth
                        dE2DesAddress = GetSlopeByScale(.ROuterGrade)
                        drain_out_y = objDrain.RightOuterHeight
                        dsp_a = -GetSlopeByScale(.RightDtnGrade)
                End Select
            End With

            bIsCalSuccess = True

            ' The five profile points are: 0 the foot, 1 the end of the stretch from slope foot to
            ' ditch, 2 the bottom of the inner wall, 3 the far end of the ditch bottom, and 4 the
            ' top of the outer wall. With the left example and a foot at -12, point 1 is at -13,
            ' point 2 is 0.6 below point 1, and point 3 is 0.4 further out than point 2.
            Dim objDesPoints(4) As CDesPoint
            For iIndex = 0 To UBound(objDesPoints)
                objDesPoints(iIndex) = New CDesPoint
            Next
            objDesPoints(0).WidthToZero = pFootPoint.WidthToZero
            objDesPoints(0).AbHeight = pFootPoint.AbHeight
            '备注路肩与左侧应为路肩点 右侧应为路肩横坡点
            objDesPoints(1) = CalcDesPointByX(objDesPoints(0), dyf_a, objDesPoints(0).WidthToZero + dxf_a)
            objDesPoints(2) = CalcDesPointByY(objDesPoints(1), dxb_a, objDesPoints(1).AbHeight + dyj_a)
            objDesPoints(3).WidthToZero = objDesPoints(2).WidthToZero + drain_f_x
            objDesPoints(3).AbHeight = objDesPoints(2).AbHeight
            ' The outer wall rises by the absolute outer height, so a negative stored height still
            ' gives an upward wall.
            objDesPoints(4) = CalcDesPointByY(objDesPoints(3), dE2DesAddress, objDesPoints(3).AbHeight + Math.Abs(drain_out_y))
            ' If the top of the outer wall is not above the ground, the wall is traced from point
            ' 4 along its slope to the ground. A crossing found here replaces point 4, and the
            ' profile ends with five points.
            If Not IsPointUponLine(objDesPoints(4), objTraPeg_A.TraLine.TraPoints) Then
                objSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, objDesPoints(4), dE2DesAddress, pLR, CType(-1, TTopAndUnder))
            End If
            If objSurveyPoint Is Nothing Then
                ' Otherwise point 5 is added, a level step outward by the drain's DtnInnerWidth,
                ' and the level segment from 4 to 5 is checked against the ground first.
                ReDim Preserve objDesPoints(5)
                objDesPoints(5) = New CDesPoint
                Dim widthToZero As Double
                If pLR = TLeftRightType.LEFT Then
                    widthToZero = -1 * objDrain.LeftDtnInnerWidth
                Else
                    widthToZero = objDrain.RightDtnInnerWidth
                End If
                objDesPoints(5).WidthToZero = objDesPoints(4).WidthToZero + widthToZero
                objDesPoints(5).AbHeight = objDesPoints(4).AbHeight
                objSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, objDesPoints(4), objDesPoints(5))
                If Not objSurveyPoint Is Nothing Then
                    GoTo MySub
                End If

                ' When segment 4–5 misses the ground too, point 6 is added and the ground is
                ' searched from point 5 along dsp_a.
                ReDim Preserve objDesPoints(6)
                objDesPoints(6) = New CDesPoint
                objSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, objDesPoints(5), dsp_a, pLR, CType(-1, TTopAndUnder))
            End If
MySub:
            ' When no crossing was found, the array always holds seven points here, so iIndex is 5
            ' and point 6 is the one the extend modes fill in.
            iIndex = UBound(objDesPoints) - 1
            If objSurveyPoint Is Nothing Then
                Select Case pExtendType
                    Case TDesCrossTraType.HORIZONTAL
                        If pLR = TLeftRightType.LEFT Then
                            lastPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(0).WidthToZero
                            lastPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(0).AbHeight
                        Else
                            lastPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).WidthToZero
                            lastPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).AbHeight
                        End If
                        ' Runs from point 5 along dsp_a to the height of the ground's outermost
                        ' point, treating the ground as level beyond its end.
                        objDesPoints(iIndex + 1) = CalcDesPointByY(objDesPoints(iIndex), dsp_a, lastPoint.AbHeight)
                        If objDesPoints(iIndex + 1) Is Nothing Then
                            ' As a fallback, point 6 is placed by rising |dyj_a| (the inner ditch
                            ' height) from point 5. The result is marked failed, so the ground is
                            ' not extended and the message is shown.
                            objDesPoints(iIndex + 1) = CalcDesPointByY(objDesPoints(iIndex), dsp_a, objDesPoints(iIndex).AbHeight + Math.Abs(dyj_a))
                            bIsCalSuccess = False
                        Else
                            ' The ground extension sits 2 units outward from point 6, at its
                            ' height, which keeps the extended ground level.
                            objExtendPoint = New CDesPoint
                            If pLR = TLeftRightType.LEFT Then
                                objExtendPoint.WidthToZero = objDesPoints(UBound(objDesPoints)).WidthToZero - 2
                            Else
                                objExtendPoint.WidthToZero = objDesPoints(UBound(objDesPoints)).WidthToZero + 2
                            End If
                            objExtendPoint.AbHeight = objDesPoints(UBound(objDesPoints)).AbHeight
                        End If
                    Case TDesCrossTraType.RIGHTABOUT
                        If pLR = TLeftRightType.LEFT Then
                            lastPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(0).WidthToZero
                            lastPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(0).AbHeight
                            tempSurveyPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(1).WidthToZero
                            tempSurveyPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(1).AbHeight
                            ' Nothing is returned when the outer left segment turns back toward
                            ' the road, or when it is vertical with its outer point not lower than
                            ' the next point.
                            If lastPoint.WidthToZero > tempSurveyPoint.WidthToZero Then
                                Return Nothing
                            ElseIf lastPoint.WidthToZero = tempSurveyPoint.WidthToZero AndAlso lastPoint.AbHeight >= tempSurveyPoint.AbHeight Then
                                Return Nothing
                            End If
                        Else
                            lastPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).WidthToZero
                            lastPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints)).AbHeight
                            tempSurveyPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints) - 1).WidthToZero
                            tempSurveyPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(UBound(objTraPeg_A.TraLine.TraPoints) - 1).AbHeight
                            If lastPoint.WidthToZero < tempSurveyPoint.WidthToZero Then
                                Return Nothing
                            ElseIf lastPoint.WidthToZero = tempSurveyPoint.WidthToZero AndAlso lastPoint.AbHeight >= tempSurveyPoint.AbHeight Then
                                Return Nothing
                            End If
                        End If

                        ' Slope of the outermost ground segment. The crossing is sought between
                        ' the ground prolonged from lastPoint along this slope and the line from
                        ' point 5 along dsp_a.
                        dRTraAddress = (lastPoint.AbHeight - tempSurveyPoint.AbHeight) / (lastPoint.WidthToZero - tempSurveyPoint.WidthToZero)
                        objSurveyPoint = GetInterPoint(lastPoint, dRTraAddress, objDesPoints(iIndex), dsp_a, pLR, False)

                        If Not objSurveyPoint Is Nothing Then
                            objDesPoints(iIndex + 1).WidthToZero = objSurveyPoint.WidthToZero
                            objDesPoints(iIndex + 1).AbHeight = objSurveyPoint.AbHeight
                            objExtendPoint = New CDesPoint
                            If pLR = TLeftRightType.LEFT Then
                                ' The extension point lies 2 units further out, on the prolonged
                                ' ground slope.
                                objExtendPoint = CalcDesPointByX(objDesPoints(iIndex + 1), dRTraAddress, objDesPoints(iIndex + 1).WidthToZero - 2)
                            Else
                                objExtendPoint = CalcDesPointByX(objDesPoints(iIndex + 1), dRTraAddress, objDesPoints(iIndex + 1).WidthToZero + 2)
                            End If
                        Else
                            ' With no crossing, point 6 stays the blank point created with it, and
                            ' the message follows.
                            bIsCalSuccess = False
                        End If

                    ' HANDEDIT never builds a crossing, so this path always ends with the
                    ' no-crossing message outside batch mode.
                    Case TDesCrossTraType.HANDEDIT
                        bIsCalSuccess = False
                End Select
            Else
                ' A crossing with the ground replaces the last profile point and returns at once,
                ' so the ground is not extended and no message is shown.
                objDesPoints(UBound(objDesPoints)).WidthToZero = objSurveyPoint.WidthToZero
                objDesPoints(UBound(objDesPoints)).AbHeight = objSurveyPoint.AbHeight
                Return objDesPoints
            End If

            ' The extension point is passed to AddExtendTraPoint with the ground points of
            ' objTraPeg_A only when the crossing was built.
            If bIsCalSuccess = True Then
                If Not objExtendPoint Is Nothing Then
                    AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, pLR, objExtendPoint)
                End If
            Else
                '排水沟和地面线无交点 
                If pIsBatch = False Then
                    MessageBox.Show("排水沟和地面线无交点,请调整异常处理方式或地面线数据！", "信息")
                End If
            End If

            ' On failure the profile is still returned, with its last point being either the
            ' fallback point or an unset one.
            Return objDesPoints

        Catch ex As Exception
            ' An exception shows its message outside batch mode, and the function then returns
            ' Nothing.
            If pIsBatch = False Then
                MessageBox.Show(ex.Message, "信息")
            End If
        End Try
    End Function

#End Region
End Class
End Namespace
