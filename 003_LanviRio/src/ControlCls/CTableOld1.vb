' Builds, for every peg in the inherited mobjTotalPegs array, one TTraDataReport holding the peg
' number, a middle point, and the peg's points split into a left line and a right line, and
' exposes the result through Old1RecordList. InitList() reads each peg's TraLine points and finds
' the middle point itself with GetMiddlePointIndex. InitList(ConsLineNo) reads the chosen
' ConsLines entry and takes the middle index from that line. Both overloads rebuild the whole
' array on each call and call InitLines before transferring data. Both run under On Error Resume
' Next, so a failing statement is skipped and the loop carries on. Option Compare Text makes the
' string equality test in GetMiddlePointIndex a text comparison.
Option Compare Text
Imports NorvoVel.LanviRioComponent.CDataType
Namespace ControlCls
    ' <summary>
    ' old1record class
    ' </summary>
    Public Class CTableOld1
        Inherits CTableBase
        ''' <summary>
        ''' Holds one report per peg, at the same index as the peg in mobjTotalPegs; either InitList
        ''' overload rebuilds it from scratch.
        ''' </summary>
        Private objOld1RecordList_A() As TTraDataReport

        ' <summary>
        ' Property Old1RecordList() as TTraDataReport
        ' </summary>
        Public Property Old1RecordList() As TTraDataReport()
            Get
                ' Returns the field's array itself, so Old1RecordList(i) in the InitList code
                ' reaches the same element as objOld1RecordList_A(i).
                Return objOld1RecordList_A
            End Get
            Set(ByVal Value As TTraDataReport())
                ' Replaces the whole array; the next InitList call discards it and builds a new
                ' one.
                objOld1RecordList_A = Value
            End Set
        End Property

        ' <summary>
        ' init old1record list
        ' </summary>
        Public Sub InitList()
            ' From here on, a runtime error skips only the failing statement and execution
            ' continues, so one bad peg does not stop the others from being filled.
            On Error Resume Next
            ' With no pegs nothing is rebuilt, and the previous Old1RecordList stays as it was.
            If mobjTotalPegs Is Nothing Then Exit Sub
            'get the peg number
            Dim i As Integer, j As Integer, K As Integer, intUbound As Integer
            Dim intUboundBac As Integer, IntMiddlePointIndex As Integer

            ' This is an upper bound, not a count: three pegs give 2 and an array of three
            ' reports.
            intUboundBac = UBound(mobjTotalPegs)
            ReDim objOld1RecordList_A(intUboundBac)

            'init the object array
            For i = 0 To intUboundBac
                ' Each slot gets its own report so the field writes below never land on Nothing.
                objOld1RecordList_A(i) = New TTraDataReport
            Next i

            'init line
            InitLines(True, False, False)

            'transfer data
            For i = 0 To intUboundBac
                ' The peg number is copied before the point check, so every report carries it even
                ' when the peg has no points.
                Old1RecordList(i).strPegNo = mobjTotalPegs(i).PegNo

                ' A peg without TraLine points keeps only its number, and the outer Else gives it
                ' a NaN middle X.
                If Not (mobjTotalPegs(i).TraLine.TraPoints Is Nothing) Then
                    'get upprt bound
                    intUbound = UBound(mobjTotalPegs(i).TraLine.TraPoints)
                    ' Looks for the point on the zero width line at the peg's TraHeight; -1 means
                    ' none matched, and the points are then split with GetLeftPointMaxIndexByZero
                    ' instead.
                    IntMiddlePointIndex = _
                        GetMiddlePointIndex(mobjTotalPegs(i).TraLine.TraPoints, mobjTotalPegs(i).TraHeight)

                    If IntMiddlePointIndex >= 0 Then
                        'tran the data
                        With objOld1RecordList_A(i)
                            ' The middle point is stored on its own and left out of both side
                            ' lines in every branch of the Select below.
                            .MiddlePeg.X = mobjTotalPegs(i).TraLine.TraPoints(IntMiddlePointIndex).WidthToZero
                            .MiddlePeg.Y = mobjTotalPegs(i).TraLine.TraPoints(IntMiddlePointIndex).AbHeight
                        End With

                        ' Branches on the point count minus one; in every case the middle point is
                        ' excluded from the side lines.
                        Select Case intUbound
                            ' A single point is the middle one, so both sides are empty.
                            Case 0
                                objOld1RecordList_A(i).LeftTraLine = Nothing
                                objOld1RecordList_A(i).RightTraLine = Nothing
                            ' With two points, the point that is not the middle goes to the side
                            ' opposite the middle.
                            Case 1
                                ' The middle is at index 0, so point 1 is the only right point.
                                If IntMiddlePointIndex = 0 Then
                                    objOld1RecordList_A(i).LeftTraLine = Nothing
                                    ReDim Me.Old1RecordList(i).RightTraLine(0)
                                    Me.Old1RecordList(i).RightTraLine(0) = New TPoint

                                    With objOld1RecordList_A(i).RightTraLine(0)
                                        .X = mobjTotalPegs(i).TraLine.TraPoints(1).WidthToZero
                                        .Y = mobjTotalPegs(i).TraLine.TraPoints(1).AbHeight
                                    End With
                                Else
                                    ' The middle is at index 1, so point 0 is the only left point
                                    ' and there is no right line.
                                    ReDim Me.Old1RecordList(i).LeftTraLine(0)
                                    Me.Old1RecordList(i).LeftTraLine(0) = New TPoint

                                    With objOld1RecordList_A(i).LeftTraLine(0)
                                        .X = mobjTotalPegs(i).TraLine.TraPoints(0).WidthToZero
                                        .Y = mobjTotalPegs(i).TraLine.TraPoints(0).AbHeight
                                        objOld1RecordList_A(i).RightTraLine = Nothing
                                    End With
                                End If
                            ' Three or more points; the middle index lies within 0..intUbound
                            ' because it was found in this same array.
                            Case Is > 1
                                Select Case IntMiddlePointIndex
                                    ' The middle is first, so points 1..intUbound move to the
                                    ' right line shifted down by one. For example, upper bound 3
                                    ' gives a right line of three points at positions 0 to 2.
                                    Case 0
                                        'init the array
                                        objOld1RecordList_A(i).LeftTraLine = Nothing
                                        ReDim objOld1RecordList_A(i).RightTraLine(intUbound - 1)

                                        For j = 1 To intUbound
                                            objOld1RecordList_A(i).RightTraLine(j - 1) = New TPoint
                                            'transfer data
                                            With objOld1RecordList_A(i).RightTraLine(j - 1)

                                                .X = mobjTotalPegs(i).TraLine.TraPoints(j).WidthToZero

                                                .Y = mobjTotalPegs(i).TraLine.TraPoints(j).AbHeight

                                            End With
                                        Next
                                    ' The middle is inside: earlier points form the left line and
                                    ' later points the right line. With upper bound 4 and middle
                                    ' 2, the left line gets points 0 and 1 (array upper bound 1).
                                    ' The right line gets points 3 and 4 at positions 0 and 1,
                                    ' since 3-2-1 = 0.
                                    Case 1 To intUbound - 1
                                        'init array
                                        objOld1RecordList_A(i).LeftTraLine = New TPoint(IntMiddlePointIndex - 1) {}
                                        For j = 0 To IntMiddlePointIndex - 1
                                            objOld1RecordList_A(i).LeftTraLine(j) = New TPoint
                                            'transfer data
                                            With objOld1RecordList_A(i).LeftTraLine(j)

                                                .X = mobjTotalPegs(i).TraLine.TraPoints(j).WidthToZero

                                                .Y = mobjTotalPegs(i).TraLine.TraPoints(j).AbHeight

                                            End With
                                        Next


                                        'init array
                                        objOld1RecordList_A(i).RightTraLine = New TPoint(intUbound - IntMiddlePointIndex - 1) {}
                                        'transfer data
                                        For j = IntMiddlePointIndex + 1 To intUbound
                                            ' Subtracting middle+1 from the source index makes
                                            ' right positions start at zero.
                                            objOld1RecordList_A(i).RightTraLine(j - IntMiddlePointIndex - 1) = New TPoint
                                            'transfer data
                                            With objOld1RecordList_A(i).RightTraLine(j - IntMiddlePointIndex - 1)
                                                .X = mobjTotalPegs(i).TraLine.TraPoints(j).WidthToZero

                                                .Y = mobjTotalPegs(i).TraLine.TraPoints(j).AbHeight

                                            End With
                                        Next
                                    ' The middle is last, so points 0..intUbound-1 form the left
                                    ' line and there is no right line.
                                    Case intUbound
                                        'init the array
                                        objOld1RecordList_A(i).LeftTraLine = New TPoint(intUbound - 1) {}
                                        For j = 0 To intUbound - 1
                                            objOld1RecordList_A(i).LeftTraLine(j) = New TPoint
                                            'transfer data
                                            With objOld1RecordList_A(i).LeftTraLine(j)
                                                .X = mobjTotalPegs(i).TraLine.TraPoints(j).WidthToZero

                                                .Y = mobjTotalPegs(i).TraLine.TraPoints(j).AbHeight
                                            End With
                                        Next

                                        objOld1RecordList_A(i).RightTraLine = Nothing
                                End Select
                        End Select
                    Else
                        ' NaN in MiddlePeg.X marks a peg whose points have no middle point; Y is
                        ' not assigned on this path.
                        objOld1RecordList_A(i).MiddlePeg.X = Single.NaN
                        ' K is the last index that belongs to the left side. It comes from the peg
                        ' and is converted to Integer.
                        K = CType(mobjTotalPegs(i).GetLeftPointMaxIndexByZero, Integer)

                        ' A negative K means no left point: all points from 0 to intUbound go to
                        ' the right line, in the same order.
                        If K < 0 Then
                            objOld1RecordList_A(i).LeftTraLine = Nothing
                            objOld1RecordList_A(i).RightTraLine = New TPoint(intUbound) {}
                            For j = 0 To intUbound
                                objOld1RecordList_A(i).RightTraLine(j) = New TPoint
                                'transfer data
                                With objOld1RecordList_A(i).RightTraLine(j)
                                    .X = mobjTotalPegs(i).TraLine.TraPoints(j).WidthToZero

                                    .Y = mobjTotalPegs(i).TraLine.TraPoints(j).AbHeight
                                End With
                            Next
                        ElseIf K = intUbound Then
                            objOld1RecordList_A(i).LeftTraLine = New TPoint(intUbound) {}
                            For j = 0 To intUbound
                                objOld1RecordList_A(i).LeftTraLine(j) = New TPoint
                                'transfer data
                                With objOld1RecordList_A(i).LeftTraLine(j)
                                    .X = mobjTotalPegs(i).TraLine.TraPoints(j).WidthToZero

                                    .Y = mobjTotalPegs(i).TraLine.TraPoints(j).AbHeight
                                End With
                            Next
                            objOld1RecordList_A(i).RightTraLine = Nothing
                        Else
                            ' Splits after K without dropping any point. With upper bound 4 and K
                            ' = 1, the left line gets points 0 and 1. The right line is sized
                            ' 4-1-1 = 2 and gets points 2, 3 and 4 at positions 0, 1 and 2.
                            objOld1RecordList_A(i).LeftTraLine = New TPoint(K) {}
                            For j = 0 To K
                                objOld1RecordList_A(i).LeftTraLine(j) = New TPoint
                                'transfer data
                                With objOld1RecordList_A(i).LeftTraLine(j)
                                    .X = mobjTotalPegs(i).TraLine.TraPoints(j).WidthToZero

                                    .Y = mobjTotalPegs(i).TraLine.TraPoints(j).AbHeight
                                End With
                            Next

                            objOld1RecordList_A(i).RightTraLine = New TPoint(intUbound - K - 1) {}
                            For j = K + 1 To intUbound
                                objOld1RecordList_A(i).RightTraLine(j - K - 1) = New TPoint
                                'transfer data
                                With objOld1RecordList_A(i).RightTraLine(j - K - 1)
                                    .X = mobjTotalPegs(i).TraLine.TraPoints(j).WidthToZero

                                    .Y = mobjTotalPegs(i).TraLine.TraPoints(j).AbHeight
                                End With
                            Next
                        End If

                    End If
                Else
                    ' The side lines are not assigned here and keep whatever the new report holds.
                    objOld1RecordList_A(i).MiddlePeg.X = Single.NaN


                End If
            Next i

        End Sub
        ' <summary>
        ' get the middle point index
        ' </summary>
        Private Function GetMiddlePointIndex(ByVal pTraPoints() As Global.LanviRio.Entity.CTraPoint, _
            ByVal pTraHeight As Double)
            ' No return type is declared, so the function returns Object, and callers assign the
            ' result to an Integer.
            Dim i As Integer
            Try
                ' A Nothing array gives -1 without entering the loop.
                If Not pTraPoints Is Nothing Then
                    For i = 0 To UBound(pTraPoints)
                        ' A match needs a width of exactly 0 and both heights equal once each is
                        ' formatted to three decimals. For example, 12.3456 and 12.3462 both give
                        ' "12.346" and match. And evaluates both sides, and the first matching
                        ' index wins.
                        If pTraPoints(i).WidthToZero = 0 And Format(pTraPoints(i).AbHeight, "0.000") = Format(pTraHeight, "0.000") Then
                            Return i
                        End If
                    Next
                End If
                ' Reached when no point matched; callers treat -1 as having no middle point.
                Return -1
            Catch ex As Exception
                ' After the message box the function ends with no Return, so it gives Nothing
                ' rather than -1.
                MsgBox("CTableOld1:GetMiddlePointIndex" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
            End Try
        End Function

        ' <summary>
        ' init list by consline no
        ' </summary>
        Public Sub InitList(ByVal ConsLineNo As Integer)
            ' The error handling is the same as in the TraLine overload: a failed statement is
            ' skipped and the loop goes on to the next one.
            On Error Resume Next
            ' With no pegs, the previous list is kept unchanged.
            If mobjTotalPegs Is Nothing Then Exit Sub
            'get the peg number
            Dim i As Integer, j As Integer, K As Integer, intUbound As Integer
            Dim intUboundBac As Integer, IntMiddlePointIndex As Integer

            ' One report is made per peg, whatever the number of cons lines each peg has.
            intUboundBac = UBound(mobjTotalPegs)
            ReDim objOld1RecordList_A(intUboundBac)

            'init the object array
            For i = 0 To intUboundBac
                ' Fresh reports here too, so no data from an earlier call survives.
                objOld1RecordList_A(i) = New TTraDataReport
            Next i

            'init line
            InitLines(False, False, True)

            'transfer data
            For i = 0 To intUboundBac
                ' The peg number is copied first, so it is present even when the chosen cons line
                ' has no points.
                Old1RecordList(i).strPegNo = mobjTotalPegs(i).PegNo
                ' A Dim inside a loop keeps the previous iteration's value unless assigned, which
                ' is why the next line resets it.
                Dim blnHasConsPoints As Boolean
                ' The reset means that, if the next line fails and is skipped, this peg does not
                ' inherit True from the previous peg.
                blnHasConsPoints = False
                ' AndAlso stops before indexing ConsLines when the peg has none; ConsLineNo must
                ' be a valid index into ConsLines.
                blnHasConsPoints = Not (mobjTotalPegs(i).ConsLines Is Nothing) AndAlso Not (mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints Is Nothing)
                If blnHasConsPoints Then
                    'get upprt bound
                    intUbound = UBound(mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints)
                    ' The middle index comes from the cons line itself, not from the TraHeight
                    ' match used by the other overload. A negative value leads to the K split
                    ' below.
                    IntMiddlePointIndex = mobjTotalPegs(i).ConsLines(ConsLineNo).GetMiddlePointIndex

                    ' From here the splitting follows the same rules as the TraLine overload,
                    ' applied to the cons line points.
                    If IntMiddlePointIndex >= 0 Then
                        'tran the data
                        With objOld1RecordList_A(i)
                            .MiddlePeg.X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(IntMiddlePointIndex).WidthToZero
                            .MiddlePeg.Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(IntMiddlePointIndex).AbHeight
                        End With

                        ' The middle point never enters either side line; only the number of
                        ' remaining points decides the shape.
                        Select Case intUbound
                            Case 0
                                objOld1RecordList_A(i).LeftTraLine = Nothing
                                objOld1RecordList_A(i).RightTraLine = Nothing
                            ' Two points: whichever one is not the middle forms a one-point line
                            ' on the other side.
                            Case 1
                                If IntMiddlePointIndex = 0 Then
                                    objOld1RecordList_A(i).LeftTraLine = Nothing
                                    ReDim Me.Old1RecordList(i).RightTraLine(0)
                                    Me.Old1RecordList(i).RightTraLine(0) = New TPoint

                                    With objOld1RecordList_A(i).RightTraLine(0)
                                        .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(1).WidthToZero
                                        .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(1).AbHeight
                                    End With
                                Else
                                    ReDim Me.Old1RecordList(i).LeftTraLine(0)
                                    Me.Old1RecordList(i).LeftTraLine(0) = New TPoint

                                    With objOld1RecordList_A(i).LeftTraLine(0)
                                        .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(0).WidthToZero
                                        .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(0).AbHeight
                                        objOld1RecordList_A(i).RightTraLine = Nothing
                                    End With
                                End If
                            ' Three or more points, with the middle found at 0, in between, or at
                            ' the last index.
                            Case Is > 1
                                Select Case IntMiddlePointIndex
                                    Case 0
                                        'init the array
                                        objOld1RecordList_A(i).LeftTraLine = Nothing
                                        ' Size intUbound-1 as an upper bound gives exactly the
                                        ' intUbound points after the middle.
                                        ReDim objOld1RecordList_A(i).RightTraLine(intUbound - 1)

                                        For j = 1 To intUbound
                                            objOld1RecordList_A(i).RightTraLine(j - 1) = New TPoint
                                            'transfer data
                                            With objOld1RecordList_A(i).RightTraLine(j - 1)

                                                .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).WidthToZero

                                                .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).AbHeight

                                            End With
                                        Next
                                    ' Example with upper bound 5 and middle 1: the left line gets
                                    ' point 0 only. The right line has upper bound 5-1-1 = 3 and
                                    ' gets points 2 to 5 at positions 0 to 3.
                                    Case 1 To intUbound - 1
                                        'init array
                                        objOld1RecordList_A(i).LeftTraLine = New TPoint(IntMiddlePointIndex - 1) {}
                                        For j = 0 To IntMiddlePointIndex - 1
                                            objOld1RecordList_A(i).LeftTraLine(j) = New TPoint
                                            'transfer data
                                            With objOld1RecordList_A(i).LeftTraLine(j)

                                                .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).WidthToZero

                                                .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).AbHeight

                                            End With
                                        Next


                                        'init array
                                        objOld1RecordList_A(i).RightTraLine = New TPoint(intUbound - IntMiddlePointIndex - 1) {}
                                        'transfer data
                                        For j = IntMiddlePointIndex + 1 To intUbound
                                            objOld1RecordList_A(i).RightTraLine(j - IntMiddlePointIndex - 1) = New TPoint
                                            'transfer data
                                            With objOld1RecordList_A(i).RightTraLine(j - IntMiddlePointIndex - 1)
                                                .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).WidthToZero

                                                .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).AbHeight

                                            End With
                                        Next
                                    ' The middle is the last cons point, so all earlier points go
                                    ' left and the right line is Nothing.
                                    Case intUbound
                                        'init the array
                                        objOld1RecordList_A(i).LeftTraLine = New TPoint(intUbound - 1) {}
                                        For j = 0 To intUbound - 1
                                            objOld1RecordList_A(i).LeftTraLine(j) = New TPoint
                                            'transfer data
                                            With objOld1RecordList_A(i).LeftTraLine(j)
                                                .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).WidthToZero

                                                .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).AbHeight
                                            End With
                                        Next

                                        objOld1RecordList_A(i).RightTraLine = Nothing
                                End Select
                        End Select
                    Else
                        ' With no middle point, X is set to NaN and the split falls back to the
                        ' cons line's own left boundary.
                        objOld1RecordList_A(i).MiddlePeg.X = Single.NaN
                        ' K is read from the selected cons line rather than from the peg, and is
                        ' converted to Integer.
                        K = CType(mobjTotalPegs(i).ConsLines(ConsLineNo).GetLeftPointMaxIndexByZero, Integer)

                        ' No point is on the left, so the right line holds every cons point from
                        ' index 0.
                        If K < 0 Then
                            objOld1RecordList_A(i).LeftTraLine = Nothing
                            objOld1RecordList_A(i).RightTraLine = New TPoint(intUbound) {}
                            For j = 0 To intUbound
                                objOld1RecordList_A(i).RightTraLine(j) = New TPoint
                                'transfer data
                                With objOld1RecordList_A(i).RightTraLine(j)
                                    .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).WidthToZero

                                    .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).AbHeight
                                End With
                            Next
                        ElseIf K = intUbound Then
                            objOld1RecordList_A(i).LeftTraLine = New TPoint(intUbound) {}
                            For j = 0 To intUbound
                                objOld1RecordList_A(i).LeftTraLine(j) = New TPoint
                                'transfer data
                                With objOld1RecordList_A(i).LeftTraLine(j)
                                    .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).WidthToZero

                                    .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).AbHeight
                                End With
                            Next
                            objOld1RecordList_A(i).RightTraLine = Nothing
                        Else
                            ' The left line takes points 0..K inclusive, so its upper bound equals
                            ' K.
                            objOld1RecordList_A(i).LeftTraLine = New TPoint(K) {}
                            For j = 0 To K
                                objOld1RecordList_A(i).LeftTraLine(j) = New TPoint
                                'transfer data
                                With objOld1RecordList_A(i).LeftTraLine(j)
                                    .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).WidthToZero

                                    .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).AbHeight
                                End With
                            Next

                            ' The right line holds the remaining intUbound-K points. With upper
                            ' bound 3 and K = 0, it gets points 1, 2 and 3 at positions 0, 1 and
                            ' 2.
                            objOld1RecordList_A(i).RightTraLine = New TPoint(intUbound - K - 1) {}
                            For j = K + 1 To intUbound
                                objOld1RecordList_A(i).RightTraLine(j - K - 1) = New TPoint
                                'transfer data
                                With objOld1RecordList_A(i).RightTraLine(j - K - 1)
                                    .X = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).WidthToZero

                                    .Y = mobjTotalPegs(i).ConsLines(ConsLineNo).ConsPoints(j).AbHeight
                                End With
                            Next
                        End If

                    End If
                Else
                    ' Without cons points, only the peg number and the NaN middle X are set for
                    ' this peg.
                    objOld1RecordList_A(i).MiddlePeg.X = Single.NaN


                End If
            Next i

        End Sub

    End Class

End Namespace
