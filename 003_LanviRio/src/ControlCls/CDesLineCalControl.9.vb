' Places design points against the ground line and the wall points on one side of a cross-section.
' SetOneSideDesPoints works from the layer's crossing with the wall to decide whether the design
' line lies left or right of it. It builds a run of wall points, appends it to the main and
' shoulder point lists, and records step points in pWallNotAreaPs. The other functions are
' straight-line tools: slope-intercept lines through two points, or through one point with a
' slope, intersected or evaluated at a given width or height. A slope of NaN stands for a vertical
' line, and every function swallows exceptions in an empty Catch, returning Nothing or False.
#Region "Imports"
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.ControlCls
#End Region

Namespace ControlCls
Partial Public Class CDesLineCalControl

    ''' <summary>
    ''' Projects pPoint's width onto the outer edge of the trapezoid pTraPoints and returns the
    ''' point there, or Nothing. pTraPoints needs at least two entries. Any exception, including one
    ''' from a too-short array, is caught and the result is Nothing.
    ''' </summary>
    Private Function GetPointCrossTraPoint(ByVal pPoint As CDesPoint, ByVal pTraPoints As CTraPoint(), ByVal pLR As TLeftRightType, ByVal pType As TDesCrossTraType) As CDesPoint
        Dim pTraPoint0, pTraPoint1 As New CTraPoint
        Dim K, B As Double
        Dim oCrossPoint As New CDesPoint

        Try
            ' LEFT takes the first two points, with index 0 as the outer end. RIGHT takes the last
            ' point and the one before it. On either side pTraPoint0 is the outermost point.
            Select Case pLR
                Case TLeftRightType.LEFT
                    pTraPoint0.WidthToZero = pTraPoints(0).WidthToZero
                    pTraPoint0.AbHeight = pTraPoints(0).AbHeight
                    pTraPoint1.WidthToZero = pTraPoints(1).WidthToZero
                    pTraPoint1.AbHeight = pTraPoints(1).AbHeight
                Case TLeftRightType.RIGHT
                    pTraPoint0.WidthToZero = pTraPoints(UBound(pTraPoints)).WidthToZero
                    pTraPoint0.AbHeight = pTraPoints(UBound(pTraPoints)).AbHeight
                    pTraPoint1.WidthToZero = pTraPoints(UBound(pTraPoints) - 1).WidthToZero
                    pTraPoint1.AbHeight = pTraPoints(UBound(pTraPoints) - 1).AbHeight
            End Select

            Select Case pType
                Case TDesCrossTraType.HORIZONTAL
                    ' A vertical edge (equal widths) gives Nothing, even in the HORIZONTAL case,
                    ' where the slope itself is not used.
                    If pTraPoint0.WidthToZero = pTraPoint1.WidthToZero Then
                        GetPointCrossTraPoint = Nothing
                        Exit Function
                    End If

                    ' HORIZONTAL keeps pPoint's width and carries the outer point's height
                    ' straight across.
                    oCrossPoint.WidthToZero = pPoint.WidthToZero
                    oCrossPoint.AbHeight = pTraPoint0.AbHeight
                Case TDesCrossTraType.RIGHTABOUT
                    If pTraPoint0.WidthToZero = pTraPoint1.WidthToZero Then
                        GetPointCrossTraPoint = Nothing
                        Exit Function
                    End If

                    ' Slope-intercept form of the edge line. Example: outer (10,100) and inner
                    ' (12,101) give K = 0.5 and B = 95, so a pPoint width of 14 yields height 102.
                    K = (pTraPoint0.AbHeight - pTraPoint1.AbHeight) / (pTraPoint0.WidthToZero - pTraPoint1.WidthToZero)
                    B = pTraPoint0.AbHeight - K * pTraPoint0.WidthToZero

                    oCrossPoint.WidthToZero = pPoint.WidthToZero
                    oCrossPoint.AbHeight = K * pPoint.WidthToZero + B
                ' HANDEDIT has no computed crossing, so the caller gets Nothing.
                Case TDesCrossTraType.HANDEDIT
                    GetPointCrossTraPoint = Nothing
                    Exit Function
            End Select

            GetPointCrossTraPoint = oCrossPoint
        Catch ex As Exception

        End Try
    End Function

    '机械坡脚点从边坡控制点到地面线，曲线平滑
    '考虑台阶
    Private Function SetOneSideDesPoints(ByVal pLayerPoints() As CDesPoint, _
                                         ByRef pWallAreaPs() As CDesPoint, _
                                         ByRef pWallNotAreaPs() As CDesPoint, _
                                         ByVal pSideSlopePoints() As CDesPoint, _
                                         ByVal pTraCrossWallPoint As CSurveyPoint, _
                                         ByRef pPointsI As Integer, _
                                         ByRef pPoints() As CDesPoint, _
                                         ByRef pShPointsI As Integer, _
                                         ByRef pShPoints() As CDesPoint, _
                                         ByRef pLayerNum As TLayerNum, _
                                         ByVal pLR As TLeftRightType, _
                                         Optional ByRef pSideSlopeCrossPoint As CDesPoint = Nothing, _
                                         Optional ByRef objShoulderPoint As CDesPoint = Nothing) As Boolean
        Dim oLayerCrossPoint As CSurveyPoint
        Dim oDesPoint As New CDesPoint
        Dim oWallPoints() As CDesPoint
        Dim oCrossWallPoints() As CDesPoint
        Dim oPointsI, oCrossPointsI, i, nLastJ As Integer
        Dim oShoulderPoint As CDesPoint
        Dim oWallEndPoint As CDesPoint

        Try
            ' The steps below read oCrossWallPoints and nLastJ, which are set only through this
            ' call. nLastJ = -1 is tested later as a separate case.
            oLayerCrossPoint = GetLayerCrossWallPoint(pLayerPoints, _
                                                           pWallAreaPs, _
                                                           oCrossWallPoints, _
                                                           oCrossPointsI, _
                                                           nLastJ)

            ' Copy of the second-to-last layer point, used as the starting point for the main
            ' list's shoulder points.
            oDesPoint.WidthToZero = pLayerPoints(UBound(pLayerPoints) - 1).WidthToZero
            oDesPoint.AbHeight = pLayerPoints(UBound(pLayerPoints) - 1).AbHeight

            ' Starting point for the shoulder list. A caller-supplied objShoulderPoint takes
            ' precedence over the computed one.
            oShoulderPoint = GetShoulderPoint(pLayerPoints)

            If (Not objShoulderPoint Is Nothing) Then
                oShoulderPoint = objShoulderPoint
            End If

            ' With no crossing on the wall, every layer point except the last becomes the wall
            ' run, appended to both the main list pPoints and the shoulder list pShPoints.
            If oLayerCrossPoint Is Nothing Then '设计线在实线左边
                For i = 0 To UBound(pLayerPoints) - 1
                    ReDim Preserve oWallPoints(oPointsI)
                    oWallPoints(oPointsI) = New CDesPoint
                    oWallPoints(oPointsI).WidthToZero = pLayerPoints(i).WidthToZero
                    oWallPoints(oPointsI).AbHeight = pLayerPoints(i).AbHeight
                    oPointsI = oPointsI + 1
                Next

                SetDesPoints(0, pPointsI, pPoints, oWallPoints)
                SetDesPoints(0, pShPointsI, pShPoints, oWallPoints)

                ' The main-list call passes pSideSlopeCrossPoint, nLastJ and oWallEndPoint. The
                ' shoulder-list call passes Nothing and -1 in their place.
                SetShoulderPoints(pPointsI, pPoints, pSideSlopePoints, pWallAreaPs, oDesPoint, _
                    pLR, pSideSlopeCrossPoint, nLastJ, oWallEndPoint)

                SetShoulderPoints(pShPointsI, pShPoints, pSideSlopePoints, pWallAreaPs, oShoulderPoint, pLR, _
                    Nothing, -1, Nothing)

                '设置台阶点属性
                If nLastJ <> -1 Then
                    ' Step points: pWallAreaPs entries 1 to nLastJ are appended to pWallNotAreaPs,
                    ' which must already hold an array here. UBound on Nothing throws, and the
                    ' empty Catch then makes the result False.
                    If nLastJ > 0 Then
                        oPointsI = UBound(pWallNotAreaPs) + 1
                        For i = 1 To nLastJ
                            ReDim Preserve pWallNotAreaPs(oPointsI)
                            pWallNotAreaPs(oPointsI) = New CDesPoint
                            pWallNotAreaPs(oPointsI).WidthToZero = pWallAreaPs(i).WidthToZero
                            pWallNotAreaPs(oPointsI).AbHeight = pWallAreaPs(i).AbHeight
                            oPointsI = oPointsI + 1
                        Next

                    End If

                    If Not pWallNotAreaPs Is Nothing Then

                        ' The wall end point closes the step list, and it is added only when that
                        ' list exists.
                        ReDim Preserve pWallNotAreaPs(UBound(pWallNotAreaPs) + 1)
                        pWallNotAreaPs(UBound(pWallNotAreaPs)) = New CDesPoint
                        pWallNotAreaPs(UBound(pWallNotAreaPs)).WidthToZero = oWallEndPoint.WidthToZero
                        pWallNotAreaPs(UBound(pWallNotAreaPs)).AbHeight = oWallEndPoint.AbHeight

                    End If


                End If

            ElseIf pTraCrossWallPoint.AbHeight < oLayerCrossPoint.AbHeight Then '设计线在实线右边
                ' Reached when the trapezoid meets the wall lower than the layer does. The wall
                ' run starts with the crossing points and ends at pTraCrossWallPoint.
                Dim oLastJ As Integer

                ' oLastJ indexes the second-to-last wall area point. Example: five pWallAreaPs
                ' (UBound 4) give oLastJ = 3. With nLastJ = 1, the run gets the crossing points,
                ' then pWallAreaPs(2) and (3), then pTraCrossWallPoint.
                oLastJ = UBound(pWallAreaPs) - 1

                For i = 0 To UBound(oCrossWallPoints)
                    ReDim Preserve oWallPoints(oPointsI)
                    oWallPoints(oPointsI) = New CDesPoint
                    oWallPoints(oPointsI).WidthToZero = oCrossWallPoints(i).WidthToZero
                    oWallPoints(oPointsI).AbHeight = oCrossWallPoints(i).AbHeight
                    oPointsI = oPointsI + 1
                Next

                ' When nLastJ already equals oLastJ, no wall points lie between the last step and
                ' the end, so only pTraCrossWallPoint is added.
                If oLastJ = nLastJ Then
                    ReDim Preserve oWallPoints(oPointsI)
                    oWallPoints(oPointsI) = New CDesPoint
                    oWallPoints(oPointsI).WidthToZero = pTraCrossWallPoint.WidthToZero
                    oWallPoints(oPointsI).AbHeight = pTraCrossWallPoint.AbHeight
                Else
                    For i = nLastJ + 1 To oLastJ
                        ReDim Preserve oWallPoints(oPointsI)
                        oWallPoints(oPointsI) = New CDesPoint
                        oWallPoints(oPointsI).WidthToZero = pWallAreaPs(i).WidthToZero
                        oWallPoints(oPointsI).AbHeight = pWallAreaPs(i).AbHeight
                        oPointsI = oPointsI + 1
                    Next

                    ReDim Preserve oWallPoints(oPointsI)
                    oWallPoints(oPointsI) = New CDesPoint
                    oWallPoints(oPointsI).WidthToZero = pTraCrossWallPoint.WidthToZero
                    oWallPoints(oPointsI).AbHeight = pTraCrossWallPoint.AbHeight
                End If

                SetDesPoints(0, pPointsI, pPoints, oWallPoints)
                ' ONE_LAYER reuses the same run for the shoulder list and sets the side slope
                ' crossing to the first wall area point. TWO_LAYER builds shoulder points instead.
                ' Any other layer count leaves the shoulder list unchanged.
                If pLayerNum = TLayerNum.ONE_LAYER Then
                    SetDesPoints(0, pShPointsI, pShPoints, oWallPoints)
                    pSideSlopeCrossPoint = New CDesPoint
                    pSideSlopeCrossPoint.WidthToZero = pWallAreaPs(0).WidthToZero
                    pSideSlopeCrossPoint.AbHeight = pWallAreaPs(0).AbHeight
                ElseIf pLayerNum = TLayerNum.TWO_LAYER Then
                    SetShoulderPoints(pShPointsI, pShPoints, pSideSlopePoints, pWallAreaPs, oShoulderPoint, pLR, _
                                        pSideSlopeCrossPoint, nLastJ, oWallEndPoint)
                End If

                '设置台阶点属性
                If nLastJ > 0 Then
                    ' Same step copy as in the left-hand case, with the same requirement that
                    ' pWallNotAreaPs already holds an array.
                    oPointsI = UBound(pWallNotAreaPs) + 1
                    For i = 1 To nLastJ
                        ReDim Preserve pWallNotAreaPs(oPointsI)
                        pWallNotAreaPs(oPointsI) = New CDesPoint
                        pWallNotAreaPs(oPointsI).WidthToZero = pWallAreaPs(i).WidthToZero
                        pWallNotAreaPs(oPointsI).AbHeight = pWallAreaPs(i).AbHeight
                        oPointsI = oPointsI + 1
                    Next

                End If

                ' Here the step list is closed with pWallAreaPs(0) rather than a wall end point.
                If Not pWallNotAreaPs Is Nothing Then
                    ReDim Preserve pWallNotAreaPs(UBound(pWallNotAreaPs) + 1)
                    pWallNotAreaPs(UBound(pWallNotAreaPs)) = New CDesPoint
                    pWallNotAreaPs(UBound(pWallNotAreaPs)).WidthToZero = pWallAreaPs(0).WidthToZero
                    pWallNotAreaPs(UBound(pWallNotAreaPs)).AbHeight = pWallAreaPs(0).AbHeight
                End If

            Else
                ' When pTraCrossWallPoint is at or above the layer crossing, nothing is appended
                ' to pPoints or pShPoints and the function reports False.
                SetOneSideDesPoints = False
                Exit Function
            End If

            SetOneSideDesPoints = True
        Catch ex As Exception

        End Try
    End Function

    'xy坐标根据K值转换，并相交于pExtendTraPoint.WidthToZero线, K-切线为正,左侧起点
    Private Function CalcDesPoint(ByVal pExtendTraPoint As CTraPoint, ByVal pSideTraPoint As CTraPoint, _
                                        ByVal pDesPoint As CDesPoint, ByVal pDesK As Double, _
                                         ByVal pLR As TLeftRightType) As CDesPoint
        ' Intersects the line of slope pDesK through pDesPoint with the line through
        ' pExtendTraPoint and pSideTraPoint. The crossing is returned only if it lies on pLR's
        ' side of pDesPoint: at or below its width for LEFT, at or above it for RIGHT. Otherwise
        ' the result is Nothing.
        Dim B0, B1, T As Double
        Dim oDesPoint As New CDesPoint

        Try
            ' T is the side line's slope. Equal widths make that line vertical, which is marked as
            ' NaN.
            If pExtendTraPoint.WidthToZero.Equals(pSideTraPoint.WidthToZero) Then
                T = Double.NaN
            Else
                T = (pExtendTraPoint.AbHeight - pSideTraPoint.AbHeight) / (pExtendTraPoint.WidthToZero - pSideTraPoint.WidthToZero)
            End If

            ' Parallel lines have no crossing. A NaN T never compares equal here, so the next
            ' check catches it instead, using Equals because Double.Equals treats NaN as equal to
            ' NaN.
            If pDesK = T Then '与测角线平行,
                Return Nothing
            End If

            If T.Equals(Double.NaN) Then

                Return Nothing

            End If

            ' A NaN pDesK means a vertical design line at pDesPoint's width. The side line is
            ' evaluated at that width, so the result has the same width as pDesPoint and passes
            ' either side test.
            If pDesK.Equals(Double.NaN) Then
                oDesPoint = CalcDesPointByX(pExtendTraPoint.WidthToZero, pExtendTraPoint.AbHeight, _
                        T, pDesPoint.WidthToZero)

                Select Case pLR
                    Case TLeftRightType.LEFT
                        If oDesPoint.WidthToZero <= pDesPoint.WidthToZero Then
                            Return oDesPoint
                        Else
                            Return Nothing
                        End If
                    Case TLeftRightType.RIGHT
                        If oDesPoint.WidthToZero >= pDesPoint.WidthToZero Then
                            Return oDesPoint
                        Else
                            Return Nothing
                        End If
                    Case Else
                        Return Nothing
                End Select

            End If

            ' Example: pDesPoint (0,10) with pDesK -0.5 gives B0 = 10. Side points (4,8) and (8,4)
            ' give T = -1 and B1 = 12. Then x = (12-10)/(-0.5+1) = 4 and y = 8. RIGHT returns
            ' (4,8), while LEFT returns Nothing because 4 > 0.
            B0 = pDesPoint.AbHeight - pDesK * pDesPoint.WidthToZero
            B1 = pExtendTraPoint.AbHeight - T * pExtendTraPoint.WidthToZero

            oDesPoint.WidthToZero = (B1 - B0) / (pDesK - T)
            oDesPoint.AbHeight = pDesK * oDesPoint.WidthToZero + B0

            ' For a pLR other than LEFT or RIGHT, no branch returns, so the result is Nothing.
            Select Case pLR
                Case TLeftRightType.LEFT
                    If oDesPoint.WidthToZero <= pDesPoint.WidthToZero Then
                        Return oDesPoint
                    Else
                        Return Nothing
                    End If
                Case TLeftRightType.RIGHT
                    If oDesPoint.WidthToZero >= pDesPoint.WidthToZero Then
                        Return oDesPoint
                    Else
                        Return Nothing
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the point at width pDestX on the line through pDesPoint with slope pK. Example:
    ''' (2,5) with pK 2 gives B0 = 1, so pDestX 4 yields height 9. A NaN (vertical) slope has no
    ''' single height at another width and gives Nothing.
    ''' </summary>
    Private Function CalcDesPointByX(ByVal pDesPoint As CDesPoint, ByVal pK As Double, _
                                    ByVal pDestX As Double) As CDesPoint
        Dim oDestPoint As New CDesPoint
        Dim B0 As Double

        Try
            ' A zero slope keeps the source height, which is the same result the general formula
            ' would give.
            If pK = 0 Then
                oDestPoint.WidthToZero = pDestX
                oDestPoint.AbHeight = pDesPoint.AbHeight
            ElseIf pK.Equals(Double.NaN) Then
                oDestPoint = Nothing
            Else

                B0 = pDesPoint.AbHeight - pK * pDesPoint.WidthToZero

                oDestPoint.WidthToZero = pDestX
                oDestPoint.AbHeight = pK * pDestX + B0
            End If

            Return oDestPoint
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Same calculation as the overload above, but taking the source point as separate coordinates.
    ''' </summary>
    Private Function CalcDesPointByX(ByVal pSourX As Double, ByVal pSourY As Double, ByVal pK As Double, _
                                    ByVal pDestX As Double) As CDesPoint
        Dim oDestPoint As New CDesPoint
        Dim B0 As Double

        Try
            If pK = 0 Then
                oDestPoint.WidthToZero = pDestX
                oDestPoint.AbHeight = pSourY
            ElseIf pK.Equals(Double.NaN) Then
                oDestPoint = Nothing
            Else

                B0 = pSourY - pK * pSourX

                oDestPoint.WidthToZero = pDestX
                oDestPoint.AbHeight = pK * pDestX + B0
            End If

            Return oDestPoint
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Finds the width at which the line through (pSourX, pSourY) with slope pK reaches height
    ''' pDestY. A horizontal line cannot be solved for one width, so pK = 0 gives Nothing. A NaN
    ''' slope is vertical and keeps pSourX.
    ''' </summary>
    Private Function CalcDesPointByY(ByVal pSourX As Double, ByVal pSourY As Double, ByVal pK As Double, _
                                     ByVal pDestY As Double) As CDesPoint
        Dim oDestPoint As New CDesPoint
        Dim B0 As Double
        Try

            If pK = 0 Then
                Return Nothing
            ElseIf pK.Equals(Double.NaN) Then
                oDestPoint.WidthToZero = pSourX
                oDestPoint.AbHeight = pDestY
            Else

                B0 = pSourY - pK * pSourX

                ' Example: (2,5) with pK 2 gives B0 = 1, so pDestY 9 yields width (9-1)/2 = 4.
                oDestPoint.WidthToZero = (pDestY - B0) / pK
                oDestPoint.AbHeight = pDestY
            End If

            Return oDestPoint

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Same as the coordinate overload above, but reading the source point from pDesPoint.
    ''' </summary>
    Private Function CalcDesPointByY(ByVal pDesPoint As CDesPoint, ByVal pK As Double, ByVal pDestY As Double) As CDesPoint
        Dim oDestPoint As New CDesPoint
        Dim B0 As Double

        Try
            If pK = 0 Then
                Return Nothing
            ElseIf pK.Equals(Double.NaN) Then
                oDestPoint.WidthToZero = pDesPoint.WidthToZero
                oDestPoint.AbHeight = pDestY
            Else

                B0 = pDesPoint.AbHeight - pK * pDesPoint.WidthToZero

                oDestPoint.WidthToZero = (pDestY - B0) / pK
                oDestPoint.AbHeight = pDestY
            End If

            Return oDestPoint

        Catch ex As Exception

        End Try
    End Function

End Class
End Namespace
