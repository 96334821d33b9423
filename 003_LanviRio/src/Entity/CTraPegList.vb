' Loads the longitudinal-section pegs of one sub-contract from the peg table into an array ordered
' by row number, then works out each peg's mileage and design height. CalTraPegMile turns peg
' names into continuous mileage using the break pegs from CBreakPegList. CalTraPegHeight walks
' consecutive slope points from CSlopePegList and fills in heights from mileages that are already
' present, and UpdateListInfor passes each peg to its own SavePegCalInfor. Several methods assume
' row numbers start at 1 with no gaps, so a peg's array index is its row number minus one. Option
' Compare Text makes the string comparisons here ignore case, including matching a peg name to a
' break peg name.
Option Compare Text
Option Explicit On

Imports LanviRio.Main.modMain
Imports LanviRio.Database

Namespace Entity


''' <summary>
''' 纵断面桩列表操作
''' </summary>
''' <remarks></remarks>
Public Class CTraPegList
    ''' <summary>
    ''' Either Nothing or holds at least one peg. Both load methods reset it to Nothing and grow it
    ''' only when a row is read, and GetFirst and GetLast index it without a length check on that
    ''' basis.
    ''' </summary>
    Private objTraPegs() As CTraPeg                     '纵断面桩集合
    ''' <summary>
    ''' Starts at -1 so that the first GetNext returns element 0. GetNext and GetPre move it by one,
    ''' GetFirst and GetLast jump it to either end, and nothing else changes it, including a reload.
    ''' </summary>
    Private lngCurTraPegIndex As Long                   '当前纵断面桩index
    ''' <summary>
    ''' Filters the peg query in both load methods and is passed on to the break-peg and slope-peg
    ''' lists, so it must be set before any of them is called.
    ''' </summary>
    Private lngSubContractId_A As Long                  '分项工程ID
    Private lngContractId_A As Long                     '合同段ID

    ''' <summary>
    ''' Hands out the internal array itself, so writes to its elements change this list's pegs.
    ''' CalPegHeightBetweenTwoSlopePeg stores design heights through it.
    ''' </summary>
    Public ReadOnly Property TraPegs() As CTraPeg()
        Get
            Try
                If objTraPegs Is Nothing Then
                    Return Nothing
                Else
                    Return Me.objTraPegs
                End If
            Catch ex As Exception

            End Try
        End Get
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
    ''' Gives 0 while nothing is loaded, so loops bounded by Count - 1, as in CalTraPegMile and
    ''' ClearPegMile, do not run.
    ''' </summary>
    Public ReadOnly Property Count() As Long
        Get
            If objTraPegs Is Nothing Then
                Return 0
            Else
                Return objTraPegs.Length()
            End If
        End Get
    End Property

    Public Sub New()
        Try
            lngCurTraPegIndex = -1
        Catch ex As Exception

        End Try
    End Sub

    '取下一个地质点
    Public Function GetNext() As CTraPeg
        Try
            If objTraPegs Is Nothing Then '表明集合中不存在成员 不返回任何集合成员对象引用
                Return Nothing
            Else
                ' The index starts at -1, so the first call returns element 0. A list of one peg
                ' returns that peg on the first call.
                If UBound(objTraPegs) >= 0 And lngCurTraPegIndex < UBound(objTraPegs) Then
                    '未超出最大索引值 Index +1 返回下一个Index的对象引用
                    lngCurTraPegIndex = lngCurTraPegIndex + 1
                    Return objTraPegs(lngCurTraPegIndex)
                Else '已是最后一个对象引用 不再调整lngCurTraPegIndex
                    Return Nothing
                End If
            End If
        Catch ex As Exception

        End Try
    End Function


    '取前一个地质点
    Public Function GetPre() As CTraPeg
        ' Needs at least two pegs and a cursor past the start. At index 0, or before any GetNext,
        ' it returns Nothing and leaves the cursor in place. After GetNext has run off the end the
        ' cursor stays on the last peg, so GetPre then returns the one before it.
        Try
            If objTraPegs Is Nothing Then
                Return Nothing
            Else
                If UBound(objTraPegs) >= 1 And lngCurTraPegIndex > 0 Then
                    lngCurTraPegIndex = lngCurTraPegIndex - 1
                    Return objTraPegs(lngCurTraPegIndex)
                Else
                    Return Nothing
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Ignores the cursor and finds the neighbour from the row number alone, since the peg with row
    ''' N sits at index N-1. A peg with row 5 gives index 3, which holds the peg with row 4, and row
    ''' 1 gives Nothing. An exception, such as one from an index beyond the array, is caught and the
    ''' function falls through to return Nothing.
    ''' </summary>
    Public Function GetPre(ByVal pCurTraPeg As CTraPeg) As CTraPeg
        Try
            If objTraPegs Is Nothing Then
                Return Nothing
            Else
                If UBound(objTraPegs) >= 1 AndAlso pCurTraPeg.PegRowNo > 1 Then '此处得出的Index即为前一个桩号的对象索引号
                    Return objTraPegs(pCurTraPeg.PegRowNo - 2)
                Else
                    Return Nothing
                End If
            End If
        Catch ex As Exception

        End Try
    End Function


    '取第一个地质点
    Public Function GetFirst() As CTraPeg
        ' Moves the cursor to 0, so a following GetNext returns the second peg rather than the
        ' first again.
        Try
            If objTraPegs Is Nothing Then
                Return Nothing
            Else
                lngCurTraPegIndex = 0
                Return objTraPegs(0)
            End If
        Catch ex As Exception

        End Try
    End Function
    '取最后一个地质点
    Public Function GetLast() As CTraPeg
        Try
            If objTraPegs Is Nothing Then
                Return Nothing
            Else
                ' Puts the cursor on the last index, so GetNext then returns Nothing and GetPre
                ' steps backward from the end.
                lngCurTraPegIndex = UBound(objTraPegs)
                Return objTraPegs(lngCurTraPegIndex)

            End If
        Catch ex As Exception

        End Try
    End Function

    '计算里程 里程连续显示 可不逐里程录入 10
    Public Function CalTraPegMile() As Long
        ' Returns -1 when every peg passed, or the row number of the first peg found out of order,
        ' after a message has been shown for it. Leaving through Exit Function, or through a
        ' caught exception, returns the Long default 0. When the main loop stops early, pegs
        ' before the failing one keep their new mileage and later ones keep what they had.
        Dim pBreakPegList As CBreakPegList = New CBreakPegList '获取断链
        Try
            Dim lngCountNum As Long = 0 '此值用于判断那个断链 
            Dim lngErrRowNo As Long
            Dim bolTureocc As Boolean = False
            lngErrRowNo = -1

            Dim i As Long
            pBreakPegList.SubContractId = Me.SubContractId
            pBreakPegList.InitialList() '按缺省条件从数据库中获取对象集合
            ' The break list is loaded from the database for the same sub-contract and must pass
            ' its own CalBreakPegElement step before any break peg is used. On failure nothing
            ' here changes, not even the progress bar.
            If pBreakPegList.CalBreakPegElement() = False Then
                Exit Function
            End If
            ' The progress bar follows the peg index. The status text is saved so it can be put
            ' back after both passes.
            gobjMain_Frm.ucProcess.Minimum = 0
            gobjMain_Frm.ucProcess.Maximum = (Me.Count - 1)
            Dim strTitle As String = gobjMain_Frm.sbCurInfo.Text
            gobjMain_Frm.sbCurInfo.Text = "正在计算里程..."

            For i = 0 To Me.Count - 1
                ' Needed for the error found inside the break-interval loop below, whose Exit For
                ' leaves only that inner loop. This check then ends the peg loop on the next pass.
                If bolTureocc = True Then
                    Exit For
                End If
                gobjMain_Frm.ucProcess.Value = i
                ' The three branches differ by how many break pegs exist. With none, a peg's
                ' mileage is simply the number its name converts to, and each name must convert to
                ' no less than the one before it.
                If pBreakPegList.Count < 1 Then '无断链的情况
                    ' The first peg has nothing before it to compare with.
                    If i = 0 Then
                        Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo)
                    Else
                        If objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) < objTraPegs(i).FromNameToMile(objTraPegs(i - 1).PegNo) Then '当前桩号数值小于前一个桩号数值 认为录入断链有误
                            MsgBox("桩号" & objTraPegs(i).PegNo & "的输入位置有误,请核对!", MsgBoxStyle.Exclamation, "错误")
                            lngErrRowNo = objTraPegs(i).PegRowNo
                            bolTureocc = True
                            Exit For
                        Else
                            Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo)
                        End If
                    End If
                ElseIf pBreakPegList.Count = 1 Then '仅有一个断链的情况
                    ' With one break peg, rows before it keep their name value. The peg whose name
                    ' equals the break peg's name takes the break's stored Mileage, and every
                    ' other later peg is shifted by the break: its name value, minus the value of
                    ' the break's BreakPegNo, plus the break's Mileage.
                    If objTraPegs(i).PegRowNo < pBreakPegList.BreakPegs(0).PegRowNo Then '此桩号即为第一个断链的桩号 或者小于第一个断链桩号
                        If i = 0 Then
                            Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo)
                        Else
                            If objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) < objTraPegs(i).FromNameToMile(objTraPegs(i - 1).PegNo) Then '当前桩号数值小于前一个桩号数值 认为录入断链有误
                                MsgBox("桩号" & objTraPegs(i).PegNo & "的输入位置有误,请核对!", MsgBoxStyle.Exclamation, "错误")
                                lngErrRowNo = objTraPegs(i).PegRowNo
                                bolTureocc = True
                                Exit For
                            Else
                                Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo)
                            End If
                        End If
                    ElseIf objTraPegs(i).PegNo = pBreakPegList.BreakPegs(0).PegNo Then
                        ' Matched by name rather than row, and without regard to case under Option
                        ' Compare Text.
                        objTraPegs(i).Mileage = pBreakPegList.BreakPegs(0).Mileage
                    Else
                        ' Counts pegs past the break. The first is checked only against the
                        ' break's BreakPegNo value, and only from the second one on is a peg also
                        ' compared with its predecessor's name.
                        lngCountNum = lngCountNum + 1
                        If objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) < pBreakPegList.BreakPegs(0).FromNameToMile(pBreakPegList.BreakPegs(0).BreakPegNo) Then '当前桩号数值小于前一个桩号数值 认为录入断链有误
                            MsgBox("桩号" & objTraPegs(i).PegNo & "的输入位置有误,请核对!", MsgBoxStyle.Exclamation, "错误")
                            lngErrRowNo = objTraPegs(i).PegRowNo
                            bolTureocc = True
                            Exit For
                        Else
                            If lngCountNum > 1 Then
                                If objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) < objTraPegs(i).FromNameToMile(objTraPegs(i - 1).PegNo) Then
                                    MsgBox("桩号" & objTraPegs(i).PegNo & "的输入位置有误,请核对!", MsgBoxStyle.Exclamation, "错误")
                                    lngErrRowNo = objTraPegs(i).PegRowNo
                                    bolTureocc = True
                                    Exit For
                                Else
                                    ' Example: a break whose BreakPegNo converts to 1200 and whose
                                    ' Mileage is 1150. A later peg whose name converts to 1250
                                    ' gets 1250 - 1200 + 1150 = 1200.
                                    Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) - pBreakPegList.BreakPegs(0).FromNameToMile(pBreakPegList.BreakPegs(0).BreakPegNo) + pBreakPegList.BreakPegs(0).Mileage
                                End If
                            Else
                                Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) - pBreakPegList.BreakPegs(0).FromNameToMile(pBreakPegList.BreakPegs(0).BreakPegNo) + pBreakPegList.BreakPegs(0).Mileage
                            End If
                        End If
                    End If
                Else '有两个或以上的断链
                    ' With two or more breaks, rows fall into three ranges. Rows up to and
                    ' including the first break row keep their name value. Rows between the first
                    ' and last break rows are shifted by the break that opens their interval. Rows
                    ' after the last break are shifted by the last break.
                    If objTraPegs(i).PegRowNo <= pBreakPegList.BreakPegs(0).PegRowNo Then
                        If i = 0 Then
                            Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo)
                        Else
                            If objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) < objTraPegs(i).FromNameToMile(objTraPegs(i - 1).PegNo) Then '当前桩号数值小于前一个桩号数值 认为录入断链有误
                                MsgBox("桩号" & objTraPegs(i).PegNo & "的输入位置有误,请核对!", MsgBoxStyle.Exclamation, "错误")
                                lngErrRowNo = objTraPegs(i).PegRowNo
                                bolTureocc = True
                                Exit For
                            Else
                                Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo)
                            End If
                        End If
                    ElseIf objTraPegs(i).PegRowNo >= pBreakPegList.BreakPegs(0).PegRowNo And objTraPegs(i).PegRowNo <= pBreakPegList.BreakPegs(UBound(pBreakPegList.BreakPegs)).PegRowNo Then

                        If objTraPegs(i).PegRowNo = pBreakPegList.BreakPegs(0).PegRowNo Then '此桩号即为第一个断链桩号
                            Me.objTraPegs(i).Mileage = pBreakPegList.BreakPegs(0).Mileage
                        Else
                            Dim j As Long
                            For j = 0 To pBreakPegList.Count - 2 '判断当前桩号在断链区间内 在N-1个断链内
                                ' Neighbouring intervals share their end rows and the first match
                                ' wins, so a peg on break j+1's own row is shifted by break j. For
                                ' breaks at rows 10 and 20, rows 11 through 20 all use break 0.
                                If objTraPegs(i).PegRowNo >= pBreakPegList.BreakPegs(j).PegRowNo And objTraPegs(i).PegRowNo <= pBreakPegList.BreakPegs(j + 1).PegRowNo Then

                                    ' Only the check against the break is made here. Order between
                                    ' neighbouring pegs inside an interval is checked by the
                                    ' validation pass after the main loop.
                                    If objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) < pBreakPegList.BreakPegs(j).FromNameToMile(pBreakPegList.BreakPegs(j).BreakPegNo) Then '当前桩号数值小于前一个桩号数值 认为录入断链有误
                                        MsgBox("桩号" & objTraPegs(i).PegNo & "的输入位置有误,请核对!", MsgBoxStyle.Exclamation, "错误")
                                        lngErrRowNo = objTraPegs(i).PegRowNo
                                        bolTureocc = True
                                        Exit For
                                    Else
                                        Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) - pBreakPegList.BreakPegs(j).FromNameToMile(pBreakPegList.BreakPegs(j).BreakPegNo) + pBreakPegList.BreakPegs(j).Mileage
                                    End If

                                    ' Stops at the first matching interval once the peg has been
                                    ' handled.
                                    Exit For
                                End If
                            Next
                        End If
                    Else '此桩号位于最后一个最后一个断链之后的所有桩号
                        ' Same treatment as after a single break, but using the last break peg. In
                        ' the multi-break case lngCountNum grows only in this branch, so its first
                        ' peg is the one checked only against the break.
                        lngCountNum = lngCountNum + 1
                        If objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) < pBreakPegList.BreakPegs(UBound(pBreakPegList.BreakPegs)).FromNameToMile(pBreakPegList.BreakPegs(UBound(pBreakPegList.BreakPegs)).BreakPegNo) Then '当前桩号数值小于前一个桩号数值 认为录入断链有误
                            MsgBox("桩号" & objTraPegs(i).PegNo & "的输入位置有误,请核对!", MsgBoxStyle.Exclamation, "错误")
                            lngErrRowNo = objTraPegs(i).PegRowNo
                            bolTureocc = True
                            Exit For
                        Else
                            If lngCountNum > 1 Then
                                If objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) < objTraPegs(i - 1).FromNameToMile(objTraPegs(i - 1).PegNo) Then
                                    MsgBox("桩号" & objTraPegs(i).PegNo & "的输入位置有误,请核对!", MsgBoxStyle.Exclamation, "错误")
                                    lngErrRowNo = objTraPegs(i).PegRowNo
                                    bolTureocc = True
                                    Exit For
                                Else
                                    Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) - pBreakPegList.BreakPegs(UBound(pBreakPegList.BreakPegs)).FromNameToMile(pBreakPegList.BreakPegs(UBound(pBreakPegList.BreakPegs)).BreakPegNo) + pBreakPegList.BreakPegs(UBound(pBreakPegList.BreakPegs)).Mileage

                                End If
                            Else
                                Me.objTraPegs(i).Mileage = objTraPegs(i).FromNameToMile(objTraPegs(i).PegNo) - pBreakPegList.BreakPegs(UBound(pBreakPegList.BreakPegs)).FromNameToMile(pBreakPegList.BreakPegs(UBound(pBreakPegList.BreakPegs)).BreakPegNo) + pBreakPegList.BreakPegs(UBound(pBreakPegList.BreakPegs)).Mileage
                            End If
                        End If
                    End If
                End If
            Next

            '校验桩号的连续性.
            If pBreakPegList.Count > 1 And Not bolTureocc Then '当Mile连续性不造错误，则进行桩号的输入校验

                ' Covers what the interval branch leaves out: between each pair of adjacent
                ' breaks, each peg's name value must not be lower than its predecessor's.
                For i = 0 To pBreakPegList.Count - 2
                    ' Starts two indexes after the break's own index (its row minus one), so the
                    ' first comparison is between the second and first pegs after the break.
                    ' Example: breaks at rows 10 and 20 give j from 11 to 19, comparing index 11
                    ' with 10 up to index 19 with 18.
                    Dim j As Long = Me.GetIndexByRowNo(pBreakPegList.BreakPegs(i).PegRowNo) + 2
                    For j = j To Me.GetIndexByRowNo(pBreakPegList.BreakPegs(i + 1).PegRowNo)
                        If Me.objTraPegs(j).FromNameToMile(Me.objTraPegs(j).PegNo) < Me.objTraPegs(j - 1).FromNameToMile(Me.objTraPegs(j - 1).PegNo) Then '当前桩号数值小于前一个桩号数值 认为录入断链有误
                            MsgBox("桩号" & objTraPegs(j).PegNo & "的输入位置有误,请核对!", MsgBoxStyle.Exclamation, "错误")
                            lngErrRowNo = objTraPegs(j).PegRowNo
                            bolTureocc = True
                            ' This leaves only the inner loop. The check after it ends the outer
                            ' loop, so the first failing row is kept.
                            Exit For
                        End If
                    Next
                    If bolTureocc Then Exit For
                Next
            End If

            ' Progress and status text are restored on both outcomes before the return value is
            ' chosen.
            gobjMain_Frm.ucProcess.Value = 0
            gobjMain_Frm.sbCurInfo.Text = strTitle

            If bolTureocc = False Then '没有出错
                Return -1
            Else
                Return lngErrRowNo
            End If
        Catch ex As Exception

        End Try
    End Function

    'Description: 计算纵断面设计高程(配合设计纸面数据)
    'Param: 无
    'Return: 无
    'Remark:   
    Public Sub CalTraPegHeight()
        ' Reads each peg's Mileage, so mileages must already be loaded or computed by
        ' CalTraPegMile before this runs. Each pair of adjacent slope points sets the design
        ' heights of the pegs between them.
        Dim pSlopePegList As CSlopePegList = New CSlopePegList
        Dim i As Integer
        Dim strTitle As String = Nothing

        Try
            pSlopePegList.SubContractId = Me.SubContractId
            pSlopePegList.InitialList()

            ' The element step runs only when slope points exist. With fewer than two points, no
            ' height changes.
            If pSlopePegList.Count > 0 AndAlso pSlopePegList.CalSlopePegElement() = False Then
                Return
            End If

            If pSlopePegList.Count >= 2 Then
                gobjMain_Frm.ucProcess.Minimum = 0
                ' Count - 2 is the index of the last pair the loop reaches.
                gobjMain_Frm.ucProcess.Maximum = pSlopePegList.Count - 2
                strTitle = gobjMain_Frm.sbCurInfo.Text
                gobjMain_Frm.sbCurInfo.Text = "正在计算设计高程..."
                For i = 0 To pSlopePegList.Count - 2
                    gobjMain_Frm.ucProcess.Value = i
                    ' Pairs overlap, since point i+1 ends one span and starts the next. A peg
                    ' lying exactly on that point is computed twice and keeps the second result.
                    CalPegHeightBetweenTwoSlopePeg(pSlopePegList.TurnSlopePegs(i), pSlopePegList.TurnSlopePegs(i + 1))
                Next
            End If
            gobjMain_Frm.ucProcess.Value = 0
            ' strTitle is set only when the loop ran, so the status text is put back only then.
            If strTitle IsNot Nothing Then gobjMain_Frm.sbCurInfo.Text = strTitle
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns Nothing for an index outside 0 to UBound instead of raising, and leaves the cursor
    ''' alone.
    ''' </summary>
    Public Function GetByIndex(ByVal pIndex As Long) As CTraPeg
        Try
            If objTraPegs Is Nothing Then '集合为NULL
                Return Nothing
            Else
                If pIndex >= 0 And pIndex <= UBound(objTraPegs) Then
                    Return objTraPegs(pIndex)
                Else
                    Return Nothing
                End If
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Linear scan that returns the first peg whose PegID matches, or Nothing.
    ''' </summary>
    Public Function GetById(ByVal pId As Long) As CTraPeg
        Dim i As Long
        Try
            If objTraPegs Is Nothing Then
                Return Nothing
            Else
                For i = 0 To UBound(objTraPegs)
                    If objTraPegs(i).PegID = pId Then
                        Return Me.objTraPegs(i)
                    End If
                Next
            End If
            Return Nothing
        Catch ex As Exception

        End Try
    End Function

    '载入列表
    Public Sub InitialList()
        Dim i As Long = 0
        Dim objDataReader As OleDb.OleDbDataReader = Nothing
        Dim strSql As String
        Try
            ' Dropping the old array first means a failed query leaves Count at 0. A failure
            ' part-way through reading keeps the pegs read so far.
            objTraPegs = Nothing

            ' The rowno order is what the index-from-row mapping in GetIndexByRowNo and
            ' GetPre(peg) depends on.
            strSql = "Select * From peg Where subcontractid=" & lngSubContractId_A & " Order by rowno"
            objDataReader = gobjDB.SelectDB(strSql) '打开表 直接用SelelctDB方法也行

            Do While (objDataReader.Read())
                ' Grows the array by one element per row. ReDim Preserve copies the existing
                ' elements into the larger array each time.
                ReDim Preserve objTraPegs(i)
                objTraPegs(i) = New CTraPeg
                With objTraPegs(i)
                    ' A NULL column leaves the CTraPeg default for that property, with four
                    ' exceptions. A NULL pegno becomes an empty string, and NULL mileage and
                    ' heights become NaN, which no real measurement equals.
                    If Not IsDBNull(objDataReader("subcontractid")) Then .SubContractId = CLng(objDataReader("subcontractid"))
                    If Not IsDBNull(objDataReader("pegno")) Then
                        .PegNo = CStr(objDataReader("pegno"))
                    Else
                        .PegNo = ""
                    End If
                    If Not IsDBNull(objDataReader("rowno")) Then .PegRowNo = CLng(objDataReader("rowno"))
                    If Not IsDBNull(objDataReader("pegid")) Then .PegID = CLng(objDataReader("pegid"))
                    If Not IsDBNull(objDataReader("isbed")) Then .Bed = CBool(objDataReader("isbed"))
                    If Not IsDBNull(objDataReader("pegmile")) Then
                        .Mileage = CDbl(objDataReader("pegmile"))
                    Else
                        .Mileage = Double.NaN
                    End If
                    If Not IsDBNull(objDataReader("traheight")) Then
                        .TraHeight = CSng(objDataReader("traheight"))
                    Else
                        .TraHeight = Single.NaN
                    End If
                    If Not IsDBNull(objDataReader("desheight")) Then
                        .DesHeight = CSng(objDataReader("desheight"))
                    Else
                        .DesHeight = Single.NaN
                    End If
                    If Not IsDBNull(objDataReader("isbreakpeg")) Then .BreakPeg = CBool(objDataReader("isbreakpeg"))
                    If Not IsDBNull(objDataReader("breakpegno")) Then .BreakPegNo = CStr(objDataReader("breakpegno"))
                    If Not IsDBNull(objDataReader("isvary")) Then .Vary = CBool(objDataReader("isvary"))
                    If Not IsDBNull(objDataReader("havesurface")) Then .ExistDesPara = CBool(objDataReader("havesurface"))
                    If Not IsDBNull(objDataReader("haveconsline")) Then .ExistConsLine = CBool(objDataReader("haveconsline"))
                End With
                i = i + 1
            Loop
        Catch ex As Exception

        Finally
            ' Closing in Finally releases the reader whether or not reading failed.
            If objDataReader IsNot Nothing Then objDataReader.Close()
        End Try
    End Sub

    '载入列表
    Public Sub InitialPegChangeList()
        Dim i As Long = 0
        Dim objDataReader As OleDb.OleDbDataReader = Nothing
        Dim strSql As String
        Try
            ' Lighter load with the same query and order, but it reads only sub-contract, name,
            ' row, ID and the isvary flag. Mileage and heights stay at the CTraPeg defaults rather
            ' than NaN.
            objTraPegs = Nothing

            strSql = "Select * From peg Where subcontractid=" & lngSubContractId_A & " Order by rowno"
            objDataReader = gobjDB.SelectDB(strSql) '打开表 直接用SelelctDB方法也行

            Do While (objDataReader.Read())
                ReDim Preserve objTraPegs(i)
                objTraPegs(i) = New CTraPeg
                With objTraPegs(i)
                    If Not IsDBNull(objDataReader("subcontractid")) Then .SubContractId = CLng(objDataReader("subcontractid"))
                    If Not IsDBNull(objDataReader("pegno")) Then
                        .PegNo = CStr(objDataReader("pegno"))
                    Else
                        .PegNo = ""
                    End If
                    If Not IsDBNull(objDataReader("rowno")) Then .PegRowNo = CLng(objDataReader("rowno"))
                    If Not IsDBNull(objDataReader("pegid")) Then .PegID = CLng(objDataReader("pegid"))
                    If Not IsDBNull(objDataReader("isvary")) Then .Vary = CBool(objDataReader("isvary"))
                End With
                i = i + 1
            Loop
        Catch ex As Exception

        Finally
            If objDataReader IsNot Nothing Then objDataReader.Close()
        End Try
    End Sub

    'Description: 更新纵断面桩拆分、变更的里程数值
    'Param: 无
    'Return: 无
    'Remark:  
    Public Sub UpdateListInfor()
        Dim i As Long
        Try
            ' Each peg saves itself through SavePegCalInfor in array order. Because the loop is
            ' inside the Try, an exception from one peg stops the pegs after it.
            If objTraPegs Is Nothing = False Then
                For i = 0 To UBound(objTraPegs)
                    objTraPegs(i).SavePegCalInfor()
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    'Description: 获取相对于当前编辑断链的中桩实际编号
    'Param: 无
    'Return: 无
    'Remark:  
    Public Function GetIndexByRowNo(ByVal pPegRowNo As Long) As Long
        ' Assumes row numbers start at 1 with no gaps, matching the order InitialList loads, so
        ' row 1 is index 0 and row 10 is index 9. The result is not checked against Count.
        Try


            '取相对于第一个断链的中桩的实际编码
            GetIndexByRowNo = pPegRowNo - 1
        Catch ex As Exception

        End Try
    End Function

    'Description: 清空指定位置之后的所有纵断面桩的里程数
    'Param: 无
    'Return: 无
    'Remark:   
    Private Sub ClearPegMile(ByVal pRowNo As Long)
        Dim i As Long
        Try
            ' The argument is used directly as an array index. Values outside 0 to Count-1 change
            ' nothing; otherwise every peg from that index to the end gets Mileage 0.
            If pRowNo >= 0 And pRowNo <= Me.Count - 1 Then '此值为里程不连续的桩号中的第一个
                For i = pRowNo To Me.Count - 1
                    Me.objTraPegs(i).Mileage = 0
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    'Description: 计算指定两个坡度变坡点之间的设计高程
    '设计高程的计算按此例进行：在pPreSlopePeg.Mileage至pPreSlopePeg.Mileage + pPreSlopePeg.TangentLength以内，
    '根据前后坡度，按抛物曲线公式计算设计纸高程，在pPreSlopePeg.Mileage + pPreSlopePeg.TangentLength至
    'pThisSlopePeg.Mileage  - pThisSlopePeg.TangentLength以内，按前后坡度，按直线公式计算设计纸高程；
    '在pThisSlopePeg.Mileage - pThisSlopePeg.TangentLength至pThisSlopePeg.Mileage  范围内，根据当前坡度，
    '按抛物曲线公式计算设计纸高程  (其中抛物曲线计算中y=( x*x ) / (2*R)，y为纵距，x为横距)
    'Param: pPreSlopePeg:上一个坡度对象 pThisSlopePeg:当前坡度对象
    'Return: 无
    'Remark:   
    Private Sub CalPegHeightBetweenTwoSlopePeg(ByVal pPreSlopePeg As CSlopePeg, ByVal pThisSlopePeg As CSlopePeg)
        Dim i As Integer, j As Integer
        Dim sngVary As Single 'x抛物曲线纵距
        Dim intIndexFirst As Integer '当前正在计算的第一个队形
        Dim intIndexLast As Integer '当前正在计算的最后一个队形
        Dim sngStartCurveMile As Single '竖曲线的起始里程
        Dim sngEndCurveMile As Single '竖曲线的结束里程

        Try
            ' An empty list has no heights to fill.
            If Me.Count() < 1 Then '未存在队形
                Return
            End If
            Dim lngCountNum As Integer = 0 '用于计算进入曲线坡段的中桩的数量
            ' When the last peg lies at or before the span start, intIndexLast becomes -1 while
            ' intIndexFirst keeps its default 0, so the height loop below does not run.
            If Me.TraPegs(Me.Count() - 1).Mileage <= pPreSlopePeg.Mileage Then
                intIndexLast = -1
            Else
                ' Finds the span's index range in one pass. intIndexFirst is the first peg at or
                ' past the earlier point. intIndexLast is the peg just before the first one past
                ' the later point, or the last peg if none passes it. This relies on mileages
                ' rising with the index.
                For i = 0 To Me.Count - 1
                    If Me.TraPegs(i).Mileage >= pPreSlopePeg.Mileage And lngCountNum = 0 Then
                        lngCountNum = lngCountNum + 1
                        intIndexFirst = i
                    ElseIf Me.TraPegs(i).Mileage > pThisSlopePeg.Mileage Then
                        intIndexLast = i - 1
                        Exit For
                    End If
                    ' Reached on the last index only when no peg beyond the later point has
                    ' already ended the loop through Exit For.
                    If i = Me.Count - 1 Then
                        intIndexLast = Me.Count - 1
                    End If
                Next
            End If


            '计算边界值，即危险值
            sngStartCurveMile = pPreSlopePeg.Mileage + pPreSlopePeg.TangentLength
            sngEndCurveMile = pThisSlopePeg.Mileage - pThisSlopePeg.TangentLength


            For i = intIndexFirst To intIndexLast
                If Me.TraPegs(i).Mileage >= pPreSlopePeg.Mileage And Me.TraPegs(i).Mileage <= pThisSlopePeg.Mileage Then '在此范围内的桩号
                    '计算是否位于抛物曲线范围内，是进行抛物曲线计算，否按直线坡度算，在两个中间部分属于固定坡度，纵矩为0
                    If Me.TraPegs(i).Mileage < sngStartCurveMile Then '位于第一个抛物曲线内
                        If pPreSlopePeg.GradeDif > 0 Then '正向抛物坡度
                            ' The offset grows with the square of the distance left to
                            ' sngStartCurveMile. GradeDif's sign decides whether it is added or
                            ' subtracted, and a zero GradeDif gives no offset.
                            sngVary = (sngStartCurveMile - Me.TraPegs(i).Mileage) * (sngStartCurveMile - Me.TraPegs(i).Mileage) / (2 * pPreSlopePeg.Radius)
                        ElseIf pPreSlopePeg.GradeDif < 0 Then '反向抛物坡度
                            sngVary = -((sngStartCurveMile - Me.TraPegs(i).Mileage) * (sngStartCurveMile - Me.TraPegs(i).Mileage)) / (2 * pPreSlopePeg.Radius)
                        Else
                            sngVary = 0 'BUG600
                        End If
                    ElseIf Me.TraPegs(i).Mileage >= sngStartCurveMile And Me.TraPegs(i).Mileage <= sngEndCurveMile Then '在固定坡度区，无抛物曲线影响，纵距为0
                        sngVary = 0
                    ElseIf Me.TraPegs(i).Mileage > sngEndCurveMile Then '在第二个抛物曲线内
                        If pThisSlopePeg.GradeDif > 0 Then '正向抛物坡度
                            ' Mirror of the first curve, measured from sngEndCurveMile toward the
                            ' later point and using that point's Radius and GradeDif.
                            sngVary = (Me.TraPegs(i).Mileage - sngEndCurveMile) * (Me.TraPegs(i).Mileage - sngEndCurveMile) / (2 * pThisSlopePeg.Radius)
                        ElseIf pThisSlopePeg.GradeDif < 0 Then '反向抛物坡度
                            sngVary = -((Me.TraPegs(i).Mileage - sngEndCurveMile) * (Me.TraPegs(i).Mileage - sngEndCurveMile)) / (2 * pThisSlopePeg.Radius)
                        Else
                            sngVary = 0
                        End If
                    End If
                End If

                '计算每个桩点的设计高程==BUG600
                Me.TraPegs(i).DesHeight = pPreSlopePeg.Height + (Me.TraPegs(i).Mileage - pPreSlopePeg.Mileage) * ((pThisSlopePeg.Height - pPreSlopePeg.Height) / (pThisSlopePeg.Mileage - pPreSlopePeg.Mileage)) + sngVary
            Next
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
