' Builds the outline of a stepped structure layer for one side of a cross-section, as a list of
' width/height points. It works from the profile points passed in and from the layer, grade and
' width settings in objTraPeg_A.DesPara. The outline starts where a vertical line at the profile's
' last width plus dblS meets the profile. From there it drops by the layer thicknesses and steps
' sideways along grade lines, and it uses GetInterPoint where two sloped or level lines must meet.
' It ends at width zero, at objTraPeg_A.DesHeight less the summed thicknesses. Two-surface roads
' take one branch, and three- and four-surface roads share another. Option Strict Off lets IIf
' results and Clone copies convert implicitly.
Option Compare Text
Option Strict Off
Option Explicit On

Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
Partial Public Class CDesLineCalControl
    ''' <summary>
    ''' Returns Nothing in four cases: pSurPoints is Nothing; GetLayerType reports no layer for side
    ''' pLR; the profile has no segment at the start width; or any other exception is raised. In
    ''' each exception case the empty Catch leaves the result unassigned. pIntI receives the index
    ''' of the profile segment that holds the start width, counted in the order the scan uses, which
    ''' is reversed on the left. pShoulderI receives n1 from the last branch that records it,
    ''' counted before the final right-side reversal. On the right the matching point is therefore
    ''' at the returned length minus one minus pShoulderI.
    ''' </summary>
    Private Function GetLayerPoints(ByVal pSurPoints() As CDesPoint, _
            ByVal pLR As TLeftRightType, ByRef pIntI As Integer, _
            ByRef pShoulderI As Integer) As CDesPoint()
        Dim i As Integer
        Dim dblE As Double
        Dim dblK As Double
        Dim dblX As Double
        Dim M0 As CSurveyPoint
        Dim dblWidthU As Double
        Dim dblH As Double, dblDeltaH As Double
        Dim dblHTr As Double
        Dim strucLayer As CStructureLayer
        Dim layerType As TStrucLayerType
        ' The signs are set below so that, for positive settings, dblS and dblT are positive on
        ' the left and negative on the right, while dblU and dblK2 take the opposite sign. One set
        ' of width comparisons can then serve both sides.
        Dim dblT As Double, dblU As Double, dblS As Double
        Dim dblV As Double, dblK0 As Double
        Dim dblK1 As Double, dblK2 As Double
        ' Both slopes are negated on the right, mirroring the sign change on the widths. Each new
        ' height is found as the previous height plus the width step times the slope.
        Dim dblSlope_Surface As Double, dblSlope_Eng As Double
        ' These are set only for three- and four-surface roads. For two-surface roads they stay 0.
        Dim dblCompartW As Double, dblBikeSurW As Double
        Dim dblTr As Double, dblW As Double
        ' In the two-surface branch pTrPeg is a clone of a profile point, so lowering it leaves
        ' pLayerPoints intact. In the three- and four-surface branch pTrPeg and pRdPeg are plain
        ' references, and only their clones are ever lowered.
        Dim pTrPeg As CSurveyPoint, pRdPeg As CSurveyPoint
        Dim pTrPeg2 As CSurveyPoint
        Dim pRdPeg2 As CSurveyPoint

        Try
            ' A Nothing profile returns Nothing at once, before any layer settings are read.
            If IsNothing(pSurPoints) Then
                GetLayerPoints = Nothing
                Exit Function
            End If

            ' The points are copied into fresh objects so that the reversals below and every later
            ' read work on a private copy, and the caller's array is never reordered. A Nothing
            ' element makes the copy throw, and the Catch turns that into a Nothing result.
            Dim pLayerPoints(UBound(pSurPoints)) As CDesPoint

            For i = 0 To UBound(pSurPoints)
                pLayerPoints(i) = New CDesPoint
                pLayerPoints(i).WidthToZero = pSurPoints(i).WidthToZero
                pLayerPoints(i).AbHeight = pSurPoints(i).AbHeight
            Next i

            strucLayer = objTraPeg_A.DesPara.StructureLayer
            ' On the left, a right-only layer or no layer gives Nothing. On the right, a left-only
            ' layer or no layer does the same. Every other layer type goes on to build points.
            layerType = GetLayerType()
            If pLR = TLeftRightType.LEFT Then
                If layerType = TStrucLayerType.RIGHT_LAYER Or layerType = TStrucLayerType.NONE_LAYER Then
                    GetLayerPoints = Nothing
                    Exit Function
                End If
                ' Left side: the first slot width and the second slot width are negated here. This
                ' is what makes dblU and dblK2 negative for positive settings.
                dblS = strucLayer.LSlotToLBaseEdge
                dblT = objTraPeg_A.DesPara.RoadSurface.TwoSurface.LRigShWidth
                dblU = -strucLayer.LFirstSlotWidth
                dblV = strucLayer.LFirstSlotHeight
                dblK1 = strucLayer.LSecondSlotHeight
                ' Double.Equals, unlike the = operator, treats NaN as equal to NaN. An unset
                ' second width or third height therefore becomes 0 here. IIf evaluates both arms
                ' and returns Object, which is converted back to Double.
                dblK2 = -IIf(strucLayer.LSecondSlotWidth.Equals(Double.NaN), 0.0, strucLayer.LSecondSlotWidth)
                dblK0 = IIf(strucLayer.LThirdSlotHeight.Equals(Double.NaN), 0.0, strucLayer.LThirdSlotHeight)
            Else
                If layerType = TStrucLayerType.LEFT_LAYER Or layerType = TStrucLayerType.NONE_LAYER Then
                    GetLayerPoints = Nothing
                    Exit Function
                End If
                ' Right side: dblS and dblT are negated instead, so every width runs in the
                ' mirrored direction.
                dblS = -strucLayer.RSlotToRBaseEdge
                dblT = -objTraPeg_A.DesPara.RoadSurface.TwoSurface.RRigShWidth
                dblU = strucLayer.RFirstSlotWidth
                dblV = strucLayer.RFirstSlotHeight
                dblK1 = strucLayer.RSecondSlotHeight
                dblK2 = IIf(strucLayer.RSecondSlotWidth.Equals(Double.NaN), 0.0, strucLayer.RSecondSlotWidth)
                dblK0 = IIf(strucLayer.RThirdSlotHeight.Equals(Double.NaN), 0.0, strucLayer.RThirdSlotHeight)
            End If
            ' When the second step has no height but a third does, the third step is merged into
            ' the second. Its width is added to dblU, its height becomes dblK1, and dblK0 is
            ' cleared. Example on the left: first width 0.5, second width 0.3, second height 0,
            ' third height 0.2. This gives dblU = -0.8, dblK1 = 0.2 and dblK0 = 0.
            If IfEqualsZero(dblK1) And Not IfEqualsZero(dblK0) Then
                dblU = dblU + dblK2
                dblK1 = dblK0
                dblK0 = 0
            End If

            ' A fixed buffer of 257 entries is filled from index 0 with n1 as the write position,
            ' then trimmed by ReDim Preserve at the end of each branch.
            Dim LayerPoints(256) As CDesPoint
            With objTraPeg_A.DesPara
                ' Two-surface roads take the surface grade and the shoulder grade. Three- and
                ' four-surface roads take the engine and bike grades plus the divider and bike
                ' widths. Any other surface type leaves all of these at 0.
                Select Case .SurfaceType
                    Case TSurfaceType.TWO_SURFACE
                        If pLR = TLeftRightType.LEFT Then
                            dblSlope_Surface = GetSlopeByPer(.RoadSurface.TwoSurface.LSurfaceGrade, 0)
                            dblSlope_Eng = GetSlopeByPer(.RoadSurface.TwoSurface.LRigShGrade, 0)
                        Else
                            dblSlope_Surface = -GetSlopeByPer(.RoadSurface.TwoSurface.RSurfaceGrade, 0)
                            dblSlope_Eng = -GetSlopeByPer(.RoadSurface.TwoSurface.RRigShGrade, 0)
                        End If
                    Case TSurfaceType.THREE_SURFACE
                        If pLR = TLeftRightType.LEFT Then
                            dblSlope_Surface = GetSlopeByPer(.RoadSurface.ThreeSurface.LEngineSurGrade, 0)
                            dblSlope_Eng = GetSlopeByPer(.RoadSurface.ThreeSurface.LBikeSurGrade, 0)
                            dblCompartW = .RoadSurface.ThreeSurface.LCompartWidth
                            dblBikeSurW = .RoadSurface.ThreeSurface.LBikeSurWidth
                        Else
                            dblSlope_Surface = -GetSlopeByPer(.RoadSurface.ThreeSurface.REngineSurGrade, 0)
                            dblSlope_Eng = -GetSlopeByPer(.RoadSurface.ThreeSurface.RBikeSurGrade, 0)
                            dblCompartW = -.RoadSurface.ThreeSurface.RCompartWidth
                            dblBikeSurW = -.RoadSurface.ThreeSurface.RBikeSurWidth
                        End If
                    Case TSurfaceType.FOUR_SURFACE
                        If pLR = TLeftRightType.LEFT Then
                            dblSlope_Surface = GetSlopeByPer(.RoadSurface.FourSurface.LEngineSurGrade, 0)
                            dblSlope_Eng = GetSlopeByPer(.RoadSurface.FourSurface.LBikeSurGrade, 0)
                            dblCompartW = .RoadSurface.FourSurface.LCompartWidth
                            dblBikeSurW = .RoadSurface.FourSurface.LBikeSurWidth
                        Else
                            dblSlope_Surface = -GetSlopeByPer(.RoadSurface.FourSurface.REngineSurGrade, 0)
                            dblSlope_Eng = -GetSlopeByPer(.RoadSurface.FourSurface.RBikeSurGrade, 0)
                            dblCompartW = -.RoadSurface.FourSurface.RCompartWidth
                            dblBikeSurW = -.RoadSurface.FourSurface.RBikeSurWidth
                        End If
                End Select
            End With
            ' The start width is the last profile point's width plus dblS, taken before any
            ' reversal. For example, a last width of 6.0 and dblS = 0.4 give dblX = 6.4.
            i = UBound(pLayerPoints)
            dblX = pLayerPoints(i).WidthToZero + dblS
            ' The bracket test below only matches a segment whose widths rise. On the left the
            ' copy is reversed first, so pIntI indexes that reversed order.
            If pLR = TLeftRightType.LEFT Then Array.Reverse(pLayerPoints)
            ' This needs a segment with WidthToZero(i) <= dblX <= WidthToZero(i + 1). If none
            ' matches, the loop leaves i at UBound and the i + 1 read below raises, which ends in
            ' a Nothing result.
            For i = 0 To UBound(pLayerPoints) - 1
                If pLayerPoints(i).WidthToZero <= dblX And pLayerPoints(i + 1).WidthToZero >= dblX Then
                    pIntI = i
                    Exit For
                End If
            Next i

            ' The profile height at dblX is found by straight-line interpolation on the bracketing
            ' segment. Example: points (2, 10) and (4, 11) give dblK = 0.5 and dblE = 9, so dblX =
            ' 3 yields dblH = 10.5.
            dblK = (pLayerPoints(i + 1).AbHeight - pLayerPoints(i).AbHeight) _
                    / (pLayerPoints(i + 1).WidthToZero - pLayerPoints(i).WidthToZero)
            dblE = pLayerPoints(i).AbHeight - dblK * pLayerPoints(i).WidthToZero
            ' The original order is restored here because later code indexes pLayerPoints from its
            ' original start (1 to 3) and end (UBound - 1, UBound - 2).
            If pLR = TLeftRightType.LEFT Then Array.Reverse(pLayerPoints)
            dblH = dblK * dblX + dblE

            ' Point 0 is the start point on the profile line.
            Dim n1 As Integer = 0
            LayerPoints(n1) = New CDesPoint
            LayerPoints(n1).WidthToZero = dblX
            LayerPoints(n1).AbHeight = dblH

            ' Point 1 sits straight below point 0. Multiplying the thickness by Sqrt(s * s + 1),
            ' which is 1 / cos of the slope angle, turns a thickness measured square to a line of
            ' slope s into a vertical drop. For example, dblV = 0.2 on slope 0.02 gives a drop of
            ' about 0.20004.
            n1 = n1 + 1
            LayerPoints(n1) = New CDesPoint
            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero

            With objTraPeg_A.DesPara
                Select Case .SurfaceType
                    Case TSurfaceType.TWO_SURFACE
                        ' On two-surface roads the shoulder grade is used only when there is a
                        ' first slot width. With dblU = 0 the surface grade is used instead.
                        If dblU <> 0 Then
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - _
                                    dblV * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                        Else
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - _
                                    dblV * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                        End If

                    Case TSurfaceType.THREE_SURFACE, TSurfaceType.FOUR_SURFACE
                        LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - _
                                dblV * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                End Select
            End With
            ' This point is the first candidate for pShoulderI. Later steps move the value forward
            ' as they add points.
            pShoulderI = n1

            ' And binds tighter than Or, so this reads (left and dblU < 0) or (right and dblU >
            ' 0), which is true when the first slot width setting is positive. The whole test also
            ' requires a non-zero dblK1. The new point moves dblU sideways along the shoulder or
            ' bike grade. For example, on the left dblU = -0.5 with slope 0.02 changes the width
            ' by -0.5 and the height by -0.01.
            If (dblU < 0 And pLR = TLeftRightType.LEFT Or dblU > 0 And pLR = TLeftRightType.RIGHT) _
                   And Not IfEqualsZero(dblK1) Then
                n1 = n1 + 1
                LayerPoints(n1) = New CDesPoint
                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblU
                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblU * dblSlope_Eng
                pShoulderI = n1
            End If

            ' Two-surface layout. The first arm handles a first slot width of zero or more, and
            ' the second arm (dblU pointing the other way) checks each step against dblT before it
            ' is placed on the shoulder grade.
            If objTraPeg_A.DesPara.SurfaceType = TSurfaceType.TWO_SURFACE Then

                If (dblU <= 0 And pLR = TLeftRightType.LEFT Or dblU >= 0 And pLR = TLeftRightType.RIGHT) Then
                    pShoulderI = n1
                    ' The second step's height is dropped with the same grade choice as point 1,
                    ' so the two thicknesses are converted alike.
                    If Not IfEqualsZero(dblK1) Then
                        If dblU <> 0 Then
                            dblDeltaH = dblK1 * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                        Else
                            dblDeltaH = dblK1 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                        End If
                        n1 = n1 + 1
                        LayerPoints(n1) = New CDesPoint
                        LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                        LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblDeltaH
                        pShoulderI = n1
                    End If
                    ' A third step exists. Its width dblK2 either stays within dblT on the
                    ' shoulder grade, or it is placed after the outline has reached the surface
                    ' grade.
                    If Not IfEqualsZero(dblK0) Then
                        ' The test compares the combined width dblU + dblK2 with dblT, using <= on
                        ' the left and >= on the right. Passing it keeps the whole third step on
                        ' the shoulder grade.
                        If dblK2 + dblU <= dblT And pLR = TLeftRightType.LEFT Or _
                                dblK2 + dblU >= dblT And pLR = TLeftRightType.RIGHT Then
                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblK2
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblK2 * dblSlope_Eng

                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - _
                                    dblK0 * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                            pShoulderI = n1
                        Else
                            ' Here the third step is placed after the outline meets a line
                            ' parallel to the surface grade.
                            n1 = n1 + 1
                            ' A non-zero dblS takes the profile point two in from the original
                            ' end, and a zero dblS takes the point one in. The point is cloned
                            ' because its height is lowered next.
                            If dblS <> 0 Then
                                pTrPeg = pLayerPoints(UBound(pLayerPoints) - 2).Clone '取桥梁剖面上的倒数第二个点
                            Else
                                pTrPeg = pLayerPoints(UBound(pLayerPoints) - 1).Clone '取桥梁剖面上的倒数第一个点
                            End If
                            ' The slopes are compared at four decimals, and CInt rounds half to
                            ' even. Example: 0.02 and 0.020004 both become 200. Equal slopes would
                            ' give parallel lines with no intersection, so the outline is instead
                            ' extended along the shoulder grade to pTrPeg's width.
                            If CInt(dblSlope_Surface * 10000) = CInt(dblSlope_Eng * 10000) Then
                                '坡度相同，边坡点在三角形外面
                                M0 = LayerPoints(n1 - 1)
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = M0.AbHeight - (M0.WidthToZero - pTrPeg.WidthToZero) * dblSlope_Eng
                            Else
                                ' The reference point is lowered by the layers placed so far (dblV
                                ' plus dblK1), scaled to a vertical drop on the surface grade. A
                                ' NaN dblK1 is left out.
                                dblWidthU = dblV
                                If Not Double.IsNaN(dblK1) Then dblWidthU += dblK1
                                dblDeltaH = dblWidthU * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                                pTrPeg.AbHeight -= dblDeltaH
                                pTrPeg2 = LayerPoints(n1 - 1)  '取肩点左或右邻点
                                ' GetInterPoint receives each line as a point and a slope. One is
                                ' the lowered profile line, and the other is the shoulder-grade
                                ' line through the last outline point.
                                M0 = GetInterPoint(pTrPeg, dblSlope_Surface, pTrPeg2, dblSlope_Eng, TLeftRightType.LEFT, False)

                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = M0.WidthToZero
                                LayerPoints(n1).AbHeight = M0.AbHeight
                            End If

                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            ' The width is measured from the point before the intersection, so the
                            ' total sideways travel is dblK2. Only the part left after the
                            ' intersection runs on the surface grade. Example: points at -1.0 and
                            ' -1.1 with dblK2 = -0.3 put the new point at -1.3, and the height
                            ' changes by -0.2 times the slope.
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 2).WidthToZero + dblK2
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + _
                                    (dblK2 - (LayerPoints(n1 - 1).WidthToZero - LayerPoints(n1 - 2).WidthToZero)) * dblSlope_Surface

                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                            ' The third thickness dblK0 is dropped here, converted with the
                            ' surface grade because this step lies on that line.
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                            pShoulderI = n1
                        End If

                        ' The closing intersection point is found next. It uses all three
                        ' thicknesses (dblV + dblK1 + dblK0) to lower the profile reference point.
                        n1 = n1 + 1
                        If dblS <> 0 Then
                            pTrPeg = pLayerPoints(UBound(pLayerPoints) - 2).Clone    '取桥梁剖面上的倒数第二个点
                        Else
                            pTrPeg = pLayerPoints(UBound(pLayerPoints) - 1).Clone    '取桥梁剖面上的倒数第一个点
                        End If
                        If CInt(dblSlope_Surface * 10000) = CInt(dblSlope_Eng * 10000) Then
                            '坡度相同，边坡点在三角形外面
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - (LayerPoints(n1 - 1).WidthToZero - pTrPeg.WidthToZero) * dblSlope_Eng
                        Else
                            dblWidthU = dblV
                            If Not Double.IsNaN(dblK1) Then dblWidthU += dblK1
                            If Not Double.IsNaN(dblK0) Then dblWidthU += dblK0
                            dblDeltaH = dblWidthU * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                            pTrPeg.AbHeight -= dblDeltaH
                            pRdPeg = LayerPoints(n1 - 1)  '取肩点左或右邻点
                            M0 = GetInterPoint(pTrPeg, dblSlope_Surface, pRdPeg, dblSlope_Eng, TLeftRightType.LEFT, False)
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = M0.WidthToZero
                            LayerPoints(n1).AbHeight = M0.AbHeight
                        End If
                    Else
                        ' With no third step, the closing intersection lowers the reference point
                        ' by dblV + dblK1 only.
                        n1 = n1 + 1
                        If dblS <> 0 Then
                            pTrPeg = pLayerPoints(UBound(pLayerPoints) - 2).Clone    '取桥梁剖面上的倒数第二个点
                        Else
                            pTrPeg = pLayerPoints(UBound(pLayerPoints) - 1).Clone    '取桥梁剖面上的倒数第一个点
                        End If
                        If CInt(dblSlope_Surface * 10000) = CInt(dblSlope_Eng * 10000) Then
                            '坡度相同，边坡点在三角形外面
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - _
                                    (LayerPoints(n1 - 1).WidthToZero - pTrPeg.WidthToZero) * dblSlope_Eng
                        Else
                            dblWidthU = dblV
                            If Not Double.IsNaN(dblK1) Then dblWidthU += dblK1
                            dblDeltaH = dblWidthU * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                            pTrPeg.AbHeight -= dblDeltaH
                            pRdPeg = LayerPoints(n1 - 1)  '取肩点左或右邻点
                            M0 = GetInterPoint(pTrPeg, dblSlope_Surface, pRdPeg, dblSlope_Eng, TLeftRightType.LEFT, False)
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = M0.WidthToZero
                            LayerPoints(n1).AbHeight = M0.AbHeight
                        End If
                    End If
                Else
                    ' When dblU points the other way, point 1 is always dropped on the shoulder
                    ' grade. This overwrites the height set above.
                    dblHTr = dblV * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblHTr
                    pShoulderI = n1

                    If Not IfEqualsZero(dblK1) Then
                        ' The second step goes on the shoulder grade only when dblT lies beyond
                        ' dblU in the side's direction: dblT > dblU on the left, dblT < dblU on
                        ' the right. Otherwise it is placed later, on the surface grade.
                        If (dblT > dblU And pLR = TLeftRightType.LEFT) Or _
                           (dblT < dblU And pLR = TLeftRightType.RIGHT) Then

                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblU
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblU * dblSlope_Eng

                            dblHTr = dblK1 * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblHTr
                            pShoulderI = n1
                        End If
                    End If

                    If Not IfEqualsZero(dblK0) Then
                        ' The third step goes on the shoulder grade here only if the second step
                        ' either had no height or was itself placed on that grade, and only if
                        ' dblT also lies beyond dblU + dblK2.
                        If IfEqualsZero(dblK1) Or dblT > dblU And pLR = TLeftRightType.LEFT Or _
                                dblT < dblU And pLR = TLeftRightType.RIGHT Then
                            If dblT > dblU + dblK2 And pLR = TLeftRightType.LEFT Or _
                                    dblT < dblU + dblK2 And pLR = TLeftRightType.RIGHT Then
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblK2
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblK2 * dblSlope_Eng

                                dblHTr = dblK0 * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblHTr
                                pShoulderI = n1
                            End If
                        End If
                    End If

                    ' The same profile reference point as in the other two-surface paths is
                    ' chosen, and it is cloned before being lowered.
                    If dblS <> 0 Then
                        pTrPeg = pLayerPoints(UBound(pLayerPoints) - 2).Clone    '取桥梁剖面上的倒数第二个点
                    Else
                        pTrPeg = pLayerPoints(UBound(pLayerPoints) - 1).Clone    '取桥梁剖面上的倒数第一个点
                    End If

                    n1 = n1 + 1
                    If CInt(dblSlope_Surface * 10000) = CInt(dblSlope_Eng * 10000) Then
                        '坡度相同，边坡点在三角形外面
                        LayerPoints(n1) = New CDesPoint
                        LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                        LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - _
                                    (LayerPoints(n1 - 1).WidthToZero - pTrPeg.WidthToZero) * dblSlope_Eng
                    Else
                        ' dblWidthU sums only the thicknesses already placed on the shoulder grade
                        ' above. It repeats the tests at 293 and 311, so the lowered profile line
                        ' sits under exactly those layers.
                        dblWidthU = dblV
                        If Not IfEqualsZero(dblK1) And ((dblT > dblU And pLR = TLeftRightType.LEFT) Or (dblT < dblU And pLR = TLeftRightType.RIGHT)) Then
                            dblWidthU += dblK1
                        End If
                        If (IfEqualsZero(dblK1) Or ((dblT > dblU And pLR = TLeftRightType.LEFT) Or (dblT < dblU And pLR = TLeftRightType.RIGHT))) AndAlso _
                                (Not IfEqualsZero(dblK0) And ((dblT > dblU + dblK2 And pLR = TLeftRightType.LEFT) Or _
                                (dblT < dblU + dblK2 And pLR = TLeftRightType.RIGHT))) Then
                            dblWidthU += dblK0
                        End If
                        dblDeltaH = dblWidthU * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                        pTrPeg.AbHeight -= dblDeltaH
                        pRdPeg = LayerPoints(n1 - 1)  '取肩点左或右邻点
                        M0 = GetInterPoint(pTrPeg, dblSlope_Surface, pRdPeg, dblSlope_Eng, TLeftRightType.LEFT, False)
                        LayerPoints(n1) = New CDesPoint
                        LayerPoints(n1).WidthToZero = M0.WidthToZero
                        LayerPoints(n1).AbHeight = M0.AbHeight
                    End If

                    ' Steps that did not fit on the shoulder grade are added after the
                    ' intersection, on the surface grade, using its slope for both the height
                    ' change and the thickness conversion.
                    If Not IfEqualsZero(dblK1) Then
                        If dblT > dblU And pLR = TLeftRightType.LEFT Or dblT < dblU And pLR = TLeftRightType.RIGHT Then
                            If Not IfEqualsZero(dblK0) Then
                                ' When the third step was already placed on the shoulder grade
                                ' this branch adds nothing. Otherwise the step width is what
                                ' remains of dblK2 after the travel between the last two points.
                                If dblT > dblU + dblK2 And pLR = TLeftRightType.LEFT Or dblT < dblU + dblK2 And pLR = TLeftRightType.RIGHT Then
                                Else

                                    n1 = n1 + 1
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + _
                                            (dblK2 - (LayerPoints(n1 - 1).WidthToZero - LayerPoints(n1 - 2).WidthToZero))
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + _
                                            (LayerPoints(n1).WidthToZero - LayerPoints(n1 - 1).WidthToZero) * dblSlope_Surface

                                    dblHTr = dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                                    n1 = n1 + 1
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblHTr
                                    pShoulderI = n1
                                End If
                            End If
                        Else

                            ' The second step did not fit within dblT. Its width dblU is completed
                            ' past the intersection, less the sideways travel already covered
                            ' between the previous two points.
                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + _
                                    (dblU - (LayerPoints(n1 - 1).WidthToZero - LayerPoints(n1 - 2).WidthToZero))
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + _
                                    (LayerPoints(n1).WidthToZero - LayerPoints(n1 - 1).WidthToZero) * dblSlope_Surface

                            dblHTr = dblK1 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblHTr
                            pShoulderI = n1

                            ' A third step follows on the surface grade, and both arms of the dblT
                            ' test add the same dblK2 step and dblK0 drop.
                            If Not IfEqualsZero(dblK0) Then
                                If dblT > dblU + dblK2 And pLR = TLeftRightType.LEFT Or _
                                        dblT < dblU + dblK2 And pLR = TLeftRightType.RIGHT Then
                                    n1 = n1 + 1
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblK2
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + _
                                            (LayerPoints(n1).WidthToZero - LayerPoints(n1 - 1).WidthToZero) * dblSlope_Surface

                                    dblHTr = dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                                    n1 = n1 + 1
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblHTr
                                    pShoulderI = n1

                                Else
                                    n1 = n1 + 1
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblK2
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + _
                                            (LayerPoints(n1).WidthToZero - LayerPoints(n1 - 1).WidthToZero) * dblSlope_Surface

                                    dblHTr = dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                                    n1 = n1 + 1
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblHTr
                                    pShoulderI = n1
                                End If
                            End If
                        End If
                    End If
                End If
                ' The two-surface outline closes by running along the surface grade until it meets
                ' the level bottom line.
                n1 = n1 + 1
                ' With a flat surface grade the point runs level to the width of profile point 1.
                If dblSlope_Surface = 0 Then
                    LayerPoints(n1) = New CDesPoint
                    LayerPoints(n1).WidthToZero = pLayerPoints(1).WidthToZero
                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                Else
                    ' The bottom line sits at the design height less the thicknesses. dblK0 is
                    ' subtracted only when dblK1 is non-zero. For example, 100 - 0.2 - 0.15 - 0.1
                    ' gives 99.55.
                    pRdPeg = New CSurveyPoint
                    pRdPeg.WidthToZero = 0
                    pRdPeg.AbHeight = objTraPeg_A.DesHeight
                    If Not Double.IsNaN(dblV) Then pRdPeg.AbHeight -= dblV
                    If Not Double.IsNaN(dblK1) Then pRdPeg.AbHeight -= dblK1
                    If Not Double.IsNaN(dblK0) And Not IfEqualsZero(dblK1) Then pRdPeg.AbHeight -= dblK0
                    ' GetInterPoint is passed the surface-grade line through the last point and
                    ' the level line (slope 0) through the width-zero point.
                    pRdPeg = GetInterPoint(LayerPoints(n1 - 1), dblSlope_Surface, pRdPeg, 0, TLeftRightType.LEFT, False)
                    LayerPoints(n1) = New CDesPoint
                    LayerPoints(n1).WidthToZero = pRdPeg.WidthToZero
                    LayerPoints(n1).AbHeight = pRdPeg.AbHeight
                End If
                ' The final point lies on width 0 at the same bottom height.
                n1 = n1 + 1
                LayerPoints(n1) = New CDesPoint
                LayerPoints(n1).WidthToZero = 0
                LayerPoints(n1).AbHeight = objTraPeg_A.DesHeight
                If Not Double.IsNaN(dblV) Then LayerPoints(n1).AbHeight -= dblV
                If Not Double.IsNaN(dblK1) Then LayerPoints(n1).AbHeight -= dblK1
                If Not Double.IsNaN(dblK0) And Not IfEqualsZero(dblK1) Then LayerPoints(n1).AbHeight -= dblK0

                ' The buffer is trimmed so that the array holds exactly n1 + 1 points.
                ReDim Preserve LayerPoints(n1)
            Else

                ' Three- and four-surface layout. The first arm takes a first slot width of zero
                ' or more, the other arm a negative one.
                If dblU <= 0 And pLR = TLeftRightType.LEFT Or dblU >= 0 And pLR = TLeftRightType.RIGHT Then
                    With objTraPeg_A.DesPara
                        ' Three-surface roads use profile points 1 and 2, and four-surface roads
                        ' use points 2 and 3. For any other type pRdPeg stays Nothing, so the
                        ' Clone below raises and the result is Nothing.
                        Select Case .SurfaceType
                            Case TSurfaceType.THREE_SURFACE
                                pTrPeg = pLayerPoints(1)
                                pRdPeg = pLayerPoints(2)

                            Case TSurfaceType.FOUR_SURFACE
                                pTrPeg = pLayerPoints(2)
                                pRdPeg = pLayerPoints(3)
                        End Select

                    End With
                    ' pTrPeg2 is a level line copied from pRdPeg and lowered by the raw (unscaled)
                    ' thicknesses as each step is placed. Later intersections meet this line.
                    pTrPeg2 = pRdPeg.Clone
                    pTrPeg2.AbHeight -= dblV     '第一层边坡点
                    ' Both dblS arms add the same vertical drop of dblK1, converted with the bike
                    ' grade.
                    If Not IfEqualsZero(dblK1) Then
                        dblDeltaH = dblK1 * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                        pTrPeg2.AbHeight -= dblK1
                        If dblS = 0 Then
                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblDeltaH
                            pShoulderI = n1
                        Else
                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblDeltaH
                            pShoulderI = n1
                        End If
                    End If


                    If Not IfEqualsZero(dblK0) Then
                        ' The third step goes on the bike grade here when the first and second
                        ' slot width settings sum to zero or more. It also does so when the second
                        ' width exceeds the slot-to-edge setting less the bike-surface width. Both
                        ' tests work out the same on either side.
                        If dblK2 + dblU <= 0 And pLR = TLeftRightType.LEFT Or _
                                dblK2 + dblU >= 0 And pLR = TLeftRightType.RIGHT Or _
                                dblK2 < dblBikeSurW - dblS And pLR = TLeftRightType.LEFT Or _
                                dblK2 > dblBikeSurW - dblS And pLR = TLeftRightType.RIGHT Then
                            pTrPeg2.AbHeight -= dblK0
                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblK2
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblK2 * dblSlope_Eng
                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblK0 * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                            pShoulderI = n1
                            ' A level line and a sloped line meet only if the slope is non-zero.
                            ' With a flat bike grade the point is taken directly from pTrPeg2.
                            If dblSlope_Eng <> 0 Then
                                M0 = GetInterPoint(pTrPeg2, 0, LayerPoints(n1), dblSlope_Eng, TLeftRightType.LEFT, False) '过肩点水平线与过内1点的已知坡度直线的交点
                            Else
                                M0 = New CSurveyPoint
                                M0.AbHeight = pTrPeg2.AbHeight
                                M0.WidthToZero = pTrPeg2.WidthToZero
                            End If

                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = M0.WidthToZero
                            LayerPoints(n1).AbHeight = M0.AbHeight

                            n1 = n1 + 1
                            ' The closing point lowers pTrPeg by all three thicknesses, scaled to
                            ' the surface grade, and meets that line with the level line at
                            ' pTrPeg2.
                            dblDeltaH = dblV * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的边坡端点
                            If Not IfEqualsZero(dblK1) Then
                                dblDeltaH += dblK1 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                            End If
                            If Not IfEqualsZero(dblK0) Then
                                dblDeltaH += dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                            End If
                            ' On a flat surface grade the closing point is simply moved level to
                            ' pTrPeg's width.
                            If dblSlope_Surface <> 0 Then
                                pRdPeg2 = pTrPeg.Clone
                                pRdPeg2.AbHeight -= dblDeltaH '靠近路面的边坡端点
                                M0 = GetInterPoint(pTrPeg2, 0, pRdPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)  '过肩点水平线与过内0点的已知坡度直线的交点
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = M0.WidthToZero
                                LayerPoints(n1).AbHeight = M0.AbHeight
                            Else
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                            End If
                        Else
                            ' The third step did not fit on the bike grade. The level-line point
                            ' and the surface-grade point are placed first, using dblV + dblK1,
                            ' and the third step follows them.
                            If dblSlope_Eng <> 0 Then
                                M0 = GetInterPoint(pTrPeg2, 0, LayerPoints(n1), dblSlope_Eng, TLeftRightType.LEFT, False) '过肩点水平线与过内1点的已知坡度直线的交点
                            Else
                                M0 = New CSurveyPoint
                                M0.AbHeight = pTrPeg2.AbHeight
                                M0.WidthToZero = pTrPeg2.WidthToZero
                            End If

                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = M0.WidthToZero
                            LayerPoints(n1).AbHeight = M0.AbHeight

                            n1 = n1 + 1
                            dblDeltaH = dblV * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的边坡端点
                            If Not IfEqualsZero(dblK1) Then
                                dblDeltaH += dblK1 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                            End If
                            If dblSlope_Surface <> 0 Then
                                pRdPeg2 = pTrPeg.Clone
                                pRdPeg2.AbHeight -= dblDeltaH '靠近路面的边坡端点
                                M0 = GetInterPoint(pTrPeg2, 0, pRdPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)  '过肩点水平线与过内0点的已知坡度直线的交点
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = M0.WidthToZero
                                LayerPoints(n1).AbHeight = M0.AbHeight
                            Else
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                            End If

                            ' The extra point is added only when dblK2 reaches past the travel
                            ' already covered from two points back, with the comparison direction
                            ' flipped between the sides.
                            If (dblK2 < LayerPoints(n1).WidthToZero - LayerPoints(n1 - 2).WidthToZero And pLR = TLeftRightType.RIGHT Or _
                                dblK2 > LayerPoints(n1).WidthToZero - LayerPoints(n1 - 2).WidthToZero And pLR = TLeftRightType.LEFT) Then
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                ' The width is measured from three points back, so the total
                                ' travel of the step from there is dblK2. The height follows the
                                ' surface grade.
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 3).WidthToZero + dblK2
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + _
                                        (LayerPoints(n1).WidthToZero - LayerPoints(n1 - 1).WidthToZero) * dblSlope_Surface
                            End If

                            ' The third thickness is dropped with the surface grade, and this
                            ' point becomes pShoulderI.
                            n1 = n1 + 1
                            LayerPoints(n1) = New CDesPoint
                            LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                            LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)

                            pShoulderI = n1
                        End If
                    Else

                        ' With no third step, only the level-line point and a closing point on the
                        ' surface grade are added.
                        If dblSlope_Eng <> 0 Then
                            M0 = GetInterPoint(pTrPeg2, 0, LayerPoints(n1), dblSlope_Eng, TLeftRightType.LEFT, False) '过肩点水平线与过内1点的已知坡度直线的交点
                        Else
                            M0 = New CSurveyPoint
                            M0.AbHeight = pTrPeg2.AbHeight
                            M0.WidthToZero = pTrPeg2.WidthToZero
                        End If

                        n1 = n1 + 1
                        LayerPoints(n1) = New CDesPoint
                        LayerPoints(n1).WidthToZero = M0.WidthToZero
                        LayerPoints(n1).AbHeight = M0.AbHeight

                        n1 = n1 + 1
                        ' Without a second step the closing point uses dblV alone. With one, it
                        ' uses dblV + dblK1. On a flat surface grade that second case lowers
                        ' pTrPeg directly rather than copying the previous height.
                        If IfEqualsZero(dblK1) Then
                            dblDeltaH = dblV * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                            If dblSlope_Surface <> 0 Then
                                pRdPeg2 = pTrPeg.Clone
                                pRdPeg2.AbHeight -= dblDeltaH  '边坡端点
                                '过肩点水平线与过内0点的已知坡度直线的交点
                                M0 = GetInterPoint(pTrPeg2, 0, pRdPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = M0.WidthToZero
                                LayerPoints(n1).AbHeight = M0.AbHeight
                            Else
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                            End If
                        Else
                            dblDeltaH = (dblV + dblK1) * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的边坡端点
                            If dblSlope_Surface <> 0 Then
                                pRdPeg2 = pTrPeg.Clone
                                pRdPeg2.AbHeight -= dblDeltaH  '边坡端点
                                '过肩点水平线与过内0点的已知坡度直线的交点
                                M0 = GetInterPoint(pTrPeg2, 0, pRdPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = M0.WidthToZero
                                LayerPoints(n1).AbHeight = M0.AbHeight
                            Else
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = pTrPeg.AbHeight - dblDeltaH
                            End If
                        End If
                    End If

                Else
                    ' Point 1 is dropped on the bike grade, and the reference points are chosen as
                    ' in the other arm.
                    dblDeltaH = dblV * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)  '靠近桥梁的边坡端点
                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblDeltaH
                    pShoulderI = n1

                    With objTraPeg_A.DesPara
                        Select Case .SurfaceType
                            Case TSurfaceType.THREE_SURFACE
                                pTrPeg = pLayerPoints(1)
                                pRdPeg = pLayerPoints(2)

                            Case TSurfaceType.FOUR_SURFACE
                                pTrPeg = pLayerPoints(2)
                                pRdPeg = pLayerPoints(3)
                        End Select

                    End With
                    ' dblW works out the same on both sides: the slot-to-edge setting minus the
                    ' first slot width minus the bike-surface width. For example, on the left dblS
                    ' = 3.0, dblU = 0.5 and dblBikeSurW = 2.5 give dblTr = 3.5 and dblW = 1.0. A
                    ' negative dblW means the steps stay within the bike surface.
                    dblTr = dblS + dblU

                    dblW = dblTr - dblBikeSurW
                    dblW = IIf(pLR = TLeftRightType.LEFT, dblW, -dblW)
                    pRdPeg2 = pRdPeg.Clone
                    pRdPeg2.AbHeight -= dblV        '第一层边坡点

                    ' The second step is placed on the bike grade only when it exists and dblW <
                    ' 0. The level line pRdPeg2 is lowered by the raw dblK1 to match.
                    If Not IfEqualsZero(dblK1) AndAlso dblW < 0 Then
                        n1 = n1 + 1
                        LayerPoints(n1) = New CDesPoint
                        ' The step ends at pRdPeg's width offset by dblTr - dblBikeSurW, and its
                        ' height follows the bike grade from the previous point.
                        LayerPoints(n1).WidthToZero = pRdPeg.WidthToZero + (dblTr - dblBikeSurW)
                        LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + _
                                dblSlope_Eng * (LayerPoints(n1).WidthToZero - LayerPoints(n1 - 1).WidthToZero)

                        n1 = n1 + 1
                        LayerPoints(n1) = New CDesPoint
                        LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                        dblDeltaH = dblK1 * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                        LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblDeltaH
                        pShoulderI = n1
                        pRdPeg2.AbHeight -= dblK1
                    End If


                    If Not IfEqualsZero(dblK0) Then
                        ' The third step joins the bike grade only if the second step did, and
                        ' only if dblW less the second slot width setting is below zero.
                        If Not IfEqualsZero(dblK1) AndAlso dblW < 0 Then
                            '加第一条过水平线的线
                            If dblS + dblU + dblK2 < dblBikeSurW And pLR = TLeftRightType.LEFT Or _
                                    dblS + dblU + dblK2 > dblBikeSurW And pLR = TLeftRightType.RIGHT Then
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblK2
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblK2 * dblSlope_Eng
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblK0 * Math.Sqrt(dblSlope_Eng * dblSlope_Eng + 1)
                                pShoulderI = n1
                                pRdPeg2.AbHeight -= dblK0
                            End If
                        End If
                        ' The level line pRdPeg2, now lowered by every step placed on the bike
                        ' grade, meets the bike-grade line through the last point.
                        If dblSlope_Eng <> 0 Then
                            M0 = GetInterPoint(pRdPeg2, 0, LayerPoints(n1), dblSlope_Eng, TLeftRightType.LEFT, False) '过肩点水平线与过内1点的已知坡度直线的交点
                        Else
                            M0 = New CSurveyPoint
                            M0.AbHeight = pRdPeg2.AbHeight
                            M0.WidthToZero = pRdPeg2.WidthToZero
                        End If

                        n1 = n1 + 1
                        LayerPoints(n1) = New CDesPoint
                        LayerPoints(n1).WidthToZero = M0.WidthToZero
                        LayerPoints(n1).AbHeight = M0.AbHeight
                        n1 = n1 + 1
                        ' Without a second step, the outline closes on the surface grade with the
                        ' dblV thickness only.
                        If IfEqualsZero(dblK1) Then
                            dblDeltaH = dblV * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的边坡端点
                            If dblSlope_Surface <> 0 Then
                                pTrPeg2 = pTrPeg.Clone
                                pTrPeg2.AbHeight -= dblDeltaH  '边坡端点
                                '过肩点水平线与过内0点的已知坡度直线的交点
                                M0 = GetInterPoint(pRdPeg2, 0, pTrPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = M0.WidthToZero
                                LayerPoints(n1).AbHeight = M0.AbHeight
                            Else
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                            End If
                        Else
                            ' Three cases follow. In the first, dblW exceeds the divider width:
                            ' the closing point uses dblV only, and the second and third steps are
                            ' then laid along the surface grade from pTrPeg.
                            If dblW > System.Math.Abs(dblCompartW) Then  '靠近水平标线的点不在靠近桥梁的边坡端点上方
                                dblDeltaH = dblV * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的边坡端点
                                If dblSlope_Surface <> 0 Then
                                    pTrPeg2 = pTrPeg.Clone
                                    pTrPeg2.AbHeight -= dblDeltaH  '边坡端点
                                    '过肩点水平线与过内0点的已知坡度直线的交点
                                    M0 = GetInterPoint(pRdPeg2, 0, pTrPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = M0.WidthToZero
                                    LayerPoints(n1).AbHeight = M0.AbHeight
                                Else
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                                End If
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                ' The step ends at pTrPeg's width offset by dblTr - dblBikeSurW -
                                ' dblCompartW. Its height follows the surface grade.
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero + (dblTr - dblBikeSurW - dblCompartW)
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblSlope_Surface * (LayerPoints(n1).WidthToZero - LayerPoints(n1 - 1).WidthToZero)
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                dblDeltaH = dblK1 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblDeltaH
                                pShoulderI = n1
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblK2
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblK2 * dblSlope_Surface
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                                pShoulderI = n1
                            ElseIf dblW < 0 Then
                                dblDeltaH = (dblV + dblK1) * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的边坡端点
                                If dblS + dblU + dblK2 < dblBikeSurW And pLR = TLeftRightType.LEFT Or _
                                        dblS + dblU + dblK2 > dblBikeSurW And pLR = TLeftRightType.RIGHT Then
                                    dblDeltaH += dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                                    If dblSlope_Surface <> 0 Then
                                        pTrPeg2 = pTrPeg.Clone
                                        pTrPeg2.AbHeight -= dblDeltaH  '边坡端点
                                        '过肩点水平线与过内0点的已知坡度直线的交点
                                        M0 = GetInterPoint(pRdPeg2, 0, pTrPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)
                                        LayerPoints(n1) = New CDesPoint
                                        LayerPoints(n1).WidthToZero = M0.WidthToZero
                                        LayerPoints(n1).AbHeight = M0.AbHeight
                                    Else
                                        LayerPoints(n1) = New CDesPoint
                                        LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                        LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                                    End If
                                Else
                                    If dblSlope_Surface <> 0 Then
                                        pTrPeg2 = pTrPeg.Clone
                                        pTrPeg2.AbHeight -= dblDeltaH  '边坡端点
                                        '过肩点水平线与过内0点的已知坡度直线的交点
                                        M0 = GetInterPoint(pRdPeg2, 0, pTrPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)
                                        LayerPoints(n1) = New CDesPoint
                                        LayerPoints(n1).WidthToZero = M0.WidthToZero
                                        LayerPoints(n1).AbHeight = M0.AbHeight
                                    Else
                                        LayerPoints(n1) = New CDesPoint
                                        LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                        LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                                    End If
                                    ' As at 575, the third step's width is completed on the
                                    ' surface grade when dblK2 reaches past the travel covered
                                    ' from two points back.
                                    If (dblK2 < LayerPoints(n1).WidthToZero - LayerPoints(n1 - 2).WidthToZero And pLR = TLeftRightType.RIGHT Or _
                                            dblK2 > LayerPoints(n1).WidthToZero - LayerPoints(n1 - 2).WidthToZero And pLR = TLeftRightType.LEFT) Then
                                        n1 = n1 + 1
                                        LayerPoints(n1) = New CDesPoint
                                        LayerPoints(n1).WidthToZero = LayerPoints(n1 - 3).WidthToZero + dblK2
                                        LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + _
                                                (LayerPoints(n1).WidthToZero - LayerPoints(n1 - 1).WidthToZero) * dblSlope_Surface
                                    End If
                                    n1 = n1 + 1
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)

                                    pShoulderI = n1
                                End If
                            Else ' 无水平标线(dblW>=0)
                                ' In the third case dblW lies between 0 and the divider width. A
                                ' level point is placed at pTrPeg's width, then a point straight
                                ' below pTrPeg by dblV + dblK1 on the surface grade, and the third
                                ' step follows along that grade.
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                                n1 = n1 + 1
                                dblDeltaH = (dblV + dblK1) * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的第一个边坡端点
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = pTrPeg.AbHeight - dblDeltaH
                                pShoulderI = n1

                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero + dblK2
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblK2 * dblSlope_Surface

                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblK0 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                                pShoulderI = n1
                            End If
                        End If
                    Else
                        ' With no third step, the same three dblW cases apply, but they add only
                        ' the second step.
                        If dblSlope_Eng <> 0 Then
                            M0 = GetInterPoint(pRdPeg2, 0, LayerPoints(n1), dblSlope_Eng, TLeftRightType.LEFT, False) '过肩点水平线与过内1点的已知坡度直线的交点
                        Else
                            M0 = New CSurveyPoint
                            M0.AbHeight = pRdPeg2.AbHeight
                            M0.WidthToZero = pRdPeg2.WidthToZero
                        End If

                        n1 = n1 + 1
                        LayerPoints(n1) = New CDesPoint
                        LayerPoints(n1).WidthToZero = M0.WidthToZero
                        LayerPoints(n1).AbHeight = M0.AbHeight

                        n1 = n1 + 1

                        If IfEqualsZero(dblK1) Then
                            dblDeltaH = dblV * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的边坡端点
                            If dblSlope_Surface <> 0 Then
                                pTrPeg2 = pTrPeg.Clone
                                pTrPeg2.AbHeight -= dblDeltaH  '边坡端点
                                '过肩点水平线与过内0点的已知坡度直线的交点
                                M0 = GetInterPoint(pRdPeg2, 0, pTrPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = M0.WidthToZero
                                LayerPoints(n1).AbHeight = M0.AbHeight
                            Else
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                            End If
                        Else
                            ' dblW exceeds the divider width, so the second step is laid along the
                            ' surface grade from pTrPeg.
                            If dblW > System.Math.Abs(dblCompartW) Then  '靠近水平标线的点不在靠近桥梁的边坡端点上方
                                dblDeltaH = dblV * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的边坡端点
                                If dblSlope_Surface <> 0 Then
                                    pTrPeg2 = pTrPeg.Clone
                                    pTrPeg2.AbHeight -= dblDeltaH  '边坡端点
                                    '过肩点水平线与过内0点的已知坡度直线的交点
                                    M0 = GetInterPoint(pRdPeg2, 0, pTrPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = M0.WidthToZero
                                    LayerPoints(n1).AbHeight = M0.AbHeight
                                Else
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                                End If
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero + (dblTr - dblBikeSurW - dblCompartW)
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight + dblSlope_Surface * (LayerPoints(n1).WidthToZero - LayerPoints(n1 - 1).WidthToZero)
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = LayerPoints(n1 - 1).WidthToZero
                                dblDeltaH = dblK1 * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight - dblDeltaH
                                pShoulderI = n1
                            ElseIf dblW < 0 Then
                                dblDeltaH = (dblV + dblK1) * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的边坡端点
                                If dblSlope_Surface <> 0 Then
                                    pTrPeg2 = pTrPeg.Clone
                                    pTrPeg2.AbHeight -= dblDeltaH  '边坡端点
                                    '过肩点水平线与过内0点的已知坡度直线的交点
                                    M0 = GetInterPoint(pRdPeg2, 0, pTrPeg2, dblSlope_Surface, TLeftRightType.LEFT, False)
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = M0.WidthToZero
                                    LayerPoints(n1).AbHeight = M0.AbHeight
                                Else
                                    LayerPoints(n1) = New CDesPoint
                                    LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                    LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                                End If
                            Else ' 无水平标线(dblW>=0)
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                                n1 = n1 + 1
                                dblDeltaH = (dblV + dblK1) * Math.Sqrt(dblSlope_Surface * dblSlope_Surface + 1)  '靠近桥梁的第一个边坡端点
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pTrPeg.WidthToZero
                                LayerPoints(n1).AbHeight = pTrPeg.AbHeight - dblDeltaH
                                pShoulderI = n1
                            End If
                        End If
                    End If
                End If
                ' Three-surface outlines add nothing here. Four-surface outlines add one point
                ' where the surface grade meets the level bottom line.
                With objTraPeg_A.DesPara
                    Select Case .SurfaceType
                        Case TSurfaceType.THREE_SURFACE
                        Case TSurfaceType.FOUR_SURFACE
                            If dblSlope_Surface = 0 Then
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pLayerPoints(1).WidthToZero
                                LayerPoints(n1).AbHeight = LayerPoints(n1 - 1).AbHeight
                            Else
                                pRdPeg = New CSurveyPoint
                                pRdPeg.WidthToZero = 0
                                pRdPeg.AbHeight = objTraPeg_A.DesHeight
                                If Not Double.IsNaN(dblV) Then pRdPeg.AbHeight -= dblV
                                If Not Double.IsNaN(dblK1) Then pRdPeg.AbHeight -= dblK1
                                ' Here dblK0 is subtracted whenever it is not NaN, without the
                                ' dblK1 test used in the two-surface ending.
                                If Not Double.IsNaN(dblK0) Then pRdPeg.AbHeight -= dblK0
                                ' The last placed point is passed directly, because n1 has not
                                ' been advanced yet.
                                pRdPeg = GetInterPoint(CType(LayerPoints(n1), CSurveyPoint), _
                                            dblSlope_Surface, pRdPeg, 0, TLeftRightType.LEFT, False)
                                n1 = n1 + 1
                                LayerPoints(n1) = New CDesPoint
                                LayerPoints(n1).WidthToZero = pRdPeg.WidthToZero
                                LayerPoints(n1).AbHeight = pRdPeg.AbHeight
                            End If
                    End Select

                End With
                ' Both three- and four-surface outlines end at width 0, at the design height less
                ' all thicknesses.
                n1 = n1 + 1
                LayerPoints(n1) = New CDesPoint
                LayerPoints(n1).WidthToZero = 0
                LayerPoints(n1).AbHeight = objTraPeg_A.DesHeight
                If Not Double.IsNaN(dblV) Then LayerPoints(n1).AbHeight -= dblV
                If Not Double.IsNaN(dblK1) Then LayerPoints(n1).AbHeight -= dblK1
                If Not Double.IsNaN(dblK0) Then LayerPoints(n1).AbHeight -= dblK0

                ' The buffer is trimmed to the points that were actually placed.
                ReDim Preserve LayerPoints(n1)
            End If

            ' Right-side outlines are reversed so they run from width 0 outward. pShoulderI and
            ' the indexes set above still count in the order the points were built.
            If pLR = TLeftRightType.RIGHT Then Array.Reverse(LayerPoints)
            ' The result is assigned only here, as the last step. Any exception before this point
            ' leaves the function returning Nothing.
            GetLayerPoints = LayerPoints
        Catch ex As Exception
        End Try
    End Function
End Class
End Namespace
