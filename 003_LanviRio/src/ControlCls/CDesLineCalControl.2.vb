' Builds the cross-section outline of one side of the road surface at the peg held in objTraPeg_A,
' as a CDesPoint array ordered from the centre line outward, each point holding a horizontal
' offset (WidthToZero) and an absolute elevation (AbHeight). The road's design parameters choose a
' two-, three- or four-part layout, and whether edges are entered as width plus grade or as direct
' coordinates. The left side is built by negating offsets. Points are appended one at a time and
' most are placed relative to the previous point, so the order of steps fixes the shape. Any
' missing half or any exception yields Nothing.
Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
Partial Public Class CDesLineCalControl

    '***************************************************************************************
    ' Function: 获取路面的坐标集合
    ' Input:    TLeftRightType左右侧枚举 TLeftRightType
    ' Output:   CDesPoint()型数组
    '***************************************************************************************
    Private Function GetRoadSurfacePoints(ByVal pLR As TLeftRightType) As CDesPoint()
        ' Starts as Nothing and grows by one slot per point through ReDim Preserve. Any path that
        ' ends before the final assignment below returns Nothing: an Exit Function, an unmatched
        ' SurfaceType or InputType, or an exception.
        Dim res As CDesPoint() = Nothing
        ' The Catch is empty, so any exception is swallowed and the caller gets Nothing instead of
        ' a partial array. One example is a DesPara that is not a CRoadDesignPara, which makes
        ' CType throw.
        Try
            Dim dheight As Double '零点高程
            ' The width/slope groups feed the slope-stepping arithmetic in width-and-grade mode.
            ' The X/Y groups hold directly entered offset and elevation pairs used in coordinate
            ' mode. Only one group is filled for any one call.
            Dim dBikeSlope As Double '非机动车道横坡
            Dim dBikeWidth As Double '非机动车道宽度
            Dim dBikeX As Double
            Dim dBikeY As Double
            Dim dCompartHeight As Double '分隔带高度
            Dim dCompartWidth As Double '分隔带宽度
            Dim dEngineSlope As Double '机动车道横坡
            Dim dEngineWidth As Double '机动车道宽度
            Dim dEngineX As Double
            Dim dEngineY As Double
            Dim dMidHeight As Double '设计高与路基高之差
            Dim dMidWidth As Double '中间带宽度
            Dim dRigShSlope As Double '硬路肩横坡
            Dim dRigShWidth As Double '硬路肩宽度
            Dim dRigShX As Double
            Dim dRigShY As Double
            Dim dSoftShSlope As Double '土路肩横坡
            Dim dSoftShWidth As Double '土路肩宽度
            Dim dSoftShX As Double
            Dim dSoftShY As Double
            Dim dSurSlope As Double '路面横坡
            Dim dSurWidth As Double '路面宽度
            Dim dSurX As Double
            Dim dSurY As Double
            ' Holds the index of the next free slot, which equals the number of points appended so
            ' far. Each append does ReDim Preserve res(ri), fills res(ri), then increments. The
            ' last point of each branch skips the increment because nothing follows it.
            Dim ri As Integer     'index
            ' These three are scratch values for one slope step. dheight is where the slope line
            ' through the previous point meets offset 0, dwidth is the new offset, and dhslope is
            ' the elevation on that line at the new offset.
            Dim dTempSlope As Double
            Dim dwidth As Double  '水平距离
            Dim dhslope As Double '高程

            '1.全幅路面
            Dim road As CRoadSurface = CType(objTraPeg_A.DesPara, CRoadDesignPara).RoadSurface
            ' A SurfaceType other than the three handled leaves res as Nothing.
            Select Case CType(objTraPeg_A.DesPara, CRoadDesignPara).SurfaceType
                '1.1 两幅结构
                Case TSurfaceType.TWO_SURFACE
                    Dim road2 As CRoadTwoSurface = road.TwoSurface
                    '1.1.1 根据输入参数类型
                    Select Case road2.InputType
                        ' Width-and-grade mode: each edge point is found by stepping a given width
                        ' from the previous point along a slope derived from the entered grade.
                        Case TInputType.WIDTHANDGRADE '按宽度和坡比组合
                            ' MidHeight is read before the side check because both halves share
                            ' it.
                            dMidHeight = road2.MidHeight '设计高与路基高之差
                            '若无左半幅或右半幅则退出
                            If pLR = TLeftRightType.LEFT Then
                                ' The left list is built only when the two-part road has a full or
                                ' left half. Otherwise Exit Function returns Nothing, since the
                                ' return value is never assigned.
                                If road2.HalfSurface = THalfNum.FULL_SURFACE Or road2.HalfSurface = THalfNum.LEFT_SURFACE Then
                                    ' Left widths are negated so that left points get negative
                                    ' WidthToZero, and adding a width always moves outward from
                                    ' the centre.
                                    dMidWidth = -road2.MidWidth '中间带宽度
                                    dSurWidth = -road2.LSurfaceWidth
                                    ' The entered grade is passed as is on the left and negated on
                                    ' the right. Paired with the negated left widths, this makes
                                    ' slope times width come out the same on both sides whenever
                                    ' GetSlopeByPer scales linearly with its first argument.
                                    dSurSlope = GetSlopeByPer(road2.LSurfaceGrade, 0)
                                    dRigShWidth = -road2.LRigShWidth
                                    dRigShSlope = GetSlopeByPer(road2.LRigShGrade, 0)
                                    dSoftShWidth = -road2.LSoftShWidth
                                    dSoftShSlope = GetSlopeByPer(road2.LSoftShGrade, 0)
                                Else
                                    Exit Function
                                End If
                            Else
                                If road2.HalfSurface = THalfNum.FULL_SURFACE Or road2.HalfSurface = THalfNum.RIGHT_SURFACE Then
                                    dMidWidth = road2.MidWidth
                                    dSurWidth = road2.RSurfaceWidth
                                    dSurSlope = GetSlopeByPer(-road2.RSurfaceGrade, 0)
                                    dRigShWidth = road2.RRigShWidth
                                    dRigShSlope = GetSlopeByPer(-road2.RRigShGrade, 0)
                                    dSoftShWidth = road2.RSoftShWidth
                                    dSoftShSlope = GetSlopeByPer(-road2.RSoftShGrade, 0)
                                Else
                                    Exit Function
                                End If
                            End If
                            ' The point list restarts at index 0 for the chosen side.
                            ri = 0
                            '坐标赋值
                            If Not IfEqualsNaN(dMidHeight) And Not IfEqualsZero(dMidHeight) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = 0
                                res(ri).AbHeight = objTraPeg_A.DesHeight + dMidHeight
                                ri = ri + 1
                            Else
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = 0
                                res(ri).AbHeight = objTraPeg_A.DesHeight
                                ri = ri + 1
                            End If
                            '中间带边点
                            If Not IfEqualsNaN(dMidWidth) And Not IfEqualsZero(dMidWidth) Then
                                ' The middle strip edge lies at half the middle width at the
                                ' centre point's height. For example, MidWidth 3 on the right
                                ' gives offset 1.5, and on the left gives -1.5. With zero or NaN
                                ' width no edge point is added.
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dMidWidth / 2
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                            End If
                            '中间带转折点
                            If (Not IfEqualsNaN(dMidHeight) And Not IfEqualsZero(dMidHeight)) AndAlso (Not IfEqualsNaN(dMidWidth) And Not IfEqualsZero(dMidWidth)) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight - road2.MidHeight
                                ri = ri + 1
                            End If
                            '路面边点
                            dheight = res(ri - 1).AbHeight - dSurSlope * res(ri - 1).WidthToZero '零点高程
                            dwidth = res(ri - 1).WidthToZero + dSurWidth                        '水平距离
                            dhslope = dSurSlope * dwidth + dheight
                            ' The surface edge is always appended, even for a zero or NaN width.
                            ' The shoulder points below are conditional.
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            res(ri).WidthToZero = dwidth
                            res(ri).AbHeight = dhslope
                            ri = ri + 1

                            '硬路肩边点
                            If Not IfEqualsNaN(dRigShWidth) And Not IfEqualsZero(dRigShWidth) Then
                                dheight = res(ri - 1).AbHeight - dRigShSlope * res(ri - 1).WidthToZero '零点高程
                                dwidth = res(ri - 1).WidthToZero + dRigShWidth                        '水平距离
                                dhslope = dRigShSlope * dwidth + dheight
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dwidth
                                res(ri).AbHeight = dhslope
                                ri = ri + 1
                            End If

                            '土路肩边点
                            If Not IfEqualsNaN(dSoftShWidth) And Not IfEqualsZero(dSoftShWidth) Then
                                dheight = res(ri - 1).AbHeight - dSoftShSlope * res(ri - 1).WidthToZero '零点高程
                                dwidth = res(ri - 1).WidthToZero + dSoftShWidth                        '水平距离
                                dhslope = dSoftShSlope * dwidth + dheight
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dwidth
                                res(ri).AbHeight = dhslope
                            End If
                        ' Coordinate mode for the two-part layout: edge points come straight from
                        ' entered X/Y values instead of being stepped along slopes.
                        Case TInputType.XANDY '按坐标输入
                            dMidHeight = road2.MidHeight '设计高与路基高之差
                            '若无左半幅或右半幅则退出
                            If pLR = TLeftRightType.LEFT Then
                                If road2.HalfSurface = THalfNum.FULL_SURFACE Or road2.HalfSurface = THalfNum.LEFT_SURFACE Then
                                    ' Only X is negated on the left. Y goes into AbHeight
                                    ' unchanged, so it is taken as an absolute elevation and not
                                    ' as an offset from DesHeight.
                                    dSurX = -road2.LSurfaceX
                                    dSurY = road2.LSurfaceY
                                    dRigShX = -road2.LRigShX
                                    dRigShY = road2.LRigShY
                                    dSoftShX = -road2.LSoftShX
                                    dSoftShY = road2.LSoftShY
                                    dMidWidth = -road2.MidWidth
                                Else
                                    Exit Function
                                End If
                            Else
                                If road2.HalfSurface = THalfNum.FULL_SURFACE Or road2.HalfSurface = THalfNum.RIGHT_SURFACE Then
                                    dSurX = road2.RSurfaceX
                                    dSurY = road2.RSurfaceY
                                    dRigShX = road2.RRigShX
                                    dRigShY = road2.RRigShY
                                    dSoftShX = road2.RSoftShX
                                    dSoftShY = road2.RSoftShY
                                    dMidWidth = road2.MidWidth
                                Else
                                    Exit Function
                                End If
                            End If
                            ri = 0
                            ' The centre point, middle strip edge and turning point follow the
                            ' same rules as in width-and-grade mode.
                            If Not IfEqualsNaN(dMidHeight) And Not IfEqualsZero(dMidHeight) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = 0
                                res(ri).AbHeight = objTraPeg_A.DesHeight + dMidHeight
                                ri = ri + 1
                            Else
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = 0
                                res(ri).AbHeight = objTraPeg_A.DesHeight
                                ri = ri + 1
                            End If
                            '中间带边点
                            If Not IfEqualsNaN(dMidWidth) And Not IfEqualsZero(dMidWidth) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dMidWidth / 2
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                            End If
                            '中间带转折点
                            If (Not IfEqualsNaN(dMidHeight) And Not IfEqualsZero(dMidHeight)) AndAlso (Not IfEqualsNaN(dMidWidth) And Not IfEqualsZero(dMidWidth)) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight - road2.MidHeight
                                ri = ri + 1
                            End If

                            '路面边点
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            res(ri).WidthToZero = dSurX
                            res(ri).AbHeight = dSurY
                            ri = ri + 1
                            '硬路肩边点
                            If Not IfEqualsNaN(dRigShX) And Not IfEqualsZero(dRigShX) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dRigShX
                                res(ri).AbHeight = dRigShY
                                ri = ri + 1
                            End If
                            '土路肩边点
                            If Not IfEqualsNaN(dSoftShX) And Not IfEqualsZero(dSoftShX) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dSoftShX
                                res(ri).AbHeight = dSoftShY
                            End If
                    End Select
                    road2 = Nothing
                ' The three-part layout reads no HalfSurface, so both sides are always built. It
                ' has no middle strip, and its outline runs from the motor lane, over the
                ' separator, to the bicycle lane.
                Case TSurfaceType.THREE_SURFACE
                    '1.2 三幅结构
                    Dim road3 As CRoadThreeSurface = road.ThreeSurface
                    '1.2.1 根据输入参数类型
                    Select Case road3.InputType
                        Case TInputType.WIDTHANDGRADE '按宽度和坡比组合
                            If pLR = TLeftRightType.LEFT Then
                                ' Widths are negated on the left, but CompartHeight is not, so the
                                ' separator rises upward on either side.
                                dEngineWidth = -road3.LEngineSurWidth
                                dEngineSlope = GetSlopeByPer(road3.LEngineSurGrade, 0)
                                dCompartWidth = -road3.LCompartWidth
                                dCompartHeight = road3.LCompartHeight
                                dBikeWidth = -road3.LBikeSurWidth
                                dBikeSlope = GetSlopeByPer(road3.LBikeSurGrade, 0)
                            Else
                                dEngineWidth = road3.REngineSurWidth
                                dEngineSlope = GetSlopeByPer(-road3.REngineSurGrade, 0)
                                dCompartWidth = road3.RCompartWidth
                                dCompartHeight = road3.RCompartHeight
                                dBikeWidth = road3.RBikeSurWidth
                                dBikeSlope = GetSlopeByPer(-road3.RBikeSurGrade, 0)
                            End If
                            ' The centre point is always at DesHeight here, with no middle-height
                            ' adjustment.
                            ri = 0
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            res(ri).WidthToZero = 0
                            res(ri).AbHeight = objTraPeg_A.DesHeight
                            ri = ri + 1
                            ' Since the centre has offset 0, the motor lane edge height reduces to
                            ' DesHeight + slope × width. For example, slope -0.02 and width 7.5
                            ' give DesHeight - 0.15.
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            dTempSlope = dEngineSlope
                            dheight = res(ri - 1).AbHeight - dTempSlope * res(ri - 1).WidthToZero '零点高程
                            dwidth = res(ri - 1).WidthToZero + dEngineWidth                      '水平距离
                            dhslope = dTempSlope * dwidth + dheight
                            res(ri).WidthToZero = dwidth
                            res(ri).AbHeight = dhslope
                            ri = ri + 1
                            ' A nonzero separator height makes a raised block of three points: up
                            ' by the height, across by the separator width, then back down.
                            ' Example on the right: edge (7.5, 99.85), height 0.2, width 2 gives
                            ' (7.5, 100.05), (9.5, 100.05), (9.5, 99.85).
                            If Not IfEqualsNaN(dCompartHeight) And Not IfEqualsZero(dCompartHeight) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight + dCompartHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero + dCompartWidth
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight - dCompartHeight
                                ri = ri + 1
                            Else
                                ' Without a height, the separator is a single flat step outward at
                                ' the motor lane edge's elevation.
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero + dCompartWidth
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                            End If
                            ' The bicycle lane edge steps along its own slope from the separator's
                            ' last point. This point is the last one, so the list holds 4 points,
                            ' or 6 with a raised separator.
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            dTempSlope = dBikeSlope
                            dheight = res(ri - 1).AbHeight - dTempSlope * res(ri - 1).WidthToZero '零点高程
                            dwidth = res(ri - 1).WidthToZero + dBikeWidth                        '水平距离
                            dhslope = dTempSlope * dwidth + dheight
                            res(ri).WidthToZero = dwidth
                            res(ri).AbHeight = dhslope
                        ' Coordinate mode for three parts: the motor and bicycle lane edges are
                        ' entered points, and the separator is still built relative to the motor
                        ' lane point.
                        Case TInputType.XANDY '三幅结构按坐标输入
                            If pLR = TLeftRightType.LEFT Then
                                dEngineX = -road3.LEngineSurX
                                dEngineY = road3.LEngineSurY
                                dCompartWidth = -road3.LCompartWidth
                                dCompartHeight = road3.LCompartHeight
                                dBikeX = -road3.LBikeSurX
                                dBikeY = road3.LBikeSurY
                            Else
                                dEngineX = road3.REngineSurX
                                dEngineY = road3.REngineSurY
                                dCompartWidth = road3.RCompartWidth
                                dCompartHeight = road3.RCompartHeight
                                dBikeX = road3.RBikeSurX
                                dBikeY = road3.RBikeSurY
                            End If
                            ri = 0
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            res(ri).WidthToZero = 0
                            res(ri).AbHeight = objTraPeg_A.DesHeight
                            ri = ri + 1

                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            ' The motor lane edge takes the entered X/Y as is. It is not checked
                            ' for zero or NaN.
                            res(ri).WidthToZero = dEngineX
                            res(ri).AbHeight = dEngineY
                            ri = ri + 1
                            ' The separator points are offset from the entered motor lane point,
                            ' so changing that point moves the whole separator with it.
                            If Not IfEqualsNaN(dCompartHeight) And Not IfEqualsZero(dCompartHeight) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight + dCompartHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero + dCompartWidth
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight - dCompartHeight
                                ri = ri + 1
                            Else
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero + dCompartWidth
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                            End If
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            ' The bicycle lane edge is taken as entered, independent of where the
                            ' separator ended.
                            res(ri).WidthToZero = dBikeX
                            res(ri).AbHeight = dBikeY
                    End Select
                    road3 = Nothing
                ' The four-part layout adds a middle strip to the three-part outline. Like the
                ' three-part case, it reads no HalfSurface.
                Case TSurfaceType.FOUR_SURFACE
                    '1.3 四幅结构
                    Dim road4 As CRoadFourSurface = road.FourSurface
                    '1.3.1 根据输入参数类型
                    Select Case road4.InputType
                        Case TInputType.WIDTHANDGRADE '按宽度和坡比组合
                            If pLR = TLeftRightType.LEFT Then
                                dMidWidth = -road4.MidWidth '中间带宽度
                                dMidHeight = road4.MidHeight '设计高与路基高之差
                                dEngineWidth = -road4.LEngineSurWidth
                                dEngineSlope = GetSlopeByPer(road4.LEngineSurGrade, 0)
                                dCompartWidth = -road4.LCompartWidth
                                dCompartHeight = road4.LCompartHeight
                                dBikeWidth = -road4.LBikeSurWidth
                                dBikeSlope = GetSlopeByPer(road4.LBikeSurGrade, 0)
                            Else
                                dMidWidth = road4.MidWidth '中间带宽度
                                dMidHeight = road4.MidHeight '设计高与路基高之差
                                dEngineWidth = road4.REngineSurWidth
                                dEngineSlope = GetSlopeByPer(-road4.REngineSurGrade, 0)
                                dCompartWidth = road4.RCompartWidth
                                dCompartHeight = road4.RCompartHeight
                                dBikeWidth = road4.RBikeSurWidth
                                dBikeSlope = GetSlopeByPer(-road4.RBikeSurGrade, 0)
                            End If
                            ri = 0
                            ' With a middle height, the strip gives three points: raised centre,
                            ' raised edge at half the middle width, and a drop back to DesHeight.
                            ' Without one it gives two points at DesHeight. The edge point is
                            ' added even when MidWidth is zero, which puts a second point at
                            ' offset 0.
                            If Not IfEqualsNaN(dMidHeight) And Not IfEqualsZero(dMidHeight) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = 0
                                res(ri).AbHeight = objTraPeg_A.DesHeight + dMidHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dMidWidth / 2
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight - dMidHeight
                                ri = ri + 1
                            Else
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = 0
                                res(ri).AbHeight = objTraPeg_A.DesHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dMidWidth / 2
                                res(ri).AbHeight = objTraPeg_A.DesHeight
                                ri = ri + 1
                            End If
                            ' The motor lane step starts from the last middle strip point. Because
                            ' that point is at offset MidWidth/2, the intercept term matters here.
                            ' Example: a point at (1.5, 100), slope -0.02, width 7.5 gives (9.0,
                            ' 99.85).
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            dTempSlope = dEngineSlope
                            dheight = res(ri - 1).AbHeight - dTempSlope * res(ri - 1).WidthToZero '零点高程
                            dwidth = res(ri - 1).WidthToZero + dEngineWidth                      '水平距离
                            dhslope = dTempSlope * dwidth + dheight
                            res(ri).WidthToZero = dwidth
                            res(ri).AbHeight = dhslope
                            ri = ri + 1
                            ' The separator follows the same raised-block or flat-step rule as in
                            ' the three-part layout.
                            If Not IfEqualsNaN(dCompartHeight) And Not IfEqualsZero(dCompartHeight) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight + dCompartHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero + dCompartWidth
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight - dCompartHeight
                                ri = ri + 1
                            Else
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero + dCompartWidth
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                            End If
                            ' The bicycle lane edge closes the list at 5 to 8 points, depending on
                            ' the middle height and separator height.
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            dTempSlope = dBikeSlope
                            dheight = res(ri - 1).AbHeight - dTempSlope * res(ri - 1).WidthToZero '零点高程
                            dwidth = res(ri - 1).WidthToZero + dBikeWidth                        '水平距离
                            dhslope = dTempSlope * dwidth + dheight
                            res(ri).WidthToZero = dwidth
                            res(ri).AbHeight = dhslope
                        ' Coordinate mode for four parts: the middle strip and separator are built
                        ' as in width mode, while the motor and bicycle lane edges come from
                        ' entered coordinates.
                        Case TInputType.XANDY '四幅结构按坐标输入
                            If pLR = TLeftRightType.LEFT Then
                                dMidWidth = -road4.MidWidth '中间带宽度
                                dMidHeight = road4.MidHeight '设计高与路基高之差
                                dEngineX = -road4.LEngineSurX
                                dEngineY = road4.LEngineSurY
                                dCompartWidth = -road4.LCompartWidth
                                dCompartHeight = road4.LCompartHeight
                                dBikeX = -road4.LBikeSurX
                                dBikeY = road4.LBikeSurY
                            Else
                                dMidWidth = road4.MidWidth '中间带宽度
                                dMidHeight = road4.MidHeight '设计高与路基高之差
                                dEngineX = road4.REngineSurX
                                dEngineY = road4.REngineSurY
                                dCompartWidth = road4.RCompartWidth
                                dCompartHeight = road4.RCompartHeight
                                dBikeX = road4.RBikeSurX
                                dBikeY = road4.RBikeSurY
                            End If
                            ri = 0
                            ' The middle strip rules here match width-and-grade mode. The edge
                            ' point is always added, at DesHeight when there is no middle height.
                            If Not IfEqualsNaN(dMidHeight) And Not IfEqualsZero(dMidHeight) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = 0
                                res(ri).AbHeight = objTraPeg_A.DesHeight + dMidHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dMidWidth / 2
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight - dMidHeight
                                ri = ri + 1
                            Else
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = 0
                                res(ri).AbHeight = objTraPeg_A.DesHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = dMidWidth / 2
                                res(ri).AbHeight = objTraPeg_A.DesHeight
                                ri = ri + 1
                            End If
                            ' The entered motor lane point replaces the slope step, so its height
                            ' does not depend on the middle strip.
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            res(ri).WidthToZero = dEngineX
                            res(ri).AbHeight = dEngineY
                            ri = ri + 1
                            ' The separator is placed relative to the entered motor lane point.
                            If Not IfEqualsNaN(dCompartHeight) And Not IfEqualsZero(dCompartHeight) Then
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight + dCompartHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero + dCompartWidth
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero
                                res(ri).AbHeight = res(ri - 1).AbHeight - dCompartHeight
                                ri = ri + 1
                            Else
                                ReDim Preserve res(ri)
                                res(ri) = New CDesPoint
                                res(ri).WidthToZero = res(ri - 1).WidthToZero + dCompartWidth
                                res(ri).AbHeight = res(ri - 1).AbHeight
                                ri = ri + 1
                            End If
                            ' The bicycle lane edge is taken directly from the entered coordinates
                            ' and ends the list.
                            ReDim Preserve res(ri)
                            res(ri) = New CDesPoint
                            res(ri).WidthToZero = dBikeX
                            res(ri).AbHeight = dBikeY
                    End Select
                    road4 = Nothing
            End Select
            road = Nothing
            ' This is reached only when no branch exited early and no exception was thrown. An
            ' unmatched InputType still arrives here with res as Nothing.
            GetRoadSurfacePoints = res
        Catch
        End Try
    End Function
End Class
End Namespace
