' Holds one sub-contract's break pegs as a CTraPeg array and works out their running mileage.
' InitialList fills the array from the peg table rows with isbreakpeg=-1, sorted by rowno.
' CalBreakPegElement then walks that order, so each peg's Mileage builds on the one before it, and
' SaveCalInfor asks every peg to save its values. GetNext, GetPre, GetFirst and GetLast share one
' cursor index. Apart from InitialList, methods swallow exceptions and return Nothing, or False
' for CalBreakPegElement.
Option Compare Text
Imports LanviRio.Main

Namespace Entity
Public Class CBreakPegList
#Region "成员定义"
    ''' <summary>
    ''' Stays Nothing until InitialList reads at least one row or the BreakPegs property is set;
    ''' Count reports Nothing as 0.
    ''' </summary>
    Dim objBreakPegs_A() As CTraPeg
    Dim lngSubContractId_A, lngContractId_A As Long
    Dim lngNowContractIndex As Long
    ''' <summary>
    ''' Shared cursor for the navigation methods; -1 means it sits before the first peg.
    ''' </summary>
    Dim lngNowBreakPegIndex As Long
#End Region
    '-------------------------------------------------------------------------------------------------------------------------------
#Region "方法定义"
    Public Property [BreakPegs]() As CTraPeg()
        Get
            Return objBreakPegs_A
        End Get
        Set(ByVal Value As CTraPeg())
            objBreakPegs_A = Value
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
    Public ReadOnly Property Count() As Long
        Get
            If objBreakPegs_A Is Nothing Then
                Return 0
            Else
                ' UBound gives the highest zero-based index, so an array of three pegs has UBound
                ' 2 and Count 3.
                Return UBound(objBreakPegs_A) + 1
            End If
        End Get
    End Property
    '---------------------------------------------------------------
    Public Sub New()
        Try
            ' Starting at -1 lets the first GetNext step to index 0 and return the first peg.
            lngNowBreakPegIndex = -1
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetNext() As CTraPeg
        Try
            If objBreakPegs_A Is Nothing Then Exit Function
            ' At the last peg the cursor stays where it is and Nothing is returned, so a loop on
            ' GetNext ends cleanly.
            If lngNowBreakPegIndex < UBound(objBreakPegs_A) Then
                lngNowBreakPegIndex = lngNowBreakPegIndex + 1
                Return objBreakPegs_A(lngNowBreakPegIndex)
            Else
                Exit Function
            End If
        Catch ex As Exception
        End Try
    End Function
    Public Function GetPre() As CTraPeg
        Try
            If objBreakPegs_A Is Nothing Then Exit Function
            ' With the cursor at 0 or -1 this returns Nothing, so GetPre on a new list gives
            ' nothing until the cursor has moved.
            If lngNowBreakPegIndex > 0 Then
                lngNowBreakPegIndex = lngNowBreakPegIndex - 1
                Return objBreakPegs_A(lngNowBreakPegIndex)
            Else
                Exit Function
            End If
        Catch ex As Exception
        End Try
    End Function
    Public Function GetFirst() As CTraPeg
        Try
            If objBreakPegs_A Is Nothing Then Exit Function
            lngNowBreakPegIndex = 0
            Return objBreakPegs_A(lngNowBreakPegIndex)
        Catch ex As Exception
        End Try
    End Function
    Public Function GetLast() As CTraPeg
        Try
            If objBreakPegs_A Is Nothing Then Exit Function
            lngNowBreakPegIndex = (UBound(objBreakPegs_A))
            Return objBreakPegs_A(lngNowBreakPegIndex)
        Catch ex As Exception
        End Try
    End Function
    Public Function GetByIndex(ByVal pIndex As Long) As CTraPeg
        Try
            If objBreakPegs_A Is Nothing Then Exit Function
            ' An out-of-range index returns Nothing and, unlike the other getters, leaves the
            ' cursor unchanged.
            If pIndex >= 0 And pIndex <= objBreakPegs_A.Length - 1 Then
                Return objBreakPegs_A(pIndex)
            Else
                Exit Function
            End If
        Catch ex As Exception
        End Try
    End Function

    Public Function CalBreakPegElement() As Boolean
        Try
            '-----------------------------首先计算该断点的元素信息
            '-----------------------------循环处理起点的
            If Me.Count = 0 Then
                ' An empty list counts as success, with nothing to compute.
                Return True
            End If
            Dim lngIndex As Integer
            For lngIndex = 0 To Me.Count - 1
                '-----------------------------向下游搜索
                If lngIndex = 0 Then
                    ' The first peg anchors the chain: its Mileage is just the value
                    ' FromNameToMile gives for its own PegNo.
                    Me.BreakPegs(lngIndex).Mileage = Me.BreakPegs(lngIndex).FromNameToMile(Me.BreakPegs(lngIndex).PegNo)
                Else
                    ' Each peg's PegNo must not come before the previous peg's BreakPegNo. If it
                    ' does, the user sees a warning and the method returns False, leaving earlier
                    ' pegs updated and later ones not.
                    If Me.BreakPegs(lngIndex).FromNameToMile(Me.BreakPegs(lngIndex).PegNo) < Me.BreakPegs(lngIndex - 1).FromNameToMile(Me.BreakPegs(lngIndex - 1).BreakPegNo) Then
                        MsgBox("请检查断点" & Me.BreakPegs(lngIndex).BreakPegNo & "处的桩号!", MsgBoxStyle.Exclamation, "错误提示！")
                        Return False
                    Else
                        ' Carries the distance across the break. For example, previous Mileage
                        ' 1000, previous BreakPegNo converting to 1200 and this PegNo converting
                        ' to 1250 give 1250 - 1200 + 1000 = 1050.
                        Me.BreakPegs(lngIndex).Mileage = Me.BreakPegs(lngIndex).FromNameToMile(Me.BreakPegs(lngIndex).PegNo) - Me.BreakPegs(lngIndex - 1).FromNameToMile(Me.BreakPegs(lngIndex - 1).BreakPegNo) + Me.BreakPegs(lngIndex - 1).Mileage
                    End If
                End If

            Next
            Return True
        Catch ex As Exception
        End Try
    End Function
    Public Sub InitialList()
        Dim objDR As System.Data.OleDb.OleDbDataReader = Nothing
        Try
            Dim strSQL As String
            Dim lngIndex As Long
            lngIndex = 0
            ' SubContractId is concatenated straight in as a number, and the rowno order is the
            ' sequence CalBreakPegElement depends on.
            strSQL = "Select * From peg Where subcontractid=" & Me.SubContractId & " and isbreakpeg=-1 Order by rowno"
            objDR = gobjDB.SelectDB(strSQL)
            While objDR.Read
                ' Grows the array by one slot per row read; if no rows come back, the array is
                ' left untouched.
                ReDim Preserve Me.BreakPegs(lngIndex)
                Me.BreakPegs(lngIndex) = New CTraPeg
                With Me.BreakPegs(lngIndex)
                    ' A null column leaves that CTraPeg property at whatever value it had after
                    ' construction.
                    If Not (IsDBNull(objDR.Item("subcontractid"))) Then .SubContractId = objDR.Item("subcontractid")
                    If Not (IsDBNull(objDR.Item("pegno"))) Then .PegNo = objDR.Item("pegno")
                    If Not (IsDBNull(objDR.Item("rowno"))) Then .PegRowNo = objDR.Item("rowno")
                    If Not (IsDBNull(objDR.Item("pegid"))) Then .PegID = objDR.Item("pegid")
                    If Not (IsDBNull(objDR.Item("pegmile"))) Then .Mileage = objDR.Item("pegmile")
                    If Not (IsDBNull(objDR.Item("breakpegno"))) Then .BreakPegNo = objDR.Item("breakpegno")
                End With
                lngIndex = lngIndex + 1
            End While
        Catch ex As Exception
            ' Unlike the other methods, this passes a database failure on to the caller; the
            ' Finally block still closes the reader.
            Throw
        Finally
            If Not objDR Is Nothing Then objDR.Close()
        End Try

    End Sub
    Public Sub SaveCalInfor()
        Try
            '--------------------------------首先，循环计算
            Dim lngIndex As Integer
            ' With no pegs the loop body never runs. An exception in one peg's save stops the rest
            ' without any notice.
            For lngIndex = 0 To Me.Count - 1

                Me.BreakPegs(lngIndex).SavePegCalInfor()

            Next

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Resets Mileage from array index pRowNo through the last peg. Any index outside 0 to Count-1
    ''' changes nothing.
    ''' </summary>
    Private Sub ClearPegMile(ByVal pRowNo As Long)
        Try
            '------------------------------公里标清零
            If pRowNo >= 0 And pRowNo <= Me.Count - 1 Then
                Dim lngIndex As Long
                For lngIndex = pRowNo To Me.Count - 1
                    Me.BreakPegs(lngIndex).Mileage = 0
                Next
            Else
                Exit Sub
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
End Namespace
