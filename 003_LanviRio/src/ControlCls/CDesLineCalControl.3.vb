' Intersection helpers for a cross-section at the current peg held in the objTraPeg_A field: they
' intersect design profile polylines (CDesPoint arrays), ground lines (CTraPoint arrays or
' objTraPeg_A.TraLine), horizontal wall-top levels and sloped or vertical lines given by a point
' and a slope. A slope of Double.NaN consistently marks a vertical line. Most overloads walk
' consecutive point pairs as segments, build CSurveyPoint copies of each pair and delegate the
' segment test to CLineCalControl.GetInterPoint. The hit is then picked as the first, last or
' closest one found, or filtered by side or height. Exceptions are swallowed, so a failure usually
' surfaces as a Nothing result.
Option Compare Text
Option Explicit On

Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
Partial Public Class CDesLineCalControl

#Region "面板一：路基中心设计标高及设计宽度计算面板"
#Region "变量"
#End Region 'A.变量

    '二.本地函数
#Region "本地函数"
    ''' <summary>
    ''' Builds the two-point left and right rail surface lines for a railroad peg; both ByRef arrays
    ''' are resized to two elements, and for any other project type they are returned unchanged.
    ''' </summary>
    Private Sub GetRailSurfacePoints(ByRef pLPoints() As CDesPoint, ByRef pRPoints() As CDesPoint)

        Try
            ' Anything but RAILROAD leaves both arrays exactly as the caller passed them.
            If objTraPeg_A.ContractType <> TProjectType.RAILROAD Then Exit Sub

            ReDim pLPoints(1)
            ReDim pRPoints(1)

            Dim objRailSurface As CRailSurface
            Dim K, B As Double
            ' The cast needs DesPara to be a CRailDesignPara; if it is not, the exception is
            ' swallowed and both arrays are left half-built.
            objRailSurface = CType(objTraPeg_A.DesPara, CRailDesignPara).RailSurface


            ' Point 0 on each side is the centreline point: width 0 at the peg's design height.
            pLPoints(0) = New CDesPoint
            pLPoints(0).WidthToZero = 0
            pLPoints(0).AbHeight = objTraPeg_A.DesHeight
            pRPoints(0) = New CDesPoint
            pRPoints(0).WidthToZero = 0
            pRPoints(0).AbHeight = objTraPeg_A.DesHeight

            pLPoints(1) = New CDesPoint
            pRPoints(1) = New CDesPoint
            ' If InputType is neither WIDTHANDGRADE nor XANDY, point 1 on each side stays a new
            ' CDesPoint with none of its values set.
            Select Case objRailSurface.InputType
                Case TInputType.WIDTHANDGRADE

                    ' Left widths are stored as negative values, so a left surface width of 3 puts
                    ' the edge at WidthToZero = -3.
                    pLPoints(1).WidthToZero = -objRailSurface.LSurfaceWidth
                    ' Here K holds the intercept and B the edge height, the reverse of the usual
                    ' naming. Since point 0 has width 0, K always equals DesHeight.
                    K = pLPoints(0).AbHeight - GetSlopeByPer(objRailSurface.LSurfaceGrade, 0) * pLPoints(0).WidthToZero
                    ' The edge height is the value GetSlopeByPer returns, times the edge width,
                    ' plus DesHeight. For width -3 and a returned slope s, that gives DesHeight -
                    ' 3s.
                    B = GetSlopeByPer(objRailSurface.LSurfaceGrade, 0) * pLPoints(1).WidthToZero + K
                    pLPoints(1).AbHeight = B

                    pRPoints(1).WidthToZero = objRailSurface.RSurfaceWidth
                    ' The right side passes the negated right grade to GetSlopeByPer and uses a
                    ' positive width, so the right line is built with a mirrored slope sign.
                    K = pRPoints(0).AbHeight - GetSlopeByPer(-objRailSurface.RSurfaceGrade, 0) * pRPoints(0).WidthToZero
                    B = GetSlopeByPer(-objRailSurface.RSurfaceGrade, 0) * pRPoints(1).WidthToZero + K
                    pRPoints(1).AbHeight = B

                Case TInputType.XANDY
                    ' In XANDY mode the edge comes straight from the given coordinates. Only the
                    ' left X is negated; both Y values are taken as absolute heights.
                    pLPoints(1).WidthToZero = -objRailSurface.LSurfaceX
                    pLPoints(1).AbHeight = objRailSurface.LSurfaceY

                    pRPoints(1).WidthToZero = objRailSurface.RSurfaceX
                    pRPoints(1).AbHeight = objRailSurface.RSurfaceY
            End Select

            objRailSurface = Nothing
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns a new point holding the width and height of the last element of pPoints, that is the
    ''' outer end of a profile. An empty or Nothing array makes it return Nothing.
    ''' </summary>
    Private Function GetBorderPoint(ByVal pPoints() As CDesPoint) As CDesPoint
        Dim objPoint As New CDesPoint
        Try

            objPoint.WidthToZero = pPoints(UBound(pPoints)).WidthToZero
            objPoint.AbHeight = pPoints(UBound(pPoints)).AbHeight
            GetBorderPoint = objPoint
        Catch

        End Try
    End Function

    ''' <summary>
    ''' 获得在坐标系下,距离点最近的点
    ''' </summary>
    Private Function GetClosestPoint(ByVal point As CSurveyPoint, ByVal tagPoints() As CSurveyPoint) As CSurveyPoint
        ' Picks the candidate with the smallest squared distance to point. Distance uses
        ' WidthToZero and HeightToZero, not AbHeight.
        Dim min As Double, index As Integer
        ' Nothing or an empty array gives Nothing; a single candidate is returned without any
        ' distance test.
        If tagPoints Is Nothing OrElse tagPoints.Length <= 0 Then
            GetClosestPoint = Nothing
            Return Nothing
        End If
        If tagPoints.Length = 1 Then
            GetClosestPoint = tagPoints(0)
            Return tagPoints(0)
        End If

        ' Integer.MaxValue is the starting minimum. If every squared distance exceeds it, index
        ' keeps its default of 0 and the first candidate is returned.
        min = Integer.MaxValue

        For i As Integer = 0 To UBound(tagPoints)
            Dim dx As Double = tagPoints(i).WidthToZero - point.WidthToZero
            Dim dy As Double = tagPoints(i).HeightToZero - point.HeightToZero
            Dim d As Double = dx * dx + dy * dy
            ' The strict comparison keeps the earliest candidate on ties. For example, with the
            ' point at (0,0) and candidates (1,0) and (0,1), both at squared distance 1, candidate
            ' 0 wins.
            If min > d Then
                min = d
                index = i
            End If
        Next
        GetClosestPoint = tagPoints(index)
    End Function

    ''' <summary>
    ''' Intersects the line through pPoint with slope pK and the horizontal line at pWallTopHeight.
    ''' </summary>
    Private Function GetInterPoint(ByVal pPoint As CDesPoint, ByVal pK As Double, ByVal pWallTopHeight As Double) As CSurveyPoint
        Try

            Dim objPoint As New CSurveyPoint
            Dim B As Double
            ' Double.Equals, unlike the = operator, treats NaN as equal to NaN, so this test
            ' reliably detects the vertical-line marker. A vertical line meets the wall top at
            ' pPoint's own width.
            If pK.Equals(Double.NaN) Then
                objPoint.WidthToZero = pPoint.WidthToZero
                objPoint.AbHeight = pWallTopHeight
                GetInterPoint = objPoint
                Exit Function
            End If
            objPoint.AbHeight = pWallTopHeight
            ' Worked example: pPoint (2, 10), pK 0.5, wall top 11. Then B = 10 - 1 = 9 and the
            ' width is (11 - 9) / 0.5 = 4. A pK of 0 makes this Double division give an infinite
            ' or NaN width rather than an exception.
            B = pPoint.AbHeight - pK * pPoint.WidthToZero
            objPoint.WidthToZero = (objPoint.AbHeight - B) / pK
            GetInterPoint = objPoint
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Scans the design segments in order and returns the first crossing with a horizontal segment
    ''' at pWallTopHeight spanning the same widths. pI receives the start index of the segment that
    ''' hit and is left unchanged when nothing is found.
    ''' </summary>
    Private Function GetInterPoint(ByVal pDesPoints() As CDesPoint, ByVal pWallTopHeight As Double, ByRef pI As Integer) As CSurveyPoint
        Dim objSurveyPoint, objBeginSurveyPoint, objEndSurveyPoint, objBeginSurveyWallTopPoint, objEndSurveyWallTopPoint As CSurveyPoint
        Dim objPoint As CSurveyPoint
        Try

            objSurveyPoint = New CSurveyPoint
            objBeginSurveyPoint = New CSurveyPoint
            objBeginSurveyWallTopPoint = New CSurveyPoint
            objEndSurveyPoint = New CSurveyPoint
            objEndSurveyWallTopPoint = New CSurveyPoint
            For I As Integer = 0 To UBound(pDesPoints) - 1
                objBeginSurveyPoint.WidthToZero = pDesPoints(I).WidthToZero
                ' Design heights pass through Format to three decimals and convert back to Double
                ' on assignment; widths and the wall-top height are not rounded.
                objBeginSurveyPoint.AbHeight = Format(pDesPoints(I).AbHeight, "0.000")
                objEndSurveyPoint.WidthToZero = pDesPoints(I + 1).WidthToZero
                objEndSurveyPoint.AbHeight = Format(pDesPoints(I + 1).AbHeight, "0.000")

                objBeginSurveyWallTopPoint.WidthToZero = pDesPoints(I).WidthToZero
                objBeginSurveyWallTopPoint.AbHeight = pWallTopHeight
                objEndSurveyWallTopPoint.WidthToZero = pDesPoints(I + 1).WidthToZero
                objEndSurveyWallTopPoint.AbHeight = pWallTopHeight
                ' The 0.0001 value is passed through to the segment-segment helper in
                ' CLineCalControl along with the two segments.
                objPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, objEndSurveyPoint, _
                    objBeginSurveyWallTopPoint, objEndSurveyWallTopPoint, 0.0001)
                If objPoint Is Nothing Then Continue For
                pI = I
                GetInterPoint = objPoint
                Exit Function
            Next
            ' Nothing is returned only after every segment has missed. Fewer than two design
            ' points means the loop never runs.
            GetInterPoint = Nothing
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Returns the first ground segment point that the CLineCalControl helper finds at width pX.
    ''' When no segment yields one, the function's default Nothing is returned.
    ''' </summary>
    Private Function GetInterPoint(ByVal pTraPoints() As CTraPoint, ByVal pX As Double) As CSurveyPoint
        Dim objSurveyPoint, objBeginSurveyPoint, objEndSurveyPoint As CSurveyPoint
        Dim objPoint As CSurveyPoint
        Try
            objSurveyPoint = New CSurveyPoint
            objBeginSurveyPoint = New CSurveyPoint
            objEndSurveyPoint = New CSurveyPoint
            ' The same begin and end objects are overwritten on each pass rather than newly
            ' allocated.
            For I As Integer = 0 To UBound(pTraPoints) - 1
                objBeginSurveyPoint.WidthToZero = pTraPoints(I).WidthToZero
                objBeginSurveyPoint.AbHeight = pTraPoints(I).AbHeight
                objEndSurveyPoint.WidthToZero = pTraPoints(I + 1).WidthToZero
                objEndSurveyPoint.AbHeight = pTraPoints(I + 1).AbHeight

                objPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, objEndSurveyPoint, pX)
                If objPoint Is Nothing Then Continue For
                GetInterPoint = objPoint
                Exit Function
            Next
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Returns the first ground segment, in array order, that the CLineCalControl helper finds
    ''' crossing the segment from pBeginDesPoint to pEndDesPoint. The CTraPoint and CDesPoint values
    ''' are passed straight through without copying.
    ''' </summary>
    Private Function GetInterPoint(ByVal pTraPoints() As CTraPoint, ByVal pBeginDesPoint As CDesPoint, ByVal pEndDesPoint As CDesPoint) As CSurveyPoint
        Try

            Dim objPoint As CSurveyPoint
            For I As Integer = 0 To UBound(pTraPoints) - 1
                objPoint = CLineCalControl.GetInterPoint(pTraPoints(I), pTraPoints(I + 1), pBeginDesPoint, pEndDesPoint, 0.0001)
                If objPoint Is Nothing Then Continue For
                GetInterPoint = objPoint
                Exit Function
            Next
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Intersects the ground polyline with a line through pDesPoint: vertical when pSlope is NaN,
    ''' otherwise with the given slope and side. All hits are collected and the one closest to
    ''' pDesPoint is kept.
    ''' </summary>
    Private Function GetInterPoint(ByVal pTraPoints() As CTraPoint, ByVal pDesPoint As CDesPoint, ByVal pSlope As Double _
        , Optional ByVal pLR As TLeftRightType = TLeftRightType.LEFT, _
        Optional ByVal pTop As TTopAndUnder = -1) As CSurveyPoint
        Try

            Dim objSurveyPoint, objBeginSurveyPoint, objEndSurveyPoint, objTempSurveyPoint As CSurveyPoint
            Dim objPoints() As CSurveyPoint

            objSurveyPoint = New CSurveyPoint
            objBeginSurveyPoint = New CSurveyPoint
            objEndSurveyPoint = New CSurveyPoint
            Dim nCount As Integer

            ' Vertical case: each ground segment is asked for its point at pDesPoint's width, and
            ' every non-Nothing answer is appended.
            If pSlope.Equals(Double.NaN) Then
                For I As Integer = 0 To UBound(pTraPoints) - 1
                    objBeginSurveyPoint.WidthToZero = pTraPoints(I).WidthToZero
                    objBeginSurveyPoint.AbHeight = pTraPoints(I).AbHeight
                    objEndSurveyPoint.WidthToZero = pTraPoints(I + 1).WidthToZero
                    objEndSurveyPoint.AbHeight = pTraPoints(I + 1).AbHeight
                    objTempSurveyPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, _
                        objEndSurveyPoint, pDesPoint.WidthToZero)
                    If Not objTempSurveyPoint Is Nothing Then
                        nCount = 0
                        If Not objPoints Is Nothing Then nCount = objPoints.Length

                        ' ReDim Preserve grows the candidate array by one, so objPoints ends up
                        ' with one entry per segment that produced a point.
                        ReDim Preserve objPoints(nCount)
                        objPoints(nCount) = objTempSurveyPoint
                    End If
                Next
                ' With no candidates, GetClosestPoint returns Nothing and so does this function.
                objTempSurveyPoint = GetClosestPoint(pDesPoint, objPoints)
                If objTempSurveyPoint Is Nothing Then GetInterPoint = Nothing : Exit Function
                ' pTop = -1 means no height filter. TOP keeps the point only if it lies strictly
                ' above pDesPoint, UNDER only if it lies strictly below; an equal height gives
                ' Nothing in both cases.
                If pTop = -1 Then GetInterPoint = objTempSurveyPoint : Exit Function
                ' A pTop value other than -1, TOP or UNDER skips these returns and ends at the
                ' final closest-point assignment, giving the same unfiltered result.
                If pTop = TTopAndUnder.TOP Then
                    If objTempSurveyPoint.AbHeight > pDesPoint.AbHeight Then
                        GetInterPoint = objTempSurveyPoint
                        Exit Function
                    Else
                        GetInterPoint = Nothing
                        Exit Function
                    End If
                ElseIf pTop = TTopAndUnder.UNDER Then
                    If objTempSurveyPoint.AbHeight < pDesPoint.AbHeight Then
                        GetInterPoint = objTempSurveyPoint
                        Exit Function
                    Else
                        GetInterPoint = Nothing
                        Exit Function
                    End If
                End If
            Else
                ' Sloped case: the line through pDesPoint with pSlope is tested against each
                ' ground segment, with pLR passed along to the helper. pTop is ignored on this
                ' branch.
                For I As Integer = 0 To UBound(pTraPoints) - 1
                    objBeginSurveyPoint.WidthToZero = pTraPoints(I).WidthToZero
                    objBeginSurveyPoint.AbHeight = pTraPoints(I).AbHeight
                    objEndSurveyPoint.WidthToZero = pTraPoints(I + 1).WidthToZero
                    objEndSurveyPoint.AbHeight = pTraPoints(I + 1).AbHeight
                    objSurveyPoint.WidthToZero = pDesPoint.WidthToZero
                    objSurveyPoint.AbHeight = pDesPoint.AbHeight
                    objTempSurveyPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, objEndSurveyPoint, _
                        objSurveyPoint, pSlope, pLR)
                    If Not objTempSurveyPoint Is Nothing Then
                        nCount = 0
                        If Not objPoints Is Nothing Then nCount = objPoints.Length

                        ReDim Preserve objPoints(nCount)
                        objPoints(nCount) = objTempSurveyPoint
                    End If
                Next
            End If

            ' When there are no candidates the result is Nothing; otherwise it is the candidate
            ' nearest to pDesPoint.
            GetInterPoint = GetClosestPoint(pDesPoint, objPoints)
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Intersects a line through pDesPoint with slope pK against the peg's own ground line,
    ''' objTraPeg_A.TraLine. The side chooses both the direction passed to the helper and which hit
    ''' wins.
    ''' </summary>
    Private Function GetInterPoint(ByVal pDesPoint As CDesPoint, ByVal pK As Double, ByVal pLR As TLeftRightType) As CSurveyPoint
        Dim nCount As Integer
        Dim objPoint As CSurveyPoint
        Dim objPoints() As CSurveyPoint
        Dim objDesPoint, objBeginSurveyPoint, objEndSurveyPoint As CSurveyPoint
        objDesPoint = New CSurveyPoint
        objBeginSurveyPoint = New CSurveyPoint
        objEndSurveyPoint = New CSurveyPoint
        Try
            Dim objTraLine As CTraLine
            ' On the left side every segment is tested and each hit is copied into a new point,
            ' then the hit from the highest-index segment is returned.
            If pLR = TLeftRightType.LEFT Then
                objTraLine = objTraPeg_A.TraLine
                For I As Integer = 0 To UBound(objTraLine.TraPoints) - 1
                    objBeginSurveyPoint.WidthToZero = objTraLine.TraPoints(I).WidthToZero
                    objBeginSurveyPoint.AbHeight = objTraLine.TraPoints(I).AbHeight
                    objEndSurveyPoint.WidthToZero = objTraLine.TraPoints(I + 1).WidthToZero
                    objEndSurveyPoint.AbHeight = objTraLine.TraPoints(I + 1).AbHeight
                    objDesPoint.WidthToZero = pDesPoint.WidthToZero
                    objDesPoint.AbHeight = pDesPoint.AbHeight
                    objPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, objEndSurveyPoint, _
                        objDesPoint, pK, TLeftRightType.LEFT)

                    If Not objPoint Is Nothing Then
                        ' nCount counts the hits found so far, so the array always holds exactly
                        ' the copied hits in segment order.
                        ReDim Preserve objPoints(nCount)
                        objPoints(nCount) = New CSurveyPoint
                        objPoints(nCount).WidthToZero = objPoint.WidthToZero
                        objPoints(nCount).AbHeight = objPoint.AbHeight
                        nCount += 1
                    End If
                Next
                objTraLine = Nothing
                ' No hit on the left leaves objPoints as Nothing, and Nothing is returned.
                If objPoints Is Nothing Then GetInterPoint = Nothing : Exit Function
                GetInterPoint = objPoints(UBound(objPoints))
                Exit Function
            End If

            ' On the right side the first hit in segment order is returned as the helper produced
            ' it, without copying. With no hit the function's default Nothing is returned.
            objTraLine = objTraPeg_A.TraLine
            For I As Integer = 0 To UBound(objTraLine.TraPoints) - 1
                objBeginSurveyPoint.WidthToZero = objTraLine.TraPoints(I).WidthToZero
                objBeginSurveyPoint.AbHeight = objTraLine.TraPoints(I).AbHeight
                objEndSurveyPoint.WidthToZero = objTraLine.TraPoints(I + 1).WidthToZero
                objEndSurveyPoint.AbHeight = objTraLine.TraPoints(I + 1).AbHeight
                objDesPoint.WidthToZero = pDesPoint.WidthToZero
                objDesPoint.AbHeight = pDesPoint.AbHeight
                objPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, objEndSurveyPoint, _
                    objDesPoint, pK, TLeftRightType.RIGHT)

                If Not objPoint Is Nothing Then
                    GetInterPoint = objPoint
                    Exit Function

                End If
            Next
            objTraLine = Nothing

        Catch

        End Try
    End Function

    ''' <summary>
    ''' Intersects two lines, each given as a point plus a slope, with NaN meaning vertical. Worked
    ''' example: (0,0) with slope 1 and (4,0) with slope -1 give B1 = 0 and B2 = 4, so x =
    ''' (0-4)/(-1-1) = 2 and y = 2.
    ''' </summary>
    Private Function GetInterPoint(ByVal pPoint1 As CSurveyPoint, ByVal pK1 As Double, ByVal pPoint2 As CSurveyPoint, ByVal pK2 As Double, Optional ByVal pLR As TLeftRightType = TLeftRightType.LEFT, Optional ByVal pTrue As Boolean = False) As CSurveyPoint
        Dim objPoint As New CSurveyPoint
        Dim B1, B2 As Double
        Try
            ' Equal slopes are treated as parallel and return Nothing. Because Double.Equals
            ' matches NaN with NaN, two vertical lines also return Nothing here.
            If pK1.Equals(pK2) Then
                GetInterPoint = Nothing
                Exit Function
            End If
            ' When one line is vertical, the other line is evaluated at the vertical line's width.
            ' This early return skips both the pTrue side test and the height test below.
            If pK1.Equals(Double.NaN) Then
                B2 = pPoint2.AbHeight - pK2 * pPoint2.WidthToZero
                objPoint.WidthToZero = pPoint1.WidthToZero
                objPoint.AbHeight = objPoint.WidthToZero * pK2 + B2
                GetInterPoint = objPoint
                Exit Function
            End If

            If pK2.Equals(Double.NaN) Then
                B1 = pPoint1.AbHeight - pK1 * pPoint1.WidthToZero
                objPoint.WidthToZero = pPoint2.WidthToZero
                objPoint.AbHeight = objPoint.WidthToZero * pK1 + B1
                GetInterPoint = objPoint
                Exit Function
            End If

            B1 = pPoint1.AbHeight - pK1 * pPoint1.WidthToZero
            B2 = pPoint2.AbHeight - pK2 * pPoint2.WidthToZero

            objPoint.WidthToZero = (B1 - B2) / (pK2 - pK1)
            objPoint.AbHeight = pK1 * objPoint.WidthToZero + B1

            ' With pTrue, the side test is measured from pPoint1: LEFT keeps an intersection
            ' strictly to its left, RIGHT one strictly to its right. Any other pLR falls through
            ' the Select with the result unassigned, so Nothing is returned.
            If pTrue = True Then
                Select Case pLR
                    Case TLeftRightType.LEFT
                        If pPoint1.WidthToZero > objPoint.WidthToZero Then
                            GetInterPoint = objPoint
                        Else
                            GetInterPoint = Nothing
                        End If
                    Case TLeftRightType.RIGHT
                        If pPoint1.WidthToZero < objPoint.WidthToZero Then
                            GetInterPoint = objPoint
                        Else
                            GetInterPoint = Nothing
                        End If
                End Select
            Else
                ' Without pTrue, LEFT or RIGHT keep the intersection only if it lies strictly
                ' above pPoint2. In the worked example y = 2 > 0, so the point is returned. Any
                ' other pLR returns the intersection without a check.
                If pLR = TLeftRightType.LEFT Or pLR = TLeftRightType.RIGHT Then
                    If objPoint.AbHeight > pPoint2.AbHeight Then
                        GetInterPoint = objPoint
                    Else
                        GetInterPoint = Nothing
                    End If
                Else
                    GetInterPoint = objPoint
                End If
            End If

        Catch

        End Try
    End Function

    ''' <summary>
    ''' Scans design segments 0 to pDes for the first one crossed by a line through pTraPoint,
    ''' vertical when pSlope is NaN, otherwise sloped and tested with pLR. By default pDes is the
    ''' last segment index.
    ''' </summary>
    Private Function GetInterPoint(ByVal pDesPoints() As CDesPoint, ByVal pTraPoint As CTraPoint, ByVal pSlope As Double, Optional ByRef pI As Integer = -1, Optional ByVal pDes As Integer = -1, Optional ByVal pLR As TLeftRightType = TLeftRightType.LEFT) As CSurveyPoint
        Dim objSurveyPoint, objBeginSurveyPoint, objEndSurveyPoint As CSurveyPoint
        Dim objPoint As CSurveyPoint
        Dim I As Integer
        Try
            objSurveyPoint = New CSurveyPoint
            objBeginSurveyPoint = New CSurveyPoint
            objEndSurveyPoint = New CSurveyPoint

            ' pDes is a segment index, so with four design points the default is 2 and segments
            ' 0-1, 1-2 and 2-3 are tried.
            If pDes = -1 Then pDes = UBound(pDesPoints) - 1
            If pSlope.Equals(Double.NaN) Then   '垂直求交线
                For I = 0 To pDes
                    objBeginSurveyPoint.WidthToZero = pDesPoints(I).WidthToZero
                    objBeginSurveyPoint.AbHeight = pDesPoints(I).AbHeight
                    objEndSurveyPoint.WidthToZero = pDesPoints(I + 1).WidthToZero
                    objEndSurveyPoint.AbHeight = pDesPoints(I + 1).AbHeight

                    objPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, objEndSurveyPoint, _
                        pTraPoint.WidthToZero)
                    If objPoint Is Nothing Then Continue For
                    Exit For
                Next
                ' pI is always written. On a hit it is the segment index; after a full miss the
                ' For counter has run past the end, so pI = pDes + 1 (3 in the four-point
                ' example).
                pI = I
                ' I <= pDes holds only when the loop left early through Exit For, which separates
                ' a hit from a full miss.
                If I <= pDes Then
                    GetInterPoint = objPoint
                Else
                    GetInterPoint = Nothing
                End If
            Else
                For I = 0 To pDes
                    objBeginSurveyPoint.WidthToZero = pDesPoints(I).WidthToZero
                    objBeginSurveyPoint.AbHeight = pDesPoints(I).AbHeight
                    objEndSurveyPoint.WidthToZero = pDesPoints(I + 1).WidthToZero
                    objEndSurveyPoint.AbHeight = pDesPoints(I + 1).AbHeight
                    objSurveyPoint.WidthToZero = pTraPoint.WidthToZero
                    objSurveyPoint.AbHeight = pTraPoint.AbHeight
                    objPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, objEndSurveyPoint, _
                        objSurveyPoint, pSlope, pLR)
                    If objPoint Is Nothing Then Continue For
                    Exit For
                Next
                pI = I
                If I <= pDes Then
                    GetInterPoint = objPoint
                Else
                    GetInterPoint = Nothing
                End If
            End If
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Same search as the CTraPoint overload above, with the line anchored at a CSurveyPoint. pI
    ''' and pDes follow the same rules, including pI = pDes + 1 on a miss.
    ''' </summary>
    Private Function GetInterPoint(ByVal pDesPoints() As CDesPoint, ByVal pCSurveyPoint As CSurveyPoint, ByVal pSlope As Double, Optional ByRef pI As Integer = -1, Optional ByVal pDes As Integer = -1, Optional ByVal pLR As TLeftRightType = TLeftRightType.LEFT) As CSurveyPoint
        Dim objSurveyPoint, objBeginSurveyPoint, objEndSurveyPoint As CSurveyPoint
        Dim objPoint As CSurveyPoint
        Dim I As Integer
        Try
            objSurveyPoint = New CSurveyPoint
            objBeginSurveyPoint = New CSurveyPoint
            objEndSurveyPoint = New CSurveyPoint

            If pDes = -1 Then pDes = UBound(pDesPoints) - 1
            ' Vertical case: each design segment is asked for its point at the anchor's width, and
            ' the first segment that answers stops the scan.
            If pSlope.Equals(Double.NaN) Then   '垂直求交线
                For I = 0 To pDes
                    objBeginSurveyPoint.WidthToZero = pDesPoints(I).WidthToZero
                    objBeginSurveyPoint.AbHeight = pDesPoints(I).AbHeight
                    objEndSurveyPoint.WidthToZero = pDesPoints(I + 1).WidthToZero
                    objEndSurveyPoint.AbHeight = pDesPoints(I + 1).AbHeight

                    objPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, objEndSurveyPoint, _
                        pCSurveyPoint.WidthToZero)
                    If objPoint Is Nothing Then Continue For
                    Exit For
                Next
                pI = I
                If I <= pDes Then
                    GetInterPoint = objPoint
                Else
                    GetInterPoint = Nothing
                End If
            Else
                ' Sloped case: the anchor's width and height are copied into objSurveyPoint on
                ' each pass, then the design segment, anchor, pSlope and pLR go to the helper.
                For I = 0 To pDes
                    objBeginSurveyPoint.WidthToZero = pDesPoints(I).WidthToZero
                    objBeginSurveyPoint.AbHeight = pDesPoints(I).AbHeight
                    objEndSurveyPoint.WidthToZero = pDesPoints(I + 1).WidthToZero
                    objEndSurveyPoint.AbHeight = pDesPoints(I + 1).AbHeight
                    objSurveyPoint.WidthToZero = pCSurveyPoint.WidthToZero
                    objSurveyPoint.AbHeight = pCSurveyPoint.AbHeight
                    objPoint = CLineCalControl.GetInterPoint(objBeginSurveyPoint, objEndSurveyPoint, _
                        objSurveyPoint, pSlope, pLR)
                    If objPoint Is Nothing Then Continue For
                    Exit For
                Next
                pI = I
                If I <= pDes Then
                    GetInterPoint = objPoint
                Else
                    GetInterPoint = Nothing
                End If
            End If
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Finds where a design polyline first crosses the ground polyline. The outer loop runs over
    ''' design segments 0 to pDesI and the inner loop over every ground segment, so the earliest
    ''' design segment wins.
    ''' </summary>
    Private Function GetInterPoint(ByVal pTraPoints() As CTraPoint, ByVal pDesPoints() As CDesPoint, Optional ByRef pI As Integer = 0, Optional ByVal pDesI As Integer = -1) As CSurveyPoint
        Dim objBeginDesPoint, objEndDesPoint As CSurveyPoint
        Dim objBeginTraPoint, objEndTraPoint As CSurveyPoint
        Dim objPoint As CSurveyPoint
        Try
            objBeginDesPoint = New CSurveyPoint
            objEndDesPoint = New CSurveyPoint
            objBeginTraPoint = New CSurveyPoint
            objEndTraPoint = New CSurveyPoint

            ' pDesI defaults to the last design segment index, so the whole design polyline is
            ' searched.
            If pDesI = -1 Then pDesI = UBound(pDesPoints) - 1

            For K As Integer = 0 To pDesI

                objBeginDesPoint.WidthToZero = pDesPoints(K).WidthToZero
                objBeginDesPoint.AbHeight = pDesPoints(K).AbHeight
                objEndDesPoint.WidthToZero = pDesPoints(K + 1).WidthToZero
                objEndDesPoint.AbHeight = pDesPoints(K + 1).AbHeight

                For I As Integer = 0 To UBound(pTraPoints) - 1
                    objBeginTraPoint.WidthToZero = pTraPoints(I).WidthToZero
                    objBeginTraPoint.AbHeight = pTraPoints(I).AbHeight
                    objEndTraPoint.WidthToZero = pTraPoints(I + 1).WidthToZero
                    objEndTraPoint.AbHeight = pTraPoints(I + 1).AbHeight

                    objPoint = CLineCalControl.GetInterPoint(objBeginDesPoint, _
                                                             objEndDesPoint, objBeginTraPoint, _
                                                             objEndTraPoint, 0.0001)

                    If objPoint Is Nothing Then Continue For
                    ' pI receives the design segment index K, not the ground index. On a miss it
                    ' keeps the caller's value, or 0 when omitted.
                    pI = K
                    GetInterPoint = objPoint
                    Exit Function
                Next
            Next
            GetInterPoint = Nothing
        Catch

        End Try
    End Function
#End Region '二.本地函数
#End Region

End Class
End Namespace
