Option Compare Text
Option Explicit On 
Option Strict On

Imports System.Data.OleDb
Imports LanviRio.Main.modMain
Imports LanviRio.Common

Namespace Entity
    ''' <summary>
    ''' Keeps all operators from the operator table in an array with a cursor index for stepping
    ''' through them, and mirrors adds and deletes to the database through gobjDB. InitialList loads
    ''' every row; Add inserts a row and then reads back the largest operatorid as the new id; Del
    ''' deletes the row and closes the gap in the array. The cursor starts at -1, meaning nothing is
    ''' selected, moves to 0 when the first operator appears, is adjusted by Del, and is moved by
    ''' GetFirst, GetLast, GetPre and GetNext, while GetById, GetByIndex and GetLatest leave it
    ''' unchanged.
    ''' </summary>
    Public Class COperatorList
        ''' <summary>
        ''' Cursor into objOperators_A; -1 means there is no current operator.
        ''' </summary>
        Private lngNowOperatorIndex As Long
        Private objOperators_A As COperator()

        Public Property objOperators() As COperator()
            Get
                objOperators = objOperators_A
            End Get
            Set(ByVal Value As COperator())
                objOperators_A = Value
            End Set
        End Property

        Public ReadOnly Property NowOperatorId() As Long
            Get
                Try
                    ' With the cursor at -1 the If is skipped and the property returns 0, the Long
                    ' default; an out-of-range index throws, shows a message and also returns 0.
                    If objOperators Is Nothing = False And lngNowOperatorIndex >= 0 Then
                        NowOperatorId = objOperators(CInt(lngNowOperatorIndex)).OperatorId
                        Exit Property
                    End If
                Catch ex As Exception
                    MsgBox("COperatorList:NowOperatorId" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
                End Try
            End Get
        End Property

        Public ReadOnly Property Count() As Long
            Get
                If objOperators_A Is Nothing Then
                    Count = 0
                Else
                    ' Length is one more than the upper bound, so bounds 0 to 2 give a count of 3.
                    Count = objOperators_A.Length
                End If
            End Get
        End Property

        Public Sub New()
            Try
                lngNowOperatorIndex = -1
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Each row overwrites slot lngCount, and the array is resized to the running row count, so
        ''' earlier contents are replaced; if the query returns no rows, the previous array is left
        ''' untouched.
        ''' </summary>
        Public Sub InitialList()
            Dim lngCount As Long = 0
            Dim objRs As OleDbDataReader = Nothing
            Dim strASql As String

            Try
                strASql = "Select Distinct * From operator"

                objRs = gobjDB.SelectDB(strASql)
                Do While objRs.Read()
                    ReDim Preserve objOperators(CInt(lngCount))
                    objOperators(CInt(lngCount)) = New COperator
                    With objOperators(CInt(lngCount))
                        If IsDBNull(objRs.Item("operatorid")) = False Then
                            .OperatorId = CLng(objRs.Item("operatorid"))
                        End If
                        If IsDBNull(objRs.Item("operatorname")) = False Then
                            .OperatorName = CStr(objRs.Item("operatorname"))
                        End If
                        If IsDBNull(objRs.Item("passwords")) = False Then
                            .PassWord = CStr(objRs.Item("passwords"))
                        End If
                        If IsDBNull(objRs.Item("issysmanager")) = False Then
                            .isSysManager = CBool(objRs.Item("issysmanager"))
                        End If
                        If IsDBNull(objRs.Item("logdate")) = False Then
                            .LogDate = CDate(objRs.Item("logdate"))
                        End If

                        ' A null current id becomes -1, which COperator.CurContract treats as no
                        ' selection.
                        If IsDBNull(objRs.Item("contractid")) = False Then
                            .CurContractId = CLng(objRs.Item("contractid"))
                        Else
                            .CurContractId = -1
                        End If
                        If IsDBNull(objRs.Item("subcontractid")) = False Then
                            .CurSubContractId = CLng(objRs.Item("subcontractid"))
                        Else
                            .CurSubContractId = -1
                        End If
                        If IsDBNull(objRs.Item("pegid")) = False Then
                            .CurPegId = CLng(objRs.Item("pegid"))
                        Else
                            .CurPegId = -1
                        End If

                        If IsDBNull(objRs.Item("disposaltype")) = False Then
                            .DisposalType = CInt(objRs.Item("disposaltype"))
                        End If
                    End With
                    ' True only after the first row is stored, so the cursor lands on the first
                    ' operator and later rows leave it there.
                    If UBound(objOperators_A) = 0 Then
                        lngNowOperatorIndex = 0
                    End If
                    lngCount = lngCount + 1
                Loop
            Catch ex As Exception

            Finally
                If Not objRs Is Nothing Then
                    objRs.Close()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Stores pOperator itself, not a copy, at the end of the array and then inserts it as a
        ''' new database row.
        ''' </summary>
        Public Sub Add(ByVal pOperator As COperator)
            Dim objCmd As New OleDbCommand
            Dim strSql As String

            Try
                If objOperators Is Nothing Then
                    ReDim objOperators(0)
                    objOperators(0) = New COperator
                    objOperators(0) = pOperator
                Else
                    ReDim Preserve objOperators(UBound(objOperators) + 1)
                    objOperators(UBound(objOperators)) = New COperator
                    objOperators(UBound(objOperators)) = pOperator
                End If

                ' Because the array holds the same object, passing the name and password through
                ' GetString also changes the stored entry.
                With pOperator
                    .OperatorName = gobjCommon.GetString(.OperatorName)
                    .PassWord = gobjCommon.GetString(.PassWord)
                End With


                ' operatorid is left out of the column list, so the database assigns it.
                strSql = "Insert Into operator(operatorname,passwords,issysmanager,logdate,contractid,subcontractid,pegid,disposaltype) " & _
                         " Values(?,?,?,?,?,?,?,?)"
                With objCmd
                    .CommandText = strSql
                    .Parameters.Add("@operatorname", OleDbType.VarChar).Value = pOperator.OperatorName
                    .Parameters.Add("@passwords", OleDbType.VarChar).Value = pOperator.PassWord
                    .Parameters.Add("@issysmanager", OleDbType.Boolean).Value = pOperator.isSysManager
                    .Parameters.Add("@logdate", OleDbType.DBDate).Value = pOperator.LogDate
                    .Parameters.Add("@contractid", OleDbType.Integer).Value = pOperator.CurContractId
                    .Parameters.Add("@subcontractid", OleDbType.Integer).Value = pOperator.CurSubContractId
                    .Parameters.Add("@pegid", OleDbType.Integer).Value = pOperator.CurPegId
                    .Parameters.Add("@disposaltype", OleDbType.Integer).Value = pOperator.DisposalType
                End With
                gobjDB.Insert(objCmd)
                ' The new entry's id is read back as the current Max(operatorid) immediately after
                ' the insert.
                objOperators(UBound(objOperators)).OperatorId = GetNewOperatorId()

                ' The first operator added becomes the current one.
                If objOperators_A.Length = 1 Then
                    lngNowOperatorIndex = 0
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' If the table is empty, Max gives a null that the Long conversion rejects; the exception
        ''' is swallowed and the function returns 0, which is also the result on any other error.
        ''' </summary>
        Public Function GetNewOperatorId() As Long
            Try
                Dim objGet As OleDbDataReader
                Dim strSql As String
                Dim lngJug As Long

                strSql = "Select Max(operatorid) As maxoperatorid From operator"
                objGet = gobjDB.SelectDB(strSql)
                If objGet.Read = True Then
                    lngJug = CType(objGet.Item("maxoperatorid"), Long)
                End If
                objGet.Close()
                GetNewOperatorId = lngJug
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Removes the first operator whose id matches, deleting its database row before shifting
        ''' the array.
        ''' </summary>
        Public Sub Del(ByVal pOperatorId As Long)
            Try
                If objOperators_A Is Nothing = False Then
                    Dim lngCount As Integer
                    Dim strSql As String
                    For lngCount = 0 To UBound(objOperators)
                        If objOperators(lngCount).OperatorId = pOperatorId Then
                            ' Keeps the cursor on a valid entry. With the cursor at 3, deleting
                            ' index 1 moves it to 2, so it still points at the same operator.
                            ' Deleting the current entry when it is the last one moves the cursor
                            ' back one; deleting it elsewhere keeps the index, which then points
                            ' to the following operator.
                            If lngNowOperatorIndex = UBound(objOperators) And lngNowOperatorIndex = lngCount Then
                                lngNowOperatorIndex = lngNowOperatorIndex - 1
                            ElseIf lngNowOperatorIndex > lngCount Then
                                lngNowOperatorIndex = lngNowOperatorIndex - 1
                            End If

                            strSql = "Delete From operator Where operatorid=" & CStr(pOperatorId)
                            gobjDB.Delete(strSql)

                            Dim lng As Integer
                            If lngCount < UBound(objOperators) Then
                                ' Shifts later entries down one slot, and the ReDim then drops the
                                ' last slot; for bounds 0 to 3, deleting index 1 copies 2 to 1 and
                                ' 3 to 2 and shrinks the bounds to 0 to 2. Removing the only
                                ' operator leaves a zero-length array, not Nothing.
                                For lng = lngCount To UBound(objOperators) - 1
                                    objOperators(lng) = objOperators(lng + 1)
                                Next
                            End If
                            ReDim Preserve objOperators(UBound(objOperators) - 1)

                            Exit Sub
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Linear search in which the first match wins; returns Nothing when the id is absent and
        ''' does not move the cursor.
        ''' </summary>
        Public Function GetById(ByVal pOperatorId As Long) As COperator
            Dim i As Long
            Try
                If objOperators_A Is Nothing = False Then
                    For i = 0 To UBound(objOperators_A)
                        If objOperators(CInt(i)).OperatorId = pOperatorId Then
                            GetById = objOperators(CInt(i))
                            Exit Function
                        End If
                    Next
                End If
                GetById = Nothing
            Catch ex As Exception

            End Try
        End Function

        Public Function GetPre() As COperator
            Try
                ' At index 0 or -1 this returns Nothing and leaves the cursor where it was.
                If objOperators_A Is Nothing = False AndAlso lngNowOperatorIndex > 0 Then
                    lngNowOperatorIndex = lngNowOperatorIndex - 1
                    GetPre = objOperators(CInt(lngNowOperatorIndex))
                Else
                    GetPre = Nothing
                End If
            Catch ex As Exception

            End Try
        End Function

        Public Function GetNext() As COperator
            Try
                ' From -1 this moves to index 0; at the last index it returns Nothing without
                ' moving.
                If objOperators_A Is Nothing = False AndAlso lngNowOperatorIndex < UBound(objOperators_A) Then
                    lngNowOperatorIndex = lngNowOperatorIndex + 1
                    GetNext = objOperators(CInt(lngNowOperatorIndex))
                Else
                    GetNext = Nothing
                End If
            Catch ex As Exception

            End Try
        End Function

        Public Function GetFirst() As COperator
            Try
                ' On a zero-length array, as left by Del, indexing 0 throws and the function
                ' returns Nothing, but the cursor has already been set to 0.
                If objOperators_A Is Nothing = False Then
                    lngNowOperatorIndex = 0
                    GetFirst = objOperators(CInt(lngNowOperatorIndex))
                Else
                    GetFirst = Nothing
                End If
            Catch ex As Exception

            End Try
        End Function

        Public Function GetLast() As COperator
            Try
                If objOperators_A Is Nothing = False Then
                    ' Moves the cursor to the last slot, the same index that Count minus one
                    ' gives.
                    lngNowOperatorIndex = UBound(objOperators_A)
                    GetLast = objOperators(CInt(lngNowOperatorIndex))
                Else
                    GetLast = Nothing
                End If
            Catch ex As Exception

            End Try
        End Function

        Public Function GetByIndex(ByVal pIndex As Long) As COperator
            Try
                ' Reads by position without moving the cursor; any index outside 0 to UBound gives
                ' Nothing.
                If objOperators_A Is Nothing = False AndAlso (pIndex >= 0 And pIndex <= UBound(objOperators)) Then
                    GetByIndex = objOperators(CInt(pIndex))
                Else
                    GetByIndex = Nothing
                End If
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Returns the operator with the latest LogDate. Because the comparison is strict, ties
        ''' keep the earlier entry, starting from index 0, and the cursor is not changed.
        ''' </summary>
        Public Function GetLatest() As COperator
            Dim lng As Integer
            Dim objOperator As New COperator

            Try
                If objOperators_A Is Nothing = False Then
                    objOperator = objOperators_A(0)
                    For lng = 0 To UBound(objOperators_A)
                        If objOperators_A(lng).LogDate > objOperator.LogDate Then
                            objOperator = objOperators_A(lng)
                        End If
                    Next
                    GetLatest = objOperator
                Else
                    GetLatest = Nothing
                End If
            Catch ex As Exception

            End Try
        End Function
    End Class
End Namespace
