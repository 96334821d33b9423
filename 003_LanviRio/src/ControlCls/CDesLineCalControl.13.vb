' Fits the outer ends of a design polyline (pDesPoints) to a second polyline (pTraPoints) on the
' LEFT or RIGHT side; points are handled as WidthToZero/AbHeight pairs. GetDesPointCrossTra and
' SetDesPointCrossTra take the slope of the outermost design segment and try GetInterPoint against
' pTraPoints. When that fails they continue pTraPoints from its outer point, level or along its
' own end slope, as pExtendType selects, and add the new point through AddExtendTraPoint. Both
' arrays are passed ByRef and changed in place, and SetDesPointCrossTra can shorten pDesPoints by
' one. CutDesPoint and SetCompartIsFalse are helpers that overwrite an end point, renumber points
' and clear IsCompart.
Option Compare Text
Imports LanviRio.Entity
Imports LanviRio.Common

Namespace ControlCls
Partial Public Class CDesLineCalControl

#Region "透视图求交点函数"


    ''' <summary>
    ''' Acts only when the point at pIndex differs from pInterPoint and pIndex is the edge index for
    ''' the side (0 for LEFT, UBound - 1 for RIGHT). Any other index leaves the array untouched, and
    ''' any exception is swallowed.
    ''' </summary>
    Private Sub CutDesPoint(ByRef pDesPoints() As CDesPoint, ByVal pIndex As Integer, ByVal pInterPoint As CSurveyPoint, ByVal pLR As TLeftRightType)
        Try
            If pLR = TLeftRightType.LEFT Then
                If pDesPoints(pIndex).EqualCoordinate(pInterPoint) = False Then
                    ' With pIndex 0 the loop copies each element onto itself and the ReDim keeps
                    ' the same length. The net effect is that point 0 takes the intersection
                    ' coordinates, and every point is renumbered 0..UBound with IsCompart cleared.
                    If pIndex = 0 Then
                        pDesPoints(pIndex).WidthToZero = pInterPoint.WidthToZero
                        pDesPoints(pIndex).AbHeight = pInterPoint.AbHeight

                        For i As Integer = pIndex To UBound(pDesPoints)
                            pDesPoints(i - pIndex).WidthToZero = pDesPoints(i).WidthToZero
                            pDesPoints(i - pIndex).AbHeight = pDesPoints(i).AbHeight
                        Next
                        ReDim Preserve pDesPoints(UBound(pDesPoints) - pIndex)
                        For i As Integer = 0 To UBound(pDesPoints)
                            pDesPoints(i).PointNo = i
                            pDesPoints(i).IsCompart = False
                        Next
                    End If
                End If
            Else
                If pDesPoints(pIndex).EqualCoordinate(pInterPoint) = False Then
                    ' ReDim to pIndex + 1 equals the current UBound, so the length is unchanged.
                    ' The last slot is replaced by a fresh CDesPoint that takes Pegid and LineNo
                    ' from its neighbour, PointNo pIndex + 1 and the intersection coordinates;
                    ' other properties of the old last object are not carried over.
                    If pIndex = UBound(pDesPoints) - 1 Then
                        ReDim Preserve pDesPoints(pIndex + 1)
                        pDesPoints(pIndex + 1) = New CDesPoint
                        pDesPoints(pIndex + 1).Pegid = pDesPoints(pIndex).Pegid
                        pDesPoints(pIndex + 1).LineNo = pDesPoints(pIndex).LineNo
                        pDesPoints(pIndex + 1).PointNo = pIndex + 1
                        pDesPoints(pIndex + 1).WidthToZero = pInterPoint.WidthToZero
                        pDesPoints(pIndex + 1).AbHeight = pInterPoint.AbHeight
                        pDesPoints(pIndex + 1).IsCompart = False
                    End If
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing array throws at UBound and the error is ignored, while a zero-length array simply
    ''' skips the loop.
    ''' </summary>
    Private Sub SetCompartIsFalse(ByRef pDesPoints() As CDesPoint)
        Try
            For i As Integer = 0 To UBound(pDesPoints)
                pDesPoints(i).IsCompart = False
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the point where the design end meets pTraPoints, or Nothing when no point is found
    ''' or pExtendType is HANDEDIT or left at its default. There is no Try here, so fewer than two
    ''' design points, or fewer than two tra points under RIGHTABOUT, throw to the caller.
    ''' </summary>
    Private Function GetDesPointCrossTra(ByRef pDesPoints() As CDesPoint, ByRef pTraPoints() As CTraPoint, _
                                         ByVal pLR As TLeftRightType, _
                                         Optional ByVal pExtendType As TDesCrossTraType = CType(-1, TDesCrossTraType)) As CSurveyPoint
        Dim mDesLineK As Double
        Dim mTopAndUnder As TTopAndUnder
        Dim mTraK As Double
        Dim mInterPoint As CSurveyPoint
        Dim mDesPoint1 As New CDesPoint
        Dim mDesPoint2 As New CDesPoint
        Select Case pLR
            Case TLeftRightType.LEFT
                ' mDesLineK is the end segment's height change over width change, with NaN marking
                ' a vertical segment instead of dividing by zero. Take LEFT with point 0 at (-5,
                ' 10) and point 1 at (-3, 11): the slope is (10 - 11) / (-5 + 3) = 0.5, and since
                ' 10 is not above 11 the flag below is UNDER.
                If (pDesPoints(0).WidthToZero - pDesPoints(1).WidthToZero) = 0 Then
                    mDesLineK = Double.NaN
                Else
                    mDesLineK = (pDesPoints(0).AbHeight - pDesPoints(1).AbHeight) / (pDesPoints(0).WidthToZero - pDesPoints(1).WidthToZero)
                End If
                ' TOP only when the outer point is strictly higher than its neighbour; equal
                ' heights give UNDER.
                If pDesPoints(0).AbHeight > pDesPoints(1).AbHeight Then
                    mTopAndUnder = TTopAndUnder.TOP
                Else
                    mTopAndUnder = TTopAndUnder.UNDER
                End If
                ' mDesPoint1 holds only the coordinates of the outermost tra point and anchors the
                ' fallback extension line. mDesPoint2 is a coordinate copy of the outermost design
                ' point, not the array element itself.
                mDesPoint1.WidthToZero = pTraPoints(0).WidthToZero : mDesPoint1.AbHeight = pTraPoints(0).AbHeight
                mDesPoint2.WidthToZero = pDesPoints(0).WidthToZero : mDesPoint2.AbHeight = pDesPoints(0).AbHeight
            Case TLeftRightType.RIGHT
                If (pDesPoints(UBound(pDesPoints)).WidthToZero - pDesPoints(UBound(pDesPoints) - 1).WidthToZero) = 0 Then
                    mDesLineK = Double.NaN
                Else
                    mDesLineK = (pDesPoints(UBound(pDesPoints)).AbHeight - pDesPoints(UBound(pDesPoints) - 1).AbHeight) / (pDesPoints(UBound(pDesPoints)).WidthToZero - pDesPoints(UBound(pDesPoints) - 1).WidthToZero)
                End If
                If pDesPoints(UBound(pDesPoints)).AbHeight > pDesPoints(UBound(pDesPoints) - 1).AbHeight Then
                    mTopAndUnder = TTopAndUnder.TOP
                Else
                    mTopAndUnder = TTopAndUnder.UNDER
                End If
                mDesPoint1.WidthToZero = pTraPoints(UBound(pTraPoints)).WidthToZero : mDesPoint1.AbHeight = pTraPoints(UBound(pTraPoints)).AbHeight
                mDesPoint2.WidthToZero = pDesPoints(UBound(pDesPoints)).WidthToZero : mDesPoint2.AbHeight = pDesPoints(UBound(pDesPoints)).AbHeight
        End Select
        ' A hit here is written straight into the design end point without changing pTraPoints;
        ' only a miss makes pExtendType matter.
        mInterPoint = GetInterPoint(pTraPoints, mDesPoint2, mDesLineK, pLR, mTopAndUnder)

        If mInterPoint Is Nothing Then
            Select Case pExtendType
                Case TDesCrossTraType.HORIZONTAL
                    ' HORIZONTAL continues pTraPoints as a level line through its outermost point
                    ' and intersects it with the design end line.
                    mTraK = 0
                    mInterPoint = GetInterPoint(mDesPoint1, mTraK, mDesPoint2, mDesLineK, Nothing, False)
                Case TDesCrossTraType.RIGHTABOUT
                    Select Case pLR
                        Case TLeftRightType.LEFT
                            ' RIGHTABOUT continues pTraPoints along the slope of its own end
                            ' segment. There is no zero-width guard here, so a vertical tra end
                            ' segment yields an infinite or NaN Double slope rather than an
                            ' exception.
                            mTraK = (pTraPoints(0).AbHeight - pTraPoints(1).AbHeight) / (pTraPoints(0).WidthToZero - pTraPoints(1).WidthToZero)
                        Case TLeftRightType.RIGHT
                            mTraK = (pTraPoints(UBound(pTraPoints)).AbHeight - pTraPoints(UBound(pTraPoints) - 1).AbHeight) / (pTraPoints(UBound(pTraPoints)).WidthToZero - pTraPoints(UBound(pTraPoints) - 1).WidthToZero)
                    End Select
                    mInterPoint = GetInterPoint(mDesPoint1, mTraK, mDesPoint2, mDesLineK, Nothing, False)
                Case TDesCrossTraType.HANDEDIT
                    ' Any value other than the three cases, including the default -1, falls
                    ' through with mInterPoint still Nothing, and the function returns Nothing.
                    Return Nothing

            End Select
            ' After a successful fallback, the design end point is moved onto the intersection,
            ' and that same point is appended to pTraPoints.
            If Not mInterPoint Is Nothing Then
                If pLR = TLeftRightType.LEFT Then
                    pDesPoints(0).WidthToZero = mInterPoint.WidthToZero
                    pDesPoints(0).AbHeight = mInterPoint.AbHeight
                Else
                    pDesPoints(UBound(pDesPoints)).WidthToZero = mInterPoint.WidthToZero
                    pDesPoints(UBound(pDesPoints)).AbHeight = mInterPoint.AbHeight
                End If
                AddExtendTraPoint(pTraPoints, pLR, mInterPoint)
            End If
            Return mInterPoint
        Else
            If pLR = TLeftRightType.LEFT Then
                pDesPoints(0).WidthToZero = mInterPoint.WidthToZero
                pDesPoints(0).AbHeight = mInterPoint.AbHeight
            Else
                pDesPoints(UBound(pDesPoints)).WidthToZero = mInterPoint.WidthToZero
                pDesPoints(UBound(pDesPoints)).AbHeight = mInterPoint.AbHeight
            End If
            Return mInterPoint
        End If
    End Function
    ''' <summary>
    ''' Does the same end fitting without returning the point, trying in order: the real outer
    ''' design segment against pTraPoints, then the extended end line, then the extended tra line
    ''' chosen by pExtendType. Every failure, including too few points, is swallowed, and the arrays
    ''' are left as far as they had been changed.
    ''' </summary>
    Private Sub SetDesPointCrossTra(ByRef pDesPoints() As CDesPoint, ByRef pTraPoints() As CTraPoint, _
                                          ByVal pLR As TLeftRightType, _
                                          Optional ByVal pExtendType As TDesCrossTraType = CType(-1, TDesCrossTraType))
        Dim i As Integer
        Dim mDesLineK As Double
        Dim mTopAndUnder As TTopAndUnder
        Dim mTraK As Double
        Dim mInterPoint As CSurveyPoint
        Dim mTraPoint1 As New CTraPoint
        Dim mDesPoint1 As New CDesPoint
        Dim mTraPoint2 As New CTraPoint
        Dim mDesPoint2 As New CDesPoint
        Try
            Select Case pLR
                Case TLeftRightType.LEFT
                    If (pDesPoints(0).WidthToZero - pDesPoints(1).WidthToZero) = 0 Then
                        mDesLineK = Double.NaN
                    Else
                        mDesLineK = (pDesPoints(0).AbHeight - pDesPoints(1).AbHeight) / (pDesPoints(0).WidthToZero - pDesPoints(1).WidthToZero)
                    End If
                    If pDesPoints(0).AbHeight > pDesPoints(1).AbHeight Then
                        mTopAndUnder = TTopAndUnder.TOP
                    Else
                        mTopAndUnder = TTopAndUnder.UNDER
                    End If
                    ' mTraPoint1 and mDesPoint1 are coordinate copies of the outermost tra and
                    ' design points, and mDesPoint2 is the next design point inward. For RIGHT,
                    ' outermost means the highest index.
                    mTraPoint1.WidthToZero = pTraPoints(0).WidthToZero : mTraPoint1.AbHeight = pTraPoints(0).AbHeight
                    mTraPoint2.WidthToZero = pTraPoints(1).WidthToZero : mTraPoint2.AbHeight = pTraPoints(1).AbHeight
                    mDesPoint1.WidthToZero = pDesPoints(0).WidthToZero : mDesPoint1.AbHeight = pDesPoints(0).AbHeight
                    mDesPoint2.WidthToZero = pDesPoints(1).WidthToZero : mDesPoint2.AbHeight = pDesPoints(1).AbHeight
                Case TLeftRightType.RIGHT
                    If (pDesPoints(UBound(pDesPoints)).WidthToZero - pDesPoints(UBound(pDesPoints) - 1).WidthToZero) = 0 Then
                        mDesLineK = Double.NaN
                    Else
                        mDesLineK = (pDesPoints(UBound(pDesPoints)).AbHeight - pDesPoints(UBound(pDesPoints) - 1).AbHeight) / (pDesPoints(UBound(pDesPoints)).WidthToZero - pDesPoints(UBound(pDesPoints) - 1).WidthToZero)
                    End If
                    If pDesPoints(UBound(pDesPoints)).AbHeight > pDesPoints(UBound(pDesPoints) - 1).AbHeight Then
                        mTopAndUnder = TTopAndUnder.TOP
                    Else
                        mTopAndUnder = TTopAndUnder.UNDER
                    End If
                    mTraPoint1.WidthToZero = pTraPoints(UBound(pTraPoints)).WidthToZero : mTraPoint1.AbHeight = pTraPoints(UBound(pTraPoints)).AbHeight
                    mTraPoint2.WidthToZero = pTraPoints(UBound(pTraPoints) - 1).WidthToZero : mTraPoint2.AbHeight = pTraPoints(UBound(pTraPoints) - 1).AbHeight
                    mDesPoint1.WidthToZero = pDesPoints(UBound(pDesPoints)).WidthToZero : mDesPoint1.AbHeight = pDesPoints(UBound(pDesPoints)).AbHeight
                    mDesPoint2.WidthToZero = pDesPoints(UBound(pDesPoints) - 1).WidthToZero : mDesPoint2.AbHeight = pDesPoints(UBound(pDesPoints) - 1).AbHeight
            End Select
            mInterPoint = GetInterPoint(pTraPoints, mDesPoint1, mDesPoint2)
            If Not mInterPoint Is Nothing Then
                ' A hit exactly on the inner point makes the outer point redundant, and the array
                ' shrinks by one. For LEFT, coordinates shift down one slot before the ReDim, so
                ' the objects keep their PointNo and other properties while taking their right
                ' neighbour's coordinates; for example, widths -5, -3, 0 become -3, 0. For RIGHT,
                ' the last element is dropped and the new last point gets the intersection
                ' coordinates, which equal its own.
                If mInterPoint.EqualCoordinate(mDesPoint2) Then
                    Select Case pLR
                        Case TLeftRightType.LEFT
                            For i = 1 To UBound(pDesPoints)
                                pDesPoints(i - 1).WidthToZero = pDesPoints(i).WidthToZero
                                pDesPoints(i - 1).AbHeight = pDesPoints(i).AbHeight
                            Next
                            ReDim Preserve pDesPoints(UBound(pDesPoints) - 1)
                        Case TLeftRightType.RIGHT
                            ReDim Preserve pDesPoints(UBound(pDesPoints) - 1)
                            pDesPoints(UBound(pDesPoints)).WidthToZero = mInterPoint.WidthToZero
                            pDesPoints(UBound(pDesPoints)).AbHeight = mInterPoint.AbHeight
                    End Select
                Else
                    ' Otherwise the outer design point is moved onto the hit, trimming the end
                    ' segment at pTraPoints.
                    Select Case pLR
                        Case TLeftRightType.LEFT
                            pDesPoints(0).WidthToZero = mInterPoint.WidthToZero
                            pDesPoints(0).AbHeight = mInterPoint.AbHeight
                        Case TLeftRightType.RIGHT
                            pDesPoints(UBound(pDesPoints)).WidthToZero = mInterPoint.WidthToZero
                            pDesPoints(UBound(pDesPoints)).AbHeight = mInterPoint.AbHeight
                    End Select
                End If
            Else
                ' The segment itself misses, so the design end line is extended beyond mDesPoint1
                ' using its slope and the TOP/UNDER flag.
                mInterPoint = GetInterPoint(pTraPoints, mDesPoint1, mDesLineK, pLR, mTopAndUnder)
                If Not mInterPoint Is Nothing Then
                    Select Case pLR
                        Case TLeftRightType.LEFT
                            pDesPoints(0).WidthToZero = mInterPoint.WidthToZero
                            pDesPoints(0).AbHeight = mInterPoint.AbHeight
                        Case TLeftRightType.RIGHT
                            pDesPoints(UBound(pDesPoints)).WidthToZero = mInterPoint.WidthToZero
                            pDesPoints(UBound(pDesPoints)).AbHeight = mInterPoint.AbHeight
                    End Select
                Else
                    ' Both attempts missed, so pTraPoints is extended from its outermost point.
                    ' Unlike GetDesPointCrossTra, these calls pass pLR and True. HANDEDIT or any
                    ' other value leaves mInterPoint Nothing, and nothing changes.
                    Select Case pExtendType
                        Case TDesCrossTraType.HORIZONTAL
                            mTraK = 0
                            mInterPoint = GetInterPoint(mTraPoint1, mTraK, mDesPoint1, mDesLineK, pLR, True)
                        Case TDesCrossTraType.RIGHTABOUT
                            Select Case pLR
                                Case TLeftRightType.LEFT
                                    mTraK = (pTraPoints(0).AbHeight - pTraPoints(1).AbHeight) / (pTraPoints(0).WidthToZero - pTraPoints(1).WidthToZero)
                                Case TLeftRightType.RIGHT
                                    mTraK = (pTraPoints(UBound(pTraPoints)).AbHeight - pTraPoints(UBound(pTraPoints) - 1).AbHeight) / (pTraPoints(UBound(pTraPoints)).WidthToZero - pTraPoints(UBound(pTraPoints) - 1).WidthToZero)
                            End Select
                            mInterPoint = GetInterPoint(mTraPoint1, mTraK, mDesPoint1, mDesLineK, pLR, True)
                        Case TDesCrossTraType.HANDEDIT
                    End Select
                    If Not mInterPoint Is Nothing Then
                        Dim mNewDesPoint As CDesPoint
                        If pLR = TLeftRightType.LEFT Then
                            ' CalcDesPointByX gets the intersection, the extension slope and an x
                            ' two width units further out: minus 2 on the left and plus 2 on the
                            ' right, so a left intersection at width -12 uses -14. Its result, not
                            ' the intersection, is what AddExtendTraPoint appends.
                            mNewDesPoint = CalcDesPointByX(mInterPoint.WidthToZero, mInterPoint.AbHeight, mTraK, mInterPoint.WidthToZero - 2)
                        Else
                            mNewDesPoint = CalcDesPointByX(mInterPoint.WidthToZero, mInterPoint.AbHeight, mTraK, mInterPoint.WidthToZero + 2)
                        End If
                        If pLR = TLeftRightType.LEFT Then
                            pDesPoints(0).WidthToZero = mInterPoint.WidthToZero
                            pDesPoints(0).AbHeight = mInterPoint.AbHeight
                        Else
                            pDesPoints(UBound(pDesPoints)).WidthToZero = mInterPoint.WidthToZero
                            pDesPoints(UBound(pDesPoints)).AbHeight = mInterPoint.AbHeight
                        End If
                        AddExtendTraPoint(pTraPoints, pLR, mNewDesPoint)
                    End If
                End If
            End If
        Catch
        End Try
    End Sub

#End Region

End Class
End Namespace
