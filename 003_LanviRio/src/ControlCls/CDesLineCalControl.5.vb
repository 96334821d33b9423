' Builds cross-section geometry at a centre peg for one side of the line. It produces the fill
' side-slope points running from the formation border point to a wall top, a drain-derived slope
' foot or the ground, and the closed outline of a shoulder wall. Design parameter objects come
' from GetDesParaObj, which reads the current peg's rail or road parameters, so objTraPeg_A and
' its DesPara must be set before any of these run. GetSideSlopeFillPoint trims or extends the
' slope points, and GetKeepOutWallPoint uses GetKeepOutWallType to pick one of two wall shapes.
' Every method swallows exceptions and then returns Nothing or a default value.
Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Common.CommFunc
Imports LanviRio.Common
Imports System.Math
Imports LanviRio.DB

Namespace ControlCls
    Partial Public Class CDesLineCalControl

#Region "私有成员"

#End Region

#Region "获取边坡点位"

        '-----------------------------------------------------------------------------------
        ' Procedure : GetSideSlopeFillPoint
        ' Purpose   : 获取边坡中心点的填方边坡水平距离线路起点的距离,[横坐标]
        Private Function GetSideSlopeFillPoint(ByVal pLR As TLeftRightType, ByVal pBorderPoint As CDesPoint, ByRef pIsInterSect As Boolean) As CDesPoint()
            ' Any exception is swallowed and the function then returns Nothing, the same value the
            ' below-wall-top checks return.
            Try
                ' The flag starts True; only the no-wall branch can clear it, when no end point is
                ' found against the ground line or the extended last grade.
                pIsInterSect = True
                '得到该中桩的防护墙信息
                Dim objKeepOutWall As CKeepOutDustWall = GetDesParaObj(TDesParaType.DES_KEEPOUTDUSTWALL)
                '是否有护墙，首先判断是否有路肩墙设置和边坡墙设置，没有就直接返回边坡点
                Dim bHaveWall As Boolean = HaveKeepOutWallPara(pLR)
                ' Stays 0 when bHaveWall is False and is only read inside the bHaveWall branches.
                Dim dWallTopAbHeight As Double
                Dim pInterPoint As Entity.CSurveyPoint = Nothing
                If bHaveWall Then
                    If pLR = TLeftRightType.LEFT Then
                        dWallTopAbHeight = objKeepOutWall.LWallTopHeight
                    Else
                        dWallTopAbHeight = objKeepOutWall.RWallTopHeight
                    End If
                End If

                '如果没有边坡，默认当成一段返回
                If HaveSideSlopePara(TFillOrDigType.TYPE_FILL, pLR) = False Then
                    ' Without fill slope parameters, the result is a single two-point segment
                    ' starting at the border point.
                    Dim arrSideSlopePoints(1) As CDesPoint
                    arrSideSlopePoints(0) = New CDesPoint
                    arrSideSlopePoints(0).WidthToZero = pBorderPoint.WidthToZero
                    arrSideSlopePoints(0).AbHeight = pBorderPoint.AbHeight

                    If bHaveWall = True Then
                        'fix:20130122 相同边坡不同墙设置下，边坡点同时存在同墙高

                        If Round(pBorderPoint.AbHeight, 3, MidpointRounding.AwayFromZero) < Round(dWallTopAbHeight, 3, MidpointRounding.AwayFromZero) Then
                            ' Both elevations are rounded to 3 decimals first, so a border at
                            ' 100.0001 against a wall top at 100.0004 counts as equal and still
                            ' gets a segment; a clearly lower border gives no slope for this side.
                            Return Nothing
                        End If

                        ' With a wall and no slope parameters, the segment drops at the border's
                        ' width down to the wall top elevation.
                        arrSideSlopePoints(1) = New CDesPoint
                        arrSideSlopePoints(1).WidthToZero = pBorderPoint.WidthToZero
                        arrSideSlopePoints(1).AbHeight = dWallTopAbHeight
                    Else
                        ' Without a wall, the second point comes from the ground line
                        ' (objTraPeg_A.TraLine.TraPoints) queried at the border's width.
                        pInterPoint = Me.GetInterPoint(objTraPeg_A.TraLine.TraPoints, pBorderPoint.WidthToZero)
                        arrSideSlopePoints(1) = New CDesPoint
                        arrSideSlopePoints(1).WidthToZero = pInterPoint.WidthToZero
                        arrSideSlopePoints(1).AbHeight = pInterPoint.AbHeight
                    End If

                    ' The array here always holds exactly two points.
                    Return arrSideSlopePoints
                End If

                '边坡到地面线的交点 fix:20121013 2%固定坡度
                Dim dFillLastGrade As Double = GetLastGrade(TFillOrDigType.TYPE_FILL, pLR)

                'fix:20121011 取填方设计点所有段
                Dim arrAllSideSlopePoints() As CDesPoint = GetAllSideSlopePoints(pLR, TFillOrDigType.TYPE_FILL, pBorderPoint)

                ' dFillLastGrade, fetched above, is the grade used to continue the slope past its
                ' last designed point whenever no designed segment yields the end point.
                If bHaveWall = True Then
                    ''如果有墙的设置，并且该点高程大于墙顶高程，那么就不存在边坡到地面交点
                    'fix:20130122 相同边坡不同墙设置下，边坡点同时存在同墙高

                    If Round(pBorderPoint.AbHeight, 3, MidpointRounding.AwayFromZero) < Round(dWallTopAbHeight, 3, MidpointRounding.AwayFromZero) Then
                        Return Nothing
                    End If


                    Dim iIndex As Integer
                    ' iIndex is then used as the index of the segment where the slope reaches the
                    ' wall top; a Nothing result means the designed points never reach that
                    ' elevation.
                    pInterPoint = GetInterPoint(arrAllSideSlopePoints, dWallTopAbHeight, iIndex)

                    If pInterPoint Is Nothing Then
                        ' The slope is continued from its last point at dFillLastGrade until it
                        ' meets the wall top elevation.
                        Dim pEndInterPoint As CSurveyPoint = Me.GetInterPoint(arrAllSideSlopePoints(UBound(arrAllSideSlopePoints)), _
                                                                                    dFillLastGrade, dWallTopAbHeight)
                        ' The array grows by one so that every designed point is kept and the new
                        ' end point follows them.
                        ReDim Preserve arrAllSideSlopePoints(UBound(arrAllSideSlopePoints) + 1)

                        arrAllSideSlopePoints(UBound(arrAllSideSlopePoints)) = New CDesPoint
                        arrAllSideSlopePoints(UBound(arrAllSideSlopePoints)).WidthToZero = pEndInterPoint.WidthToZero
                        arrAllSideSlopePoints(UBound(arrAllSideSlopePoints)).AbHeight = pEndInterPoint.AbHeight
                    Else
                        ' Resizing to iIndex+1 keeps points 0..iIndex and drops every designed
                        ' point beyond the intersection, whose slot is then overwritten. Example:
                        ' with 5 points and the wall top met between points 1 and 2, the result is
                        ' points 0 and 1 plus the intersection at index 2.
                        ReDim Preserve arrAllSideSlopePoints(iIndex + 1)
                        arrAllSideSlopePoints(iIndex + 1) = New CDesPoint
                        arrAllSideSlopePoints(iIndex + 1).WidthToZero = pInterPoint.WidthToZero
                        arrAllSideSlopePoints(iIndex + 1).AbHeight = pInterPoint.AbHeight
                    End If

                Else

                    '****不存在墙的设置，那么就存在边坡到地面的交点
                    Dim iIndex As Integer
                    ' Drain parameters decide where the slope foot lies when a drain is configured
                    ' for this side.
                    Dim objDrain As CDrain = CType(GetDesParaObj(TDesParaType.DES_DRAIN), CDrain)
                    Dim dSlopeFootToDrainWidth As Double
                    Dim dSlopeFootToDrainGrade As Double
                    Dim dInnerGrade As Double
                    Dim dInnerHeight As Double
                    Dim dBottomWidth As Double
                    Dim dOuterGrade As Double
                    Dim dInnerPointHeight As Double
                    Dim objOtherSide As TLeftRightType

                    ' Left widths are negated and grade signs are flipped against the right, as
                    ' set here, so that the same formulas serve both sides.
                    With objDrain
                        Select Case pLR
                            Case TLeftRightType.LEFT
                                dSlopeFootToDrainWidth = -.LSlopeFootToDrainWidth
                                dSlopeFootToDrainGrade = GetSlopeByPer(CDbl(.LSlopeFootToDrainGrade), 0)
                                dInnerGrade = GetSlopeByScale(.LInnerGrade)
                                dInnerHeight = .LInnerHeight
                                dBottomWidth = -.LBottomWidth
                                dOuterGrade = -GetSlopeByScale(.LOuterGrade)
                                dInnerPointHeight = .LInnerPointHeight
                                objOtherSide = TLeftRightType.RIGHT
                            Case TLeftRightType.RIGHT
                                dSlopeFootToDrainWidth = .RSlopeFootToDrainWidth
                                dSlopeFootToDrainGrade = GetSlopeByPer(CDbl(-.RSlopeFootToDrainGrade), 0)
                                dInnerGrade = -GetSlopeByScale(.RInnerGrade)
                                dInnerHeight = .RInnerHeight
                                dBottomWidth = .RBottomWidth
                                dOuterGrade = GetSlopeByScale(.ROuterGrade)
                                dInnerPointHeight = .RInnerPointHeight
                                objOtherSide = TLeftRightType.LEFT
                        End Select
                    End With

                    Dim bIsDrain As Boolean = True
                    Dim arrDrainPoints(4) As CDesPoint
                    For i As Integer = 0 To UBound(arrDrainPoints)
                        arrDrainPoints(i) = New CDesPoint
                    Next

                    ' Point 2 is placed at the slope-foot-to-drain offset and the configured inner
                    ' point height.
                    arrDrainPoints(2).WidthToZero = dSlopeFootToDrainWidth
                    arrDrainPoints(2).AbHeight = dInnerPointHeight
                    ' Point 1 is derived from point 2 through dInnerGrade, at a height raised by
                    ' the inner depth.
                    arrDrainPoints(1) = CalcDesPointByY(arrDrainPoints(2), dInnerGrade, arrDrainPoints(2).AbHeight + dInnerHeight)

                    ' The drain elevation is used only when drain parameters exist for this side
                    ' and the inner point height is not NaN. Double.Equals treats NaN as equal to
                    ' NaN, which is why this test works where = would not.
                    If HaveDrainPara(pLR) And Not dInnerPointHeight.Equals(Double.NaN) Then
                        ' With an empty slope point list nothing is computed, pInterPoint stays
                        ' Nothing and pIsInterSect ends False.
                        If arrAllSideSlopePoints.Length > 0 Then
                            Dim dDrainTopHeight As Double = dInnerPointHeight + dInnerHeight
                            ' The slope foot sits above the drain top by the rise across the
                            ' foot-to-drain width. Example: inner point height 95, inner depth
                            ' 0.6, width 2 and grade 0.02 give 95.6 + 0.04 = 95.64.
                            Dim dSlopeFootHeight As Double = dDrainTopHeight + Abs(dSlopeFootToDrainGrade * dSlopeFootToDrainWidth)
                            ' NaN marks that no designed segment spans the foot height; Equals is
                            ' used below to test it.
                            Dim dSlopeFootWidth As Double = Double.NaN
                            Dim j As Integer = 0

                            For j = 0 To UBound(arrAllSideSlopePoints) - 1
                                Dim pPoint1 As CDesPoint = arrAllSideSlopePoints(j)
                                Dim pPoint2 As CDesPoint = arrAllSideSlopePoints(j + 1)
                                ' And binds tighter than Or, so this is true when the foot height
                                ' lies strictly between the two endpoint heights, in either order;
                                ' a foot exactly at a vertex matches no segment.
                                If pPoint1.AbHeight > dSlopeFootHeight And dSlopeFootHeight > pPoint2.AbHeight Or _
                                   pPoint2.AbHeight > dSlopeFootHeight And dSlopeFootHeight > pPoint1.AbHeight Then
                                    ' Linear interpolation: from (5, 104) to (9, 100) with foot
                                    ' height 101, the ratio is (101-104)/(100-104) = 0.75 and the
                                    ' width is 5 + 0.75*4 = 8. iIndex records the segment start so
                                    ' that later trimming keeps points up to it.
                                    Dim dRatio As Double = (dSlopeFootHeight - pPoint1.AbHeight) / (pPoint2.AbHeight - pPoint1.AbHeight)
                                    dSlopeFootWidth = dRatio * (pPoint2.WidthToZero - pPoint1.WidthToZero) + pPoint1.WidthToZero
                                    iIndex = j
                                    Exit For
                                End If
                            Next

                            ' If no segment spans the foot, the last designed point is extended at
                            ' dFillLastGrade. Example: last point (10, 100), foot height 98 and
                            ' grade -0.5 give a width of 10 + (-2)/(-0.5) = 14.
                            If dSlopeFootWidth.Equals(Double.NaN) Then
                                Dim pLastPoint As CDesPoint = arrAllSideSlopePoints(UBound(arrAllSideSlopePoints))
                                dSlopeFootWidth = pLastPoint.WidthToZero + (dSlopeFootHeight - pLastPoint.AbHeight) / dFillLastGrade
                                iIndex = UBound(arrAllSideSlopePoints)
                            End If

                            ' This reads as (left and foot width greater than point 0's) or (right
                            ' and foot width smaller than point 0's) or (foot above point 0). Each
                            ' case puts the drain-derived foot inside or above the border point,
                            ' so the user is told and the ground intersection is used instead.
                            If pLR = TLeftRightType.LEFT And dSlopeFootWidth > arrAllSideSlopePoints(0).WidthToZero Or _
                               pLR = TLeftRightType.RIGHT And dSlopeFootWidth < arrAllSideSlopePoints(0).WidthToZero Or _
                               dSlopeFootHeight > arrAllSideSlopePoints(0).AbHeight Then
                                pInterPoint = Nothing
                                If pLR = TLeftRightType.LEFT Then
                                    MsgBox("左排水沟高程设置不正确，将转用自动计算！", MsgBoxStyle.Information, "提示")
                                ElseIf pLR = TLeftRightType.RIGHT Then
                                    MsgBox("右排水沟高程设置不正确，将转用自动计算！", MsgBoxStyle.Information, "提示")
                                End If

                                ' The slope points are intersected with the ground line. If no
                                ' designed segment meets it, the last point is extended at
                                ' dFillLastGrade down to the ground, and iIndex becomes the last
                                ' index.
                                pInterPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, arrAllSideSlopePoints, iIndex, -1)
                                If pInterPoint Is Nothing Then
                                    pInterPoint = Me.GetInterPoint(objTraPeg_A.TraLine.TraPoints, arrAllSideSlopePoints(UBound(arrAllSideSlopePoints)), _
                                                                        dFillLastGrade, pLR, TTopAndUnder.Under)
                                    iIndex = UBound(arrAllSideSlopePoints)
                                End If
                            Else
                                ' A valid foot becomes the end point directly, without consulting
                                ' the ground line.
                                pInterPoint = New CSurveyPoint
                                pInterPoint.AbHeight = dSlopeFootHeight
                                pInterPoint.WidthToZero = dSlopeFootWidth
                            End If
                        End If
                    Else
                        ' Without usable drain data, the end point is where the slope meets the
                        ' ground line, with the same last-grade fallback.
                        pInterPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, arrAllSideSlopePoints, iIndex, -1)
                        If pInterPoint Is Nothing Then
                            pInterPoint = Me.GetInterPoint(objTraPeg_A.TraLine.TraPoints, arrAllSideSlopePoints(UBound(arrAllSideSlopePoints)), _
                                                                dFillLastGrade, pLR, TTopAndUnder.Under)
                            iIndex = UBound(arrAllSideSlopePoints)
                        End If
                    End If

                    ' This is the only place the flag can become False; the slope points are then
                    ' returned without trimming.
                    If pInterPoint Is Nothing Then
                        pIsInterSect = False
                    End If

                    If pInterPoint IsNot Nothing Then
                        'fix:20120615 修复地面线落在护墙最后一点上的界面
                        ReDim Preserve arrAllSideSlopePoints(iIndex + 1)
                        ' After the resize dropped everything past iIndex, that slot takes the end
                        ' point; when iIndex is the last index, the array instead grows by one.
                        arrAllSideSlopePoints(iIndex + 1) = New CDesPoint
                        arrAllSideSlopePoints(iIndex + 1).WidthToZero = pInterPoint.WidthToZero
                        arrAllSideSlopePoints(iIndex + 1).AbHeight = pInterPoint.AbHeight
                    End If
                End If

                ' The slope points are returned with the end point (wall top, drain foot or
                ' ground) replacing any designed points beyond it.
                Return arrAllSideSlopePoints

            Catch
            End Try

        End Function

#End Region

#Region "护墙计算"

#Region "内部函数"

#Region "获取设计参数对象"

        ''' <summary>
        ''' Returns the requested parameter object from the peg's rail or road design parameters,
        ''' and callers cast it to the type they expect. An unmatched kind, DES_STRUCTURELAYER on a
        ''' rail project or another contract type gives Nothing.
        ''' </summary>
        Private Function GetDesParaObj(ByVal pDesType As TDesParaType) As Object
            Try
                Dim objDesPara As Object = Nothing
                Select Case Me.objTraPeg_A.ContractType
                    Case TProjectType.RAILROAD
                        ' If DesPara is not of this type, the CType cast throws and the Catch
                        ' makes the function return Nothing.
                        With CType(Me.objTraPeg_A.DesPara, CRailDesignPara)
                            Select Case pDesType
                                Case TDesParaType.DES_SIDESLOPE
                                    objDesPara = .SideSlope
                                Case TDesParaType.DES_SIDECHIMB
                                    objDesPara = .SideChimb
                                Case TDesParaType.DES_KEEPOUTDUSTWALL
                                    objDesPara = .KeepOutDustWall
                                Case TDesParaType.DES_CATCHWATER
                                    objDesPara = .CatchWater
                                Case TDesParaType.DES_DRAIN
                                    objDesPara = .Drain
                            End Select
                        End With
                    Case TProjectType.ROAD
                        With CType(Me.objTraPeg_A.DesPara, CRoadDesignPara)
                            Select Case pDesType
                                Case TDesParaType.DES_SIDESLOPE
                                    objDesPara = .SideSlope
                                Case TDesParaType.DES_SIDECHIMB
                                    objDesPara = .SideChimb
                                Case TDesParaType.DES_KEEPOUTDUSTWALL
                                    objDesPara = .KeepOutDustWall
                                Case TDesParaType.DES_CATCHWATER
                                    objDesPara = .CatchWater
                                Case TDesParaType.DES_DRAIN
                                    objDesPara = .Drain
                                Case TDesParaType.DES_STRUCTURELAYER
                                    objDesPara = .StructureLayer
                            End Select
                        End With
                End Select
                Return objDesPara
            Catch

            End Try
        End Function

#End Region

        '-----------------------------------------------------------------------------------
        ' Procedure : GetKeepOutWallType
        ' Purpose   : 获取护墙的类型
        ' Create    : 2013-01-25
        ' Parameters: pLR    ：当前是获取哪一侧的护墙点位
        Private Function GetKeepOutWallType(ByVal pLR As TLeftRightType, Optional ByVal pKeepOutWall As CKeepOutDustWall = Nothing) As TKeepOutWallStyle
            ' A zero PoiseWeightStageWidth on the requested side selects the plain shape, and any
            ' other value, negative included, selects the staged one. After an exception the
            ' enum's zero value is returned.
            Try
                Dim objKeepOutWall As CKeepOutDustWall

                ' A supplied wall object takes precedence, so callers can evaluate parameters that
                ' are not stored on the current peg.
                If pKeepOutWall Is Nothing Then
                    objKeepOutWall = Me.GetDesParaObj(TDesParaType.DES_KEEPOUTDUSTWALL)

                Else
                    objKeepOutWall = pKeepOutWall
                End If

                If pLR = TLeftRightType.LEFT Then
                    If objKeepOutWall.LPoiseWeightStageWidth = 0 Then
                        Return TKeepOutWallStyle.NONEPOISEWEIGHTSTAGE
                    Else
                        Return TKeepOutWallStyle.HAVEPOISEWEIGHTSTAGE
                    End If

                Else
                    If objKeepOutWall.RPoiseWeightStageWidth = 0 Then
                        Return TKeepOutWallStyle.NONEPOISEWEIGHTSTAGE
                    Else
                        Return TKeepOutWallStyle.HAVEPOISEWEIGHTSTAGE
                    End If
                End If


            Catch

            End Try

        End Function
#End Region

        '-----------------------------------------------------------------------------------
        ' Procedure : GetKeepOutWallPoint
        ' Purpose   : 获取单侧路肩墙所有点位
        ' Parameters: pLR:当前是获取哪一侧的护墙点位 ，pWallPara:护墙参数,pInterPoint：边坡和护墙交点
        Public Function GetKeepOutWallPoint(ByVal pLR As TLeftRightType, ByVal pInterPoint As CDesPoint, _
                                            Optional ByVal pWallPara As CKeepOutDustWall = Nothing) As CDesPoint()
            ' Builds the wall outline as a closed polygon that starts and ends at pInterPoint,
            ' using pWallPara or else the current peg's wall parameters.
            Try
                Dim objKeepOutWall As CKeepOutDustWall
                If pWallPara Is Nothing Then
                    objKeepOutWall = GetDesParaObj(TDesParaType.DES_KEEPOUTDUSTWALL)
                Else
                    objKeepOutWall = pWallPara
                End If

                Dim dCenterHeight As Double
                Dim dCenterGrade As Double
                Dim dCenterWidth As Double
                Dim dChestGrade As Double
                Dim dBackGrade As Double
                Dim dBottomGrade As Double
                Dim dPoiseWeightStageWidth As Double
                Dim dPoiseStageGrade As Double
                Dim dPoiseStageWidth As Double
                Dim dConstant As Double
                Dim dWallBottomH1 As Double
                Dim dWallBottomH2 As Double

                ''*******************句字参考实点1*********************
                If pLR = TLeftRightType.LEFT Then
                    ' Signs differ per side as set here, mirroring the section so the same
                    ' formulas serve both sides. dPoiseStageWidth receives the toe height and
                    ' dConstant the toe width.
                    dCenterHeight = objKeepOutWall.LWallTopHeight
                    dCenterWidth = -objKeepOutWall.LWallTopWidth
                    dBackGrade = -GetSlopeByScale(objKeepOutWall.LWallBackGrade)
                    dPoiseWeightStageWidth = objKeepOutWall.LPoiseWeightStageWidth
                    ' The face below the stage uses a fixed grade of 4, meaning 4 units of height
                    ' per unit of width.
                    dPoiseStageGrade = 4
                    dChestGrade = GetSlopeByScale(objKeepOutWall.LWallChestGrade)
                    dWallBottomH1 = objKeepOutWall.LWallHeightH1
                    dWallBottomH2 = objKeepOutWall.LWallHeightH2
                    dPoiseStageWidth = objKeepOutWall.LWallToeHeight
                    dConstant = objKeepOutWall.LWallToeWidth
                    dBottomGrade = -GetSlopeByPer(objKeepOutWall.LWallBottomGrade)
                Else
                    dCenterHeight = objKeepOutWall.RWallTopHeight
                    dCenterWidth = objKeepOutWall.RWallTopWidth
                    dBackGrade = GetSlopeByScale(objKeepOutWall.RWallBackGrade)
                    dPoiseWeightStageWidth = -objKeepOutWall.RPoiseWeightStageWidth
                    dPoiseStageGrade = -4
                    dChestGrade = -GetSlopeByScale(objKeepOutWall.RWallChestGrade)
                    dWallBottomH1 = objKeepOutWall.RWallHeightH1
                    dWallBottomH2 = objKeepOutWall.RWallHeightH2
                    dPoiseStageWidth = objKeepOutWall.RWallToeHeight
                    dConstant = -objKeepOutWall.RWallToeWidth
                    dBottomGrade = GetSlopeByPer(objKeepOutWall.RWallBottomGrade)
                End If

                Dim objKeepOutWallStyle As TKeepOutWallStyle
                objKeepOutWallStyle = GetKeepOutWallType(pLR, objKeepOutWall)

                Dim arrPoints() As CDesPoint = Nothing

                If objKeepOutWallStyle = TKeepOutWallStyle.HAVEPOISEWEIGHTSTAGE Then


                    ' The outer top corner applies the whole top width from pInterPoint, whereas
                    ' the plain shape centres it.
                    Dim dWallTopPoint As CDesPoint
                    dWallTopPoint = New CDesPoint
                    dWallTopPoint.WidthToZero = pInterPoint.WidthToZero + dCenterWidth
                    dWallTopPoint.AbHeight = pInterPoint.AbHeight

                    ' The staged wall has six points without a toe and eight with one; a closing
                    ' copy of point 0 is appended after both shapes.
                    If Not Me.HaveWallToe(dConstant, dPoiseStageWidth) Then
                        ReDim arrPoints(5)
                    Else
                        ReDim arrPoints(7)
                    End If


                    For i As Integer = 0 To UBound(arrPoints)
                        arrPoints(i) = New CDesPoint
                    Next

                    arrPoints(0).WidthToZero = pInterPoint.WidthToZero
                    arrPoints(0).AbHeight = pInterPoint.AbHeight
                    '坡高点
                    arrPoints(1).AbHeight = arrPoints(0).AbHeight - dWallBottomH1
                    If dBackGrade.Equals(Double.NaN) Then
                        arrPoints(1).WidthToZero = arrPoints(0).WidthToZero
                    Else
                        Dim dVValue As Double

                        ' Point 1 follows the back face: the line through point 0 with slope
                        ' dBackGrade is solved at a height H1 lower, so the width moves by
                        ' -H1/dBackGrade. A NaN grade keeps the width, giving a vertical back.
                        dVValue = arrPoints(0).AbHeight - dBackGrade * arrPoints(0).WidthToZero
                        arrPoints(1).WidthToZero = (arrPoints(1).AbHeight - dVValue) / dBackGrade
                    End If
                    '内平台点
                    arrPoints(2).AbHeight = arrPoints(1).AbHeight
                    ' Point 2, the stage's far end, is level with point 1 and offset by the stage
                    ' width.
                    arrPoints(2).WidthToZero = arrPoints(1).WidthToZero + dPoiseWeightStageWidth

                    '**************************
                    Dim dVValue1 As Double

                    arrPoints(3).AbHeight = arrPoints(2).AbHeight - dWallBottomH2
                    dVValue1 = arrPoints(2).AbHeight - dPoiseStageGrade * arrPoints(2).WidthToZero
                    ' This is the lower back face at grade 4, signed per side. Example on the
                    ' right: point 2 at (5, 100), H2 = 4 and grade -4 give an intercept of 120 and
                    ' a width of (96-120)/-4 = 6, one unit further out.
                    arrPoints(3).WidthToZero = (arrPoints(3).AbHeight - dVValue1) / dPoiseStageGrade
                    Dim dWidth As Double
                    ' dWidth is where the chest face, running down from the outer top corner,
                    ' reaches point 3's height; a NaN chest grade means a vertical chest.
                    If dChestGrade.Equals(Double.NaN) Then
                        dWidth = dWallTopPoint.WidthToZero
                    Else
                        dVValue1 = dWallTopPoint.AbHeight - dChestGrade * dWallTopPoint.WidthToZero
                        dWidth = (arrPoints(3).AbHeight - dVValue1) / dChestGrade
                    End If

                    If Not Me.HaveWallToe(dConstant, dPoiseStageWidth) Then

                        '**************************
                        '坡脚点
                        '**************************
                        If pLR = TLeftRightType.LEFT Then    '左路肩
                            ' The base width is the horizontal gap between point 3 and the chest,
                            ' signed per side. Point 4 lies on the bottom-grade line through point
                            ' 3 at that offset.
                            dCenterWidth = -Abs(arrPoints(3).WidthToZero - dWidth)
                        Else
                            dCenterWidth = Abs(arrPoints(3).WidthToZero - dWidth)

                        End If
                        dVValue1 = arrPoints(3).AbHeight - dBottomGrade * arrPoints(3).WidthToZero
                        arrPoints(4).WidthToZero = arrPoints(3).WidthToZero + dCenterWidth
                        arrPoints(4).AbHeight = dBottomGrade * arrPoints(4).WidthToZero + dVValue1

                        '==================================================
                        '墙趾点
                        '右路肩
                        '下平台点
                        arrPoints(5).WidthToZero = dWallTopPoint.WidthToZero
                        ' The last point is the outer top corner, so the outline closes up the
                        ' chest face.
                        arrPoints(5).AbHeight = dWallTopPoint.AbHeight
                    Else

                        '**************************
                        '坡脚点
                        '**************************
                        If pLR = TLeftRightType.LEFT Then    '左路肩
                            ' With a toe, the base is widened by the toe width. Points 5 and 6
                            ' then rise by the toe height and step back by the toe width before
                            ' returning to the top corner.
                            dCenterWidth = -(Abs(arrPoints(3).WidthToZero - dWidth) + Abs(dConstant))
                        Else
                            dCenterWidth = Abs(arrPoints(3).WidthToZero - dWidth) + Abs(dConstant)
                        End If

                        dWidth = arrPoints(3).WidthToZero + dCenterWidth

                        dVValue1 = arrPoints(3).AbHeight - dBottomGrade * arrPoints(3).WidthToZero
                        dCenterHeight = dBottomGrade * dWidth + dVValue1
                        arrPoints(4).WidthToZero = dWidth
                        arrPoints(4).AbHeight = dCenterHeight

                        arrPoints(5).WidthToZero = arrPoints(4).WidthToZero
                        arrPoints(5).AbHeight = arrPoints(4).AbHeight + dPoiseStageWidth

                        arrPoints(6).WidthToZero = arrPoints(5).WidthToZero + dConstant
                        arrPoints(6).AbHeight = arrPoints(5).AbHeight

                        arrPoints(7).WidthToZero = dWallTopPoint.WidthToZero
                        arrPoints(7).AbHeight = dWallTopPoint.AbHeight
                    End If


                ElseIf objKeepOutWallStyle = TKeepOutWallStyle.NONEPOISEWEIGHTSTAGE Then

                    Dim dWallTopPoint As CDesPoint
                    dWallTopPoint = New CDesPoint
                    ' Without a stage, the top width is centred on pInterPoint. Example on the
                    ' left: top width 1 with pInterPoint at -10 puts this corner at -10.5 and
                    ' point 1 at -9.5.
                    dWallTopPoint.WidthToZero = pInterPoint.WidthToZero + dCenterWidth / 2
                    dWallTopPoint.AbHeight = pInterPoint.AbHeight

                    ' The plain wall has five points without a toe and seven with one, before the
                    ' closing point.
                    If HaveWallToe(dConstant, dPoiseStageWidth) = False Then
                        ReDim arrPoints(4)
                    Else
                        ReDim arrPoints(6)
                    End If


                    For i As Integer = 0 To UBound(arrPoints)
                        arrPoints(i) = New CDesPoint
                    Next

                    arrPoints(0).WidthToZero = pInterPoint.WidthToZero
                    arrPoints(0).AbHeight = pInterPoint.AbHeight

                    If pLR = TLeftRightType.LEFT Then
                        arrPoints(1).WidthToZero = arrPoints(0).WidthToZero + Abs(dCenterWidth / 2)
                    Else
                        arrPoints(1).WidthToZero = arrPoints(0).WidthToZero - Abs(dCenterWidth / 2)
                    End If
                    arrPoints(1).AbHeight = arrPoints(0).AbHeight

                    arrPoints(2).AbHeight = arrPoints(1).AbHeight - dWallBottomH1
                    If dBackGrade.Equals(Double.NaN) Then
                        arrPoints(2).WidthToZero = arrPoints(1).WidthToZero
                    Else
                        Dim dVValue As Double

                        dVValue = arrPoints(1).AbHeight - dBackGrade * arrPoints(1).WidthToZero
                        ' The back face runs down from point 1 by H1, solved the same way as in
                        ' the staged shape.
                        arrPoints(2).WidthToZero = (arrPoints(2).AbHeight - dVValue) / dBackGrade
                    End If

                    Dim dWidth As Double
                    If dChestGrade.Equals(Double.NaN) Then
                        dWidth = dWallTopPoint.WidthToZero
                    Else
                        Dim dVValue1 As Double

                        dVValue1 = dWallTopPoint.AbHeight - dChestGrade * dWallTopPoint.WidthToZero
                        ' The chest reaches point 2's height at dWidth, and the base spans from
                        ' point 2 to that width.
                        dWidth = (arrPoints(2).AbHeight - dVValue1) / dChestGrade
                    End If

                    If HaveWallToe(dConstant, dPoiseStageWidth) = False Then

                        '**************************
                        '坡脚点
                        '**************************
                        If pLR = TLeftRightType.LEFT Then    '左路肩
                            dCenterWidth = -Abs(arrPoints(2).WidthToZero - dWidth)
                        Else
                            dCenterWidth = Abs(arrPoints(2).WidthToZero - dWidth)

                        End If
                        Dim dVValue1 As Double
                        dVValue1 = arrPoints(2).AbHeight - dBottomGrade * arrPoints(2).WidthToZero
                        arrPoints(3).WidthToZero = arrPoints(2).WidthToZero + dCenterWidth
                        ' Point 3, the base's far end, lies on the bottom-grade line through point
                        ' 2.
                        arrPoints(3).AbHeight = dBottomGrade * arrPoints(3).WidthToZero + dVValue1

                        '==================================================
                        '墙趾点
                        '右路肩
                        '下平台点
                        arrPoints(4).WidthToZero = dWallTopPoint.WidthToZero
                        arrPoints(4).AbHeight = dWallTopPoint.AbHeight
                    Else
                        Dim dVValue1 As Double

                        '**************************
                        '坡脚点
                        '**************************
                        If pLR = TLeftRightType.LEFT Then    '左路肩
                            dCenterWidth = -(Abs(arrPoints(2).WidthToZero - dWidth) + Abs(dConstant))
                        Else
                            dCenterWidth = Abs(arrPoints(2).WidthToZero - dWidth) + Abs(dConstant)
                        End If


                        dVValue1 = arrPoints(2).AbHeight - dBottomGrade * arrPoints(2).WidthToZero
                        ' The base is widened by the toe width, then points 4 and 5 trace the toe
                        ' up by its height and back by its width.
                        arrPoints(3).WidthToZero = arrPoints(2).WidthToZero + dCenterWidth
                        arrPoints(3).AbHeight = dBottomGrade * arrPoints(3).WidthToZero + dVValue1

                        '==================================================
                        '墙趾点
                        '右路肩
                        '下平台点
                        arrPoints(4).WidthToZero = arrPoints(3).WidthToZero
                        arrPoints(4).AbHeight = arrPoints(3).AbHeight + dPoiseStageWidth

                        arrPoints(5).WidthToZero = arrPoints(4).WidthToZero + dConstant
                        arrPoints(5).AbHeight = arrPoints(4).AbHeight

                        arrPoints(6).WidthToZero = dWallTopPoint.WidthToZero
                        arrPoints(6).AbHeight = dWallTopPoint.AbHeight
                    End If
                End If

                ' Appending a copy of point 0 closes the polygon. If the wall type matched neither
                ' shape, arrPoints is Nothing, UBound throws and the function returns Nothing.
                Dim iLength As Integer = UBound(arrPoints) + 1

                ReDim Preserve arrPoints(iLength)

                arrPoints(iLength) = New CDesPoint
                arrPoints(iLength).WidthToZero = arrPoints(0).WidthToZero
                arrPoints(iLength).AbHeight = arrPoints(0).AbHeight


                Return arrPoints
            Catch

            End Try
        End Function


#End Region

#Region "截水沟"



#End Region


    End Class
End Namespace
