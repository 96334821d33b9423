Option Compare Text
Imports LanviRio.Main

Namespace Entity
Public Class CSlopePegList
    ''' <summary>
    ''' Cursor used by GetNext, GetPre, GetFirst and GetLast. It starts at -1, meaning "before the
    ''' first peg", so the first GetNext returns element 0.
    ''' </summary>
    Private lngCurSlopePegIndex As Long = -1
    ''' <summary>
    ''' The array is Nothing when there are no pegs. InitialList resets it to Nothing and grows it
    ''' one row at a time, so every reader checks for Nothing before calling UBound.
    ''' </summary>
    Private objTurnSlopePegs_A As CSlopePeg()
    Private lngSubContractId_A As Long
    Private lngContractId_A As Long
    Public Property TurnSlopePegs() As CSlopePeg()
        Get
            Return objTurnSlopePegs_A
        End Get
        Set(ByVal Value As CSlopePeg())
            objTurnSlopePegs_A = Value
        End Set
    End Property
    Public Property SubContractId() As Long
        Get
            Return lngSubContractId_A
        End Get
        Set(ByVal Value As Long)
            lngSubContractId_A = Value
        End Set
    End Property
    Public Property ContractId() As Long
        Get
            Return lngContractId_A
        End Get
        Set(ByVal Value As Long)
            lngContractId_A = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing counts as zero pegs. Otherwise the count is UBound + 1, so an array with upper bound
    ''' 4 gives 5.
    ''' </summary>
    Public ReadOnly Property Count() As Long
        Get
            If objTurnSlopePegs_A Is Nothing Then
                Return 0
            Else
                Return UBound(objTurnSlopePegs_A) + 1
            End If
        End Get
    End Property
    ''' <summary>
    ''' The cursor moves forward only while it is below the upper bound. With 3 pegs and the cursor
    ''' at -1, successive calls return elements 0, 1 and 2, then Nothing, and the cursor stays on 2.
    ''' </summary>
    Public Function GetNext() As CSlopePeg
        Try
            If Not TurnSlopePegs Is Nothing AndAlso (UBound(TurnSlopePegs) >= 0 And lngCurSlopePegIndex < UBound(TurnSlopePegs)) Then
                lngCurSlopePegIndex += 1
                Return TurnSlopePegs(lngCurSlopePegIndex)
            Else
                Return Nothing
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Needs at least two pegs and a cursor above 0. From cursor 0 or -1 it returns Nothing and
    ''' leaves the cursor where it is.
    ''' </summary>
    Public Function GetPre() As CSlopePeg
        Try
            If Not TurnSlopePegs Is Nothing AndAlso (UBound(TurnSlopePegs) >= 1 And lngCurSlopePegIndex > 0) Then
                lngCurSlopePegIndex -= 1
                Return TurnSlopePegs(lngCurSlopePegIndex)
            Else
                Return Nothing
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Moves the cursor to 0, so a following GetNext returns element 1.
    ''' </summary>
    Public Function GetFirst() As CSlopePeg
        Try
            If Not TurnSlopePegs Is Nothing Then
                lngCurSlopePegIndex = 0
                Return TurnSlopePegs(0)
            Else
                Return Nothing
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Puts the cursor on the upper bound, so GetPre can then walk backwards from the last peg.
    ''' </summary>
    Public Function GetLast() As CSlopePeg
        Try
            If Not TurnSlopePegs Is Nothing Then
                lngCurSlopePegIndex = UBound(TurnSlopePegs)
                Return TurnSlopePegs(UBound(TurnSlopePegs))
            Else
                Return Nothing
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Random access that leaves the cursor untouched. A negative index or one past the upper bound
    ''' returns Nothing rather than throwing.
    ''' </summary>
    Public Function GetByIndex(ByVal pIndex As Long) As CSlopePeg
        Try
            If Not TurnSlopePegs Is Nothing AndAlso (pIndex >= 0 And pIndex <= UBound(TurnSlopePegs)) Then
                Return TurnSlopePegs(pIndex)
            Else
                Return Nothing
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Linear scan that returns the first peg whose SlopePegId matches. It returns Nothing when
    ''' nothing matches or the list is empty.
    ''' </summary>
    Public Function GetbyId(ByVal pId As Long) As CSlopePeg
        Try
            If Not TurnSlopePegs Is Nothing Then
                For i As Long = 0 To UBound(TurnSlopePegs)
                    If TurnSlopePegs(i).SlopePegId = pId Then
                        Return TurnSlopePegs(i)
                    End If
                Next
            End If
            Return Nothing
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Reloads the list from the slopepeg rows of the current SubContractId, in rowno order, so
    ''' SubContractId must be set before calling. The old array is dropped first so no earlier pegs
    ''' survive, but the navigation cursor keeps its previous value.
    ''' </summary>
    Public Sub InitialList()
        Dim lng As Long = 0
        Dim objDataReader As OleDb.OleDbDataReader = Nothing
        Dim strSql As String
        Try
            TurnSlopePegs = Nothing
            strSql = "Select * From slopepeg Where subcontractid=" & SubContractId & " Order by rowno"
            objDataReader = gobjDB.SelectDB(strSql)
            Do While objDataReader.Read()
                ' Grows the array by one slot per row and keeps the pegs already read; lng is both
                ' the next index and the running count.
                ReDim Preserve TurnSlopePegs(lng)
                TurnSlopePegs(lng) = New CSlopePeg
                With TurnSlopePegs(lng)
                    If Not IsDBNull(objDataReader.Item("subcontractid")) Then
                        .SubContractId = CLng(objDataReader.Item("subcontractid"))
                    End If
                    If Not IsDBNull(objDataReader.Item("slopepegid")) Then
                        .SlopePegId = CLng(objDataReader.Item("slopepegid"))
                    End If
                    If Not IsDBNull(objDataReader.Item("rowno")) Then
                        .PegRowNo = CLng(objDataReader.Item("rowno"))
                    End If
                    If Not IsDBNull(objDataReader.Item("slopepegno")) Then
                        .PegNo = CStr(objDataReader.Item("slopepegno"))
                    End If
                    ' A missing mileage, height or radius becomes NaN rather than 0, and any later
                    ' arithmetic with it in CalSlopeInfo yields NaN. A missing gradedif,
                    ' tangentlength or outlength simply leaves that property unassigned.
                    If Not IsDBNull(objDataReader.Item("slopemile")) Then
                        .Mileage = CDbl(objDataReader.Item("slopemile"))
                    Else
                        .Mileage = Double.NaN
                    End If
                    If Not IsDBNull(objDataReader.Item("height")) Then
                        .Height = CDbl(objDataReader.Item("height"))
                    Else
                        .Height = Double.NaN
                    End If
                    If Not IsDBNull(objDataReader.Item("radius")) Then
                        .Radius = CDbl(objDataReader.Item("radius"))
                    Else
                        .Radius = Double.NaN
                    End If
                    If Not IsDBNull(objDataReader.Item("gradedif")) Then
                        .GradeDif = CDbl(objDataReader.Item("gradedif"))
                    End If
                    If Not IsDBNull(objDataReader.Item("tangentlength")) Then
                        .TangentLength = CDbl(objDataReader.Item("tangentlength"))
                    End If
                    If Not IsDBNull(objDataReader.Item("outlength")) Then
                        .OutLength = CDbl(objDataReader.Item("outlength"))
                    End If
                End With
                lng += 1
            Loop
        Catch ex As Exception

        Finally
            ' Runs even if reading fails. The Nothing check covers SelectDB throwing before the
            ' reader was assigned.
            If Not objDataReader Is Nothing Then
                objDataReader.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fixed pipeline: reject empty peg numbers, turn peg numbers into mileages, sort, reject
    ''' adjacent equal mileages, compute the curve elements, then save. It returns True only when
    ''' every check passes; each failure shows a message and returns False before anything is saved.
    ''' </summary>
    Public Function CalSlopePegElement() As Boolean
        Try
            Dim lngResult As Integer = CheckIfExistNullPeg()
            If lngResult = -1 Then
                CalSlopeMile()
                ' The duplicate check compares only neighbours, so the list must already be in
                ' mileage order for equal values to sit next to each other.
                SortListByMile()
                lngResult = CheckIfExistSameMile()
                If lngResult <> -1 Then
                    MsgBox("第" & lngResult & "个变坡点数据有误，请检查！", MsgBoxStyle.Exclamation, "错误提示！")
                    Return False
                End If
                SortListByMile()
                ' Grades are taken between each peg and its previous and next neighbours, so this
                ' relies on the mileage order set just above.
                lngResult = CalSlopeInfo()
                If lngResult <> -1 Then
                    MsgBox("第" & lngResult & "个变坡点数据有误，请检查！", MsgBoxStyle.Exclamation, "错误提示！")
                    Return False
                End If
                ' Reached only after both checks return -1, so pegs with bad data are never
                ' written.
                SaveCalInfor()
            Else
                ' CheckIfExistNullPeg returns a 0-based index, so adding 1 shows the peg's 1-based
                ' position.
                MsgBox("第" & (lngResult + 1) & "变坡点桩号为空，请检查！", MsgBoxStyle.Exclamation, "错误提示！")
                Return False
            End If
            Return True
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Hands the save to each CSlopePeg in list order. An empty list does nothing, and an exception
    ''' stops the remaining saves without any signal to the caller.
    ''' </summary>
    Public Sub SaveCalInfor()
        Try
            For i As Integer = 0 To Count - 1
                TurnSlopePegs(i).SaveCalInfor()
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the index of the second peg in the first adjacent pair with equal mileage, or -1 if
    ''' there is none. Mileages 100, 200, 200 return 2. Pairs where either value is 0 are skipped,
    ''' and NaN never equals NaN, so NaN pairs never match.
    ''' </summary>
    Private Function CheckIfExistSameMile() As Integer
        Try
            If Count > 1 Then
                For i As Long = 0 To Count - 2
                    If TurnSlopePegs(i + 1).Mileage = TurnSlopePegs(i).Mileage And TurnSlopePegs(i + 1).Mileage <> 0 And TurnSlopePegs(i).Mileage <> 0 Then
                        Return i + 1
                    End If
                Next
            End If
            Return -1
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the 0-based index of the first peg whose trimmed PegNo is empty, or -1. VB Trim
    ''' turns Nothing into an empty string, so a Nothing PegNo also counts as empty.
    ''' </summary>
    Private Function CheckIfExistNullPeg() As Integer
        Try
            If Count > 0 Then
                For i As Long = 0 To Count - 1
                    If Trim(TurnSlopePegs(i).PegNo) = "" Then
                        Return i
                    End If
                Next
            End If
            Return -1
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Only interior pegs (1 to Count-2) get values; the two end pegs keep what was loaded, and
    ''' fewer than 3 pegs computes nothing. Example: heights 100, 102, 101 at mileages 0, 100, 200
    ''' with R = 10000 give g1 = 0.02, g2 = -0.01 and difference -0.03. The tangent length is |-0.03
    ''' × 10000 / 2| = 150, and the out length is -(150 × 150) / 20000 = -1.125.
    ''' </summary>
    Private Function CalSlopeInfo() As Integer
        Try
            Dim dblGrade1 As Double
            Dim dblGrade2 As Double
            If Count < 3 Then
                Return -1
            End If
            ' The progress range is set to the number of interior pegs, and the current status
            ' text is saved so it can be restored after the loop.
            gobjMain_Frm.ucProcess.Maximum = (Count - 2)
            Dim strInfo As String = gobjMain_Frm.sbCurInfo.Text
            gobjMain_Frm.sbCurInfo.Text = "正在计算变坡点要素..."
            For i As Long = 1 To Count - 2
                ' Equal neighbouring mileages would divide by zero here, which is why the
                ' duplicate check runs before this method.
                dblGrade1 = (TurnSlopePegs(i).Height - TurnSlopePegs(i - 1).Height) / (TurnSlopePegs(i).Mileage - TurnSlopePegs(i - 1).Mileage)
                dblGrade2 = (TurnSlopePegs(i + 1).Height - TurnSlopePegs(i).Height) / (TurnSlopePegs(i + 1).Mileage - TurnSlopePegs(i).Mileage)
                TurnSlopePegs(i).SlopeGrade = dblGrade2
                TurnSlopePegs(i).GradeDif = dblGrade2 - dblGrade1
                TurnSlopePegs(i).TangentLength = Math.Abs(TurnSlopePegs(i).GradeDif * TurnSlopePegs(i).Radius / 2)
                ' The out length takes the sign of the grade difference: positive for a rising
                ' change, negative otherwise.
                If TurnSlopePegs(i).GradeDif > 0 Then
                    TurnSlopePegs(i).OutLength = TurnSlopePegs(i).TangentLength * TurnSlopePegs(i).TangentLength / (2 * TurnSlopePegs(i).Radius)
                Else
                    TurnSlopePegs(i).OutLength = -(TurnSlopePegs(i).TangentLength * TurnSlopePegs(i).TangentLength) / (2 * TurnSlopePegs(i).Radius)
                End If
            Next
            gobjMain_Frm.ucProcess.Value = 0
            gobjMain_Frm.sbCurInfo.Text = strInfo
            ' Needs two interior pegs, hence at least 4 pegs and a loop starting at 2. If the
            ' tangent lengths of pegs i-1 and i add up to more than the distance between them, it
            ' returns i. Tangents of 150 and 80 with mileages 300 and 500 give 230 > 200, so it
            ' returns i.
            If Count >= 4 Then
                For i As Long = 2 To Count - 2
                    If TurnSlopePegs(i).TangentLength + TurnSlopePegs(i - 1).TangentLength > TurnSlopePegs(i).Mileage - TurnSlopePegs(i - 1).Mileage Then
                        Return i
                    End If
                Next
            End If
            Return -1
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Each peg's raw value comes from FromNameToMile(PegNo) and is shifted by the break pegs
    ''' loaded fresh for the same SubContractId. With no break pegs the raw value is used as is.
    ''' With one break peg, pegs at or after it get break Mileage + (raw − break raw): break raw
    ''' 1500, break mileage 1480 and peg raw 1600 give 1580. Pegs before it keep their raw value.
    ''' </summary>
    Private Function CalSlopeMile() As Boolean
        Dim slopeIndex2 As Long
        Dim blnIfFindAccord As Boolean
        Dim llngBreakPegsCount As Long
        Dim breakpegs As New CBreakPegList
        Dim strInfo As String
        Try
            breakpegs.SubContractId = SubContractId
            breakpegs.InitialList()
            breakpegs.CalBreakPegElement()
            strInfo = gobjMain_Frm.sbCurInfo.Text
            If Count > 0 Then
                gobjMain_Frm.ucProcess.Maximum = (Count - 1)
                strInfo = gobjMain_Frm.sbCurInfo.Text
                gobjMain_Frm.sbCurInfo.Text = "正在计算变坡点里程..."
                For slopeIndex2 = 0 To Count - 1
                    gobjMain_Frm.ucProcess.Value = slopeIndex2
                    blnIfFindAccord = False
                    If breakpegs.Count() < 1 Then        '断链为0时
                        TurnSlopePegs(slopeIndex2).Mileage = TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo)
                    ElseIf breakpegs.Count() = 1 Then   '断链为1时
                        If TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo) >= breakpegs.GetFirst().FromNameToMile(breakpegs.GetFirst().BreakPegNo) Then
                            TurnSlopePegs(slopeIndex2).Mileage = breakpegs.GetFirst().Mileage + TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo) - breakpegs.GetFirst().FromNameToMile(breakpegs.GetFirst().BreakPegNo)
                        Else
                            TurnSlopePegs(slopeIndex2).Mileage = TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo)
                        End If
                    Else
                        ' With several break pegs, a peg before the first one keeps its raw value.
                        ' Otherwise it is offset by the break peg whose raw range [k, k+1)
                        ' contains it.
                        If TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo) < breakpegs.GetFirst().FromNameToMile(breakpegs.GetFirst().BreakPegNo) Then    '桩号在第一个断链前面
                            TurnSlopePegs(slopeIndex2).Mileage = TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo)
                        Else
                            For llngBreakPegsCount = 0 To breakpegs.Count - 2
                                If TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo) >= breakpegs.BreakPegs(llngBreakPegsCount).FromNameToMile(breakpegs.BreakPegs(llngBreakPegsCount).BreakPegNo) And TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo) < breakpegs.BreakPegs(llngBreakPegsCount + 1).FromNameToMile(breakpegs.BreakPegs(llngBreakPegsCount + 1).BreakPegNo) Then '在2个之间
                                    TurnSlopePegs(slopeIndex2).Mileage = breakpegs.BreakPegs(llngBreakPegsCount).Mileage + TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo) - breakpegs.BreakPegs(llngBreakPegsCount).FromNameToMile(breakpegs.BreakPegs(llngBreakPegsCount).BreakPegNo)
                                    blnIfFindAccord = True
                                End If
                            Next
                            ' When the For loop ends without a match, its counter holds
                            ' breakpegs.Count - 1, so this line applies the last break peg's
                            ' offset.
                            If Not blnIfFindAccord Then   '在最后一个断链后面
                                TurnSlopePegs(slopeIndex2).Mileage = breakpegs.BreakPegs(llngBreakPegsCount).Mileage + TurnSlopePegs(slopeIndex2).FromNameToMile(TurnSlopePegs(slopeIndex2).PegNo) - breakpegs.BreakPegs(llngBreakPegsCount).FromNameToMile(breakpegs.BreakPegs(llngBreakPegsCount).BreakPegNo)
                            End If
                        End If
                    End If
                Next
            End If
            ' Resets the progress bar and restores the status text captured before the loop.
            gobjMain_Frm.ucProcess.Value = 0
            gobjMain_Frm.sbCurInfo.Text = strInfo
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' In-place exchange sort, ascending by Mileage, that swaps references. It is O(n²) and moves
    ''' the pegs without adjusting the cursor. Any comparison involving NaN is False, so a peg with
    ''' a NaN mileage is never swapped.
    ''' </summary>
    Private Sub SortListByMile()
        Dim llngi, llngj As Long
        Dim obju As New CSlopePeg
        If Count() < 1 Then
            Exit Sub
        End If
        Try
            For llngi = 0 To Count() - 2
                For llngj = llngi + 1 To Count() - 1
                    If TurnSlopePegs(llngi).Mileage > TurnSlopePegs(llngj).Mileage Then
                        obju = TurnSlopePegs(llngi)
                        TurnSlopePegs(llngi) = TurnSlopePegs(llngj)
                        TurnSlopePegs(llngj) = obju
                    End If
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
