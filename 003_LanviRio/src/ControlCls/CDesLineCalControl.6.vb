Option Compare Text
Imports LanviRio.Entity
Imports LanviRio.Common
Namespace ControlCls
Partial Public Class CDesLineCalControl
#Region "==========设置纵断面方法========="
    ''' <summary>
    ''' Intersects the wall outline with the section line and splits the outline there: pAreaPoints
    ''' gets wall(0) to wall(intCurr) plus the crossing, and pNotAreaPoints gets the crossing, the
    ''' remaining wall points and then wall(0). With pExtendType left at -1, the whole section
    ''' polyline is used. Otherwise only a line from the outermost section point on side pLR is
    ''' used, and the point returned is moved 2 width units further out. The split arrays keep the
    ''' crossing before that move.
    ''' </summary>
    Private Function GetWallCrossTraPoint(ByVal pWallDesPoints() As CDesPoint, _
                                         ByVal pLR As TLeftRightType, _
                                         ByRef pAreaPoints() As CDesPoint, _
                                         ByRef pNotAreaPoints() As CDesPoint, Optional ByVal pExtendType As TDesCrossTraType = -1) As CSurveyPoint
        Dim intCount As Int32

        Dim i As Int32
        Dim intCurr As Int32
        Dim intType As Int32
        Dim dblGradeRight As Double
        Dim pIntersect As CSurveyPoint
        Dim tKOType As TKeepOutWallStyle
        Dim pTraInersectPoint_A As New CTraPoint
        Dim pTraInersectPoint_B As New CTraPoint

        Try
            '获取其上边坡是有放坡等级，根据是有放坡等级来控制交点数组的步长
            tKOType = GetKeepOutWallType(pLR, Nothing)

            ' Any other keep-out wall style leaves intType at 0, and that value is passed on to
            ' GetInterPoint unchanged.
            If tKOType = TKeepOutWallStyle.HAVEPOISEWEIGHTSTAGE Then
                intType = 2
            ElseIf tKOType = TKeepOutWallStyle.NONEPOISEWEIGHTSTAGE Then
                intType = 1
            End If

            '获取中桩点与其上边坡的交点
            If pExtendType = -1 Then
                ' intCurr is not set before this call, yet the split below uses it as the last
                ' wall index kept on the area side, so this call must supply it.
                pIntersect = GetInterPoint(objTraPeg_A.TraLine.TraPoints, pWallDesPoints, intCurr, intType)
            Else
                Select Case pExtendType
                    Case TDesCrossTraType.HORIZONTAL
                        With objTraPeg_A.TraLine
                            If pLR = TLeftRightType.LEFT Then

                                ' The left side starts from the first section point and the right
                                ' side from the last, which are the two outer ends of the section
                                ' line.
                                pTraInersectPoint_A.WidthToZero = .TraPoints(0).WidthToZero
                                pTraInersectPoint_A.AbHeight = .TraPoints(0).AbHeight
                            Else

                                pTraInersectPoint_A.WidthToZero = .TraPoints(UBound(.TraPoints)).WidthToZero
                                pTraInersectPoint_A.AbHeight = .TraPoints(UBound(.TraPoints)).AbHeight
                            End If
                        End With
                        ' A slope of 0 makes the search line horizontal through the outer end
                        ' point. The last argument passes the zero value of TLeftRightType, not
                        ' pLR.
                        pIntersect = GetInterPoint(pWallDesPoints, pTraInersectPoint_A, 0, intCurr, intType, CType(0, TLeftRightType))
                    Case TDesCrossTraType.RIGHTABOUT
                        With objTraPeg_A.TraLine
                            If pLR = TLeftRightType.LEFT Then

                                pTraInersectPoint_A.WidthToZero = .TraPoints(0).WidthToZero
                                pTraInersectPoint_A.AbHeight = .TraPoints(0).AbHeight
                                ' The two outermost points on the chosen side define the edge
                                ' segment whose slope is then extended.
                                pTraInersectPoint_B.WidthToZero = .TraPoints(1).WidthToZero
                                pTraInersectPoint_B.AbHeight = .TraPoints(1).AbHeight
                            Else

                                pTraInersectPoint_A.WidthToZero = .TraPoints(UBound(.TraPoints)).WidthToZero
                                pTraInersectPoint_A.AbHeight = .TraPoints(UBound(.TraPoints)).AbHeight
                                pTraInersectPoint_B.WidthToZero = .TraPoints(UBound(.TraPoints) - 1).WidthToZero
                                pTraInersectPoint_B.AbHeight = .TraPoints(UBound(.TraPoints) - 1).AbHeight
                            End If
                        End With
                        '计算两点的割线的斜率
                        dblGradeRight = (pTraInersectPoint_A.AbHeight - pTraInersectPoint_B.AbHeight) / (pTraInersectPoint_A.WidthToZero - pTraInersectPoint_B.WidthToZero)
                        ' Example: A = (-10, 5) and B = (-8, 4) give (5 - 4) / (-10 + 8) = -0.5.
                        ' If A and B share a width, this Double division gives infinity or NaN
                        ' rather than raising an error.
                        pIntersect = GetInterPoint(pWallDesPoints, pTraInersectPoint_A, dblGradeRight, intCurr, intType, CType(0, TLeftRightType))

                    ' HANDEDIT assigns nothing, so pIntersect stays Nothing and the check below
                    ' returns Nothing.
                    Case TDesCrossTraType.HANDEDIT

                End Select
            End If

            ' When this returns early, pAreaPoints and pNotAreaPoints are left as the caller
            ' passed them.
            If pIntersect Is Nothing Then
                GetWallCrossTraPoint = Nothing
                Exit Function

            End If


            '根据交点返回左或者右区域数组

            ReDim pAreaPoints(0 To intCurr)

            ' Each entry is a new CDesPoint that holds copied values, so later edits to the
            ' returned arrays do not change pWallDesPoints.
            For i = 0 To intCurr
                pAreaPoints(i) = New CDesPoint
                pAreaPoints(i).WidthToZero = pWallDesPoints(i).WidthToZero
                pAreaPoints(i).AbHeight = pWallDesPoints(i).AbHeight

            Next
            ' Preserve keeps the copied wall points; the one added slot takes the crossing. With
            ' intCurr = 1, the area array is wall(0), wall(1), crossing.
            ReDim Preserve pAreaPoints(0 To intCurr + 1)

            pAreaPoints(intCurr + 1) = New CDesPoint

            pAreaPoints(intCurr + 1).WidthToZero = pIntersect.WidthToZero
            pAreaPoints(intCurr + 1).AbHeight = pIntersect.AbHeight


            '根据交点返回左或者右区域数组
            ReDim pNotAreaPoints(0 To UBound(pWallDesPoints) - intCurr + 1)
            ' The array has UBound - intCurr + 2 slots. With UBound = 4 and intCurr = 1 it has 5
            ' slots: the intersection, then wall(2), wall(3) and wall(4) from the loop, then one more.
            pNotAreaPoints(0) = New CDesPoint
            pNotAreaPoints(0).WidthToZero = pIntersect.WidthToZero
            pNotAreaPoints(0).AbHeight = pIntersect.AbHeight
            ' Counting starts at 1 because slot 0 already holds the crossing.
            intCount = 1
            For i = intCurr + 1 To UBound(pWallDesPoints)
                pNotAreaPoints(intCount) = New CDesPoint
                pNotAreaPoints(intCount).WidthToZero = pWallDesPoints(i).WidthToZero
                pNotAreaPoints(intCount).AbHeight = pWallDesPoints(i).AbHeight
                intCount = intCount + 1
            Next
            ' The last slot, which the loop leaves free, is then set to wall(0).
            ' In the example above the result is intersection, wall(2), wall(3), wall(4), wall(0).
            pNotAreaPoints(UBound(pNotAreaPoints)) = New CDesPoint
            ' The two arrays mirror each other: the area array runs from wall(0) to the crossing,
            ' and this one runs from the crossing back to wall(0).
            pNotAreaPoints(UBound(pNotAreaPoints)).WidthToZero = pWallDesPoints(0).WidthToZero
            pNotAreaPoints(UBound(pNotAreaPoints)).AbHeight = pWallDesPoints(0).AbHeight


            ' This runs after both arrays were filled, so only the returned point moves; the
            ' arrays keep the unshifted crossing values.
            If pExtendType <> -1 Then

                Select Case pExtendType
                    Case TDesCrossTraType.HORIZONTAL
                        If pLR = TLeftRightType.LEFT Then
                            ' Outward means a smaller WidthToZero on the left and a larger one on
                            ' the right; for example, a left crossing at -12 becomes -14.
                            pIntersect.WidthToZero = pIntersect.WidthToZero - 2
                        Else
                            pIntersect.WidthToZero = pIntersect.WidthToZero + 2
                        End If

                    Case TDesCrossTraType.RIGHTABOUT
                        If pLR = TLeftRightType.LEFT Then
                            ' The sloped case does not just shift the width. It asks
                            ' CalcDesPointByX for a point from the crossing, the edge slope
                            ' dblGradeRight and an X two units further out, so the height is
                            ' worked out again.
                            pIntersect = CalcDesPointByX(pIntersect.WidthToZero, pIntersect.AbHeight, dblGradeRight, pIntersect.WidthToZero - 2)
                        Else
                            pIntersect = CalcDesPointByX(pIntersect.WidthToZero, pIntersect.AbHeight, dblGradeRight, pIntersect.WidthToZero + 2)
                        End If



                    Case TDesCrossTraType.HANDEDIT

                End Select

            End If

            ' In the default mode the crossing is returned exactly as GetInterPoint produced it.
            GetWallCrossTraPoint = pIntersect
            Exit Function


        Catch
        End Try

    End Function


    ''' <summary>
    ''' Intersects the section line with the side-ditch points and returns the crossing as a new
    ''' CDesPoint. pCurr is passed straight through to GetInterPoint, which receives -1 as its last
    ''' argument here, where GetWallCrossTraPoint passes the keep-out wall step.
    ''' </summary>
    Private Function GetSideChimbCrossTra(ByVal pPoints() As CDesPoint, ByRef pCurr As Int32) As CDesPoint
        ' Description  : 2.5-获取侧沟与中桩点的交点
        Dim pInterPoint As CSurveyPoint
        Dim pDesPoint As New CDesPoint


        Try
            ' A missing ditch outline means there is no crossing, so Nothing is returned without
            ' calling GetInterPoint.
            If pPoints Is Nothing Then
                GetSideChimbCrossTra = Nothing
                Exit Function
            End If
            ' Only width and height are copied from the CSurveyPoint result into the CDesPoint
            ' returned.
            pInterPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, pPoints, pCurr, -1)
            If pInterPoint Is Nothing Then
                GetSideChimbCrossTra = Nothing
                Exit Function
            End If

            pDesPoint.WidthToZero = pInterPoint.WidthToZero
            pDesPoint.AbHeight = pInterPoint.AbHeight
            GetSideChimbCrossTra = pDesPoint


        Catch
        End Try

    End Function


    ''' <summary>
    ''' True only when both the bottom width and the inner height of the drain on side pLR are
    ''' neither NaN nor zero. Any pLR other than LEFT or RIGHT leaves both at 0, so the result is
    ''' False.
    ''' </summary>
    Private Function HaveDrainPara(ByVal pLR As TLeftRightType) As Boolean


        Dim dblBottomWidth As Double
        Dim pDrain As CDrain
        Dim dblInnerHeight As Double

        Try
            pDrain = CType(GetDesParaObj(TDesParaType.DES_DRAIN), CDrain)
            Select Case pLR
                Case TLeftRightType.LEFT
                    dblBottomWidth = pDrain.LBottomWidth
                    dblInnerHeight = pDrain.LInnerHeight
                Case TLeftRightType.RIGHT
                    dblBottomWidth = pDrain.RBottomWidth
                    dblInnerHeight = pDrain.RInnerHeight
            End Select

            ' Or evaluates both tests, and either one makes the drain count as absent.
            If IfEqualsNaN(dblBottomWidth) Or IfEqualsZero(dblBottomWidth) Then
                HaveDrainPara = False
                Exit Function
            End If

            If IfEqualsNaN(dblInnerHeight) Or IfEqualsZero(dblInnerHeight) Then
                HaveDrainPara = False
                Exit Function
            End If

            HaveDrainPara = True
        Catch
            MessageBox.Show("CDesLineCalControl:HaveDrainPara " & Err.Description)
        End Try

    End Function


    ''' <summary>
    ''' The side slope counts as present whenever GetSideSlopeStr returns a non-empty string for the
    ''' given fill or dig type and side. The string's content is not checked.
    ''' </summary>
    Private Function HaveSideSlopePara(ByVal pFillDigType As TFillOrDigType, ByVal pLR As TLeftRightType) As Boolean
        Dim dblSideSlope As String

        Try
            dblSideSlope = GetSideSlopeStr(pFillDigType, pLR)
            ' If the returned string were Nothing, calling Equals on it would throw, and the Catch
            ' would show a message and return False.
            If dblSideSlope.Equals("") Then
                HaveSideSlopePara = False
                Exit Function
            End If
            HaveSideSlopePara = True
        Catch
            MessageBox.Show("CDesLineCalControl:HaveSideSlopePara " & Err.Description)
        End Try
    End Function


    ''' <summary>
    ''' Only the inner height decides whether the side ditch exists; bottom width and grades are not
    ''' checked here.
    ''' </summary>
    Private Function HaveSideChimbPara(ByVal pLR As TLeftRightType) As Boolean
        Dim pSideChimb As CSideChimb

        Try
            pSideChimb = CType(GetDesParaObj(TDesParaType.DES_SIDECHIMB), CSideChimb)
            Select Case pLR
                Case TLeftRightType.LEFT
                    ' The same NaN-or-zero rule is used in GetSideChimbPoint, so this check and
                    ' the point builder agree on whether a ditch exists.
                    If IfEqualsNaN(pSideChimb.LInnerHeight) Or IfEqualsZero(pSideChimb.LInnerHeight) Then

                        HaveSideChimbPara = False
                        Exit Function

                    End If
                    HaveSideChimbPara = True
                    Exit Function
                Case TLeftRightType.RIGHT
                    If IfEqualsNaN(pSideChimb.RInnerHeight) Or IfEqualsZero(pSideChimb.RInnerHeight) Then

                        HaveSideChimbPara = False
                        Exit Function

                    End If
                    HaveSideChimbPara = True
                    Exit Function
            End Select
        Catch
            MessageBox.Show("CDesLineCalControl:HaveSideChimbPara " & Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Only NaN counts as missing here, so a wall top height of 0 still reports the keep-out wall
    ''' as present.
    ''' </summary>
    Private Function HaveKeepOutWallPara(ByVal pLR As TLeftRightType) As Boolean
        Dim pKeepOutWall As CKeepOutDustWall

        Try

            pKeepOutWall = CType(GetDesParaObj(TDesParaType.DES_KEEPOUTDUSTWALL), CKeepOutDustWall)
            Select Case pLR
                Case TLeftRightType.LEFT
                    ' Each side returns straight away, so a pLR other than LEFT or RIGHT falls out
                    ' of the Select and returns False.
                    If IfEqualsNaN(pKeepOutWall.LWallTopHeight) Then
                        HaveKeepOutWallPara = False
                        Exit Function
                    End If
                    HaveKeepOutWallPara = True
                    Exit Function
                Case TLeftRightType.RIGHT
                    If IfEqualsNaN(pKeepOutWall.RWallTopHeight) Then
                        HaveKeepOutWallPara = False
                        Exit Function
                    End If
                    HaveKeepOutWallPara = True
                    Exit Function

            End Select

        Catch
            MessageBox.Show("CDesLineCalControl:HaveKeepOutWallPara " & Err.Description)
        End Try

    End Function


    ''' <summary>
    ''' True only when both the inner height and the bottom width of the catch water on side pLR are
    ''' set.
    ''' </summary>
    Private Function HaveCatchWaterPara(ByVal pLR As TLeftRightType) As Boolean

        Dim dblBottomWidth As Double
        Dim dblInnerHeigth As Double

        Dim pCatchWater As CCatchWater

        Try

            pCatchWater = CType(GetDesParaObj(TDesParaType.DES_CATCHWATER), CCatchWater)

            With pCatchWater
                Select Case pLR
                    Case TLeftRightType.LEFT
                        dblInnerHeigth = -.LInnerHeight
                        dblBottomWidth = -.LBottomWidth
                    Case TLeftRightType.RIGHT
                        dblInnerHeigth = -.RInnerHeight
                        dblBottomWidth = .RBottomWidth
                End Select
            End With

            ' The values are negated above, but a sign change cannot turn a NaN or a zero into
            ' anything else, so these tests give the same result as on the raw values.
            If IfEqualsNaN(dblInnerHeigth) Or IfEqualsZero(dblInnerHeigth) Then
                HaveCatchWaterPara = False
                Exit Function
            End If

            If IfEqualsNaN(dblBottomWidth) Or IfEqualsZero(dblBottomWidth) Then
                HaveCatchWaterPara = False
                Exit Function
            End If

            HaveCatchWaterPara = True

        Catch
            MessageBox.Show("CDesLineCalControl:HaveCatchWaterPara " & Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' True when neither the toe width nor the toe height is zero.
    ''' </summary>
    Private Function HaveWallToe(ByVal pWidth As Double, ByVal pHeight As Double) As Boolean
        Try

            If IfEqualsZero(pWidth) Or IfEqualsZero(pHeight) Then
                HaveWallToe = False
                Exit Function
            End If
            HaveWallToe = True
        Catch
            MessageBox.Show("CDesLineCalControl:HaveWallToe " & Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Builds the four side-ditch corners from pBorderPoint, where the ditch starts. Point 1 lies
    ''' lower by the inner height along the inner grade, point 2 is moved along by the bottom width
    ''' at the same height, and point 3 lies at the outer height along the outer grade. When the
    ''' inner height is NaN or zero, pPoints is left as the caller passed it.
    ''' </summary>
    Private Sub GetSideChimbPoint(ByVal pBorderPoint As CDesPoint, ByRef pPoints() As CDesPoint, ByVal pLR As TLeftRightType)
        Dim i As Int32
        Dim dblC As Double
        Dim dblWidthToOrigin As Double
        Dim dblGrade As Double
        Dim dblHeight As Double
        Dim blnHave As Boolean
        Dim pSideChimb As CSideChimb
        Dim dblGradeOuter As Double
        Dim dblHeightOuter As Double

        Try
            ' Only railroad and road projects supply a CSideChimb. Any other contract type leaves
            ' pSideChimb Nothing, and the Catch then ends the method with no points built.
            Select Case objTraPeg_A.ContractType
                Case TProjectType.RAILROAD
                    pSideChimb = CType(objTraPeg_A.DesPara, CRailDesignPara).SideChimb
                Case TProjectType.ROAD
                    pSideChimb = CType(objTraPeg_A.DesPara, CRoadDesignPara).SideChimb
            End Select

            If pLR = TLeftRightType.LEFT Then
                ' On the left the bottom width is negated so the ditch extends toward smaller
                ' WidthToZero, and the outer grade is negated.
                If IfEqualsNaN(pSideChimb.LInnerHeight) Or IfEqualsZero(pSideChimb.LInnerHeight) Then
                    blnHave = False
                Else
                    blnHave = True
                    dblGrade = GetSlopeByScale(pSideChimb.LInnerGrade)
                    dblHeight = -pSideChimb.LInnerHeight
                    dblWidthToOrigin = -pSideChimb.LBottomWidth
                    dblGradeOuter = -GetSlopeByScale(pSideChimb.LOuterGrade)
                    dblHeightOuter = pSideChimb.LOuterHeight
                End If
            Else
                ' On the right the inner grade is negated instead and the width stays positive,
                ' mirroring the left side.
                If IfEqualsNaN(pSideChimb.RInnerHeight) Or IfEqualsZero(pSideChimb.RInnerHeight) Then
                    blnHave = False
                Else
                    blnHave = True
                    dblGrade = -GetSlopeByScale(pSideChimb.RInnerGrade)
                    dblHeight = -pSideChimb.RInnerHeight
                    dblWidthToOrigin = pSideChimb.RBottomWidth
                    dblGradeOuter = GetSlopeByScale(pSideChimb.ROuterGrade)
                    dblHeightOuter = pSideChimb.ROuterHeight
                End If
            End If
            ' The array is resized to exactly four new points, which replaces whatever the caller
            ' passed in.
            If blnHave = True Then
                ReDim pPoints(0 To 3)
                For i = 0 To UBound(pPoints)
                    pPoints(i) = New CDesPoint
                Next
                pPoints(0).WidthToZero = pBorderPoint.WidthToZero
                pPoints(0).AbHeight = pBorderPoint.AbHeight
                '获取Y值
                Dim dblY As Double = pBorderPoint.AbHeight + dblHeight
                Dim dblX As Double
                '-----@@@-2008.11.5-@@@-----
                If dblGrade.Equals(Double.NaN) Then
                    dblX = pBorderPoint.WidthToZero
                Else
                    ' The line through the border point with slope g is y = g*x + c, so x = (y -
                    ' c) / g. Example: border (-5, 10), grade 1, inner height 0.6 give y = 9.4, c
                    ' = 15 and x = -5.6.
                    dblC = pBorderPoint.AbHeight - dblGrade * pBorderPoint.WidthToZero
                    dblX = (dblY - dblC) / dblGrade
                End If
                '-----@@@-----
                pPoints(1).WidthToZero = dblX
                pPoints(1).AbHeight = dblY
                ' Continuing the example, a left bottom width of 0.4 puts point 2 at (-6.0, 9.4).
                pPoints(2).WidthToZero = pPoints(1).WidthToZero + dblWidthToOrigin
                pPoints(2).AbHeight = pPoints(1).AbHeight

                Dim dblYOuter As Double = pPoints(2).AbHeight + dblHeightOuter
                '-----@@@-2008.11.5-@@@-----
                If dblGradeOuter.Equals(Double.NaN) Then
                    dblX = pPoints(2).WidthToZero
                Else
                    dblC = pPoints(2).AbHeight - dblGradeOuter * pPoints(2).WidthToZero
                    dblX = (dblYOuter - dblC) / dblGradeOuter
                End If
                '-----@@@-----
                pPoints(3).WidthToZero = dblX
                pPoints(3).AbHeight = dblYOuter
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Tells which half of a two-surface road is designed; every other case returns OTHER_SURFACE.
    ''' </summary>
    Private Function GetHalfNum() As THalfNum
        Try
            If objTraPeg_A.ContractType = TProjectType.ROAD Then
                Dim pSurface As CRoadSurface
                pSurface = CType(objTraPeg_A.DesPara, CRoadDesignPara).RoadSurface
                ' Only the two-surface road type has a meaningful half; three- and four-surface
                ' roads fall through to OTHER_SURFACE.
                If CType(objTraPeg_A.DesPara, CRoadDesignPara).SurfaceType = TSurfaceType.TWO_SURFACE Then
                    Return pSurface.TwoSurface.HalfSurface
                End If
            End If
            ' Railroad projects and roads with other surface types reach this line.
            Return THalfNum.OTHER_SURFACE

        Catch

        End Try
    End Function

    '判断是否参与到边坡计算（如果层计算的层距不为零 则所有的边坡计算都参与到层边缘计算）
    Private Function IfLayerEdgeIsZero(ByVal pLR As TLeftRightType) As Boolean
        ' Returns False straight away when GetLayerType shows that side pLR has no structure
        ' layer. Otherwise it reports True only if that side's slot-to-base-edge distance is zero
        ' or NaN. FULL_LAYER passes through to the distance check for both sides.
        Dim pStructureLayer As CStructureLayer
        Dim dblSlotToBase As Double
        Dim pLayerType As TStrucLayerType

        Try
            pLayerType = GetLayerType()
            Select Case pLayerType
                Case TStrucLayerType.LEFT_LAYER
                    If pLR = TLeftRightType.RIGHT Then
                        Return False
                    End If
                Case TStrucLayerType.RIGHT_LAYER
                    If pLR = TLeftRightType.LEFT Then
                        Return False
                    End If
                Case TStrucLayerType.NONE_LAYER
                    Return False
            End Select
            pStructureLayer = GetDesParaObj(TDesParaType.DES_STRUCTURELAYER)
            Select Case pLR
                Case TLeftRightType.LEFT
                    dblSlotToBase = pStructureLayer.LSlotToLBaseEdge

                Case TLeftRightType.RIGHT
                    dblSlotToBase = pStructureLayer.RSlotToRBaseEdge
            End Select
            ' An unset distance is treated the same as a distance of zero.
            If IfEqualsZero(dblSlotToBase) Or IfEqualsNaN(dblSlotToBase) Then
                Return True
            Else
                Return False
            End If

        Catch

        End Try
    End Function

    ''' <summary>
    ''' Compares only the first point's height of the left and right layer arrays, each rounded to
    ''' three decimals.
    ''' </summary>
    Private Function IsLeftEqualsRight(ByVal pLLayerPoints() As CDesPoint, ByVal pRLayerPoints() As CDesPoint) As Boolean
        Dim dblLeft As Double
        Dim dblRight As Double

        Try
            ' Or evaluates both Is Nothing tests; either array missing means not equal. An empty
            ' but non-Nothing array would throw at index 0, and the Catch would return False.
            If pLLayerPoints Is Nothing Or pRLayerPoints Is Nothing Then
                IsLeftEqualsRight = False
                Exit Function
            End If
            ' Format gives a string such as "12.346", which is converted back to Double. So
            ' 12.34561 and 12.3459 both become 12.346 and compare as equal.
            dblLeft = Format(pLLayerPoints(0).AbHeight, "0.000")
            dblRight = Format(pRLayerPoints(0).AbHeight, "0.000")
            If dblLeft.Equals(dblRight) Then
                IsLeftEqualsRight = True
                Exit Function
            Else
                IsLeftEqualsRight = False
                Exit Function
            End If
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Whatever the first slot width is, the result is ONE_LAYER when the first slot height is NaN
    ''' or zero. Otherwise it is TWO_LAYER exactly when the second slot height is also set.
    ''' ZERO_LAYER comes back only when no structure layer parameter object exists.
    ''' </summary>
    Private Function GetLayerNum(ByVal pLR As TLeftRightType) As TLayerNum
        Dim dblWidth As Double
        Dim dblHeight As Double
        Dim dblHeight2 As Double
        Dim pStructureLayer As CStructureLayer

        Try
            pStructureLayer = CType(GetDesParaObj(TDesParaType.DES_STRUCTURELAYER), CStructureLayer)
            ' Without this check, reading the slot fields below from a Nothing object would throw.
            If pStructureLayer Is Nothing Then
                Return TLayerNum.ZERO_LAYER
            End If
            Select Case pLR
                Case TLeftRightType.LEFT
                    dblWidth = pStructureLayer.LFirstSlotWidth
                    dblHeight = pStructureLayer.LFirstSlotHeight
                    dblHeight2 = pStructureLayer.LSecondSlotHeight
                Case TLeftRightType.RIGHT
                    dblWidth = pStructureLayer.RFirstSlotWidth
                    dblHeight = pStructureLayer.RFirstSlotHeight
                    dblHeight2 = pStructureLayer.RSecondSlotHeight
            End Select
            ' First branch: the width is missing but the first height is set, so the second height
            ' decides between one and two layers.
            If (IfEqualsNaN(dblWidth) Or IfEqualsZero(dblWidth)) And (Not IfEqualsNaN(dblHeight) And Not IfEqualsZero(dblHeight)) Then
                If (IfEqualsNaN(dblHeight2) Or IfEqualsZero(dblHeight2)) Then
                    Return TLayerNum.ONE_LAYER
                Else
                    Return TLayerNum.TWO_LAYER
                End If
            ElseIf (IfEqualsNaN(dblWidth) Or IfEqualsZero(dblWidth)) Or (IfEqualsNaN(dblHeight) Or IfEqualsZero(dblHeight)) Then
                Return TLayerNum.ONE_LAYER
            Else
                If IfEqualsNaN(dblHeight2) Or IfEqualsZero(dblHeight2) Then
                    Return TLayerNum.ONE_LAYER
                Else
                    Return TLayerNum.TWO_LAYER
                End If
            End If
        Catch

        End Try
    End Function

    ''' <summary>
    ''' True when the first slot width on side pLR is unset but its first slot height is set,
    ''' meaning a layer given by height alone.
    ''' </summary>
    Private Function JudgeOneLayer(ByVal pLayer As CStructureLayer, ByVal pLR As TLeftRightType) As Boolean
        Dim dblWidth As Double
        Dim dblHeight As Double
        Dim dblHeight2 As Double


        Try

            Select Case pLR
                Case TLeftRightType.LEFT
                    dblWidth = pLayer.LFirstSlotWidth
                    dblHeight = pLayer.LFirstSlotHeight
                    dblHeight2 = pLayer.LSecondSlotHeight
                Case TLeftRightType.RIGHT
                    dblWidth = pLayer.RFirstSlotWidth
                    dblHeight = pLayer.RFirstSlotHeight
                    dblHeight2 = pLayer.RSecondSlotHeight
            End Select
            ' With a width and height both set, this returns False; callers test that full case
            ' separately before calling.
            If (IfEqualsNaN(dblWidth) Or IfEqualsZero(dblWidth)) And (Not IfEqualsNaN(dblHeight) And Not IfEqualsZero(dblHeight)) Then
                Return True
            Else
                Return False
            End If
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Decides which sides carry a structure layer. In effect a side counts when its first slot
    ''' height is set, whether or not the width is. Both sides give FULL_LAYER, one side gives
    ''' LEFT_LAYER or RIGHT_LAYER, and neither side gives NONE_LAYER.
    ''' </summary>
    Private Function GetLayerType() As TStrucLayerType
        Dim blnLeft As Boolean
        Dim blnRight As Boolean
        Dim pStructureLayer As CStructureLayer
        Dim pRoad As CRoadDesignPara

        Try
            pStructureLayer = CType(GetDesParaObj(TDesParaType.DES_STRUCTURELAYER), CStructureLayer)
            ' Only road projects are examined; railroad and other projects go straight to
            ' NONE_LAYER at the end.
            If objTraPeg_A.ContractType = TProjectType.ROAD Then
                pRoad = CType(objTraPeg_A.DesPara, CRoadDesignPara)
                Select Case pRoad.SurfaceType
                    Case TSurfaceType.TWO_SURFACE
                        ' For a two-surface road built on one half, only that half's slot values
                        ' are checked and the other side is ignored.
                        Select Case pRoad.RoadSurface.TwoSurface.HalfSurface
                            Case THalfNum.LEFT_SURFACE
                                If Not IfEqualsNaN(pStructureLayer.LFirstSlotHeight) And Not IfEqualsNaN(pStructureLayer.LFirstSlotWidth) And Not IfEqualsZero(pStructureLayer.LFirstSlotHeight) And Not IfEqualsZero(pStructureLayer.LFirstSlotWidth) Then
                                    Return TStrucLayerType.LEFT_LAYER
                                Else
                                    If JudgeOneLayer(pStructureLayer, TLeftRightType.LEFT) Then
                                        Return TStrucLayerType.LEFT_LAYER
                                    Else
                                        Return TStrucLayerType.NONE_LAYER
                                    End If
                                End If
                            Case THalfNum.RIGHT_SURFACE
                                If Not IfEqualsNaN(pStructureLayer.RFirstSlotHeight) And Not IfEqualsNaN(pStructureLayer.RFirstSlotWidth) And Not IfEqualsZero(pStructureLayer.RFirstSlotHeight) And Not IfEqualsZero(pStructureLayer.RFirstSlotWidth) Then
                                    Return TStrucLayerType.RIGHT_LAYER
                                Else
                                    If JudgeOneLayer(pStructureLayer, TLeftRightType.RIGHT) Then
                                        Return TStrucLayerType.RIGHT_LAYER
                                    Else
                                        Return TStrucLayerType.NONE_LAYER
                                    End If
                                End If

                            ' A full surface, and the three- and four-surface types, assign
                            ' nothing here and fall through to the check of both sides below.
                            Case THalfNum.FULL_SURFACE

                        End Select
                    Case TSurfaceType.THREE_SURFACE

                    Case TSurfaceType.FOUR_SURFACE


                End Select
                ' The left side has full slot data. The right side then counts if it has full data
                ' or, through JudgeOneLayer, a height alone.
                If Not IfEqualsNaN(pStructureLayer.LFirstSlotHeight) And Not IfEqualsNaN(pStructureLayer.LFirstSlotWidth) And Not IfEqualsZero(pStructureLayer.LFirstSlotHeight) And Not IfEqualsZero(pStructureLayer.LFirstSlotWidth) Then

                    If Not IfEqualsNaN(pStructureLayer.RFirstSlotHeight) And Not IfEqualsNaN(pStructureLayer.RFirstSlotWidth) And Not IfEqualsZero(pStructureLayer.RFirstSlotHeight) And Not IfEqualsZero(pStructureLayer.RFirstSlotWidth) Then
                        Return TStrucLayerType.FULL_LAYER
                    Else
                        If JudgeOneLayer(pStructureLayer, TLeftRightType.RIGHT) Then
                            Return TStrucLayerType.FULL_LAYER
                        Else
                            Return TStrucLayerType.LEFT_LAYER
                        End If
                    End If
                Else

                    If Not IfEqualsNaN(pStructureLayer.RFirstSlotHeight) And Not IfEqualsNaN(pStructureLayer.RFirstSlotWidth) And Not IfEqualsZero(pStructureLayer.RFirstSlotHeight) And Not IfEqualsZero(pStructureLayer.RFirstSlotWidth) Then
                        If JudgeOneLayer(pStructureLayer, TLeftRightType.LEFT) Then
                            Return TStrucLayerType.FULL_LAYER
                        Else
                            Return TStrucLayerType.RIGHT_LAYER
                        End If

                    Else
                        ' Neither side has full slot data, so each side counts only by height
                        ' alone; the four possible outcomes map to the four layer types.
                        blnLeft = JudgeOneLayer(pStructureLayer, TLeftRightType.LEFT)
                        blnRight = JudgeOneLayer(pStructureLayer, TLeftRightType.RIGHT)
                        If blnLeft And blnRight Then
                            Return TStrucLayerType.FULL_LAYER
                        ElseIf blnLeft Then
                            Return TStrucLayerType.LEFT_LAYER
                        ElseIf blnRight Then
                            Return TStrucLayerType.RIGHT_LAYER
                        Else
                            Return TStrucLayerType.NONE_LAYER
                        End If
                    End If
                End If
            End If
            ' Returned for non-road projects.
            Return TStrucLayerType.NONE_LAYER

        Catch

        End Try
    End Function

#End Region
End Class
End Namespace
