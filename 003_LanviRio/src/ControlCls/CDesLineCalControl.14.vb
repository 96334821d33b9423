Imports LanviRio.Common
Imports LanviRio.Entity
#Region " 注释 "
'-----------------------------------------------------------
'　文件名    :CDesLineCalControl.vb
'　功能  　　:实现设计线生成
'-----------------------------------------------------------
#End Region

Namespace ControlCls
Partial Public Class CDesLineCalControl

    ''' <summary>
    ''' Builds the design cross-section line at objTraPeg_A from its design parameters and ground
    ''' line. It stores the line together with the side lines, slope points, fill/cut type and grass
    ''' width. Returns False when there are no design parameters, the ground line cannot be
    ''' initialised or has fewer than two points, a border point has no fill/cut type, a wall
    ''' elevation is rejected, or any exception occurs. Otherwise it returns blnKeep, which
    ''' ground-intersection failures clear while the lines are still stored. pIsBatch suppresses the
    ''' message boxes, except the TYPE_NONE messages inside the side blocks.
    ''' </summary>
    Public Function RaiseDesLineByPara(ByVal pExtendType As Common.TDesCrossTraType, ByVal pIsBatch As Boolean) As Boolean
        ' Several UBound calls below read slope or ditch arrays without a Nothing check. If such
        ' an array is Nothing, that call throws and also ends in the Catch, after whatever lines
        ' and ground points were already stored.
        Try
            '根据路段是否存在判断此路段是否设计
            If Not objTraPeg_A.ExistDesPara Then
                ' This returns before the height refresh and before any array is built, so for a
                ' peg without design parameters neither the ground heights nor any design line is
                ' touched by this method.
                Return False
            End If

            ' Only the height refresh uses this local. Every later step reads objTraPeg_A.TraLine
            ' again, so it sees whatever state InitialTraLine leaves there.
            Dim objTraLine As CTraLine
            objTraLine = objTraPeg_A.TraLine
            ' Heights are refreshed before the InitialTraLine check, so they stay refreshed even
            ' when that check returns False.
            CCommon.RefreshLinePoints(objTraLine.TraPoints, objTraPeg_A.TraHeight, THeightMode.HEIGHT_AB)

            ' A False result here ends the run after the refresh but before any design point
            ' exists, so this method then writes no design line, slope points or grass width.
            If Not objTraPeg_A.InitialTraLine Then
                Return False
            End If
            ' At least two ground points are required before any design point is built or
            ' intersected.
            If objTraPeg_A.TraLine.TraPoints.Length < 2 Then
                Return False
            End If

            Dim intNum As Integer = GetZeroPointIndex(objTraPeg_A.TraLine.TraPoints)

            Dim i As Integer

            ' The start arrays decide whether each side is computed at all: a side whose start
            ' array stays Nothing is skipped entirely. For a road, the Surface arrays keep the
            ' first-step points, and the final LINE_SURFACE call draws those rather than the start
            ' arrays.
            Dim objLStartDesPointArr As CDesPoint() '路面左侧的地面线
            Dim objLAvertStartDesPointArr As CDesPoint() '路面右侧的地面线
            Dim objRSurfacePointArr As CDesPoint()
            Dim objAvertRSurfacePointArr As CDesPoint()

            ' Any other contract type leaves both start arrays Nothing. Neither side block then
            ' runs, and the method returns True.
            Select Case objTraPeg_A.ContractType
                ' GetRailSurfacePoints fills both start arrays through its arguments in one call.
                ' For a railroad, objRSurfacePointArr and objAvertRSurfacePointArr therefore stay
                ' Nothing, and the surface line is drawn from the start arrays.
                Case TProjectType.RAILROAD
                    GetRailSurfacePoints(objLStartDesPointArr, objLAvertStartDesPointArr)
                ' For a road, each side is built in two steps, the second from the result of the
                ' first. If the first step returns Nothing, that side's start array stays Nothing
                ' and the whole side is skipped.
                Case TProjectType.ROAD
                    '得到公路左侧的路面左边沿的相对坐标点
                    objRSurfacePointArr = GetRoadSurfacePoints(TLeftRightType.LEFT)
                    If objRSurfacePointArr IsNot Nothing Then
                        ' The first-step array stays in objRSurfacePointArr. Only the second-step
                        ' result becomes the start array that the left block builds on.
                        objLStartDesPointArr = GetRoadSurfacePoints(TLeftRightType.LEFT, objRSurfacePointArr)
                    End If
                    '得到公路右侧的路面右边沿的相对坐标点
                    objAvertRSurfacePointArr = GetRoadSurfacePoints(TLeftRightType.RIGHT)
                    If objAvertRSurfacePointArr IsNot Nothing Then
                        ' As on the left, a failed first step leaves the right start array
                        ' Nothing. The whole right block is then skipped, while the left side is
                        ' still built.
                        objLAvertStartDesPointArr = GetRoadSurfacePoints(TLeftRightType.RIGHT, objAvertRSurfacePointArr)
                    End If
            End Select

            ' objLStartDesPoint and objLAvertStartDesPoint are set only when GetLayerPoints
            ' returns layer points. For a railroad, or a road side without layers, they reach
            ' SetShoulderPoints, and on the right also SetOneSideDesPoints, as Nothing.
            Dim objLStartDesPoint As CDesPoint '地面线左边沿对应的路基上的相对坐标点
            Dim objLAvertStartDesPoint As CDesPoint '地面线右边沿对应的路基上的相对坐标点
            Dim objLBorderPoint As CDesPoint '地面线左边沿的相对坐标点
            Dim objLAvertBorderPoint As CDesPoint '地面线右边沿的相对坐标点
            ' A skipped side never assigns its type, so it keeps the enum's default value. Both
            ' types still go to JudgeFillDigType whenever that call runs.
            Dim intLType, intLATType As TFillOrDigType '设计线左、右侧的填挖方类型

            '设计线左侧计算
            '判断左地面线
            If Not IsNothing(objLStartDesPointArr) Then
                ' The border point chosen here goes to GetFillDigType now, and later to the
                ' side-slope, all-slope, ditch and ground-point calls for this side.
                objLBorderPoint = GetBorderPoint(objLStartDesPointArr)
                ' The fill/cut type of each border point picks the branch for that side. TYPE_NONE
                ' on either side aborts before any design point is built.
                intLType = GetFillDigType(objLBorderPoint, Nothing)
                If intLType = TFillOrDigType.TYPE_NONE Then
                    ' In batch mode this failure returns False without a message.
                    If Not pIsBatch Then
                        MessageBox.Show("请补充左侧路面点！")
                    End If
                    Return False
                End If
            End If

            '判断右地面线
            If Not IsNothing(objLAvertStartDesPointArr) Then
                ' The right border point comes from the right start array alone. The right-hand
                ' slope, ditch and ground-point calls use it the same way the left ones use
                ' theirs.
                objLAvertBorderPoint = GetBorderPoint(objLAvertStartDesPointArr)
                intLATType = GetFillDigType(objLAvertBorderPoint, Nothing)
                ' Both sides are checked before either is built, so a TYPE_NONE on the right
                ' returns False even when the left side would have produced points.
                If intLATType = TFillOrDigType.TYPE_NONE Then
                    If Not pIsBatch Then
                        MessageBox.Show("请补充右侧路面点！")
                    End If
                    Return False
                End If
            End If

            ' Each design array is paired with a next-free index: intFirstDesPoint travels with
            ' objDesPointArr, and intAvertFirstDesPoint with objAvertDesPointArr. Both are passed
            ' into the SetDesPoints, SetShoulderPoints and SetOneSideDesPoints calls, so any
            ' change to how an array is filled must keep its index in step.
            Dim intFirstDesPoint As Integer
            Dim intAvertFirstDesPoint As Integer
            ' GetSideChimbCrossTra sets intJGFirstDesPoint on whichever side called it last. The
            ' right dig branch reuses the variable, so the left value is not kept once the right
            ' ditch is processed.
            Dim intJGFirstDesPoint As Integer
            Dim intEdge1 As Integer
            ' intDStart and intLength are scratch values for the right-side avert copies only: the
            ' first free avert index and the new avert length.
            Dim intDStart As Integer
            Dim intLength As Integer
            ' The edge-zero flags choose between the two fill sub-branches on each side. On a dig
            ' side the layer-point condition is True whatever the flag holds.
            Dim blnIsLeftEdgeZero As Boolean
            Dim blnIsRightEdgeZero As Boolean
            ' GetLayerPoints sets each counter and index pair through its arguments. intLayer1
            ' bounds the left loop over start points and intHwObjIndex1 picks objLStartDesPoint;
            ' intAvertLayer1 and intAvertHwObjIndex2 play the same roles on the right.
            Dim intLayer1 As Integer
            Dim intAvertLayer1 As Integer
            Dim intHwObjIndex1 As Integer
            Dim intAvertHwObjIndex2 As Integer
            ' enumLayerType is used only by the right road block. enumLayerNum and
            ' enumAvertLayerNum are set only in the zero-edge fill branches, and only
            ' SetOneSideDesPoints reads them.
            Dim enumLayerType As TStrucLayerType
            Dim enumLayerNum As TLayerNum
            Dim enumAvertLayerNum As TLayerNum
            Dim objLLayerPointArr As CDesPoint()
            Dim objLAvertLayerPointArr As CDesPoint()
            ' Both side-slope arrays are saved on objTraPeg_A at the end, whichever branch filled
            ' them. A dig side stores dig slope points only when a dig slope was built, and
            ' Nothing otherwise.
            Dim objLSideSlopeDesPointArr As CDesPoint() '挖（填）方左侧边坡点
            Dim objLAvertSideSlopeDesPointArr As CDesPoint() '挖（填）方右侧边坡点
            Dim objLSideSlopePointArr As CDesPoint()
            Dim objLAvertSideSlopePointArr As CDesPoint()
            ' The wall arrays come from GetKeepOutWallPoint, anchored at the last fill-slope
            ' point. SetDesLine draws them directly only in the wall-miss cases.
            Dim objLKeepOutWallPointArr As CDesPoint() '左侧挡土墙的算出点
            Dim objRKeepOutWallPointArr As CDesPoint() '右侧挡土墙的算出点
            ' GetWallCrossTraPoint fills each JG pair through its arguments. The Left array is
            ' added to the design line. The Right array is also passed to SetOneSideDesPoints, and
            ' it is the one drawn as the wall line at the end.
            Dim objLJGLeftDesPointArr As CDesPoint()
            Dim objLJGRightDesPointArr As CDesPoint()
            Dim objRJGLeftDesPointArr As CDesPoint()
            Dim objRJGRightDesPointArr As CDesPoint()
            ' The CK points are written only by SetOneSideDesPoints through its arguments. When
            ' one is set, it is copied into that side's surface array after the fill branch.
            Dim objLCKDesPoint As CDesPoint
            Dim objRCKDesPoint As CDesPoint
            Dim objLDrainPointArr As CDesPoint()
            Dim objRDrainPointArr As CDesPoint()
            ' PointArr and objAvertPointArr hold the ditch points from GetSideChimbPoint, and they
            ' stay Nothing on a side without ditch parameters.
            Dim PointArr As CDesPoint()
            Dim objAvertPointArr As CDesPoint()
            ' The ditch outer points stay Nothing on a side without a ditch, so the no-ditch dig
            ' slope call receives Nothing for that argument.
            Dim objLJGOutDesPoint As CDesPoint
            Dim objAvertJGOutDesPoint As CDesPoint
            Dim objJGCloseDesPoint As CDesPoint
            ' objHwDesPoint and objAvertHwDesPoint mark where the catch-water points start. A fill
            ' side never sets them, and a dig side that leaves them Nothing gets no catch-water
            ' points.
            Dim objHwDesPoint As CDesPoint
            Dim objAvertHwDesPoint As CDesPoint
            Dim objBankDesPointArr As CDesPoint()
            Dim objAvertBankDesPointArr As CDesPoint()
            ' blnKeepGoOn is shared by both sides. Each read of it follows a slope call on the
            ' same side that takes it as an argument, so these reads do not see a value left over
            ' from the left side.
            Dim blnKeepGoOn As Boolean
            ' blnKeep starts True and is only ever set to False. It decides both the return value
            ' and whether FillDigType is recomputed.
            Dim blnKeep As Boolean = True
            ' intHalfNum decides which road side opens with the centre ground point and whether
            ' the right road start points begin at index 0. It is also passed to the LINE_SURFACE
            ' call.
            Dim intHalfNum As THalfNum
            Dim objSurveyPoint As CSurveyPoint
            ' objDesPointArr becomes LINE_DES and objAvertDesPointArr becomes LINE_DES_SHOULDER.
            ' Both start as Nothing and grow through the Set helpers and the copies below.
            Dim objDesPointArr As CDesPoint() '设计线点
            Dim objAvertDesPointArr As CDesPoint()

            ' Both values are read once, before either side is built, and stay unchanged for the
            ' rest of the run.
            enumLayerType = GetLayerType()
            intHalfNum = GetHalfNum()

            '左侧计算
            ':左侧是路面
            If Not IsNothing(objLStartDesPointArr) Then
                '左侧路面上边沿无折线
                blnIsLeftEdgeZero = IfLayerEdgeIsZero(TLeftRightType.LEFT)
                ' Only RAILROAD and ROAD reach this Select, because any other contract type leaves
                ' objLStartDesPointArr Nothing and skips the block.
                Select Case objTraPeg_A.ContractType
                    Case TProjectType.RAILROAD
                        ' A railroad side gets no layer points, so objLLayerPointArr stays
                        ' Nothing. On a fill side without a zero edge, the avert array is then
                        ' copied from the design array instead of being built point by point.
                        SetDesPoints(0, intFirstDesPoint, objDesPointArr, objLStartDesPointArr)
                    Case TProjectType.ROAD
                        ' GetLayerPoints returns Nothing when there are no layer points. In that
                        ' case intHwObjIndex1 and intLayer1 are never read.
                        objLLayerPointArr = GetLayerPoints(objLStartDesPointArr, TLeftRightType.LEFT, intLayer1, intHwObjIndex1)
                        ' Read before the reversal below, so intHwObjIndex1 indexes the array in
                        ' the order GetLayerPoints returned it.
                        If objLLayerPointArr IsNot Nothing Then objLStartDesPoint = objLLayerPointArr(intHwObjIndex1)

                        '检查高低点是在左面还是右面
                        If intHalfNum = THalfNum.LEFT_SURFACE Then
                            ' With LEFT_SURFACE, the GetInterPoint point at 0.0 opens the left
                            ' side. It goes into the avert array only when there are layer points.
                            objSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, 0.0)
                            ' The centre point goes into the design array before any layer or
                            ' start point. After the final reversal it therefore sits at the
                            ' boundary between the left and right points.
                            SetDesPoints(intFirstDesPoint, objDesPointArr, objSurveyPoint)
                            If Not objLLayerPointArr Is Nothing Then
                                SetDesPoints(intAvertFirstDesPoint, objAvertDesPointArr, objSurveyPoint)
                            End If
                        End If

                        If objLLayerPointArr Is Nothing Then
                            ' Without layer points the avert array receives nothing in this step.
                            ' It is filled later, by a copy or by the side helpers.
                            SetDesPoints(0, intFirstDesPoint, objDesPointArr, objLStartDesPointArr)
                            Array.Reverse(objLStartDesPointArr)
                        Else
                            Array.Reverse(objLLayerPointArr)
                            ' Not binds tighter than Or, so this reads (not edge zero) or dig. For
                            ' a zero-edge fill side nothing is added here; the layer points reach
                            ' the design line through SetOneSideDesPoints in the fill branch
                            ' instead.
                            If Not blnIsLeftEdgeZero Or intLType = TFillOrDigType.TYPE_DIG Then
                                ' After the reversal the same element sits at UBound -
                                ' intHwObjIndex1. With UBound 4 and intHwObjIndex1 1 it is at
                                ' index 3, so the avert array takes reversed points 0 to 3, ending
                                ' at that element.
                                SetDesPoints(0, UBound(objLLayerPointArr) - intHwObjIndex1, intAvertFirstDesPoint, objAvertDesPointArr, objLLayerPointArr)
                                ' The design array takes every reversed layer point from index 0.
                                ' The avert call above stopped at the element that also became
                                ' objLStartDesPoint.
                                SetDesPoints(0, intFirstDesPoint, objDesPointArr, objLLayerPointArr)
                                ' Reversed so that the loop below, counting intLayer1 down to 0,
                                ' walks the reversed start points.
                                Array.Reverse(objLStartDesPointArr)
                                ' With intLayer1 = 2, the loop appends reversed start points 2, 1
                                ' and 0, in that order, after the layer points.
                                For i = intLayer1 To 0 Step -1
                                    SetDesPoints(intFirstDesPoint, objDesPointArr, objLStartDesPointArr(i))
                                Next
                            End If
                        End If
                End Select
                ' Fill sides end with slope, wall and drain points. Dig sides end with ditch,
                ' slope and catch-water points.
                Select Case intLType
                    Case TFillOrDigType.TYPE_FILL
                        ' A zero edge hands the layer, wall and slope points to
                        ' SetOneSideDesPoints, which also fills the avert array and may set
                        ' objLCKDesPoint. The other sub-branch appends the points itself and
                        ' builds the avert side with SetShoulderPoints.
                        If blnIsLeftEdgeZero Then
                            ' enumLayerNum is computed only here, and only SetOneSideDesPoints
                            ' reads it.
                            enumLayerNum = GetLayerNum(TLeftRightType.LEFT)
                            '得到左侧边坡点
                            objLSideSlopeDesPointArr = GetSideSlopeFillPoint(TLeftRightType.LEFT, objLBorderPoint, blnKeepGoOn)
                            ' This check comes before any UBound on the slope array in this
                            ' sub-branch. A rejected wall elevation therefore returns False
                            ' instead of raising.
                            If objLSideSlopeDesPointArr Is Nothing Then
                                If Not pIsBatch Then
                                    MessageBox.Show("左侧挡土墙标高有误,请调整！")
                                End If
                                Return False
                            End If
                            ' With wall parameters, the wall rather than the slope meets the
                            ' ground. The drain and the no-wall slope intersection below are
                            ' skipped for this side.
                            If HaveKeepOutWallPara(TLeftRightType.LEFT) Then
                                ' The wall is anchored at the last side-slope point.
                                objLKeepOutWallPointArr = GetKeepOutWallPoint(TLeftRightType.LEFT, objLSideSlopeDesPointArr(UBound(objLSideSlopeDesPointArr)), Nothing)
                                '存在挡土墙，则直接找挡土墙与地面线的交点
                                objSurveyPoint = GetWallCrossTraPoint(objLKeepOutWallPointArr, TLeftRightType.LEFT, objLJGLeftDesPointArr, objLJGRightDesPointArr)
                                '判断是否存在边坡
                                If HaveSideSlopePara(TFillOrDigType.TYPE_FILL, TLeftRightType.LEFT) Then
                                    '没有找到与地面线的交点
                                    If objSurveyPoint Is Nothing Then
                                        '求延伸地面线上与墙的交点
                                        objSurveyPoint = GetWallCrossTraPoint(objLKeepOutWallPointArr, TLeftRightType.LEFT, objLJGLeftDesPointArr, objLJGRightDesPointArr, pExtendType)
                                        '此地面线取不到交点，需要考虑是否修改地面线
                                        If objSurveyPoint Is Nothing Then
                                            ' On this path only a message is shown. blnKeep stays
                                            ' True and no slope or wall points are added, unlike a
                                            ' slope miss, which clears blnKeep.
                                            If Not pIsBatch Then
                                                MessageBox.Show("挡土墙和地面线无交点")
                                            End If
                                        Else
                                            ' On this path, TraPoints grows only after the
                                            ' pExtendType retry has found a meeting point.
                                            AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.LEFT, objSurveyPoint)
                                            ' A False from SetOneSideDesPoints only shows a
                                            ' message. blnKeep stays True, and the method carries
                                            ' on to the CK point and the other side.
                                            If Not SetOneSideDesPoints(objLLayerPointArr, objLJGLeftDesPointArr, objLJGRightDesPointArr, objLSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumLayerNum, TLeftRightType.LEFT, objLCKDesPoint, Nothing) Then
                                                If Not pIsBatch Then
                                                    MessageBox.Show("地面线或挡土墙数据有误！")
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' A meeting point found without pExtendType is used as is.
                                        ' No point found that way is passed to AddExtendTraPoint
                                        ' anywhere in this method.
                                        If Not SetOneSideDesPoints(objLLayerPointArr, objLJGLeftDesPointArr, objLJGRightDesPointArr, objLSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumLayerNum, TLeftRightType.LEFT, objLCKDesPoint, Nothing) Then
                                            If Not pIsBatch Then
                                                MessageBox.Show("地面线或挡土墙数据有误！")
                                            End If
                                        End If
                                    End If
                                Else
                                    '得到地面线与挡土墙的交点
                                    objSurveyPoint = GetWallCrossTraPoint(objLKeepOutWallPointArr, TLeftRightType.LEFT, objLJGLeftDesPointArr, objLJGRightDesPointArr, pExtendType)
                                    '此地面线取不到交点，需要考虑是否修改地面线
                                    If objSurveyPoint Is Nothing Then
                                        If Not pIsBatch Then
                                            MessageBox.Show("挡土墙和地面线无交点")
                                        End If
                                    Else
                                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.LEFT, objSurveyPoint)
                                        ' Nothing is passed instead of objLCKDesPoint, so on this
                                        ' path objLCKDesPoint stays unset and no extra surface
                                        ' point is appended after the branch.
                                        If Not SetOneSideDesPoints(objLLayerPointArr, objLJGLeftDesPointArr, objLJGRightDesPointArr, objLSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumLayerNum, TLeftRightType.LEFT, Nothing, Nothing) Then
                                            If Not pIsBatch Then
                                                MessageBox.Show("地面线或挡土墙数据有误！")
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                ' When GetSideSlopeFillPoint sets blnKeepGoOn to True, no ground
                                ' intersection is sought and TraPoints is not extended for this
                                ' side.
                                If Not blnKeepGoOn Then
                                    ' Here the slope points meet the ground using pExtendType
                                    ' directly, without the first plain attempt that the wall path
                                    ' makes.
                                    objSurveyPoint = GetSideSlopeCrossTraPoint(objLSideSlopeDesPointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_FILL, TLeftRightType.LEFT, pExtendType)

                                    '没有找到与地面线的交点
                                    If objSurveyPoint Is Nothing Then
                                        '此地面线取不到交点，需要考虑是否修改地面线
                                        blnKeep = False
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线数据有误,请调整地面线数据")
                                        End If
                                    Else
                                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.LEFT, objSurveyPoint)
                                    End If
                                End If
                                If HaveSideSlopePara(TFillOrDigType.TYPE_FILL, TLeftRightType.LEFT) Then
                                    ' The JG arrays are Nothing here because no wall was built.
                                    ' objLCKDesPoint is passed so SetOneSideDesPoints can set it
                                    ' for the surface line.
                                    If Not SetOneSideDesPoints(objLLayerPointArr, Nothing, Nothing, objLSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumLayerNum, TLeftRightType.LEFT, objLCKDesPoint, Nothing) Then
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线或挡土墙数据有误！")
                                        End If
                                    End If
                                Else
                                    If Not SetOneSideDesPoints(objLLayerPointArr, Nothing, Nothing, objLSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumLayerNum, TLeftRightType.LEFT, objLCKDesPoint, Nothing) Then
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线或挡土墙数据有误！")
                                        End If
                                    End If
                                End If
                                ' The drain starts at the last side-slope point and is added to
                                ' both arrays; this branch has no later copy of the design array
                                ' into the avert array.
                                objLDrainPointArr = GetDrainPoints(objLSideSlopeDesPointArr(UBound(objLSideSlopeDesPointArr)), TLeftRightType.LEFT, pExtendType, pIsBatch)
                                ' The drain points are appended from index 1. The slope, ditch,
                                ' JG-left and catch-water arrays are appended from index 1
                                ' throughout as well.
                                If Not IsNothing(objLDrainPointArr) Then
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLDrainPointArr)
                                    SetDesPoints(1, intAvertFirstDesPoint, objAvertDesPointArr, objLDrainPointArr)
                                End If
                            End If
                            ' The point goes into the array that the final SetDesLine 207 call
                            ' draws for this contract type: objLStartDesPointArr for a railroad,
                            ' objRSurfacePointArr for a road. For a road, objRSurfacePointArr
                            ' cannot be Nothing here, because the left block only runs when
                            ' GetRoadSurfacePoints returned it. Only WidthToZero and AbHeight are
                            ' copied into the new point.
                            If Not objLCKDesPoint Is Nothing Then
                                If objTraPeg_A.ContractType = TProjectType.RAILROAD Then
                                    ReDim Preserve objLStartDesPointArr(UBound(objLStartDesPointArr) + 1)
                                    objLStartDesPointArr(UBound(objLStartDesPointArr)) = New CDesPoint
                                    objLStartDesPointArr(UBound(objLStartDesPointArr)).WidthToZero = objLCKDesPoint.WidthToZero
                                    objLStartDesPointArr(UBound(objLStartDesPointArr)).AbHeight = objLCKDesPoint.AbHeight
                                Else
                                    ReDim Preserve objRSurfacePointArr(UBound(objRSurfacePointArr) + 1)
                                    objRSurfacePointArr(UBound(objRSurfacePointArr)) = New CDesPoint
                                    objRSurfacePointArr(UBound(objRSurfacePointArr)).WidthToZero = objLCKDesPoint.WidthToZero
                                    objRSurfacePointArr(UBound(objRSurfacePointArr)).AbHeight = objLCKDesPoint.AbHeight
                                End If
                            End If
                        Else
                            ' In this sub-branch GetSideSlopeFillPoint runs before the wall
                            ' decision, so blnKeepGoOn is already set when the no-wall path below
                            ' reads it.
                            objLSideSlopeDesPointArr = GetSideSlopeFillPoint(TLeftRightType.LEFT, objLBorderPoint, blnKeepGoOn)
                            If HaveKeepOutWallPara(TLeftRightType.LEFT) Then
                                ' GetAllSideSlopePoints gives the full slope set from the border
                                ' point. It is used only for the intersection test that follows
                                ' and is never added to either design array.
                                objLSideSlopePointArr = GetAllSideSlopePoints(TLeftRightType.LEFT, TFillOrDigType.TYPE_FILL, objLBorderPoint)
                                ' This intersection uses the full slope set without the wall, and
                                ' it decides how a wall miss is handled. If the slopes alone meet
                                ' the ground, a wall that misses is reported as bad design data
                                ' and blnKeep is cleared. If not, the wall is retried against the
                                ' extended ground line.
                                objSurveyPoint = GetSideSlopeCrossTraPoint(objLSideSlopePointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_FILL, TLeftRightType.LEFT)
                                If Not objSurveyPoint Is Nothing Then
                                    If objLSideSlopeDesPointArr Is Nothing Then
                                        If Not pIsBatch Then
                                            MessageBox.Show("左侧挡土墙标高有误,请调整！", "警告")
                                        End If
                                        Return False
                                    End If
                                    ' The wall is anchored at the last point of the array from
                                    ' GetSideSlopeFillPoint, not at the last point of the full
                                    ' slope set used in the test above.
                                    objLKeepOutWallPointArr = GetKeepOutWallPoint(TLeftRightType.LEFT, objLSideSlopeDesPointArr(UBound(objLSideSlopeDesPointArr)), Nothing)
                                    ' This call, also made without pExtendType, decides between
                                    ' the miss and hit cases. No pExtendType retry is made on this
                                    ' path.
                                    objSurveyPoint = GetWallCrossTraPoint(objLKeepOutWallPointArr, TLeftRightType.LEFT, objLJGLeftDesPointArr, objLJGRightDesPointArr)
                                    '存在左边坡时没有找到与地面线的交点
                                    If objSurveyPoint Is Nothing Then
                                        blnKeep = False
                                        ' On a wall miss the slope points go into the design line,
                                        ' but no JG or shoulder points are added. The wall points
                                        ' are drawn at once as LINE_LEFTWALL.
                                        SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLSideSlopeDesPointArr)
                                        SetDesLine(CLineNo.LINE_LEFTWALL, objLKeepOutWallPointArr, Nothing, -1)
                                        If Not pIsBatch Then
                                            MessageBox.Show("左侧挡土墙数据有误,请修改设计参数！")
                                        End If
                                    Else
                                        ' On a hit, the slope points and then the JG-left points
                                        ' are appended, in that order, before SetShoulderPoints
                                        ' builds the matching avert points.
                                        SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLSideSlopeDesPointArr)
                                        SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLJGLeftDesPointArr)
                                        ' objLJGLeftDesPointArr is passed as the last
                                        ' GetWallCrossTraPoint call filled it. objLStartDesPoint
                                        ' is Nothing for a railroad or a road side without layer
                                        ' points.
                                        SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLSideSlopeDesPointArr, objLJGLeftDesPointArr, objLStartDesPoint, TLeftRightType.LEFT, Nothing, -1, Nothing)
                                    End If
                                Else
                                    ' This path is reached when the slopes alone do not meet the
                                    ' ground. The wall is tried on the plain ground line first,
                                    ' and then with pExtendType.
                                    objLKeepOutWallPointArr = GetKeepOutWallPoint(TLeftRightType.LEFT, objLSideSlopeDesPointArr(UBound(objLSideSlopeDesPointArr)), Nothing)
                                    objSurveyPoint = GetWallCrossTraPoint(objLKeepOutWallPointArr, TLeftRightType.LEFT, objLJGLeftDesPointArr, objLJGRightDesPointArr)
                                    ' The slope points are added before the wall result is known,
                                    ' so they stay in the design line even when the wall misses
                                    ' the ground.
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLSideSlopeDesPointArr)
                                    If IsNothing(objSurveyPoint) Then
                                        ' If the wall still misses with pExtendType, blnKeep is
                                        ' cleared. In the zero-edge wall paths above, the same
                                        ' miss only shows a message.
                                        objSurveyPoint = GetWallCrossTraPoint(objLKeepOutWallPointArr, TLeftRightType.LEFT, objLJGLeftDesPointArr, objLJGRightDesPointArr, pExtendType)
                                        '没找到挡土墙与地面线的交点
                                        If objSurveyPoint Is Nothing Then
                                            blnKeep = False
                                            ' On a complete miss the wall is drawn directly. As in
                                            ' the other miss case, no JG or shoulder points go
                                            ' into either array.
                                            SetDesLine(CLineNo.LINE_LEFTWALL, objLKeepOutWallPointArr, Nothing, -1)
                                            If Not pIsBatch Then
                                                MessageBox.Show("左侧地面线和挡土墙无交点,请调整地面线数据!")
                                            End If
                                        Else
                                            AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.LEFT, objSurveyPoint)
                                            SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLJGLeftDesPointArr)
                                            SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLSideSlopeDesPointArr, objLJGLeftDesPointArr, objLStartDesPoint, TLeftRightType.LEFT, Nothing, -1, Nothing)
                                        End If
                                    Else
                                        SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLJGLeftDesPointArr)
                                        SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLSideSlopeDesPointArr, objLJGLeftDesPointArr, objLStartDesPoint, TLeftRightType.LEFT, Nothing, -1, Nothing)
                                    End If
                                End If
                            Else
                                ' Without a wall, a True blnKeepGoOn skips the ground search, but
                                ' the slope and shoulder points are still added and the drain is
                                ' still built.
                                If Not blnKeepGoOn Then
                                    ' The slope and shoulder points are appended before the result
                                    ' is tested, so a failed search still leaves them in both
                                    ' arrays.
                                    objSurveyPoint = GetSideSlopeCrossTraPoint(objLSideSlopeDesPointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_FILL, TLeftRightType.LEFT, pExtendType)
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLSideSlopeDesPointArr)
                                    SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLSideSlopeDesPointArr, objLJGLeftDesPointArr, objLStartDesPoint, TLeftRightType.LEFT, Nothing, -1, Nothing)
                                    If objSurveyPoint Is Nothing Then
                                        blnKeep = False
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线数据有误,请调整地面线数据")
                                        End If
                                    Else
                                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.LEFT, objSurveyPoint)
                                    End If
                                Else
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLSideSlopeDesPointArr)
                                    SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLSideSlopeDesPointArr, objLJGLeftDesPointArr, objLStartDesPoint, TLeftRightType.LEFT, Nothing, -1, Nothing)
                                End If
                                objLDrainPointArr = GetDrainPoints(objLSideSlopeDesPointArr(UBound(objLSideSlopeDesPointArr)), TLeftRightType.LEFT, pExtendType, pIsBatch)
                                If Not IsNothing(objLDrainPointArr) Then
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLDrainPointArr)
                                    SetDesPoints(1, intAvertFirstDesPoint, objAvertDesPointArr, objLDrainPointArr)
                                End If
                            End If
                            ' With no layer points, the avert array is set from the whole design
                            ' array built so far, starting at index 0.
                            If objLLayerPointArr Is Nothing AndAlso ( _
                                    Not objDesPointArr Is Nothing) Then
                                InstanceArray(objAvertDesPointArr, objDesPointArr.Length, -1)
                                CopyArray(objDesPointArr, objAvertDesPointArr, 0, 0)
                            End If
                        End If
                    ' A dig side takes one of two shapes. With ditch parameters it starts with the
                    ' ditch; otherwise it goes straight to a slope, or to the ground at the border
                    ' point.
                    Case TFillOrDigType.TYPE_DIG

                        If HaveSideChimbPara(TLeftRightType.LEFT) Then
                            ' GetSideChimbPoint fills PointArr through its argument, starting from
                            ' the border point. PointArr may stay Nothing, and the check below
                            ' guards against that before the last element is read.
                            GetSideChimbPoint(objLBorderPoint, PointArr, TLeftRightType.LEFT)
                            ' When the ditch meets the ground, GetSideChimbCrossTra returns that
                            ' point and sets intJGFirstDesPoint. Only the part of PointArr bounded
                            ' by intJGFirstDesPoint is used, plus the meeting point, and no side
                            ' slope is built.
                            objJGCloseDesPoint = GetSideChimbCrossTra(PointArr, intJGFirstDesPoint)
                            If Not PointArr Is Nothing Then
                                ' The last ditch point is taken as the outer ditch point. It
                                ' anchors the dig slope, or the ground search when there is no
                                ' slope.
                                objLJGOutDesPoint = PointArr(UBound(PointArr))
                            End If

                            If objJGCloseDesPoint Is Nothing Then
                                ' With no ditch meeting point, all ditch points from index 1 go in
                                ' before the slope or ground point that follows.
                                SetDesPoints(1, intFirstDesPoint, objDesPointArr, PointArr)
                                If HaveSideSlopePara(TFillOrDigType.TYPE_DIG, TLeftRightType.LEFT) Then
                                    ' The dig slope call is given both the border point and the
                                    ' outer ditch point.
                                    objLSideSlopeDesPointArr = GetSideSlopeDigPoint(TLeftRightType.LEFT, objLBorderPoint, objLJGOutDesPoint, blnKeepGoOn)
                                    If Not blnKeepGoOn Then
                                        ' Unlike the fill side, the dig slope search is made only
                                        ' once, with pExtendType.
                                        objSurveyPoint = GetSideSlopeCrossTraPoint(objLSideSlopeDesPointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_DIG, TLeftRightType.LEFT, pExtendType)
                                        If objSurveyPoint Is Nothing Then
                                            blnKeep = False
                                            If Not pIsBatch Then
                                                MessageBox.Show("地面线数据有误！")
                                            End If
                                        Else
                                            AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.LEFT, objSurveyPoint)
                                        End If
                                    End If
                                    ' The slope points are appended whether or not the ground was
                                    ' met, as on the fill side.
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLSideSlopeDesPointArr)
                                    ' objHwDesPoint takes the last slope point whether or not a
                                    ' ground intersection was found above.
                                    SetTraCrossDesPoint(objHwDesPoint, objLSideSlopeDesPointArr(UBound(objLSideSlopeDesPointArr)))
                                Else
                                    ' Without a dig slope, the ground point is sought at the
                                    ' ditch's outer point: first on the existing ground line, then
                                    ' with pExtendType. If both fail, nothing is added and
                                    ' objHwDesPoint stays Nothing.
                                    objSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, objLJGOutDesPoint, Double.NaN)
                                    If objSurveyPoint Is Nothing Then
                                        ' GetPointCrossTraPoint is the pExtendType retry. Even
                                        ' when it succeeds, its point is appended without
                                        ' AddExtendTraPoint.
                                        objSurveyPoint = GetPointCrossTraPoint(objLJGOutDesPoint, objTraPeg_A.TraLine.TraPoints, TLeftRightType.LEFT, pExtendType)
                                        If Not objSurveyPoint Is Nothing Then
                                            SetDesPoints(intFirstDesPoint, objDesPointArr, objSurveyPoint)
                                            SetTraCrossDesPoint(objHwDesPoint, objSurveyPoint)
                                        End If
                                    Else
                                        SetDesPoints(intFirstDesPoint, objDesPointArr, objSurveyPoint)
                                        SetTraCrossDesPoint(objHwDesPoint, objSurveyPoint)
                                    End If
                                End If
                            Else
                                SetDesPoints(1, intJGFirstDesPoint, intFirstDesPoint, objDesPointArr, PointArr)
                                SetDesPoints(intFirstDesPoint, objDesPointArr, objJGCloseDesPoint)
                                ' The ditch meeting point becomes objHwDesPoint, so the
                                ' catch-water points start where the ditch meets the ground.
                                SetTraCrossDesPoint(objHwDesPoint, objJGCloseDesPoint)
                            End If
                        Else
                            If Not HaveSideSlopePara(TFillOrDigType.TYPE_DIG, TLeftRightType.LEFT) Then
                                ' GetInterPoint is given the border point and Double.NaN, as in
                                ' the ditch fallback, but here no pExtendType retry follows.
                                objSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, objLBorderPoint, Double.NaN)
                                SetDesPoints(intFirstDesPoint, objDesPointArr, objSurveyPoint)
                                SetTraCrossDesPoint(objHwDesPoint, objSurveyPoint)
                            Else
                                ' objLJGOutDesPoint is still Nothing here, because it is only set
                                ' when a ditch is built on this side.
                                objLSideSlopeDesPointArr = GetSideSlopeDigPoint(TLeftRightType.LEFT, objLBorderPoint, objLJGOutDesPoint, blnKeepGoOn)
                                If Not blnKeepGoOn Then
                                    objSurveyPoint = GetSideSlopeCrossTraPoint(objLSideSlopeDesPointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_DIG, TLeftRightType.LEFT, pExtendType)
                                    If objSurveyPoint Is Nothing Then
                                        blnKeep = False
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线数据有误！")
                                        End If
                                    Else
                                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.LEFT, objSurveyPoint)
                                    End If
                                End If
                                SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLSideSlopeDesPointArr)
                                SetTraCrossDesPoint(objHwDesPoint, objLSideSlopeDesPointArr(UBound(objLSideSlopeDesPointArr)))
                            End If
                        End If
                        ' Catch-water points go only into objDesPointArr; the copy below carries
                        ' them into the avert array. When objHwDesPoint is Nothing, no catch-water
                        ' points are built for this side.
                        If Not objHwDesPoint Is Nothing Then
                            ' GetCatchWaterPoints receives pIsBatch as well as pExtendType. A
                            ' result that is not Nothing is appended from index 1 and later drawn
                            ' as LINE_LEFTCATCHWATER.
                            objBankDesPointArr = GetCatchWaterPoints(objHwDesPoint, TLeftRightType.LEFT, pExtendType, pIsBatch)
                            If Not IsNothing(objBankDesPointArr) Then
                                SetDesPoints(1, intFirstDesPoint, objDesPointArr, objBankDesPointArr)
                            End If
                        End If

                        ' On a dig side the avert array is filled from the complete design array,
                        ' including ditch, slope and catch-water points, starting at index 0.
                        If Not objDesPointArr Is Nothing Then
                            InstanceArray(objAvertDesPointArr, objDesPointArr.Length, -1)
                            CopyArray(objDesPointArr, objAvertDesPointArr, 0, 0)
                        End If

                    Case TFillOrDigType.TYPE_NONE
                        MessageBox.Show("地面线数据有误,请调整地面线数据!")
                        Return False
                End Select
                '设计线左侧-左侧帮助计算判断结束

                If Not objDesPointArr Is Nothing Then
                    ' Left-side points are appended working outward from the centre, so the array
                    ' is reversed here to run from the left edge to the centre. The right side is
                    ' then appended in its own centre-outward order. intEdge1 is the count of left
                    ' points and so the index where right points begin: with 7 left points,
                    ' intEdge1 = 7. If the left side produced no points, intEdge1 stays 0, which
                    ' the right dig branch tests.
                    Array.Reverse(objDesPointArr)
                    intEdge1 = UBound(objDesPointArr) + 1
                    If Not objAvertDesPointArr Is Nothing Then
                        Array.Reverse(objAvertDesPointArr)
                        ' Reset from the length because the CopyArray calls above fill the avert
                        ' array without advancing intAvertFirstDesPoint. Right-side avert points
                        ' must go after the last copied point.
                        intAvertFirstDesPoint = objAvertDesPointArr.Length
                    End If
                End If
            End If

            '进行公路设计线右侧的计算
            ':右侧是路面时,路基中心与路面右边沿的关系
            If Not IsNothing(objLAvertStartDesPointArr) Then
                ' The right flag is read for both contract types, like the left one.
                blnIsRightEdgeZero = IfLayerEdgeIsZero(TLeftRightType.RIGHT)
                If objTraPeg_A.ContractType = TProjectType.RAILROAD Then
                    ' The right railroad start points are appended from index 1, while the left
                    ' railroad call used index 0.
                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertStartDesPointArr)
                ElseIf objTraPeg_A.ContractType = TProjectType.ROAD Then
                    ' The right layer call fills intAvertLayer1 and intAvertHwObjIndex2. As on the
                    ' left, objLAvertStartDesPoint is set only when layer points exist.
                    objLAvertLayerPointArr = GetLayerPoints(objLAvertStartDesPointArr, TLeftRightType.RIGHT, intAvertLayer1, intAvertHwObjIndex2)
                    ' There is no reversal on this side: the right layer points are used in the
                    ' order GetLayerPoints returns them.
                    If objLAvertLayerPointArr IsNot Nothing Then objLAvertStartDesPoint = objLAvertLayerPointArr(intAvertHwObjIndex2)
                    '检查高低点是在左面还是右面
                    If intHalfNum = THalfNum.RIGHT_SURFACE Then
                        ' The centre ground point opens the right side only for RIGHT_SURFACE.
                        ' Since the left points were reversed before this, it lands directly after
                        ' the left edge-to-centre run.
                        objSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, 0.0)
                        SetDesPoints(intFirstDesPoint, objDesPointArr, objSurveyPoint)
                        If Not objLAvertLayerPointArr Is Nothing Then
                            SetDesPoints(intAvertFirstDesPoint, objAvertDesPointArr, objSurveyPoint)
                        End If
                    End If

                    ' Without right layer points, the right start points go straight into the
                    ' design array, and the avert array gets none of them in this step.
                    If objLAvertLayerPointArr Is Nothing Then
                        ' Or does not short-circuit here either. The start index is 0 for
                        ' RIGHT_SURFACE or a LEFT_LAYER type, and 1 in every other case.
                        If intHalfNum = THalfNum.RIGHT_SURFACE Or enumLayerType = TStrucLayerType.LEFT_LAYER Then
                            SetDesPoints(0, intFirstDesPoint, objDesPointArr, objLAvertStartDesPointArr)
                        Else
                            SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertStartDesPointArr)
                        End If
                    Else
                        ' Same precedence as the left test, so a zero-edge fill side skips this
                        ' block.
                        If Not blnIsRightEdgeZero Or intLATType = TFillOrDigType.TYPE_DIG Then
                            ' Or does not short-circuit, so IsLeftEqualsRight is always called. At
                            ' this point objLLayerPointArr is still in the reversed order left by
                            ' the left-side block.
                            If intHalfNum = THalfNum.RIGHT_SURFACE Or enumLayerType = TStrucLayerType.RIGHT_LAYER Or _
                                    IsLeftEqualsRight(objLLayerPointArr, objLAvertLayerPointArr) = False Then
                                ' From index 0, every right layer point goes into the design
                                ' array. With UBound 4 and intAvertHwObjIndex2 1, the avert array
                                ' takes layer points 0 to 3.
                                SetDesPoints(0, intFirstDesPoint, objDesPointArr, objLAvertLayerPointArr)
                                SetDesPoints(0, UBound(objLAvertLayerPointArr) - intAvertHwObjIndex2, intAvertFirstDesPoint, objAvertDesPointArr, objLAvertLayerPointArr)
                            Else
                                ' Starting at index 1 leaves the first right layer point out of
                                ' the design array. With UBound 4, the avert array takes points 1
                                ' to 3, leaving out both the first and the last.
                                SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertLayerPointArr)
                                SetDesPoints(1, UBound(objLAvertLayerPointArr) - 1, intAvertFirstDesPoint, objAvertDesPointArr, objLAvertLayerPointArr)
                            End If
                            ' The right start points after intAvertLayer1 are appended in forward
                            ' order. With intAvertLayer1 = 2 and UBound 5, points 3, 4 and 5
                            ' follow the layer points.
                            For i = intAvertLayer1 + 1 To UBound(objLAvertStartDesPointArr)
                                SetDesPoints(intFirstDesPoint, objDesPointArr, objLAvertStartDesPointArr(i))
                            Next
                        End If
                    End If
                    If Not objLLayerPointArr Is Nothing Then
                        ' Undoes the reversal made in the left-side block, so after a road right
                        ' side the left layer array is back in GetLayerPoints order.
                        Array.Reverse(objLLayerPointArr)
                    End If
                End If

                ' intLATType picks the right-side shape in the same way intLType did on the left,
                ' using the right arrays, flags and layer values.
                Select Case intLATType
                    Case TFillOrDigType.TYPE_FILL
                        If blnIsRightEdgeZero Then
                            enumAvertLayerNum = GetLayerNum(TLeftRightType.RIGHT)
                            '得到右侧边坡点
                            objLAvertSideSlopeDesPointArr = GetSideSlopeFillPoint(TLeftRightType.RIGHT, objLAvertBorderPoint, blnKeepGoOn)
                            If objLAvertSideSlopeDesPointArr Is Nothing Then
                                If Not pIsBatch Then
                                    MessageBox.Show("右侧挡土墙标高有误,请调整！")
                                End If
                                Return False
                            End If
                            If HaveKeepOutWallPara(TLeftRightType.RIGHT) Then
                                ' The right wall is anchored at the last right slope point, as on
                                ' the left.
                                objRKeepOutWallPointArr = GetKeepOutWallPoint(TLeftRightType.RIGHT, objLAvertSideSlopeDesPointArr(UBound(objLAvertSideSlopeDesPointArr)), Nothing)
                                '存在挡土墙，则直接找挡土墙与地面线的交点
                                objSurveyPoint = GetWallCrossTraPoint(objRKeepOutWallPointArr, TLeftRightType.RIGHT, objRJGLeftDesPointArr, objRJGRightDesPointArr)
                                '如果右侧存在边坡的情况下
                                If HaveSideSlopePara(TFillOrDigType.TYPE_FILL, TLeftRightType.RIGHT) Then
                                    '如果右侧不存在与地面线相交的点
                                    If objSurveyPoint Is Nothing Then
                                        ' As on the left, a complete miss on this retry shows a
                                        ' message without clearing blnKeep.
                                        objSurveyPoint = GetWallCrossTraPoint(objRKeepOutWallPointArr, TLeftRightType.RIGHT, objRJGLeftDesPointArr, objRJGRightDesPointArr, pExtendType)
                                        '此地面线取不到交点，需要考虑是否修改地面线
                                        If objSurveyPoint Is Nothing Then
                                            If Not pIsBatch Then
                                                MessageBox.Show("挡土墙和地面线无交点")
                                            End If
                                        Else
                                            AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.RIGHT, objSurveyPoint)
                                            ' Unlike the left side, the right side passes
                                            ' objLAvertStartDesPoint as the last argument.
                                            If Not SetOneSideDesPoints(objLAvertLayerPointArr, objRJGLeftDesPointArr, objRJGRightDesPointArr, objLAvertSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumAvertLayerNum, TLeftRightType.RIGHT, objRCKDesPoint, objLAvertStartDesPoint) Then
                                                If Not pIsBatch Then
                                                    MessageBox.Show("地面线或挡土墙数据有误！")
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' On the right, objRCKDesPoint and objLAvertStartDesPoint
                                        ' are both passed. Any CK point set here is copied into
                                        ' the right surface array afterwards.
                                        If Not SetOneSideDesPoints(objLAvertLayerPointArr, objRJGLeftDesPointArr, objRJGRightDesPointArr, objLAvertSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumAvertLayerNum, TLeftRightType.RIGHT, objRCKDesPoint, objLAvertStartDesPoint) Then
                                            If Not pIsBatch Then
                                                MessageBox.Show("地面线或挡土墙数据有误！")
                                            End If
                                        End If
                                    End If
                                Else
                                    objSurveyPoint = GetWallCrossTraPoint(objRKeepOutWallPointArr, TLeftRightType.RIGHT, objRJGLeftDesPointArr, objRJGRightDesPointArr, pExtendType)
                                    If objSurveyPoint Is Nothing Then
                                        If Not pIsBatch Then
                                            MessageBox.Show("挡土墙和地面线无交点")
                                        End If
                                    Else
                                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.RIGHT, objSurveyPoint)
                                        ' As on the left no-slope wall path, Nothing goes in place
                                        ' of objRCKDesPoint, so this path adds no right CK point.
                                        If Not SetOneSideDesPoints(objLAvertLayerPointArr, objRJGLeftDesPointArr, objRJGRightDesPointArr, objLAvertSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumAvertLayerNum, TLeftRightType.RIGHT, Nothing, objLAvertStartDesPoint) Then
                                            If Not pIsBatch Then
                                                MessageBox.Show("地面线或挡土墙数据有误！")
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                If Not blnKeepGoOn Then
                                    objSurveyPoint = GetSideSlopeCrossTraPoint(objLAvertSideSlopeDesPointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_FILL, TLeftRightType.RIGHT, pExtendType)
                                    If objSurveyPoint Is Nothing Then
                                        blnKeep = False
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线数据有误,请调整地面线数据")
                                        End If
                                    Else
                                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.RIGHT, objSurveyPoint)
                                    End If
                                End If
                                If HaveSideSlopePara(TFillOrDigType.TYPE_FILL, TLeftRightType.RIGHT) Then
                                    ' objLAvertStartDesPoint is the last argument here, as in the
                                    ' right wall paths; the left side passes Nothing in that
                                    ' position.
                                    If Not SetOneSideDesPoints(objLAvertLayerPointArr, Nothing, Nothing, objLAvertSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumAvertLayerNum, TLeftRightType.RIGHT, objRCKDesPoint, objLAvertStartDesPoint) Then
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线或挡土墙数据有误！")
                                        End If
                                    End If
                                Else
                                    If Not SetOneSideDesPoints(objLAvertLayerPointArr, Nothing, Nothing, objLAvertSideSlopeDesPointArr, objSurveyPoint, intFirstDesPoint, objDesPointArr, intAvertFirstDesPoint, objAvertDesPointArr, enumAvertLayerNum, TLeftRightType.RIGHT, objRCKDesPoint, objLAvertStartDesPoint) Then
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线或挡土墙数据有误！")
                                        End If
                                    End If
                                End If
                                ' The right drain starts at the last right slope point, goes into
                                ' both arrays, and is drawn as LINE_RIGHTDRAIN at the end.
                                objRDrainPointArr = GetDrainPoints(objLAvertSideSlopeDesPointArr(UBound(objLAvertSideSlopeDesPointArr)), TLeftRightType.RIGHT, pExtendType, pIsBatch)
                                If Not IsNothing(objRDrainPointArr) Then
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objRDrainPointArr)
                                    SetDesPoints(1, intAvertFirstDesPoint, objAvertDesPointArr, objRDrainPointArr)
                                End If
                            End If
                            If Not objRCKDesPoint Is Nothing Then
                                If objTraPeg_A.ContractType = TProjectType.RAILROAD Then
                                    ' Same rule as the left side: the point goes into the array
                                    ' that the SetDesLine 207 call draws for this contract type.
                                    ReDim Preserve objLAvertStartDesPointArr(UBound(objLAvertStartDesPointArr) + 1)
                                    objLAvertStartDesPointArr(UBound(objLAvertStartDesPointArr)) = New CDesPoint
                                    objLAvertStartDesPointArr(UBound(objLAvertStartDesPointArr)).WidthToZero = objRCKDesPoint.WidthToZero
                                    objLAvertStartDesPointArr(UBound(objLAvertStartDesPointArr)).AbHeight = objRCKDesPoint.AbHeight
                                Else
                                    ReDim Preserve objAvertRSurfacePointArr(UBound(objAvertRSurfacePointArr) + 1)
                                    objAvertRSurfacePointArr(UBound(objAvertRSurfacePointArr)) = New CDesPoint
                                    objAvertRSurfacePointArr(UBound(objAvertRSurfacePointArr)).WidthToZero = objRCKDesPoint.WidthToZero
                                    objAvertRSurfacePointArr(UBound(objAvertRSurfacePointArr)).AbHeight = objRCKDesPoint.AbHeight
                                End If
                            End If
                        Else
                            objLAvertSideSlopeDesPointArr = GetSideSlopeFillPoint(TLeftRightType.RIGHT, objLAvertBorderPoint, blnKeepGoOn)
                            '存在挡土墙
                            If HaveKeepOutWallPara(TLeftRightType.RIGHT) Then
                                '得到所有的边坡点集合
                                objLAvertSideSlopePointArr = GetAllSideSlopePoints(TLeftRightType.RIGHT, TFillOrDigType.TYPE_FILL, objLAvertBorderPoint)
                                '用边坡点集合和地面线求交点
                                objSurveyPoint = GetSideSlopeCrossTraPoint(objLAvertSideSlopePointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_FILL, TLeftRightType.RIGHT)
                                '存在边坡有交点
                                If Not objSurveyPoint Is Nothing Then
                                    If objLAvertSideSlopeDesPointArr Is Nothing Then
                                        If Not pIsBatch Then
                                            MessageBox.Show("右侧挡土墙标高有误,请调整！", "警告")
                                        End If
                                        Return False
                                    End If
                                    objRKeepOutWallPointArr = GetKeepOutWallPoint(TLeftRightType.RIGHT, objLAvertSideSlopeDesPointArr(UBound(objLAvertSideSlopeDesPointArr)), Nothing)
                                    objSurveyPoint = GetWallCrossTraPoint(objRKeepOutWallPointArr, TLeftRightType.RIGHT, objRJGLeftDesPointArr, objRJGRightDesPointArr)
                                    '存在右边坡时没有找到与地面线的交点
                                    If objSurveyPoint Is Nothing Then
                                        ' On a right wall miss, only the slope points go into the
                                        ' design line. No JG or shoulder points are added, and the
                                        ' wall is drawn at once as LINE_RIGHTWALL.
                                        blnKeep = False
                                        SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertSideSlopeDesPointArr)
                                        SetDesLine(CLineNo.LINE_RIGHTWALL, objRKeepOutWallPointArr, Nothing, -1)
                                        If Not pIsBatch Then
                                            MessageBox.Show("右侧挡土墙数据有误,请修改设计参数！")
                                        End If
                                    Else
                                        SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertSideSlopeDesPointArr)
                                        SetDesPoints(1, intFirstDesPoint, objDesPointArr, objRJGLeftDesPointArr)
                                        SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLAvertSideSlopeDesPointArr, objRJGLeftDesPointArr, objLAvertStartDesPoint, TLeftRightType.RIGHT, Nothing, -1, Nothing)
                                    End If
                                Else
                                    objRKeepOutWallPointArr = GetKeepOutWallPoint(TLeftRightType.RIGHT, objLAvertSideSlopeDesPointArr(UBound(objLAvertSideSlopeDesPointArr)), Nothing)
                                    objSurveyPoint = GetWallCrossTraPoint(objRKeepOutWallPointArr, TLeftRightType.RIGHT, objRJGLeftDesPointArr, objRJGRightDesPointArr)
                                    '把边坡相对点加进去
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertSideSlopeDesPointArr)
                                    If objSurveyPoint Is Nothing Then
                                        ' Same rule as the left: a miss on both attempts clears
                                        ' blnKeep and draws the wall directly.
                                        objSurveyPoint = GetWallCrossTraPoint(objRKeepOutWallPointArr, TLeftRightType.RIGHT, objRJGLeftDesPointArr, objRJGRightDesPointArr, pExtendType)
                                        If objSurveyPoint Is Nothing Then
                                            blnKeep = False
                                            SetDesLine(CLineNo.LINE_RIGHTWALL, Nothing, objRKeepOutWallPointArr, -1)
                                            If Not pIsBatch Then
                                                MessageBox.Show("右侧地面线和挡土墙无交点,请调整地面线数据!")
                                            End If
                                        Else
                                            AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.RIGHT, objSurveyPoint)
                                            SetDesPoints(1, intFirstDesPoint, objDesPointArr, objRJGLeftDesPointArr)
                                            SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLAvertSideSlopeDesPointArr, objRJGLeftDesPointArr, objLAvertStartDesPoint, TLeftRightType.RIGHT, Nothing, -1, Nothing)
                                        End If
                                    Else '把挡土墙的相对点加进去
                                        SetDesPoints(1, intFirstDesPoint, objDesPointArr, objRJGLeftDesPointArr)
                                        SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLAvertSideSlopeDesPointArr, objRJGLeftDesPointArr, objLAvertStartDesPoint, TLeftRightType.RIGHT, Nothing, -1, Nothing)
                                    End If
                                End If
                            Else
                                If Not blnKeepGoOn Then
                                    objSurveyPoint = GetSideSlopeCrossTraPoint(objLAvertSideSlopeDesPointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_FILL, TLeftRightType.RIGHT, pExtendType)
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertSideSlopeDesPointArr)
                                    SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLAvertSideSlopeDesPointArr, objRJGLeftDesPointArr, objLAvertStartDesPoint, TLeftRightType.RIGHT, Nothing, -1, Nothing)
                                    If objSurveyPoint Is Nothing Then
                                        blnKeep = False
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线数据有误,请调整地面线数据")
                                        End If
                                    Else
                                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.RIGHT, objSurveyPoint)
                                    End If
                                Else
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertSideSlopeDesPointArr)
                                    SetShoulderPoints(intAvertFirstDesPoint, objAvertDesPointArr, objLAvertSideSlopeDesPointArr, objRJGLeftDesPointArr, objLAvertStartDesPoint, TLeftRightType.RIGHT, Nothing, -1, Nothing)
                                End If
                                objRDrainPointArr = GetDrainPoints(objLAvertSideSlopeDesPointArr(UBound(objLAvertSideSlopeDesPointArr)), TLeftRightType.RIGHT, pExtendType, pIsBatch)
                                If Not IsNothing(objRDrainPointArr) Then
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objRDrainPointArr)
                                    SetDesPoints(1, intAvertFirstDesPoint, objAvertDesPointArr, objRDrainPointArr)
                                End If
                            End If
                        End If
                        If objLAvertLayerPointArr Is Nothing AndAlso ( _
                                Not objDesPointArr Is Nothing) Then
                            If Not objAvertDesPointArr Is Nothing Then
                                ' intDStart is the first free avert index after the left-side
                                ' points already held there.
                                intDStart = UBound(objAvertDesPointArr) + 1
                                ' Worked example: an avert array of 5 points and a design array of
                                ' 12 with intEdge1 = 7 give intDStart = 5 and intLength = 5 + 12 -
                                ' 7 = 10. Design points 7 to 11, the right side only, land at
                                ' avert indexes 5 to 9, after the left-side avert points.
                                intLength = intDStart + UBound(objDesPointArr) + 1 - intEdge1
                                InstanceArray(objAvertDesPointArr, intLength, intDStart)
                                CopyArray(objDesPointArr, objAvertDesPointArr, intEdge1, intDStart)
                            Else
                                ' With no avert points yet, the whole design array, left points
                                ' included, is copied from index 0.
                                InstanceArray(objAvertDesPointArr, objDesPointArr.Length, -1)
                                CopyArray(objDesPointArr, objAvertDesPointArr, 0, 0)
                            End If
                        End If
                    Case TFillOrDigType.TYPE_DIG

                        ' Mirrors the left dig branch with the right-side arrays; the same ditch,
                        ' slope and catch-water rules apply.
                        If HaveSideChimbPara(TLeftRightType.RIGHT) Then
                            GetSideChimbPoint(objLAvertBorderPoint, objAvertPointArr, TLeftRightType.RIGHT)
                            ' This call replaces intJGFirstDesPoint with the right ditch's value
                            ' before the partial ditch append below reads it.
                            objJGCloseDesPoint = GetSideChimbCrossTra(objAvertPointArr, intJGFirstDesPoint)
                            If Not objAvertPointArr Is Nothing Then
                                objAvertJGOutDesPoint = objAvertPointArr(UBound(objAvertPointArr))
                            End If
                            If objJGCloseDesPoint Is Nothing Then
                                SetDesPoints(1, intFirstDesPoint, objDesPointArr, objAvertPointArr)

                                If HaveSideSlopePara(TFillOrDigType.TYPE_DIG, TLeftRightType.RIGHT) Then
                                    objLAvertSideSlopeDesPointArr = GetSideSlopeDigPoint(TLeftRightType.RIGHT, objLAvertBorderPoint, objAvertJGOutDesPoint, blnKeepGoOn)
                                    If Not blnKeepGoOn Then
                                        objSurveyPoint = GetSideSlopeCrossTraPoint(objLAvertSideSlopeDesPointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_DIG, TLeftRightType.RIGHT, pExtendType)
                                        If objSurveyPoint Is Nothing Then
                                            blnKeep = False
                                            If Not pIsBatch Then
                                                MessageBox.Show("地面线数据有误！")
                                            End If
                                        Else
                                            AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.RIGHT, objSurveyPoint)
                                        End If
                                    End If
                                    SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertSideSlopeDesPointArr)
                                    SetTraCrossDesPoint(objAvertHwDesPoint, objLAvertSideSlopeDesPointArr(UBound(objLAvertSideSlopeDesPointArr)))
                                Else
                                    objSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, objAvertJGOutDesPoint, Double.NaN)
                                    If objSurveyPoint Is Nothing Then
                                        objSurveyPoint = GetPointCrossTraPoint(objAvertJGOutDesPoint, objTraPeg_A.TraLine.TraPoints, TLeftRightType.RIGHT, pExtendType)
                                        If Not objSurveyPoint Is Nothing Then
                                            SetDesPoints(intFirstDesPoint, objDesPointArr, objSurveyPoint)
                                            SetTraCrossDesPoint(objAvertHwDesPoint, objSurveyPoint)
                                        End If
                                    Else
                                        SetDesPoints(intFirstDesPoint, objDesPointArr, objSurveyPoint)
                                        SetTraCrossDesPoint(objAvertHwDesPoint, objSurveyPoint)
                                    End If
                                End If
                            Else
                                SetDesPoints(1, intJGFirstDesPoint, intFirstDesPoint, objDesPointArr, objAvertPointArr)
                                SetDesPoints(intFirstDesPoint, objDesPointArr, objJGCloseDesPoint)
                                SetTraCrossDesPoint(objAvertHwDesPoint, objJGCloseDesPoint)
                            End If
                        Else
                            If Not HaveSideSlopePara(TFillOrDigType.TYPE_DIG, TLeftRightType.RIGHT) Then
                                objSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, objLAvertBorderPoint, Double.NaN)
                                SetDesPoints(intFirstDesPoint, objDesPointArr, objSurveyPoint)
                                SetTraCrossDesPoint(objAvertHwDesPoint, objSurveyPoint)
                            Else
                                ' objAvertJGOutDesPoint is still Nothing here, as on the left,
                                ' because no right ditch was built.
                                objLAvertSideSlopeDesPointArr = GetSideSlopeDigPoint(TLeftRightType.RIGHT, objLAvertBorderPoint, objAvertJGOutDesPoint, blnKeepGoOn)
                                If Not blnKeepGoOn Then
                                    objSurveyPoint = GetSideSlopeCrossTraPoint(objLAvertSideSlopeDesPointArr, objTraPeg_A.TraLine.TraPoints, TFillOrDigType.TYPE_DIG, TLeftRightType.RIGHT, pExtendType)
                                    If objSurveyPoint Is Nothing Then
                                        blnKeep = False
                                        If Not pIsBatch Then
                                            MessageBox.Show("地面线数据有误！")
                                        End If
                                    Else
                                        AddExtendTraPoint(objTraPeg_A.TraLine.TraPoints, TLeftRightType.RIGHT, objSurveyPoint)
                                    End If
                                End If
                                SetDesPoints(1, intFirstDesPoint, objDesPointArr, objLAvertSideSlopeDesPointArr)
                                SetTraCrossDesPoint(objAvertHwDesPoint, objLAvertSideSlopeDesPointArr(UBound(objLAvertSideSlopeDesPointArr)))
                            End If
                        End If
                        ' The right catch-water points start from objAvertHwDesPoint and go only
                        ' into the design array. The copy below carries them into the avert array.
                        If Not objAvertHwDesPoint Is Nothing Then
                            objAvertBankDesPointArr = GetCatchWaterPoints(objAvertHwDesPoint, TLeftRightType.RIGHT, pExtendType, pIsBatch)
                            If Not IsNothing(objAvertBankDesPointArr) Then
                                SetDesPoints(1, intFirstDesPoint, objDesPointArr, objAvertBankDesPointArr)
                            End If
                        End If
                        ' intEdge1 = 0 means there are no left points, so the whole design array
                        ' is copied. When intEdge1 equals the design count, the right side added
                        ' nothing and the avert array is left as it is.
                        If intEdge1 = 0 Then
                            ' UBound(objDesPointArr) + 1 equals the array length, so this is the
                            ' same full copy the fill branch makes.
                            InstanceArray(objAvertDesPointArr, UBound(objDesPointArr) + 1, -1)
                            CopyArray(objDesPointArr, objAvertDesPointArr, 0, 0)
                        ElseIf intEdge1 < UBound(objDesPointArr) + 1 Then
                            ' Worked example: with 7 left points, 12 design points and an avert
                            ' array of 6, intDStart = 6 and intLength = 6 + 12 - 7 = 11. Design
                            ' points 7 to 11 then land at avert indexes 6 to 10.
                            intDStart = UBound(objAvertDesPointArr) + 1
                            intLength = intDStart + UBound(objDesPointArr) + 1 - intEdge1
                            InstanceArray(objAvertDesPointArr, intLength, intDStart)
                            CopyArray(objDesPointArr, objAvertDesPointArr, intEdge1, intDStart)
                        End If

                    Case TFillOrDigType.TYPE_NONE
                        MessageBox.Show("地面线数据有误,请调整地面线数据!")
                        Return False
                End Select
                '设计线右侧计算结束
            End If

            '保存左右边坡点
            objTraPeg_A.objLSlopePoints = objLSideSlopeDesPointArr
            ' Saved as they are, so a side with no slope, or a side that was not computed, stores
            ' Nothing.
            objTraPeg_A.objRSlopePoints = objLAvertSideSlopeDesPointArr

            '去掉多余的点
            CutRepeatPoints(objDesPointArr)
            ' Runs after both sides and all avert copies; points added after this are not checked.
            CutRepeatPoints(objAvertDesPointArr)

            '设置设计线
            SetDesLine(objDesPointArr, CLineNo.LINE_DES, True)
            ' The avert array is drawn as LINE_DES_SHOULDER with the same flag as the main design
            ' line.
            SetDesLine(objAvertDesPointArr, CLineNo.LINE_DES_SHOULDER, True)
            ' For a railroad the surface line comes from the start arrays, and for a road from the
            ' first-step surface arrays. Any CK points appended in the fill branches are part of
            ' these arrays.
            If objTraPeg_A.ContractType = TProjectType.RAILROAD Then
                SetDesLine(CLineNo.LINE_SURFACE, objLStartDesPointArr, objLAvertStartDesPointArr, intHalfNum)
            Else
                SetDesLine(CLineNo.LINE_SURFACE, objRSurfacePointArr, objAvertRSurfacePointArr, intHalfNum)
            End If

            ' Each JG-right array is drawn only when GetWallCrossTraPoint produced one. The left
            ' array goes in the second argument and the right one in the third, as for the drain
            ' and catch-water lines.
            If Not objLJGRightDesPointArr Is Nothing Then
                SetDesLine(CLineNo.LINE_LEFTWALL, objLJGRightDesPointArr, Nothing, -1)
            End If
            If Not objRJGRightDesPointArr Is Nothing Then
                SetDesLine(CLineNo.LINE_RIGHTWALL, Nothing, objRJGRightDesPointArr, -1)
            End If

            If Not objLDrainPointArr Is Nothing Then
                SetDesLine(CLineNo.LINE_LEFTDRAIN, objLDrainPointArr, Nothing, -1)
            End If
            If Not objRDrainPointArr Is Nothing Then
                SetDesLine(CLineNo.LINE_RIGHTDRAIN, Nothing, objRDrainPointArr, -1)
            End If
            If Not objBankDesPointArr Is Nothing Then
                SetDesLine(CLineNo.LINE_LEFTCATCHWATER, objBankDesPointArr, Nothing, -1)
            End If
            If Not objAvertBankDesPointArr Is Nothing Then
                SetDesLine(CLineNo.LINE_RIGHTCATCHWATER, Nothing, objAvertBankDesPointArr, -1)
            End If

            ' When blnKeep is False, the previous FillDigType is left in place. The type is judged
            ' from DesLine.DesPoints, not from the local arrays.
            If blnKeep Then
                ' JudgeFillDigType is called after all the SetDesLine calls above, so it reads
                ' DesPoints as those calls leave them. For a side that was not computed, its type
                ' argument holds the default value.
                objTraPeg_A.DesLine.FillDigType = JudgeFillDigType(objTraPeg_A.DesLine.DesPoints, intLType, intLATType)
            End If

            ' Computed even when blnKeep is False. TraPoints may include points added by
            ' AddExtendTraPoint during this run.
            objTraPeg_A.DesLine.GrassWidth = GetGrassWidth(objTraPeg_A.TraLine.TraPoints, objDesPointArr)

            ' True is returned even when a SetOneSideDesPoints call failed, or a zero-edge wall
            ' missed the ground with only a message, because those paths do not clear blnKeep.
            Return blnKeep

        Catch
            ' Any exception returns False without a message. TraPoints extensions and lines stored
            ' before the exception are not undone.
            Return False
        End Try
    End Function

End Class
End Namespace
