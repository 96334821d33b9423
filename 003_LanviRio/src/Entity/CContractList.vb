' Keeps an in-memory array of contracts loaded from the contract table, together with a cursor
' index used for record-by-record navigation. InitialList builds a query and ReadContract fills
' the array from it. Either query form suits a super administrator or an operator linked through
' conmanager, so OperatorId and isSysManager must be set before the parameterless InitialList is
' called. Add and Del change the array and, on request, the database. GetFirst, GetLast, GetNext
' and GetPre move the cursor; GetById, GetByIndex and UpdateContract leave it alone. Errors are
' caught and dropped throughout, so failures show up only as Nothing results or unchanged lists.
Option Compare Text
Option Explicit On

Imports System.Data.OleDb
Imports LanviRio.Common
Imports LanviRio.Main

Namespace Entity
Public Class CContractList
    ''' <summary>
    ''' Only used to filter the non-administrator query in InitialList; it is concatenated into the
    ''' SQL as a number.
    ''' </summary>
    Private lngOperatorId_A As Long
    ''' <summary>
    ''' When True, InitialList loads every contract with no operator filter.
    ''' </summary>
    Private isSysManager_A As Boolean

    ''' <summary>
    ''' Nothing means no contracts; every method tests for Nothing before calling UBound, which
    ''' would throw on it. After Del removes the last item the array is empty (length 0) rather than
    ''' Nothing.
    ''' </summary>
    Private objContracts() As CContract
    ''' <summary>
    ''' Cursor shared by the Get navigation methods, Del and SortByDate; -1 means there is no
    ''' current contract.
    ''' </summary>
    Private lngNowContractIndex As Long

    ''' <summary>
    ''' 操作员ID
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property OperatorId() As Long
        Get
            Return (lngOperatorId_A)
        End Get
        Set(ByVal Value As Long)
            lngOperatorId_A = Value
        End Set
    End Property

    ''' <summary>
    ''' 是否为超级管理员
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property isSysManager() As Boolean
        Get
            Return (isSysManager_A)
        End Get
        Set(ByVal Value As Boolean)
            isSysManager_A = Value
        End Set
    End Property

    ''' <summary>
    ''' 合同数量
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Long
        Get
            ' An array emptied by Del has Length 0, so both the Nothing and the empty case report
            ' 0.
            If (objContracts Is Nothing) Then
                Return (0)
            Else
                Return (objContracts.Length)
            End If
        End Get
    End Property

    Public Sub New()
        Try
            ' Starting at -1 lets GetNext step to element 0. ReadContract and Add set the cursor
            ' to 0 once a first item exists, so after loading, GetNext returns the second contract
            ' and GetFirst is needed for the first.
            lngNowContractIndex = -1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 根据传入的SQL语句读入相关资料
    ''' </summary>
    ''' <param name="pSQL"></param>
    ''' <remarks></remarks>
    Private Sub ReadContract(ByVal pSQL As String)
        ' Serves both as the count of rows read and as the index of the slot to create for the
        ' next row.
        Dim lngRecordCount As Long = 0
        Dim rs As OleDbDataReader = Nothing

        ' Existing contracts are discarded first, so a failed or empty query leaves the list empty
        ' rather than stale.
        Try
            '清空原有数据
            objContracts = Nothing
            rs = gobjDB.SelectDB(pSQL)
            While rs.Read

                ' The array grows by one slot per row, copying the kept elements each time.
                ReDim Preserve objContracts(lngRecordCount)
                '初始化对象
                objContracts(lngRecordCount) = New CContract()
                With objContracts(lngRecordCount)
                    ' A column is copied only when it is not DBNull, so null columns keep whatever
                    ' default the new CContract has. A column missing from the result throws and
                    ' ends the load, keeping the rows read so far.
                    If (Not IsDBNull(rs("contractid"))) Then .ContractId = rs("contractid")
                    If (Not IsDBNull(rs("contractname"))) Then .ContractName = rs("contractname")
                    If (Not IsDBNull(rs("contractno"))) Then .ContractNo = rs("contractno")
                    If (Not IsDBNull(rs("corpname"))) Then .CorpName = rs("corpname")
                    If (Not IsDBNull(rs("contractor"))) Then .Contractor = rs("contractor")
                    If (Not IsDBNull(rs("engineer"))) Then .Engineer = rs("engineer")
                    If (Not IsDBNull(rs("superengineer"))) Then .SuperEngineer = rs("superengineer")
                    If (Not IsDBNull(rs("contracttype"))) Then .ContractType = rs("contracttype")
                    If (Not IsDBNull(rs("beginpegno"))) Then .BeginPegNo = rs("beginpegno")
                    If (Not IsDBNull(rs("endpegno"))) Then .EndPegNo = rs("endpegno")
                    If (Not IsDBNull(rs("begindate"))) Then .BeginDate = rs("begindate")
                    If (Not IsDBNull(rs("enddate"))) Then .EndDate = rs("enddate")
                    If (Not IsDBNull(rs("builddate"))) Then .BuildDate = rs("builddate")
                    If (Not IsDBNull(rs("filltype1"))) Then .FillType1 = rs("filltype1")
                    If (Not IsDBNull(rs("filltype2"))) Then .FillType2 = rs("filltype2")
                    If (Not IsDBNull(rs("filltype3"))) Then .FillType3 = rs("filltype3")
                    If (Not IsDBNull(rs("filltype4"))) Then .FillType4 = rs("filltype4")
                    If (Not IsDBNull(rs("digtype1"))) Then .DigType1 = rs("digtype1")
                    If (Not IsDBNull(rs("digtype2"))) Then .DigType2 = rs("digtype2")
                    If (Not IsDBNull(rs("digtype3"))) Then .DigType3 = rs("digtype3")
                    If (Not IsDBNull(rs("digtype4"))) Then .DigType4 = rs("digtype4")
                End With

                ' UBound is 0 only while the first row is being stored, so this makes the first
                ' contract current once per load.
                If (UBound(objContracts) = 0) Then
                    lngNowContractIndex = 0
                End If

                lngRecordCount = lngRecordCount + 1
            End While
        Catch ex As Exception


        Finally
            ' Runs whether or not the loop failed; rs stays Nothing if SelectDB itself threw.
            If (Not rs Is Nothing) Then rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 初始化合同对象列表(非超级管理员)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitialList()
        Dim strSQL As String

        Try
            If (isSysManager_A = True) Then '超级管理员
                strSQL = "Select Distinct * From contract"
            Else
                ' The operator table is in the From list with no join condition, so each matching
                ' contract comes back once per operator row; Distinct folds those repeats into one
                ' row per contract.
                strSQL = "Select Distinct contract.* From contract,conmanager,operator " & _
                       " Where contract.contractid=conmanager.contractid and " & _
                       " conmanager.operatorid=" & lngOperatorId_A
            End If

            ' Any failure is swallowed here, leaving whatever ReadContract managed to store.
            Call ReadContract(strSQL)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 初始化合同对象列表(自定义SQL语句)
    ''' </summary>
    ''' <param name="pSQL">自定义SQL语句</param>
    ''' <remarks></remarks>
    Public Sub InitialList(ByVal pSQL As String)
        Try
            ' The custom query must return every column ReadContract reads by name.
            Call ReadContract(pSQL)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 添加合同对象(及数据库到)
    ''' </summary>
    ''' <param name="pContract"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal pContract As CContract, ByVal pisUpdateObject As Boolean, ByVal pisUpdateDataBase As Boolean)
        Dim objCmd As New OleDbCommand
        Dim lngTemp As Long
        Dim strSQL As String

        Try
            ' The list must always be updated; with False a message box is shown and neither the
            ' list nor the database changes.
            If (pisUpdateObject <> True) Then
                MsgBox("CContractList:Add 不能不对对象进行操作！", MsgBoxStyle.Exclamation, "错误提示！")
                Exit Sub
            End If
            '如果是空的数组
            If (objContracts Is Nothing) Then
                ReDim objContracts(0)
                objContracts(0) = pContract
            Else
                ' Appends at the end, e.g. with elements 0..2 the new contract goes into slot 3.
                lngTemp = UBound(objContracts) + 1
                ReDim Preserve objContracts(lngTemp)
                objContracts(lngTemp) = pContract
            End If

            '将新排的对象设置为活动对象
            If ((Not objContracts Is Nothing) AndAlso (UBound(objContracts) = 0)) Then
                lngNowContractIndex = 0
            End If

            '更新数据库
            If (pisUpdateDataBase = True) Then
                With pContract
                    ' Each string field goes through CCommon.GetString and is written back to the
                    ' contract itself, so the caller's object and the list hold the same values
                    ' that are inserted.
                    .BeginPegNo = CCommon.GetString(.BeginPegNo)
                    .ContractName = CCommon.GetString(.ContractName)
                    .ContractNo = CCommon.GetString(.ContractNo)
                    .Contractor = CCommon.GetString(.Contractor)
                    .CorpName = CCommon.GetString(.CorpName)
                    .FillType1 = CCommon.GetString(.FillType1)
                    .FillType2 = CCommon.GetString(.FillType2)
                    .FillType3 = CCommon.GetString(.FillType3)
                    .FillType4 = CCommon.GetString(.FillType4)
                    .DigType1 = CCommon.GetString(.DigType1)
                    .DigType2 = CCommon.GetString(.DigType2)
                    .DigType3 = CCommon.GetString(.DigType3)
                    .DigType4 = CCommon.GetString(.DigType4)
                    .EndPegNo = CCommon.GetString(.EndPegNo)
                    .Engineer = CCommon.GetString(.Engineer)
                    .SuperEngineer = CCommon.GetString(.SuperEngineer)
                End With

                '获取数据库更新数据语句
                strSQL = "Insert Into contract (contractname,contractno,corpname,contractor,engineer,superengineer,contracttype,beginpegno,endpegno,begindate,enddate,builddate,filltype1,filltype2,filltype3,filltype4,digtype1,digtype2,digtype3,digtype4)" & _
                         " Values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                ' OleDb binds parameters by position to the ? placeholders, not by name, so the
                ' Add calls must stay in the same order as the column list. contractid is not
                ' inserted.
                With objCmd
                    .CommandText = strSQL
                    .Parameters.Add("@contractname", OleDbType.VarChar).Value = pContract.ContractName
                    .Parameters.Add("@contractno", OleDbType.VarChar).Value = pContract.ContractNo
                    .Parameters.Add("@corpname", OleDbType.VarChar).Value = pContract.CorpName
                    .Parameters.Add("@contractor", OleDbType.VarChar).Value = pContract.Contractor
                    .Parameters.Add("@engineer", OleDbType.VarChar).Value = pContract.Engineer
                    .Parameters.Add("@superengineer", OleDbType.VarChar).Value = pContract.SuperEngineer
                    .Parameters.Add("@contracttype", OleDbType.Integer).Value = pContract.ContractType
                    .Parameters.Add("@beginpegno", OleDbType.VarChar).Value = pContract.BeginPegNo
                    .Parameters.Add("@endpegno", OleDbType.VarChar).Value = pContract.EndPegNo
                    .Parameters.Add("@begindate", OleDbType.DBDate).Value = pContract.BeginDate
                    .Parameters.Add("@enddate", OleDbType.DBDate).Value = pContract.EndDate
                    .Parameters.Add("@builddate", OleDbType.DBDate).Value = pContract.BuildDate
                    .Parameters.Add("@filltype1", OleDbType.VarChar).Value = pContract.FillType1
                    .Parameters.Add("@filltype2", OleDbType.VarChar).Value = pContract.FillType2
                    .Parameters.Add("@filltype3", OleDbType.VarChar).Value = pContract.FillType3
                    .Parameters.Add("@filltype4", OleDbType.VarChar).Value = pContract.FillType4
                    .Parameters.Add("@digtype1", OleDbType.VarChar).Value = pContract.DigType1
                    .Parameters.Add("@digtype2", OleDbType.VarChar).Value = pContract.DigType2
                    .Parameters.Add("@digtype3", OleDbType.VarChar).Value = pContract.DigType3
                    .Parameters.Add("@digtype4", OleDbType.VarChar).Value = pContract.DigType4
                End With

                ' The new id is then read back as Max(contractid) and stored on the last element,
                ' which assumes the inserted row has the highest id.
                Call gobjDB.Insert(objCmd)

                '更新对象的id
                objContracts(UBound(objContracts)).ContractId = GetNewContractId()
            End If

        Catch ex As Exception
            '数据库更新失败时撤销已加入的对象
            If ((pisUpdateDataBase = True) AndAlso (Not objContracts Is Nothing) AndAlso (UBound(objContracts) >= 0) AndAlso (objContracts(UBound(objContracts)) Is pContract)) Then
                ' Rolls back the append only when the database was being updated and the last
                ' element is still this contract. A sole element empties the list and clears the
                ' cursor; otherwise the array shrinks by one, e.g. from 4 elements to 3.
                If (UBound(objContracts) = 0) Then
                    objContracts = Nothing
                    lngNowContractIndex = -1
                Else
                    ReDim Preserve objContracts(UBound(objContracts) - 1)
                End If
            End If
        End Try
    End Sub

    Public Function GetNewContractId() As Long
        Dim rs As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String
        Dim lngContractId As Long

        Try
            ' Returns 0 when there is no row or when reading fails, for example when Max over an
            ' empty table yields NULL, which cannot be assigned to a Long.
            strSQL = "Select Max(contractid) As maxcontractid From contract"
            rs = gobjDB.SelectDB(strSQL)

            If (rs.Read = True) Then
                lngContractId = rs("maxcontractid")
            End If

            Return (lngContractId)
        Catch ex As Exception

        Finally
            If (Not rs Is Nothing) Then rs.Close()
        End Try
    End Function

    ''' <summary>
    ''' 删除合同对象（及数据库）
    ''' </summary>
    ''' <param name="pContractId"></param>
    ''' <remarks></remarks>
    Public Sub Del(ByVal pContractId As Long, ByVal pisUpdateObject As Boolean, ByVal pisUpdateDataBase As Boolean)
        Dim i As Integer
        Dim j As Integer
        Dim strSQL As String

        Try
            ' As in Add, removal from the list is mandatory; with False nothing happens.
            If (pisUpdateObject = False) Then
                MsgBox("不能不对对象进行更新！", MsgBoxStyle.Exclamation, "错误提示！")
                Exit Sub
            End If

            If (Not objContracts Is Nothing) Then
                For i = 0 To UBound(objContracts)
                    ' Only the first contract with the given id is removed, because the removal
                    ' ends with Exit Sub.
                    If (objContracts(i).ContractId = pContractId) Then

                        ' When the current contract is the last one and is the one removed, or
                        ' sits after the one removed, the index steps back, to -1 if it was the
                        ' only one. Otherwise it stays and points at the item that slides into
                        ' position i.
                        If ((lngNowContractIndex = UBound(objContracts)) And (lngNowContractIndex = i)) Then
                            ' E.g. five contracts with current 4 and the one at 4 deleted: the
                            ' cursor becomes 3. With current 3 and the one at 1 deleted, it
                            ' becomes 2 and still points at the same contract.
                            lngNowContractIndex = lngNowContractIndex - 1
                        ElseIf (i < lngNowContractIndex) Then
                            lngNowContractIndex = lngNowContractIndex - 1
                        End If
                        '删除数据库数据
                        If (pisUpdateDataBase = True) Then
                            ' The database row is deleted before the array changes; if Delete
                            ' throws, the cursor has already been adjusted but the array is left
                            ' as it was.
                            strSQL = "Delete From contract Where contractid=" & pContractId
                            Call gobjDB.Delete(strSQL)
                            If (pisUpdateObject = False) Then
                                Exit Sub
                            End If
                        End If

                        '删除对象数据
                        If (pisUpdateObject = True) Then
                            ' Shifts the later elements one slot left over position i, so the last
                            ' slot holds a duplicate that the next line drops.
                            If (i <> UBound(objContracts)) Then
                                For j = i To UBound(objContracts) - 1
                                    objContracts(j) = objContracts(j + 1)
                                Next
                            End If
                            ' For a single-element list this leaves an empty array of length 0;
                            ' Count then reports 0, and Add appends at index 0 because UBound is
                            ' -1.
                            ReDim Preserve objContracts(UBound(objContracts) - 1)
                            Exit Sub
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 更具传入的合同ID返回合同
    ''' </summary>
    ''' <param name="pContractId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetById(ByVal pContractId As Long) As CContract
        Dim i As Integer
        Try
            ' Linear search by id that does not move the cursor; returns Nothing when no contract
            ' matches.
            If (Not objContracts Is Nothing) Then
                For i = 0 To UBound(objContracts)
                    If (objContracts(i).ContractId = pContractId) Then
                        Return (objContracts(i))
                    End If
                Next
            End If

            Return (Nothing)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' 获得下一个合同
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNext() As CContract
        Try
            ' Moves forward only while the cursor is below the last index. E.g. with three
            ' contracts and the cursor at 2 it returns Nothing and the cursor stays at 2.
            If ((Not objContracts Is Nothing) AndAlso (lngNowContractIndex < UBound(objContracts))) Then
                lngNowContractIndex = lngNowContractIndex + 1
                Return (objContracts(lngNowContractIndex))
            End If

            Return (Nothing)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' 获得上一个合同
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPre() As CContract

        Try
            ' At index 0 or below it returns Nothing and leaves the cursor unchanged.
            If ((Not objContracts Is Nothing) AndAlso (lngNowContractIndex > 0)) Then
                lngNowContractIndex = lngNowContractIndex - 1
                Return (objContracts(lngNowContractIndex))
            End If

            Return (Nothing)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' 获得集合中的第一个合同，这时相当与ADO的MOVEFIRST
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFirst()
        ' Declared without a return type, so the result is Object and callers receive a late-bound
        ' CContract or Nothing.
        Try
            If (Not objContracts Is Nothing) Then
                lngNowContractIndex = 0
                Return (objContracts(lngNowContractIndex))
            End If

            Return (Nothing)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' 获得集合中的最后一个合同
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLast()
        ' Also returns Object; it moves the cursor to the last index.
        Try
            If (Not objContracts Is Nothing) Then
                lngNowContractIndex = UBound(objContracts)
                Return (objContracts(lngNowContractIndex))
            End If

            Return (Nothing)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' 返回传入的下标的集合中的某一个合同
    ''' </summary>
    ''' <param name="pIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetByIndex(ByVal pIndex As Long) As CContract
        Try
            ' Bounds-checked against 0..Length-1 and does not touch the cursor, e.g. index 3 in a
            ' three-element list gives Nothing.
            If ((Not objContracts Is Nothing) AndAlso ((pIndex >= 0) And (pIndex <= (objContracts.Length - 1)))) Then
                Return (objContracts(pIndex))
            End If

            Return (Nothing)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' 按日期排序
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SortByDate()
        Dim i As Integer
        Dim j As Integer
        Dim objSortContract As New CContract()
        Dim lngOldId As Long

        Try
            If (objContracts Is Nothing) Then Exit Sub
            ' With zero or one contracts there is nothing to sort.
            If (UBound(objContracts) <= 0) Then Exit Sub

            ' The current contract's id is remembered so the cursor can follow that contract to
            ' its new position after sorting.
            lngOldId = objContracts(lngNowContractIndex).ContractId

            '排序，用冒泡(简单)
            For i = 0 To UBound(objContracts)
                For j = 0 To UBound(objContracts) - 1
                    If (objContracts(j).BuildDate > objContracts(j + 1).BuildDate) Then
                        objSortContract = objContracts(j)
                        objContracts(j) = objContracts(j + 1)
                        objContracts(j + 1) = objSortContract
                    End If
                Next
            Next

            '设置默认选择
            For i = 0 To UBound(objContracts)
                If (objContracts(i).ContractId = lngOldId) Then
                    lngNowContractIndex = i
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 更新合同数组中的合同信息（用于EXCEL导入）
    ''' </summary>
    ''' <param name="pContract"></param>
    ''' <remarks></remarks>
    Public Sub UpdateContract(ByVal pContract As CContract)
        Dim lngIndex As Long

        Try
            If (Not objContracts Is Nothing) Then
                ' Replaces the first entry with a matching id by the passed object itself. It
                ' writes nothing to the database and leaves the cursor alone; an unknown id
                ' changes nothing.
                For lngIndex = 0 To UBound(objContracts)
                    If (objContracts(lngIndex).ContractId = pContract.ContractId) Then
                        objContracts(lngIndex) = pContract
                        Exit Sub
                    End If
                Next
            End If
        Catch ex As Exception


        End Try
    End Sub


End Class
End Namespace
