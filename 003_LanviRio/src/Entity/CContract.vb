' Keeps one contract record in memory along with its road sections. Sections are loaded from the
' subcontract table, and contract and section changes are written back through the shared gobjDB
' object with positional OleDb parameters. The sections sit in a growable array that starts as
' Nothing. A current-section index, -1 until a section exists, is moved by the
' first/last/previous/next functions and kept on the same section by delete and sort. Navigation
' returns nothing useful until InitialSubContracts or AddSubContract has filled the array. After
' an insert, the highest id in the table is copied into the new section.
Option Compare Text
Option Explicit On

Imports LanviRio.Common
Imports LanviRio.Main

Namespace Entity
''' <summary>
''' Holds one contract's fields and its road sections in an array, with a current index that the
''' navigation methods move. AddSubContract shows a failed insert or id lookup in a message box, and
''' GetNewSubContractId passes its errors on to it. Every other method swallows its own exceptions,
''' so a failure shows up only as an unchanged list or a Nothing or 0 result.
''' </summary>
Public Class CContract
    ''' <summary>
    ''' -1 means no current section. It becomes 0 when the first section is loaded or added, and is
    ''' later moved by the navigation, delete and sort methods.
    ''' </summary>
    Private lngNowSubContractIndex As Integer '当前路段的索引值
    ''' <summary>
    ''' Stays Nothing until a section is loaded or added. After the last remaining section is
    ''' deleted it is a zero-length array instead, and GetSubContractsCount reports 0 in both
    ''' states.
    ''' </summary>
    Private objSubContracts() As CSubContract '该委托的所有路段

    Private lngContractId_A As Long '委托编号
    Private strContractName_A As String '委托名称
    Private strContractNo_A As String '委托编号
    Private intContractType_A As Integer '委托类型
    Private strEngineer_A As String '工程师
    Private strSuperEngineer_A As String '总工程师
    Private strCorpName_A As String '地产公司名
    Private strContractor_A As String '承包商
    Private dtBeginDate_A As Date '委托起始日期
    Private dtEndDate_A As Date '委托结束日期
    Private dtBuildDate_A As Date '委托建立日期
    Private strBeginPegNo_A As String '起始里程碑数
    Private strEndPegNo_A As String '终止里程碑数
    Private strFillType1_A As String '第一种土石方甸车类型
    Private strFillType2_A As String '第二种土石方甸车类型
    Private strFillType3_A As String '第三种土石方甸车类型
    Private strFillType4_A As String '第四种土石方甸车类型
    Private strDigType1_A As String '第一种土石方挖机类型
    Private strDigType2_A As String '第二种土石方挖机类型
    Private strDigType3_A As String '第三种土石方挖机类型
    Private strDigType4_A As String '第四种土石方挖机类型

    Public Property ContractId() As Long
        Get
            Return lngContractId_A
        End Get
        Set(ByVal Value As Long)
            lngContractId_A = Value
        End Set
    End Property

    Public Property ContractName() As String
        Get
            Return strContractName_A
        End Get
        Set(ByVal Value As String)
            strContractName_A = Value
        End Set
    End Property


    Public Property ContractNo() As String
        Get
            Return strContractNo_A
        End Get
        Set(ByVal Value As String)
            strContractNo_A = Value
        End Set
    End Property

    Public Property ContractType() As Integer
        Get
            Return intContractType_A
        End Get
        Set(ByVal Value As Integer)
            intContractType_A = Value
        End Set
    End Property

    Public Property Engineer() As String
        Get
            Return strEngineer_A
        End Get
        Set(ByVal Value As String)
            strEngineer_A = Value
        End Set
    End Property

    Public Property SuperEngineer() As String
        Get
            Return strSuperEngineer_A
        End Get
        Set(ByVal Value As String)
            strSuperEngineer_A = Value
        End Set
    End Property


    Public Property CorpName() As String
        Get
            Return strCorpName_A
        End Get
        Set(ByVal Value As String)
            strCorpName_A = Value
        End Set
    End Property

    Public Property Contractor() As String
        Get
            Return strContractor_A
        End Get
        Set(ByVal Value As String)
            strContractor_A = Value
        End Set
    End Property

    Public Property BeginDate() As Date
        Get
            Return dtBeginDate_A
        End Get
        Set(ByVal Value As Date)
            dtBeginDate_A = Value
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return dtEndDate_A
        End Get
        Set(ByVal Value As Date)
            dtEndDate_A = Value
        End Set
    End Property

    Public Property BuildDate() As Date
        Get
            Return dtBuildDate_A
        End Get
        Set(ByVal Value As Date)
            dtBuildDate_A = Value
        End Set
    End Property

    Public Property BeginPegNo() As String
        Get
            Return strBeginPegNo_A
        End Get
        Set(ByVal Value As String)
            strBeginPegNo_A = Value
        End Set
    End Property

    Public Property EndPegNo() As String
        Get
            Return strEndPegNo_A
        End Get
        Set(ByVal Value As String)
            strEndPegNo_A = Value
        End Set
    End Property

    Public Property FillType1() As String
        Get
            Return strFillType1_A
        End Get
        Set(ByVal value As String)
            strFillType1_A = value
        End Set
    End Property

    Public Property FillType2() As String
        Get
            Return strFillType2_A
        End Get
        Set(ByVal value As String)
            strFillType2_A = value
        End Set
    End Property

    Public Property FillType3() As String
        Get
            Return strFillType3_A
        End Get
        Set(ByVal value As String)
            strFillType3_A = value
        End Set
    End Property

    Public Property FillType4() As String
        Get
            Return strFillType4_A
        End Get
        Set(ByVal value As String)
            strFillType4_A = value
        End Set
    End Property

    Public Property DigType1() As String
        Get
            Return strDigType1_A
        End Get
        Set(ByVal value As String)
            strDigType1_A = value
        End Set
    End Property

    Public Property DigType2() As String
        Get
            Return strDigType2_A
        End Get
        Set(ByVal value As String)
            strDigType2_A = value
        End Set
    End Property

    Public Property DigType3() As String
        Get
            Return strDigType3_A
        End Get
        Set(ByVal value As String)
            strDigType3_A = value
        End Set
    End Property

    Public Property DigType4() As String
        Get
            Return strDigType4_A
        End Get
        Set(ByVal value As String)
            strDigType4_A = value
        End Set
    End Property

    Public Sub New()
        Try
            ' The array is left Nothing, so a new contract has no sections and no current section.
            lngNowSubContractIndex = -1
        Catch ex As Exception

        End Try
    End Sub
  
    '获取该委托的路段个数
    Public Function GetSubContractsCount() As Integer
        Try
            If objSubContracts Is Nothing Then
                '还没有加入路段数组对象
                Return 0
            End If
            ' UBound is the last index, so three sections (indexes 0 to 2) give 2 + 1 = 3. A
            ' zero-length array left by deleting every section has UBound -1 and gives 0.
            Return UBound(objSubContracts) + 1
        Catch ex As Exception

        End Try
    End Function

    '初始化该委托的所有路段
    '传入：无
    '加入对象：objSubContract
    '返回：无
   Public Sub InitialSubContracts()
        Dim tobjCmd As New OleDb.OleDbCommand
        Dim strSql As String
        Dim objReader As OleDb.OleDbDataReader = Nothing
        Try
            ' OleDb fills ? placeholders by position, not by parameter name, so the single
            ' parameter added below supplies contractid.
            strSql = "Select Distinct * From subcontract Where contractid=?"
            With tobjCmd
                .CommandText = strSql
                .Parameters.Add("@contractid", OleDb.OleDbType.Integer).Value = lngContractId_A
            End With

            objReader = gobjDB.SelectDB(tobjCmd)

            ' Clearing first makes a reload replace the list instead of appending to it. If the
            ' query returns no rows, the array stays Nothing and the current index keeps whatever
            ' value it had.
            Erase objSubContracts
            Dim tintI As Long = 0
            While objReader.Read
                ' The array grows by one slot per row, and ReDim Preserve copies the existing
                ' elements each time.
                ReDim Preserve objSubContracts(tintI)
                objSubContracts(tintI) = New CSubContract
                With objSubContracts(tintI)
                    ' Null id and date columns are skipped, leaving the section's own defaults,
                    ' while null text columns become empty strings.
                    If Not IsDBNull(objReader.Item("subcontractid")) Then
                        .SubContractId = CLng(objReader.Item("subcontractid"))
                    End If
                    If Not IsDBNull(objReader.Item("subcontractname")) Then
                        .SubContractName = CStr(objReader.Item("subcontractname"))
                    Else
                        .SubContractName = ""
                    End If

                    If Not IsDBNull(objReader.Item("contractid")) Then
                        .ContractId = CLng(objReader.Item("contractid"))
                    End If

                    If Not IsDBNull(objReader.Item("builddate")) Then
                        .BuildDate = CDate(objReader.Item("builddate"))
                    End If

                    If Not IsDBNull(objReader.Item("beginpegno")) Then
                        .BeginPegNo = CStr(objReader.Item("beginpegno"))
                    Else
                        .BeginPegNo = ""
                    End If

                    If Not IsDBNull(objReader.Item("endpegno")) Then
                        .EndPegNo = CStr(objReader.Item("endpegno"))
                    Else
                        .EndPegNo = ""
                    End If

                    If Not IsDBNull(objReader.Item("grassheight")) Then
                        .GrassHeight = CDbl(objReader.Item("grassheight"))
                    Else
                        ' NaN marks a missing grass height, and AddSubContract turns NaN back into
                        ' a database null when inserting.
                        .GrassHeight = Double.NaN
                    End If
                End With
                '设置起始路段为第一条子委托
                If UBound(objSubContracts) = 0 Then
                    ' This is true only for the first row, so a freshly loaded list starts on its
                    ' first section.
                    lngNowSubContractIndex = 0
                End If
                tintI += 1
            End While

        Catch ex As Exception

        Finally
            ' Runs even when a conversion throws partway through the loop, in which case the array
            ' keeps the rows read so far.
            If objReader IsNot Nothing Then
                objReader.Close()
            End If
        End Try
    End Sub

    '加入路段至该委托
    '传入：pSubContract==>路段对象
    '返回：无
    Public Sub AddSubContract(ByVal pSubContract As CSubContract)
        Dim tobjCmd As New OleDb.OleDbCommand
        Dim strSql As String
        Dim j As Long
        Try
            ' The array stores the caller's own object, so the text cleanup and the id assigned
            ' below are seen both through the list and by the caller.
            If objSubContracts Is Nothing Then
                ReDim objSubContracts(0)
                objSubContracts(0) = New CSubContract
                objSubContracts(0) = pSubContract
            Else
                ' With three sections (UBound 2), j becomes 3, which adds a fourth slot.
                j = UBound(objSubContracts)
                j += 1

                ReDim Preserve objSubContracts(j)
                objSubContracts(j) = New CSubContract
                objSubContracts(j) = pSubContract
            End If

            With pSubContract
                ' The three text fields pass through CCommon.GetString before being sent, and the
                ' results replace the values on the object itself.
                .BeginPegNo = CCommon.GetString(.BeginPegNo)
                .EndPegNo = CCommon.GetString(.EndPegNo)
                .SubContractName = CCommon.GetString(.SubContractName)
            End With

            strSql = "Insert Into subcontract (subcontractname,contractid,builddate,beginpegno,endpegno,grassheight) " & _
                    " Values(?,?,?,?,?,?)"

            ' The parameters are added in the same order as the six placeholders because OleDb
            ' matches them by position.
            With tobjCmd
                .CommandText = strSql
                .Parameters.Add("@subcontractname", OleDb.OleDbType.VarChar).Value = pSubContract.SubContractName
                .Parameters.Add("@contractid", OleDb.OleDbType.Integer).Value = pSubContract.ContractId
                .Parameters.Add("@builddate", OleDb.OleDbType.DBDate).Value = pSubContract.BuildDate
                .Parameters.Add("@beginpegno", OleDb.OleDbType.VarChar).Value = pSubContract.BeginPegNo
                .Parameters.Add("@endpegno", OleDb.OleDbType.VarChar).Value = pSubContract.EndPegNo
                ' Double.Equals treats NaN as equal to NaN, whereas NaN = NaN is False, so this
                ' test does detect a missing grass height and sends a database null for it.
                If Not pSubContract.GrassHeight.Equals(Double.NaN) Then
                    .Parameters.Add("@grassheight", OleDb.OleDbType.Double).Value = pSubContract.GrassHeight
                Else
                    .Parameters.Add("@grassheight", OleDb.OleDbType.Double).Value = DBNull.Value
                End If
            End With

            ' The section is already in the array before this insert runs, so if the insert
            ' throws, it stays in the list with its id unchanged. On success, the last slot, which
            ' holds the section just appended, receives the highest subcontractid in the table as
            ' its id.
            gobjDB.Insert(tobjCmd)

            '更新子路段的ID
            objSubContracts(objSubContracts.Length - 1).SubContractId = GetNewSubContractId()
            '设置起始路段为第一条子委托
            If UBound(objSubContracts) = 0 Then
                ' Only the first section added makes the current index move to it; later additions
                ' leave the index where it is.
                lngNowSubContractIndex = 0
            End If
        Catch ex As Exception
            MsgBox("CContract:AddSubContract" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    '获取最新插入路段的ID
    '传入：无
    '返回：路段ID
    Public Function GetNewSubContractId() As Long
        Dim tobjReader As OleDb.OleDbDataReader = Nothing
        Try
            Dim tstrSql As String
            Dim t_lngMaxId As Long

            ' Takes the largest id across the whole table, not one limited to this contract.
            tstrSql = "Select Max(subcontractid) As maxsubcontractid From subcontract"
            tobjReader = gobjDB.SelectDB(tstrSql)
            If tobjReader.Read Then
                ' If the table has no rows, Max returns a database null and CLng throws; the
                ' error is passed on to the caller.
                t_lngMaxId = CLng(tobjReader.Item("maxsubcontractid"))
            End If

            ' Returns 0 when the query yields no row.
            Return t_lngMaxId
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace for the handler in AddSubContract.
            Throw
        Finally
            ' The reader is closed on both the success path and the rethrow path.
            If tobjReader IsNot Nothing Then
                tobjReader.Close()
            End If
        End Try
    End Function

    '从该委托中删除一个路段
    '传入：pSubContractId==>路段ID
    '返回：无
    Public Sub DelSubContract(ByVal pSubContractId As Long)
        Dim i As Integer = 0
        Dim tobjCmd As New OleDb.OleDbCommand
        Dim strSql As String
        Dim k As Integer

        Try
            If objSubContracts IsNot Nothing Then
                ' Linear search that removes only the first section whose id matches. If none
                ' matches, neither the list nor the database is touched.
                While i <= UBound(objSubContracts)
                    If objSubContracts(i).SubContractId = pSubContractId Then'找到该路段
                        '如果删除的是当前路段且为最后一个路段，则当前索引前移一位
                        If lngNowSubContractIndex = UBound(objSubContracts) And lngNowSubContractIndex = i Then
                            ' The index is adjusted before the shift so that it keeps naming the
                            ' same section where it can. With four sections and current index 3,
                            ' deleting index 3 gives 2, and deleting the only section gives -1.
                            lngNowSubContractIndex = i - 1
                        ElseIf lngNowSubContractIndex > i Then
                            ' A current section after the removed one moves up a slot, so current
                            ' 2 becomes 1 when index 0 is deleted. Deleting the current section
                            ' when it is not last leaves the index on the section that moves into
                            ' its place.
                            lngNowSubContractIndex = lngNowSubContractIndex - 1
                        End If

                        strSql = "Delete From subcontract Where subcontractid=?"

                        With tobjCmd
                            .CommandText = strSql
                            .Parameters.Add("@subcontractid", OleDb.OleDbType.Integer).Value = pSubContractId
                        End With

                        ' The row is deleted by id in the database before the array is compacted.
                        gobjDB.Delete(tobjCmd)

                        If i <> UBound(objSubContracts) Then'如果删除的路段不是最后一个路段，则将下面的路段往上面移一位
                            ' Each later element moves left by one, so deleting index 1 of
                            ' [A,B,C,D] gives [A,C,D,D] before the resize drops the repeated tail.
                            k = i
                            While k <= UBound(objSubContracts) - 1
                                objSubContracts(k) = objSubContracts(k + 1)
                                k += 1
                            End While
                        End If

                        ' Shrinking a one-element array to upper bound -1 leaves a zero-length
                        ' array, not Nothing.
                        ReDim Preserve objSubContracts(UBound(objSubContracts) - 1)

                        ' Stops at the first match, so duplicate ids past it are kept.
                        Exit While
                    End If
                    i += 1
                End While
            End If
        Catch ex As Exception

        End Try
    End Sub

    '根据路段Id返回路段对象
    '传入：pSubContractId==>路段ID
    '返回：路段对象
    Public Function GetSubContractById(ByVal pSubContractId As Long) As CSubContract
        Dim i As Long
        Try
            ' Returns the stored object itself, so changes the caller makes show up in the list.
            ' The result is Nothing when no section has that id.
            If objSubContracts IsNot Nothing Then
                For i = 0 To UBound(objSubContracts)
                    If objSubContracts(CInt(i)).SubContractId = pSubContractId Then
                        Return objSubContracts(CInt(i))       '返回一个路段
                    End If
                Next
            End If
            Return Nothing
        Catch ex As Exception

        End Try
    End Function

    '得到第一条路段
    '传入：无
    '返回：路段对象
    Public Function GetFirstSubContract()
        ' This function and the next three have no As clause, so they return Object and callers
        ' cast to CSubContract. This one also moves the current index to 0.
        Try
            Dim tobjFirstSubContract As New CSubContract
            If objSubContracts Is Nothing = False Then
                ' On the zero-length array left by deleting every section, this access throws, and
                ' the empty Catch lets the function return Nothing.
                tobjFirstSubContract = objSubContracts(0)
                lngNowSubContractIndex = 0
                Return tobjFirstSubContract
            Else
                Return Nothing
            End If

        Catch ex As Exception

        End Try
    End Function

    '得到最后一条路段
    '传入：无
    '返回：路段对象
    Public Function GetLastSubContract()
        Try
            If objSubContracts Is Nothing = False Then
                ' Moving the index to the last slot means a following GetNextSubContract returns
                ' Nothing.
                lngNowSubContractIndex = UBound(objSubContracts)
                Return objSubContracts(UBound(objSubContracts))
            Else
                Return Nothing
            End If
        Catch ex As Exception

        End Try
    End Function

    '得到前一条路段
    '传入：无
    '返回：路段对象
    Public Function GetPreSubContract()
        Try
            If objSubContracts Is Nothing = False Then
                ' At the first section it returns Nothing and leaves the index at 0. Otherwise it
                ' steps back first: index 2 becomes 1 and section 1 is returned.
                If lngNowSubContractIndex <> 0 Then
                    lngNowSubContractIndex = lngNowSubContractIndex - 1
                    Return objSubContracts(lngNowSubContractIndex)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception

        End Try
    End Function

    '得到下一条路段
    '传入：无
    '返回：路段对象
    Public Function GetNextSubContract()
        Try
            If objSubContracts Is Nothing = False Then
                ' At the last section it returns Nothing without moving. Otherwise, with three
                ' sections, index 1 becomes 2 and that section is returned.
                If lngNowSubContractIndex <> UBound(objSubContracts) Then
                    lngNowSubContractIndex = lngNowSubContractIndex + 1
                    Return objSubContracts(lngNowSubContractIndex)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception

        End Try
    End Function

    '根据所给路段索引获取路段对象
    '传入：pIndex==>路段索引
    '返回：路段对象
    Public Function GetSubContractByIndex(ByVal pIndex As Long) As CSubContract
        Try
            If objSubContracts Is Nothing = False Then
                ' Out-of-range indexes give Nothing, and unlike the navigation functions this one
                ' leaves the current index alone.
                If pIndex >= 0 And pIndex <= UBound(objSubContracts) Then
                    Return objSubContracts(pIndex)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception

        End Try
    End Function

    '按建立日期给委托的路段排序
    Public Sub SortSubContractByDate()
        Dim i, j As Long
        Dim t_SubContric As New CSubContract
        Dim t_lngNowSubContractId As Long

        Try
            ' Runs only with two or more sections. The current section's id is saved first so the
            ' index can be pointed back at that same section once the order changes.
            If objSubContracts IsNot Nothing = True AndAlso UBound(objSubContracts) > 0 Then
                t_lngNowSubContractId = objSubContracts(lngNowSubContractIndex).SubContractId
                For i = 0 To UBound(objSubContracts)
                    ' Bubble sort by ascending BuildDate. The strict > keeps sections with equal
                    ' dates in their existing order, and the outer loop always makes one pass per
                    ' section whether or not anything was swapped.
                    For j = 0 To UBound(objSubContracts) - 1
                        If objSubContracts(CInt(j)).BuildDate > objSubContracts(CInt(j + 1)).BuildDate Then
                            t_SubContric = objSubContracts(CInt(j))
                            objSubContracts(CInt(j)) = objSubContracts(CInt(j + 1))
                            objSubContracts(CInt(j + 1)) = t_SubContric
                        End If
                    Next
                Next

                ' For example, build dates in the order 3, 1, 2 with current index 0 (the date-3
                ' section) become 1, 2, 3, and the index is reset to 2. If several sections share
                ' the saved id, the last one found wins.
                For i = 0 To UBound(objSubContracts)
                    If objSubContracts(CInt(i)).SubContractId = t_lngNowSubContractId Then
                        lngNowSubContractIndex = CInt(i)
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    '保存土石方车辆类型
    '传入：无
    '返回：无
    Public Sub SaveDustRockType()
        Dim tobjCmd As New OleDb.OleDbCommand
        Dim tstrSql As String

        Try
            ' The cleaned values are written back into the fields, so the object holds the same
            ' text that goes to the database.
            strFillType1_A = CCommon.GetString(strFillType1_A)
            strFillType2_A = CCommon.GetString(strFillType2_A)
            strFillType3_A = CCommon.GetString(strFillType3_A)
            strFillType4_A = CCommon.GetString(strFillType4_A)
            strDigType1_A = CCommon.GetString(strDigType1_A)
            strDigType2_A = CCommon.GetString(strDigType2_A)
            strDigType3_A = CCommon.GetString(strDigType3_A)
            strDigType4_A = CCommon.GetString(strDigType4_A)

            ' Only the eight vehicle-type columns of this contract's row change. UpdateInfor does
            ' not write them, so saving the whole contract takes both calls.
            tstrSql = "Update contract Set filltype1=?,filltype2=?,filltype3=?,filltype4=?,digtype1=?,digtype2=?,digtype3=?,digtype4=? Where contractid=?"

            With tobjCmd
                .CommandText = tstrSql
                .Parameters.Add("@filltype1", OleDb.OleDbType.VarChar).Value = strFillType1_A
                .Parameters.Add("@filltype2", OleDb.OleDbType.VarChar).Value = strFillType2_A
                .Parameters.Add("@filltype3", OleDb.OleDbType.VarChar).Value = strFillType3_A
                .Parameters.Add("@filltype4", OleDb.OleDbType.VarChar).Value = strFillType4_A
                .Parameters.Add("@digtype1", OleDb.OleDbType.VarChar).Value = strDigType1_A
                .Parameters.Add("@digtype2", OleDb.OleDbType.VarChar).Value = strDigType2_A
                .Parameters.Add("@digtype3", OleDb.OleDbType.VarChar).Value = strDigType3_A
                .Parameters.Add("@digtype4", OleDb.OleDbType.VarChar).Value = strDigType4_A
                .Parameters.Add("@contractid", OleDb.OleDbType.Integer).Value = lngContractId_A
            End With
            gobjDB.Update(tobjCmd)

        Catch ex As Exception

        End Try
    End Sub

    '更新委托信息
    '传入：无
    '返回：无
    Public Sub UpdateInfor()
        Dim tobjCmd As New OleDb.OleDbCommand
        Dim tstrSql As String

        Try
            ' Only the text fields pass through CCommon.GetString; the type and the three dates go
            ' into the command unchanged.
            strContractName_A = CCommon.GetString(strContractName_A)
            strContractNo_A = CCommon.GetString(strContractNo_A)
            strEngineer_A = CCommon.GetString(strEngineer_A)
            strSuperEngineer_A = CCommon.GetString(strSuperEngineer_A)
            strContractor_A = CCommon.GetString(strContractor_A)
            strCorpName_A = CCommon.GetString(strCorpName_A)
            strBeginPegNo_A = CCommon.GetString(strBeginPegNo_A)
            strEndPegNo_A = CCommon.GetString(strEndPegNo_A)

            ' The parameters below follow the twelve Set placeholders and then contractid, because
            ' OleDb binds by position.
            tstrSql = "Update contract Set contractname=?,contractno=?,contracttype=?,engineer=?,superengineer=?,contractor=?,corpname=?,beginpegno=?,endpegno=?,begindate=?,enddate=?,builddate=? Where contractid=?"

            With tobjCmd
                .CommandText = tstrSql
                .Parameters.Add("@contractname", OleDb.OleDbType.VarChar).Value = strContractName_A
                .Parameters.Add("@contractno", OleDb.OleDbType.VarChar).Value = strContractNo_A
                .Parameters.Add("@contracttype", OleDb.OleDbType.Integer).Value = intContractType_A
                .Parameters.Add("@engineer", OleDb.OleDbType.VarChar).Value = strEngineer_A
                .Parameters.Add("@superengineer", OleDb.OleDbType.VarChar).Value = strSuperEngineer_A
                .Parameters.Add("@contractor", OleDb.OleDbType.VarChar).Value = strContractor_A
                .Parameters.Add("@corpname", OleDb.OleDbType.VarChar).Value = strCorpName_A
                .Parameters.Add("@beginpegno", OleDb.OleDbType.VarChar).Value = strBeginPegNo_A
                .Parameters.Add("@endpegno", OleDb.OleDbType.VarChar).Value = strEndPegNo_A
                .Parameters.Add("@begindate", OleDb.OleDbType.DBDate).Value = dtBeginDate_A
                .Parameters.Add("@enddate", OleDb.OleDbType.DBDate).Value = dtEndDate_A
                .Parameters.Add("@builddate", OleDb.OleDbType.DBDate).Value = dtBuildDate_A
                .Parameters.Add("@contractid", OleDb.OleDbType.Integer).Value = lngContractId_A
            End With
            gobjDB.Update(tobjCmd)

        Catch ex As Exception

        End Try
    End Sub

    '更新委托中的路段信息
    '传入：pSubContract==>路段对象
    '返回：无
    Public Sub UpdateSubContract(ByVal pSubContract As CSubContract)
        Dim i As Long

        Try
            If objSubContracts IsNot Nothing Then
                ' Replaces the list entry that has the same id with the given object. Only memory
                ' changes here, since no command is sent. An unmatched id changes nothing, and the
                ' current index is left as it is.
                For i = 0 To UBound(objSubContracts)
                    If objSubContracts(CInt(i)).SubContractId = pSubContract.SubContractId Then
                        objSubContracts(CInt(i)) = pSubContract
                        Exit Sub
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
