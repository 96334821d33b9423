' Builds per-peg report records that divide each peg's trace points into a left line and a right
' line around a chosen split point. CTableOld2 and CTableOld3 run the same steps over the
' inherited peg array mobjTotalPegs: allocate one TTraDataReport per peg, call InitLines(True,
' False, False), then copy point offsets into LeftTraLine and RightTraLine. They differ in the
' offsets copied (WidthToPre/HeightToPre versus WidthToZero/HeightToZero), in the flag passed to
' GetMiddlePointIndex, and in the fallback method used when no middle point is returned. Callers
' read the results through Old2RecordList and Old3RecordList, which return the arrays the fill
' loops write; each InitList call replaces the whole array.
Option Compare Text
Option Strict On

Imports NorvoVel.LanviRioComponent.CDataType

Namespace ControlCls
Partial Public Class CTableOld2
    Inherits CTableBase
    ''' <summary>
    ''' Backing array for Old2RecordList; after InitList it holds one record per peg, at the same
    ''' index as in mobjTotalPegs, and is Nothing until then.
    ''' </summary>
    Private objOld2RecordList_A() As TTraDataReport

    ''' <summary>
    ''' Get and Set work on the field itself, so the fill loop in InitList, which writes through
    ''' this property, changes the same records a caller has read; assigning a new array lasts until
    ''' the next InitList.
    ''' </summary>
    Public Property Old2RecordList() As TTraDataReport()
        Get
            Return objOld2RecordList_A
        End Get
        Set(ByVal value As TTraDataReport())
            objOld2RecordList_A = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the record array from mobjTotalPegs. When GetMiddlePointIndex(False) returns a
    ''' non-negative index, that point is left out and the points before and after it form the left
    ''' and right lines; otherwise GetLeftPointMaxIndexByPre gives the last left index, and no point
    ''' is dropped in those layouts. Only WidthToPre and HeightToPre are copied, narrowed to Single.
    ''' </summary>
    Public Sub InitList()
        ' Runtime errors are ignored and execution resumes at the following statement, so a peg
        ' whose data throws can leave its record partly filled while the loop carries on with the
        ' next peg.
        On Error Resume Next
        Dim intIndex As Integer, intTmpMidIndex As Integer
        Dim intLines As Integer, intLeftMaxIndex As Integer
        Dim intLeftOldMaxIndex As Integer
        '获取标记个数
        If mobjTotalPegs Is Nothing Then Exit Sub
        ' UBound returns the last index: three pegs give intCount = 2, and the ReDim below makes
        ' records 0 to 2, matching the peg indexes.
        Dim intCount As Integer = UBound(mobjTotalPegs)
        ' ReDim without Preserve drops every record from an earlier call.
        ReDim objOld2RecordList_A(intCount)

        For intIndex = 0 To intCount
            ' Each slot gets a fresh record before filling, so later code can assign its fields
            ' without a null check.
            objOld2RecordList_A(intIndex) = New TTraDataReport
        Next
        '先初始化众多线
        InitLines(True, False, False)
        '填充数组
        For intIndex = 0 To intCount
            ' The peg number is set before the point check, so a peg with no TraPoints still
            ' yields a record carrying just strPegNo.
            Old2RecordList(intIndex).strPegNo = mobjTotalPegs(intIndex).PegNo
            If Not mobjTotalPegs(intIndex).TraLine.TraPoints Is Nothing Then
                ' intLines is the last point index, one less than the point count: five points
                ' give 4.
                intLines = UBound(mobjTotalPegs(intIndex).TraLine.TraPoints)

                ' A non-negative result names the split point, which goes into neither line; a
                ' negative result sends control to the fallback split further down.
                intTmpMidIndex = CInt((mobjTotalPegs(intIndex).GetMiddlePointIndex(False)))
                If intTmpMidIndex >= 0 Then
                    ' intLines 0 means a single point, which is the split point itself, so both
                    ' lines are cleared.
                    Select Case intLines
                        Case 0
                            Old2RecordList(intIndex).LeftTraLine = Nothing
                            Old2RecordList(intIndex).RightTraLine = Nothing
                        ' With two points, a split at 0 leaves point 1 alone on the right; any
                        ' other non-negative split puts point 0 alone on the left.
                        Case 1
                            If intTmpMidIndex = 0 Then
                                Old2RecordList(intIndex).LeftTraLine = Nothing
                                ReDim Old2RecordList(intIndex).RightTraLine(0)
                                Old2RecordList(intIndex).RightTraLine(0) = New TPoint
                                With Old2RecordList(intIndex)
                                    .RightTraLine(0).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(1).WidthToPre)
                                    .RightTraLine(0).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(1).HeightToPre)
                                End With

                            Else
                                ReDim Old2RecordList(intIndex).LeftTraLine(0)
                                Old2RecordList(intIndex).LeftTraLine(0) = New TPoint
                                With Old2RecordList(intIndex)
                                    .LeftTraLine(0).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(0).WidthToPre)
                                    .LeftTraLine(0).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(0).HeightToPre)
                                End With
                                Old2RecordList(intIndex).RightTraLine = Nothing
                            End If

                        ' Three or more points use one of three layouts by split position; a split
                        ' index greater than intLines matches none of them and the lines stay as
                        ' the new record was built.
                        Case Is > 1
                            If intTmpMidIndex = 0 Then '起点在最小时
                                Old2RecordList(intIndex).LeftTraLine = Nothing
                                ' The right line gets intLines slots filled from points 1 to
                                ' intLines, each shifted down by one: with intLines = 3, points 1,
                                ' 2, 3 land in slots 0, 1, 2.
                                ReDim Old2RecordList(intIndex).RightTraLine(intLines - 1)
                                For intLeftMaxIndex = 1 To intLines
                                    Old2RecordList(intIndex).RightTraLine(intLeftMaxIndex - 1) = New TPoint

                                    With Old2RecordList(intIndex)
                                        .RightTraLine(intLeftMaxIndex - 1).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToPre)
                                        .RightTraLine(intLeftMaxIndex - 1).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToPre)
                                    End With
                                Next

                            ElseIf intTmpMidIndex > 0 And intTmpMidIndex < intLines Then
                                ' Interior split, worked: with intLines = 4 and split 2, the left
                                ' upper bound is 1, holding points 0 and 1 at their own indexes.
                                ReDim Old2RecordList(intIndex).LeftTraLine(intTmpMidIndex - 1) '删除中间点
                                For intLeftMaxIndex = 0 To intTmpMidIndex - 1
                                    Old2RecordList(intIndex).LeftTraLine(intLeftMaxIndex) = New TPoint
                                    With Old2RecordList(intIndex)
                                        .LeftTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToPre)
                                        .LeftTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToPre)
                                    End With

                                Next
                                ' The right upper bound is intLines - split - 1; in the same
                                ' example 4 - 2 - 1 = 1, and points 3 and 4 fill slots 0 and 1
                                ' through index - split - 1.
                                ReDim Old2RecordList(intIndex).RightTraLine(intLines - intTmpMidIndex - 1)
                                For intLeftMaxIndex = intTmpMidIndex + 1 To intLines
                                    Old2RecordList(intIndex).RightTraLine(intLeftMaxIndex - intTmpMidIndex - 1) = New TPoint
                                    With Old2RecordList(intIndex)
                                        .RightTraLine(intLeftMaxIndex - intTmpMidIndex - 1).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToPre)
                                        .RightTraLine(intLeftMaxIndex - intTmpMidIndex - 1).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToPre)
                                    End With
                                Next

                            ElseIf intTmpMidIndex = intLines Then '起点在最大时
                                ' Split at the last point: points 0 to intLines - 1 go left and
                                ' the right line is cleared.
                                ReDim Old2RecordList(intIndex).LeftTraLine(intLines - 1)
                                For intLeftMaxIndex = 0 To intLines - 1
                                    Old2RecordList(intIndex).LeftTraLine(intLeftMaxIndex) = New TPoint
                                    With Old2RecordList(intIndex)
                                        .LeftTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToPre)
                                        .LeftTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToPre)
                                    End With

                                Next
                                Old2RecordList(intIndex).RightTraLine = Nothing
                            End If
                    End Select
                Else
                    ' No middle point was found, so the split comes from
                    ' GetLeftPointMaxIndexByPre, which returns the last index on the left side;
                    ' none of the three layouts below drop a point.
                    intLeftOldMaxIndex = CInt((mobjTotalPegs(intIndex).GetLeftPointMaxIndexByPre))
                    '判断标记的起始点索引
                    If intLeftOldMaxIndex < 0 Then
                        ' A negative left index means the left side is empty, so every point 0 to
                        ' intLines is copied to the right line at the same index.
                        Old2RecordList(intIndex).LeftTraLine = Nothing
                        ReDim Old2RecordList(intIndex).RightTraLine(intLines)
                        For intLeftMaxIndex = 0 To intLines
                            Old2RecordList(intIndex).RightTraLine(intLeftMaxIndex) = New TPoint
                            With Old2RecordList(intIndex)
                                .RightTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToPre)
                                .RightTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToPre)
                            End With
                        Next

                    ElseIf intLeftOldMaxIndex = intLines Then

                        ' Left index equal to the last index: the left line takes all intLines + 1
                        ' points and the right line is cleared.
                        ReDim Old2RecordList(intIndex).LeftTraLine(intLines)
                        For intLeftMaxIndex = 0 To intLines
                            Old2RecordList(intIndex).LeftTraLine(intLeftMaxIndex) = New TPoint
                            With Old2RecordList(intIndex)
                                .LeftTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToPre)
                                .LeftTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToPre)
                            End With
                        Next
                        Old2RecordList(intIndex).RightTraLine = Nothing
                    Else
                        ' General case, worked: intLines = 4 and left index 1 put points 0 and 1
                        ' on the left; the right upper bound is 4 - 1 - 1 = 2, so points 2, 3, 4
                        ' fill slots 0, 1, 2.
                        ReDim Old2RecordList(intIndex).LeftTraLine(intLeftOldMaxIndex)
                        For intLeftMaxIndex = 0 To intLeftOldMaxIndex
                            Old2RecordList(intIndex).LeftTraLine(intLeftMaxIndex) = New TPoint
                            With Old2RecordList(intIndex)
                                .LeftTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToPre)
                                .LeftTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToPre)
                            End With
                        Next
                        ReDim Old2RecordList(intIndex).RightTraLine(intLines - intLeftOldMaxIndex - 1)
                        For intLeftMaxIndex = intLeftOldMaxIndex + 1 To intLines
                            Old2RecordList(intIndex).RightTraLine(intLeftMaxIndex - intLeftOldMaxIndex - 1) = New TPoint
                            With Old2RecordList(intIndex)
                                .RightTraLine(intLeftMaxIndex - intLeftOldMaxIndex - 1).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToPre)
                                .RightTraLine(intLeftMaxIndex - intLeftOldMaxIndex - 1).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToPre)
                            End With
                        Next
                    End If
                End If

            Else
                Continue For
            End If
        Next
    End Sub


End Class

Partial Public Class CTableOld3
    Inherits CTableBase
    ''' <summary>
    ''' Backing array for Old3RecordList, filled by this class's InitList with one record per peg,
    ''' aligned by index with mobjTotalPegs.
    ''' </summary>
    Private objOld3RecordList_A() As TTraDataReport

    ''' <summary>
    ''' Returns and replaces the field directly, so records read here are the ones InitList fills.
    ''' </summary>
    Public Property Old3RecordList() As TTraDataReport()
        Get
            Return objOld3RecordList_A
        End Get
        Set(ByVal value As TTraDataReport())
            objOld3RecordList_A = value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same allocation and split rules as CTableOld2.InitList, but gets the middle
    ''' index from GetMiddlePointIndex(True) and the fallback split from GetLeftPointMaxIndexByZero,
    ''' and copies WidthToZero and HeightToZero, so the two tables can split one peg at different
    ''' points.
    ''' </summary>
    Public Sub InitList()
        ' As in CTableOld2, an error skips the failing statement and execution goes on with the
        ' next one, possibly leaving a record half built.
        On Error Resume Next
        Dim intIndex As Integer, intTmpMidIndex As Integer
        Dim intLines As Integer, intLeftMaxIndex As Integer
        Dim intLeftOldMaxIndex As Integer
        '获取标记个数
        If mobjTotalPegs Is Nothing Then Exit Sub
        Dim intCount As Integer = UBound(mobjTotalPegs)
        ' Rebuilt from scratch on each call with one slot per peg; earlier Old3 records are
        ' discarded.
        ReDim objOld3RecordList_A(intCount)

        For intIndex = 0 To intCount
            objOld3RecordList_A(intIndex) = New TTraDataReport
        Next
        '先初始化众多线
        InitLines(True, False, False)
        '填充数组
        For intIndex = 0 To intCount
            ' Set before the point check, so pegs without TraPoints keep a record carrying just
            ' their number.
            Old3RecordList(intIndex).strPegNo = mobjTotalPegs(intIndex).PegNo
            If Not mobjTotalPegs(intIndex).TraLine.TraPoints Is Nothing Then
                ' True is passed here where CTableOld2 passes False; a non-negative result is the
                ' point left out of both lines.
                intTmpMidIndex = CInt((mobjTotalPegs(intIndex).GetMiddlePointIndex(True)))
                intLines = UBound(mobjTotalPegs(intIndex).TraLine.TraPoints)

                If intTmpMidIndex >= 0 Then
                    ' Zero as last index means one point, which is the split point itself, so
                    ' neither line receives anything.
                    Select Case intLines
                        Case 0
                            Old3RecordList(intIndex).LeftTraLine = Nothing
                            Old3RecordList(intIndex).RightTraLine = Nothing
                        ' Two points: a split at 0 leaves point 1 alone on the right; any other
                        ' non-negative split puts point 0 alone on the left.
                        Case 1
                            If intTmpMidIndex = 0 Then
                                Old3RecordList(intIndex).LeftTraLine = Nothing
                                ReDim Old3RecordList(intIndex).RightTraLine(0)
                                Old3RecordList(intIndex).RightTraLine(0) = New TPoint
                                With Old3RecordList(intIndex)
                                    .RightTraLine(0).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(1).WidthToZero)
                                    .RightTraLine(0).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(1).HeightToZero)
                                End With

                            Else
                                ReDim Old3RecordList(intIndex).LeftTraLine(0)
                                Old3RecordList(intIndex).LeftTraLine(0) = New TPoint
                                With Old3RecordList(intIndex)
                                    .LeftTraLine(0).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(0).WidthToZero)
                                    .LeftTraLine(0).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(0).HeightToZero)
                                End With
                                Old3RecordList(intIndex).RightTraLine = Nothing
                            End If

                        ' Three or more points; a split index above intLines matches no branch and
                        ' neither line is assigned.
                        Case Is > 1
                            If intTmpMidIndex = 0 Then '起点在最小时
                                Old3RecordList(intIndex).LeftTraLine = Nothing
                                ' Split at the first point: points 1 to intLines fill right slots
                                ' 0 to intLines - 1.
                                ReDim Old3RecordList(intIndex).RightTraLine(intLines - 1)
                                For intLeftMaxIndex = 1 To intLines
                                    Old3RecordList(intIndex).RightTraLine(intLeftMaxIndex - 1) = New TPoint

                                    With Old3RecordList(intIndex)
                                        .RightTraLine(intLeftMaxIndex - 1).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToZero)
                                        .RightTraLine(intLeftMaxIndex - 1).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToZero)
                                    End With
                                Next

                            ElseIf intTmpMidIndex > 0 And intTmpMidIndex < intLines Then
                                ' Interior split, worked: intLines = 5 and split 3 give a left
                                ' upper bound of 2, holding points 0, 1, 2.
                                ReDim Old3RecordList(intIndex).LeftTraLine(intTmpMidIndex - 1) '删除中间点
                                For intLeftMaxIndex = 0 To intTmpMidIndex - 1
                                    Old3RecordList(intIndex).LeftTraLine(intLeftMaxIndex) = New TPoint
                                    With Old3RecordList(intIndex)
                                        .LeftTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToZero)
                                        .LeftTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToZero)
                                    End With

                                Next
                                ' Right upper bound 5 - 3 - 1 = 1, so points 4 and 5 map to slots
                                ' 0 and 1.
                                ReDim Old3RecordList(intIndex).RightTraLine(intLines - intTmpMidIndex - 1)
                                For intLeftMaxIndex = intTmpMidIndex + 1 To intLines
                                    Old3RecordList(intIndex).RightTraLine(intLeftMaxIndex - intTmpMidIndex - 1) = New TPoint
                                    With Old3RecordList(intIndex)
                                        .RightTraLine(intLeftMaxIndex - intTmpMidIndex - 1).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToZero)
                                        .RightTraLine(intLeftMaxIndex - intTmpMidIndex - 1).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToZero)
                                    End With
                                Next

                            ElseIf intTmpMidIndex = intLines Then '起点在最大时
                                ' Split at the last point: points 0 to intLines - 1 go left and
                                ' the right line is cleared.
                                ReDim Old3RecordList(intIndex).LeftTraLine(intLines - 1)
                                For intLeftMaxIndex = 0 To intLines - 1
                                    Old3RecordList(intIndex).LeftTraLine(intLeftMaxIndex) = New TPoint
                                    With Old3RecordList(intIndex)
                                        .LeftTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToZero)
                                        .LeftTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToZero)
                                    End With

                                Next
                                Old3RecordList(intIndex).RightTraLine = Nothing
                            End If
                    End Select


                Else
                    ' Fallback split from the zero-based offsets; points are divided between the
                    ' two lines without dropping one.
                    intLeftOldMaxIndex = CInt((mobjTotalPegs(intIndex).GetLeftPointMaxIndexByZero))
                    '判断标记的起始点索引
                    If intLeftOldMaxIndex < 0 Then
                        Old3RecordList(intIndex).LeftTraLine = Nothing
                        ' No left side: all points 0 to intLines go to the right line with
                        ' unchanged indexes.
                        ReDim Old3RecordList(intIndex).RightTraLine(intLines)
                        For intLeftMaxIndex = 0 To intLines
                            Old3RecordList(intIndex).RightTraLine(intLeftMaxIndex) = New TPoint
                            With Old3RecordList(intIndex)
                                .RightTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToZero)
                                .RightTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToZero)
                            End With
                        Next

                    ElseIf intLeftOldMaxIndex = intLines Then

                        ' Left index at the last point, so the whole trace becomes the left line.
                        ReDim Old3RecordList(intIndex).LeftTraLine(intLines)
                        For intLeftMaxIndex = 0 To intLines
                            Old3RecordList(intIndex).LeftTraLine(intLeftMaxIndex) = New TPoint
                            With Old3RecordList(intIndex)
                                .LeftTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToZero)
                                .LeftTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToZero)
                            End With
                        Next
                        Old3RecordList(intIndex).RightTraLine = Nothing
                    Else
                        ' General case, worked: intLines = 2 and left index 0 give a left line of
                        ' point 0 only; the right upper bound 2 - 0 - 1 = 1 holds points 1 and 2.
                        ReDim Old3RecordList(intIndex).LeftTraLine(intLeftOldMaxIndex)
                        For intLeftMaxIndex = 0 To intLeftOldMaxIndex
                            Old3RecordList(intIndex).LeftTraLine(intLeftMaxIndex) = New TPoint
                            With Old3RecordList(intIndex)
                                .LeftTraLine(intLeftMaxIndex).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToZero)
                                .LeftTraLine(intLeftMaxIndex).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToZero)
                            End With
                        Next
                        ReDim Old3RecordList(intIndex).RightTraLine(intLines - intLeftOldMaxIndex - 1)
                        For intLeftMaxIndex = intLeftOldMaxIndex + 1 To intLines
                            Old3RecordList(intIndex).RightTraLine(intLeftMaxIndex - intLeftOldMaxIndex - 1) = New TPoint
                            With Old3RecordList(intIndex)
                                .RightTraLine(intLeftMaxIndex - intLeftOldMaxIndex - 1).X = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).WidthToZero)
                                .RightTraLine(intLeftMaxIndex - intLeftOldMaxIndex - 1).Y = CSng(mobjTotalPegs(intIndex).TraLine.TraPoints(intLeftMaxIndex).HeightToZero)
                            End With
                        Next
                    End If

                End If

            Else
                Continue For
            End If

        Next

    End Sub

End Class

End Namespace
