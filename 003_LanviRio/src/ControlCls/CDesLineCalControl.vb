' Compares a designed road cross-section against the existing ground line held by the associated
' peg. All ground data comes from the peg stored in objTraPeg_A, set through TraPeg, so that
' property must be assigned before any other method here runs. JudgeFillDigType intersects every
' design segment with every ground segment, merges near-identical crossings with CutRepeatPoints,
' and classifies the section by how many distinct crossings remain. GetFillDigType tests one
' border point against the interpolated ground height. GetRoadSurfacePoints rebuilds the
' road-surface polyline by dropping the middle or compart points that the surface type calls for.
' Apart from the two numeric tests, each method catches and discards any exception, so a failure
' shows up as a default return value (False, Nothing, an enum's zero value) or an unchanged array,
' not as an error.
Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
    Partial Public Class CDesLineCalControl
        '对应的施工图中心桩
        Private objTraPeg_A As CTraPeg
        ''' <summary>
        ''' Every calculation below reads the ground line (TraLine), the project type and the design
        ''' parameters through this peg, so a missing peg makes them throw and fall back to their
        ''' defaults.
        ''' </summary>
        Public Property TraPeg() As CTraPeg
            Get
                Return objTraPeg_A
            End Get
            Set(ByVal value As CTraPeg)
                objTraPeg_A = value
            End Set
        End Property


#Region "计算设计横左右断面"
        '==============================================================================================
        '功能：判断对象是否为Nan
        '==============================================================================================
        '输入：pDouble：double值
        '输出：
        '返回：True\False:bool值
        '调用：无
        '备注：该方法只在该类中被调用
        '==============================================================================================
        Private Function IfEqualsNaN(ByVal pDouble As Double) As Boolean
            ' Double.Equals treats NaN as equal to NaN, whereas the = operator never does, so this
            ' form is the one that can actually detect NaN.
            If pDouble.Equals(Double.NaN) Then
                Return True
            Else
                Return False
            End If
        End Function

        '==============================================================================================
        '功能：判断对象是否为零
        '==============================================================================================
        '输入：pDouble：double值
        '输出：
        '返回：True\False:bool值
        '调用：无
        '备注：该方法只在该类中被调用
        '==============================================================================================
        Private Function IfEqualsZero(ByVal pDouble As Double) As Boolean
            ' Negative zero compares equal to zero under =, so either sign of zero returns True;
            ' any nonzero value, however tiny (e.g. 1E-12), returns False.
            If (pDouble = -0.0) Or (pDouble = 0.0) Then
                Return True
            Else
                Return False
            End If
        End Function

        '==============================================================================================
        '功能：判断保护房建线的所在点是否与现状线打架
        '==============================================================================================
        '输入：pPointY：坐标点Y的值
        '输出：
        '返回：True\False:bool值
        '调用：GetDesParaObj
        '备注：该方法只在该类中被调用
        '==============================================================================================
        Private Function IfCrossWall(ByVal pPointY As Double, ByVal pLR As TLeftRightType) As Boolean
            ' Returns True when the point is at or below the wall top height of the chosen side,
            ' and False only when it is strictly above; e.g. with a top height of 5.0, a point at
            ' 5.0 returns True. If the wall parameters cannot be read, the exception is swallowed
            ' and the function ends returning False.
            Try
                Dim KeepOutDustWall As CKeepOutDustWall = GetDesParaObj(TDesParaType.DES_KEEPOUTDUSTWALL)
                Dim WallTopHeight As Double
                If pLR = TLeftRightType.LEFT Then
                    WallTopHeight = KeepOutDustWall.LWallTopHeight
                Else
                    WallTopHeight = KeepOutDustWall.RWallTopHeight
                End If
                If pPointY > WallTopHeight Then
                    Return False
                Else
                    Return True
                End If
            Catch
            End Try
        End Function

        '==============================================================================================
        '功能：处理重复点
        '==============================================================================================
        '输入：横断面数组
        '输出：返回处理后的横断面数组
        '调用：
        '备注：该方法只在该类中被调用
        '==============================================================================================
        Private Sub CutRepeatPoints(ByRef pPoints() As CDesPoint)
            Dim nMaxIndex As Integer, i As Integer, j As Integer
            Dim tPoints() As CDesPoint

            Try
                If pPoints Is Nothing Then Exit Sub
                ' nMaxIndex is the next free slot. Slot 0 is seeded with a copy of the first
                ' point, so that point is always kept and is matched as a duplicate of itself on
                ' the first pass. A zero-length array makes this read throw, and the array is then
                ' left as it was.
                nMaxIndex = 1
                ReDim tPoints(0)
                tPoints(0) = New CDesPoint
                tPoints(0).WidthToZero = pPoints(0).WidthToZero
                tPoints(0).AbHeight = pPoints(0).AbHeight
                tPoints(0).IsCompart = pPoints(0).IsCompart
                For i = 0 To UBound(pPoints)
                    For j = 0 To UBound(tPoints)
                        ' Coordinates are compared as text rounded to three decimals, so widths
                        ' 1.0001 and 1.0004, both giving "1.000", count as the same point when
                        ' their heights also agree. String.Equals is an ordinal comparison and is
                        ' not affected by Option Compare Text.
                        If Format(pPoints(i).WidthToZero, "0.000").Equals(Format(tPoints(j).WidthToZero, "0.000")) And _
                            Format(pPoints(i).AbHeight, "0.000").Equals(Format(tPoints(j).AbHeight, "0.000")) Then
                            Exit For
                        End If
                    Next
                    ' A VB For loop that runs to completion leaves its counter at UBound + 1, so
                    ' this test means no kept point matched; the current point is then appended as
                    ' a fresh copy, and points keep their first-occurrence order.
                    If j = UBound(tPoints) + 1 Then
                        ReDim Preserve tPoints(nMaxIndex)
                        tPoints(nMaxIndex) = New CDesPoint
                        tPoints(nMaxIndex).WidthToZero = pPoints(i).WidthToZero
                        tPoints(nMaxIndex).AbHeight = pPoints(i).AbHeight
                        tPoints(nMaxIndex).IsCompart = pPoints(i).IsCompart
                        nMaxIndex = nMaxIndex + 1
                    End If
                Next
                ' Replaces the caller's array through ByRef; the result holds new point objects,
                ' not the originals.
                pPoints = tPoints
            Catch
            End Try
        End Sub

        '==============================================================================================
        '功能：处理重复点
        '==============================================================================================
        '输入：横断面数组
        '输出：返回处理后的横断面数组
        '调用：
        '备注：该方法只在该类中被调用
        '==============================================================================================
        Private Sub CutRepeatPoints(ByRef pPoints() As CSurveyPoint)
            Dim nMaxIndex As Integer, i As Integer, j As Integer
            Dim tPoints() As CSurveyPoint

            Try
                If pPoints Is Nothing Then Exit Sub
                nMaxIndex = 1
                ReDim tPoints(0)
                ' This overload builds its copies as CDesPoint objects and, unlike the
                ' design-point version, copies only width and height, not IsCompart.
                tPoints(0) = New CDesPoint
                tPoints(0).WidthToZero = pPoints(0).WidthToZero
                tPoints(0).AbHeight = pPoints(0).AbHeight

                ' Same deduplication as the design-point overload: each input point is kept only
                ' if no already-kept point has the same width and height to three decimals.
                For i = 0 To UBound(pPoints)
                    For j = 0 To UBound(tPoints)
                        If Format(pPoints(i).WidthToZero, "0.000").Equals(Format(tPoints(j).WidthToZero, "0.000")) And _
                            Format(pPoints(i).AbHeight, "0.000").Equals(Format(tPoints(j).AbHeight, "0.000")) Then
                            Exit For
                        End If
                    Next
                    If j = UBound(tPoints) + 1 Then
                        ReDim Preserve tPoints(nMaxIndex)
                        tPoints(nMaxIndex) = New CDesPoint
                        tPoints(nMaxIndex).WidthToZero = pPoints(i).WidthToZero
                        tPoints(nMaxIndex).AbHeight = pPoints(i).AbHeight
                        nMaxIndex = nMaxIndex + 1
                    End If
                Next
                pPoints = tPoints
            Catch
            End Try
        End Sub

        '==============================================================================================
        '功能：判断设计线和现状线有几个交点
        '==============================================================================================
        '输入：pDesPoints：设计线点数组，pLFillDigType\pRFillDigType：左右填挖类型
        '输出：无
        '返回：填挖类型
        '调用：CLineCalControl.GetInterPoint
        '备注：该方法只在该类中被调用
        '==============================================================================================
        Private Function JudgeFillDigType(ByVal pDesPoints() As CDesPoint, ByVal pLFillDigType As TFillOrDigType, _
                                    ByVal pRFillDigType As TFillOrDigType) As TFillDigType
            Dim nMaxIndex2 As Integer, i As Integer, j As Integer
            Dim tPartPoint As New CSurveyPoint, tPartPoint2 As CSurveyPoint, tPartPoint3 As New CSurveyPoint
            Dim tInterSectPoint() As CSurveyPoint
            Dim tDesPoint2 As CSurveyPoint = New CSurveyPoint, tDesPoint3 As CSurveyPoint = New CSurveyPoint
            Try
                ' Nothing design points give MULTI_FULL_DIG without touching the ground line; a
                ' single design point also ends there, because the loops then find no crossing.
                If pDesPoints Is Nothing Then
                    Return TFillDigType.MULTI_FULL_DIG
                Else
                    ' Every ground segment i to i+1 is tested against every design segment j to
                    ' j+1. Crossings are therefore collected ordered first by ground segment and
                    ' then by design segment.
                    For i = 0 To UBound(objTraPeg_A.TraLine.TraPoints) - 1
                        For j = 0 To UBound(pDesPoints) - 1
                            tPartPoint.WidthToZero = objTraPeg_A.TraLine.TraPoints(i).WidthToZero
                            tPartPoint.AbHeight = objTraPeg_A.TraLine.TraPoints(i).AbHeight
                            tDesPoint2.WidthToZero = objTraPeg_A.TraLine.TraPoints(i + 1).WidthToZero
                            tDesPoint2.AbHeight = objTraPeg_A.TraLine.TraPoints(i + 1).AbHeight
                            tDesPoint3.WidthToZero = pDesPoints(j).WidthToZero
                            tDesPoint3.AbHeight = pDesPoints(j).AbHeight
                            tPartPoint3.WidthToZero = pDesPoints(j + 1).WidthToZero
                            tPartPoint3.AbHeight = pDesPoints(j + 1).AbHeight
                            ' The four scratch points are reused on every pass. Each crossing
                            ' returned by GetInterPoint (tolerance 0.0001) is copied into a new
                            ' point before the next pass overwrites them.
                            tPartPoint2 = CLineCalControl.GetInterPoint(tPartPoint, tDesPoint2, tDesPoint3, tPartPoint3, 0.0001)
                            If Not tPartPoint2 Is Nothing Then
                                ' tInterSectPoint stays Nothing until the first crossing is found,
                                ' then grows by one slot per crossing.
                                ReDim Preserve tInterSectPoint(nMaxIndex2)
                                tInterSectPoint(nMaxIndex2) = New CSurveyPoint
                                tInterSectPoint(nMaxIndex2).WidthToZero = tPartPoint2.WidthToZero
                                tInterSectPoint(nMaxIndex2).AbHeight = tPartPoint2.AbHeight
                                nMaxIndex2 = nMaxIndex2 + 1
                            End If
                        Next
                    Next
                    ' A crossing exactly at a shared vertex can be reported by both adjacent
                    ' segments. Merging such repeats makes the count below reflect distinct
                    ' crossings.
                    Call CutRepeatPoints(tInterSectPoint)
                    ' No crossing at all is treated the same as the multi-crossing case.
                    If tInterSectPoint Is Nothing Then
                        Return TFillDigType.MULTI_FULL_DIG
                    End If
                    ' With three distinct crossings and opposite fill/dig types at the two edges,
                    ' the second crossing collected (index 1) decides the side. Example: if
                    ' crossings are collected at widths -6, -1.2 and 5, with left TYPE_FILL and
                    ' right TYPE_DIG, index 1 is -1.2, which is <= 0, so
                    ' LFULL_RDIG_INTERSECT_ON_PEGLEFT. If both edges have the same type, no Return
                    ' runs and the function returns the enum's zero value.
                    If tInterSectPoint.Length = 3 Then
                        If pLFillDigType = TFillOrDigType.TYPE_FILL Then
                            If pRFillDigType = TFillOrDigType.TYPE_DIG Then
                                If tInterSectPoint(1).WidthToZero <= 0 Then
                                    Return TFillDigType.LFULL_RDIG_INTERSECT_ON_PEGLEFT
                                Else
                                    Return TFillDigType.LFULL_RDIG_INTERSECT_ON_PEGRIGHT
                                End If
                            End If
                        ElseIf pLFillDigType = TFillOrDigType.TYPE_DIG Then
                            If pRFillDigType = TFillOrDigType.TYPE_FILL Then
                                If tInterSectPoint(1).WidthToZero <= 0 Then
                                    Return TFillDigType.LDIG_RFULL_INTERSECT_ON_PEGLEFT
                                Else
                                    Return TFillDigType.LDIG_RFULL_INTERSECT_ON_PEGRIGHT
                                End If
                            End If
                        End If
                    Else
                        ' With two crossings only the left type is consulted: TYPE_FILL gives
                        ' ALL_FULL and anything else gives ALL_DIG. One crossing, or four or more,
                        ' gives MULTI_FULL_DIG.
                        If tInterSectPoint.Length = 2 Then
                            If pLFillDigType = TFillOrDigType.TYPE_FILL Then
                                Return TFillDigType.ALL_FULL
                            Else
                                Return TFillDigType.ALL_DIG
                            End If
                        Else
                            Return TFillDigType.MULTI_FULL_DIG
                        End If
                    End If
                End If
            Catch

            End Try
        End Function

        '==============================================================================================
        '功能：获取边界点是挖还是填
        '==============================================================================================
        '输入：pBorderPoint：横断面边界点
        '输出：pInterSectPoint：设计线与路面交点
        '返回：填\挖\异常
        '调用：无
        '备注：该方法只在该类中被调用
        '==============================================================================================
        Private Function GetFillDigType(ByVal pBorderPoint As CDesPoint, _
                                        Optional ByRef pInterSectPoint As CDesPoint = Nothing) _
                                        As TFillOrDigType
            ' Any exception, such as an unset peg, is swallowed, and the enum's zero value is
            ' returned.
            Try
                Dim tSurveyLine As CTraLine
                Dim nNum As Integer
                Dim tSlope As Double, tBias As Double, tHeight As Double
                tSurveyLine = objTraPeg_A.TraLine
                ' Finds the first ground segment whose width range contains the border width, with
                ' both ends inclusive, so a width exactly on a shared vertex matches the earlier
                ' segment.
                For nNum = 0 To UBound(tSurveyLine.TraPoints) - 1
                    If pBorderPoint.WidthToZero >= tSurveyLine.TraPoints(nNum).WidthToZero And _
                        pBorderPoint.WidthToZero <= tSurveyLine.TraPoints(nNum + 1).WidthToZero Then
                        Exit For
                    End If
                Next
                ' When no segment matched, the loop ends with nNum = UBound, so a border point
                ' outside the ground line's width range gives TYPE_NONE.
                If nNum = UBound(tSurveyLine.TraPoints) Then Return TFillOrDigType.TYPE_NONE
                ' Linear interpolation of the ground height: height = slope * width + bias.
                ' Example: ground points (0, 10) and (10, 12) give slope 0.2 and bias 10. A border
                ' point at width 5 meets a ground height of 11, so a point height of 11.5 returns
                ' TYPE_FILL, while 11 or lower returns TYPE_DIG.
                tSlope = (tSurveyLine.TraPoints(nNum + 1).AbHeight - tSurveyLine.TraPoints(nNum).AbHeight) / _
                         (tSurveyLine.TraPoints(nNum + 1).WidthToZero - tSurveyLine.TraPoints(nNum).WidthToZero)
                tBias = tSurveyLine.TraPoints(nNum).AbHeight - tSurveyLine.TraPoints(nNum).WidthToZero * tSlope
                tHeight = tSlope * pBorderPoint.WidthToZero + tBias

                If pBorderPoint.AbHeight > tHeight Then
                    Return TFillOrDigType.TYPE_FILL
                Else
                    Return TFillOrDigType.TYPE_DIG
                End If
            Catch
            End Try
        End Function

        '==============================================================================================
        '功能：根据结构层，宽度和高度得到路面虚线,用黄线表示的路面
        '==============================================================================================
        '输入：pLR:左右，pInPoints:横断面数组
        '输出：
        '返回：路面点数组
        '调用：GetLayerType
        '备注：该方法只在该类中被调用
        '==============================================================================================
        Private Function GetRoadSurfacePoints(ByVal pLR As TLeftRightType, ByVal pInPoints() As CDesPoint) As CDesPoint()
            ' Any exception, such as a Nothing input or an array too short for the index shifts
            ' below, is swallowed, and the function returns Nothing.
            Try
                ' The layer type is read once up front; it only matters for the left-side compart
                ' marking in the TWO_SURFACE and FOUR_SURFACE branches.
                Dim tLayerType As TStrucLayerType = GetLayerType()
                Dim tRoadPara As CRoadDesignPara
                Dim tInPoints() As CDesPoint
                Dim tRect2 As CRoadDesignPara
                Dim nNum As Integer, tCompartHeight As Double
                Dim tCompartWidth As Double, tMidHeight As Double, tMidWidth As Double

                ' Works on fresh copies with IsCompart cleared, so the in-place shifts below never
                ' alter the caller's points.
                ReDim tInPoints(UBound(pInPoints))
                For nNum = 0 To UBound(pInPoints)
                    tInPoints(nNum) = New CDesPoint
                    tInPoints(nNum).WidthToZero = pInPoints(nNum).WidthToZero
                    tInPoints(nNum).AbHeight = pInPoints(nNum).AbHeight
                    tInPoints(nNum).IsCompart = False
                Next
                ' Only ROAD projects are reshaped. Other project types, and surface types not
                ' listed in the Select, get the plain copy back.
                If objTraPeg_A.ContractType = TProjectType.ROAD Then
                    tRoadPara = objTraPeg_A.DesPara()
                    Select Case tRoadPara.SurfaceType
                        Case TSurfaceType.TWO_SURFACE
                            tRect2 = objTraPeg_A.DesPara()
                            tMidHeight = tRect2.RoadSurface.TwoSurface.MidHeight()
                            tMidWidth = tRect2.RoadSurface.TwoSurface.MidWidth()
                            ' A NaN or zero middle height or width means there is no middle step
                            ' to remove, so the copy is returned as is.
                            If IfEqualsNaN(tMidHeight) Or IfEqualsZero(tMidHeight) Then
                                GetRoadSurfacePoints = tInPoints
                                Exit Function
                            End If
                            If IfEqualsNaN(tMidWidth) Or IfEqualsZero(tMidWidth) Then
                                GetRoadSurfacePoints = tInPoints
                                Exit Function
                            End If

                            ' Shifts every point after index 1 down one place, dropping original
                            ' point 1. With the first point then reset and the tail trimmed, [P0,
                            ' P1, P2, P3] becomes [(0, P2 height), P2, P3].
                            For nNum = 1 To UBound(tInPoints) - 1
                                tInPoints(nNum).WidthToZero = tInPoints(nNum + 1).WidthToZero
                                tInPoints(nNum).AbHeight = tInPoints(nNum + 1).AbHeight
                            Next
                            tInPoints(0).WidthToZero = 0
                            tInPoints(0).AbHeight = tInPoints(1).AbHeight
                            ' Only the left side marks its first two points as compart, and only
                            ' when the layer type is not RIGHT_LAYER.
                            If pLR = TLeftRightType.LEFT Then
                                If tLayerType <> TStrucLayerType.RIGHT_LAYER Then
                                    tInPoints(0).IsCompart = True
                                    tInPoints(1).IsCompart = True
                                End If
                            End If
                            ' After the shift the last element duplicates its neighbour, so it is
                            ' cut.
                            ReDim Preserve tInPoints(UBound(tInPoints) - 1)
                            Exit Select
                        Case TSurfaceType.THREE_SURFACE
                            tRect2 = objTraPeg_A.DesPara()
                            ' Each side reads its own compart width and height; if either is NaN
                            ' or zero, the copy is returned untouched.
                            If pLR = TLeftRightType.LEFT Then
                                tCompartWidth = tRect2.RoadSurface.ThreeSurface.LCompartWidth()
                                tCompartHeight = tRect2.RoadSurface.ThreeSurface.LCompartHeight()
                            Else
                                tCompartWidth = tRect2.RoadSurface.ThreeSurface.RCompartWidth()
                                tCompartHeight = tRect2.RoadSurface.ThreeSurface.RCompartHeight()
                            End If
                            If IfEqualsNaN(tCompartWidth) Or IfEqualsZero(tCompartWidth) Then
                                GetRoadSurfacePoints = tInPoints
                                Exit Function
                            End If
                            If IfEqualsNaN(tCompartHeight) Or IfEqualsZero(tCompartHeight) Then
                                GetRoadSurfacePoints = tInPoints
                                Exit Function
                            End If
                            ' Drops original points 2 and 3 by shifting the rest down two places,
                            ' so [P0, P1, P2, P3, P4, P5] becomes [P0, P1, P4, P5] after the trim.
                            ' The point marked compart is index 2 on the left and index 1 on the
                            ' right.
                            For nNum = 2 To UBound(tInPoints) - 2
                                tInPoints(nNum).WidthToZero = tInPoints(nNum + 2).WidthToZero
                                tInPoints(nNum).AbHeight = tInPoints(nNum + 2).AbHeight
                            Next
                            If pLR = TLeftRightType.LEFT Then
                                tInPoints(2).IsCompart = True
                            Else
                                tInPoints(1).IsCompart = True
                            End If
                            ReDim Preserve tInPoints(UBound(tInPoints) - 2)
                            Exit Select
                        Case TSurfaceType.FOUR_SURFACE
                            tRect2 = objTraPeg_A.DesPara()
                            If pLR = TLeftRightType.LEFT Then
                                tCompartWidth = tRect2.RoadSurface.FourSurface.LCompartWidth()
                                tCompartHeight = tRect2.RoadSurface.FourSurface.LCompartHeight()
                            Else
                                tCompartWidth = tRect2.RoadSurface.FourSurface.RCompartWidth()
                                tCompartHeight = tRect2.RoadSurface.FourSurface.RCompartHeight()
                            End If

                            ' With no middle height, only the compart pair at original indices 3
                            ' and 4 is removed. If the compart height is also NaN or zero, the
                            ' copy is returned unchanged.
                            If (IfEqualsNaN(tRect2.RoadSurface.FourSurface.MidHeight()) Or _
                                 IfEqualsZero(tRect2.RoadSurface.FourSurface.MidHeight())) Then
                                If (IfEqualsNaN(tCompartHeight) Or IfEqualsZero(tCompartHeight)) Then
                                    GetRoadSurfacePoints = tInPoints
                                    Exit Function
                                End If
                                For nNum = 3 To UBound(tInPoints) - 2
                                    tInPoints(nNum).WidthToZero = tInPoints(nNum + 2).WidthToZero
                                    tInPoints(nNum).AbHeight = tInPoints(nNum + 2).AbHeight
                                Next
                                If pLR = TLeftRightType.LEFT Then
                                    tInPoints(3).IsCompart = True
                                Else
                                    tInPoints(2).IsCompart = True
                                End If
                                ReDim Preserve tInPoints(UBound(tInPoints) - 2)
                            Else
                                ' With a middle height, the middle point is removed first, exactly
                                ' as in TWO_SURFACE but without checking the middle width, and
                                ' only then the compart pair. Indices 3 and 4 then refer to the
                                ' shortened array, which means original points 4 and 5.
                                For nNum = 1 To UBound(tInPoints) - 1
                                    tInPoints(nNum).WidthToZero = tInPoints(nNum + 1).WidthToZero
                                    tInPoints(nNum).AbHeight = tInPoints(nNum + 1).AbHeight
                                Next
                                tInPoints(0).WidthToZero = 0
                                tInPoints(0).AbHeight = tInPoints(1).AbHeight
                                If pLR = TLeftRightType.LEFT Then
                                    If tLayerType <> TStrucLayerType.RIGHT_LAYER Then
                                        tInPoints(0).IsCompart = True
                                        tInPoints(1).IsCompart = True
                                    End If
                                End If
                                ReDim Preserve tInPoints(UBound(tInPoints) - 1)
                                ' A NaN or zero compart height keeps the middle removal already
                                ' done but skips the compart removal.
                                If (IfEqualsNaN(tCompartHeight) Or IfEqualsZero(tCompartHeight)) Then
                                    GetRoadSurfacePoints = tInPoints
                                    Exit Function
                                End If
                                For nNum = 3 To UBound(tInPoints) - 2
                                    tInPoints(nNum).WidthToZero = tInPoints(nNum + 2).WidthToZero
                                    tInPoints(nNum).AbHeight = tInPoints(nNum + 2).AbHeight
                                Next
                                ' The compart mark lands on index 3 on the left and index 2 on the
                                ' right, matching the no-middle-height branch.
                                If pLR = TLeftRightType.LEFT Then
                                    tInPoints(3).IsCompart = True
                                Else
                                    tInPoints(2).IsCompart = True
                                End If
                                ReDim Preserve tInPoints(UBound(tInPoints) - 2)
                            End If
                            Exit Select
                    End Select
                End If
                Return tInPoints
            Catch
            End Try
        End Function
#End Region

    End Class
End Namespace
