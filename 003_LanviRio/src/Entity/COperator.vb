Option Compare Text
Option Explicit On 
Option Strict On

Imports System.Data.OleDb
Imports LanviRio.Main.modMain
Imports LanviRio.Common


Namespace Entity
    ''' <summary>
    ''' Holds one operator's account fields and current working selection (contract, subcontract and
    ''' peg ids), and reads and writes the operator, conmanager and subconmanager tables through the
    ''' shared gobjDB object. InitialSubConList, InitialMixConList and InitialPureConList fill the
    ''' subcontract array and the two contract lists, and all three read OperatorId and
    ''' isSysManager, so those must be set first: a system manager gets every row, anyone else only
    ''' rows linked to this operator id. CurContract and CurSubContract look up the stored current
    ''' ids in those loaded lists, so they give Nothing until the matching Initial call has run.
    ''' UpdateInfor writes every field back to the operator row whose key is OperatorId.
    ''' </summary>
    Public Class COperator
        Private lngOperatorId_A As Long
        Private strOperatorName_A As String
        ''' <summary>
        ''' Filled only by InitialSubConList; it is Nothing when no rows were loaded, so callers
        ''' must test it before calling UBound.
        ''' </summary>
        Private objSubContracts_A As CSubContract()
        ''' <summary>
        ''' Created with the instance, so InitialPureConList and InitialMixConList can call into the
        ''' lists without a null check; the setters can still replace or clear them.
        ''' </summary>
        Private objPureContracts_A As New CContractList
        Private objMixContracts_A As New CContractList
        ''' <summary>
        ''' COperatorList.InitialList sets this and the next two ids to -1 when the stored column is
        ''' null, meaning no current selection.
        ''' </summary>
        Private lngCurContractId_A As Long
        Private lngCurSubContractId_A As Long
        Private lngCurPegId_A As Long
        Private dtLogDate_A As Date
        Private isSysManager_A As Boolean
        Private strPassWord_A As String
        Private intDisposalType_A As Integer

        Public Property OperatorId() As Long
            Get
                OperatorId = lngOperatorId_A
            End Get
            Set(ByVal Value As Long)
                lngOperatorId_A = Value
            End Set
        End Property

        Public Property OperatorName() As String
            Get
                OperatorName = strOperatorName_A
            End Get
            Set(ByVal Value As String)
                strOperatorName_A = Value
            End Set
        End Property

        Public Property SubContracts() As CSubContract()
            Get
                SubContracts = objSubContracts_A
            End Get
            Set(ByVal Value As CSubContract())
                objSubContracts_A = Value
            End Set
        End Property

        Public Property PureContracts() As CContractList
            Get
                PureContracts = objPureContracts_A
            End Get
            Set(ByVal Value As CContractList)
                objPureContracts_A = Value
            End Set
        End Property

        Public Property MixContracts() As CContractList
            Get
                MixContracts = objMixContracts_A
            End Get
            Set(ByVal Value As CContractList)
                objMixContracts_A = Value
            End Set
        End Property

        Public Property CurContractId() As Long
            Get
                CurContractId = lngCurContractId_A
            End Get
            Set(ByVal Value As Long)
                lngCurContractId_A = Value
            End Set
        End Property

        Public Property CurSubContractId() As Long
            Get
                CurSubContractId = lngCurSubContractId_A
            End Get
            Set(ByVal Value As Long)
                lngCurSubContractId_A = Value
            End Set
        End Property

        Public Property CurPegId() As Long
            Get
                CurPegId = lngCurPegId_A
            End Get
            Set(ByVal Value As Long)
                lngCurPegId_A = Value
            End Set
        End Property

        Public Property LogDate() As Date
            Get
                LogDate = dtLogDate_A
            End Get
            Set(ByVal Value As Date)
                dtLogDate_A = Value
            End Set
        End Property

        Public Property isSysManager() As Boolean
            Get
                isSysManager = isSysManager_A
            End Get
            Set(ByVal Value As Boolean)
                isSysManager_A = Value
            End Set
        End Property

        Public Property PassWord() As String
            Get
                PassWord = strPassWord_A
            End Get
            Set(ByVal Value As String)
                strPassWord_A = Value
            End Set
        End Property

        Public Property DisposalType() As Integer
            Get
                DisposalType = intDisposalType_A
            End Get
            Set(ByVal Value As Integer)
                intDisposalType_A = Value
            End Set
        End Property

        Public ReadOnly Property CurContract() As CContract
            Get
                Try
                    ' A negative id, such as the -1 loaded for a null column, yields Nothing
                    ' without searching the list.
                    If MixContracts Is Nothing = False And CurContractId >= 0 Then
                        CurContract = MixContracts.GetById(CurContractId)
                    Else
                        CurContract = Nothing
                    End If
                Catch ex As Exception
                    ' The error is shown to the user and not rethrown; the getter then returns
                    ' Nothing, because its result was never assigned.
                    MsgBox("CCoperator:CurContract" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
                End Try
            End Get
        End Property

        Public ReadOnly Property CurSubContract() As CSubContract
            Get
                Try
                    Dim i As Long
                    If SubContracts Is Nothing = False Then
                        ' Linear search by id in which the first match wins, so if the array holds
                        ' duplicate ids the earliest entry is returned.
                        For i = 0 To CLng(UBound(SubContracts))
                            If SubContracts(CInt(i)).SubContractId = CurSubContractId Then
                                CurSubContract = SubContracts(CInt(i))
                                Exit Property
                            End If
                        Next
                    End If
                    ' Reached when the array is Nothing or no id matches, for example when
                    ' CurSubContractId is -1.
                    CurSubContract = Nothing
                Catch ex As Exception
                    MsgBox("CCoperator:CurSubContract" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Links a contract to this operator by inserting a conmanager row; MixContracts is not
        ''' touched, so InitialMixConList must run again before the link shows up. OleDb binds ?
        ''' placeholders by position, not by name, so the Add order below must match the column
        ''' order.
        ''' </summary>
        Public Sub AddContract(ByVal pContractId As Long)
            Dim objCmd As New OleDbCommand
            Dim strSql As String

            Try
                strSql = "Insert Into conmanager(operatorid,contractid) Values (?,?)"
                With objCmd
                    .CommandText = strSql
                    .Parameters.Add("@operatorid", OleDbType.Integer).Value = lngOperatorId_A
                    .Parameters.Add("@contractid", OleDbType.Integer).Value = pContractId
                End With
                gobjDB.Insert(objCmd)
            Catch ex As Exception
                MsgBox("CCoperator:AddContract" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
            End Try
        End Sub

        ''' <summary>
        ''' Removes the link row matching both ids; errors are swallowed silently, and the in-memory
        ''' lists keep their current contents.
        ''' </summary>
        Public Sub DelContract(ByVal pContractId As Long)
            Dim objCmd As New OleDbCommand
            Dim strSql As String

            Try
                strSql = "Delete From conmanager Where operatorid=? and contractid=?"
                With objCmd
                    .CommandText = strSql
                    .Parameters.Add("@operatorid", OleDbType.Integer).Value = lngOperatorId_A
                    .Parameters.Add("@contractid", OleDbType.Integer).Value = pContractId
                End With
                gobjDB.Delete(objCmd)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Same as AddContract but for subconmanager, and errors here are swallowed without a
        ''' message.
        ''' </summary>
        Public Sub AddSubContract(ByVal pSubContractId As Long)
            Dim objCmd As New OleDbCommand
            Dim strSql As String

            Try
                strSql = "Insert Into subconmanager(operatorid,subcontractid) Values(?,?)"
                With objCmd
                    .CommandText = strSql
                    .Parameters.Add("@operatorid", OleDbType.Integer).Value = lngOperatorId_A
                    .Parameters.Add("@subcontractid", OleDbType.Integer).Value = pSubContractId
                End With
                gobjDB.Insert(objCmd)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Deletes only the row matching both this operator and the given subcontract.
        ''' </summary>
        Public Sub DelSubContract(ByVal pSubContractId As Long)
            Dim objCmd As New OleDbCommand
            Dim strSql As String

            Try
                strSql = "Delete From subconmanager Where operatorid=? and subcontractid=?"
                With objCmd
                    .CommandText = strSql
                    .Parameters.Add("@operatorid", OleDbType.Integer).Value = lngOperatorId_A
                    .Parameters.Add("@subcontractid", OleDbType.Integer).Value = pSubContractId
                End With
                gobjDB.Delete(objCmd)
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Rebuilds SubContracts from the database, replacing the previous array; if the query
        ''' returns no rows, SubContracts ends up as Nothing.
        ''' </summary>
        Public Sub InitialSubConList()
            Dim lngCount As Long = 0
            Dim objRs As OleDbDataReader = Nothing
            Dim strASql As String

            Try
                If isSysManager_A = True Then
                    strASql = "Select Distinct * From subcontract"
                Else
                    ' Non-managers get only the subcontracts joined through subconmanager to this
                    ' operator id; Distinct removes repeated rows that the join can produce.
                    strASql = "Select Distinct subcontract.* From subcontract,operator,subconmanager Where subconmanager.operatorid=" & OperatorId & " And subconmanager.subcontractid=subcontract.subcontractid"
                End If

                ' Cleared before the query, so a failing SelectDB leaves Nothing rather than the
                ' previous entries.
                objSubContracts_A = Nothing
                objRs = gobjDB.SelectDB(strASql)
                Do While objRs.Read()
                    ' The array grows by one slot per row, so with three rows it is resized to
                    ' upper bounds 0, 1 and 2 in turn.
                    ReDim Preserve objSubContracts_A(CInt(lngCount))
                    objSubContracts_A(CInt(lngCount)) = New CSubContract
                    With objSubContracts_A(CInt(lngCount))
                        ' A null column leaves that property at whatever default a new
                        ' CSubContract has.
                        If IsDBNull(objRs.Item("subcontractid")) = False Then
                            .SubContractId = CLng(objRs.Item("subcontractid"))
                        End If
                        If IsDBNull(objRs.Item("subcontractname")) = False Then
                            .SubContractName = CStr(objRs.Item("subcontractname"))
                        End If
                        If IsDBNull(objRs.Item("contractid")) = False Then
                            .ContractId = CLng(objRs.Item("contractid"))
                        End If
                        If IsDBNull(objRs.Item("builddate")) = False Then
                            .BuildDate = CDate(objRs.Item("builddate"))
                        End If
                        If IsDBNull(objRs.Item("beginpegno")) = False Then
                            .BeginPegNo = CStr(objRs.Item("beginpegno"))
                        End If
                        If IsDBNull(objRs.Item("endpegno")) = False Then
                            .EndPegNo = CStr(objRs.Item("endpegno"))
                        End If

                        If IsDBNull(objRs.Item("grassheight")) = False Then
                            .GrassHeight = CDbl(objRs.Item("grassheight"))
                        Else
                            ' Null becomes NaN so a missing height can be told apart from 0;
                            ' callers must test it with Double.IsNaN, because NaN = NaN is False.
                            .GrassHeight = System.Double.NaN
                        End If
                    End With
                    lngCount = lngCount + 1
                Loop

            Catch ex As Exception
                MsgBox("CCoperator:InitialSubConList" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
            Finally
                ' The reader is closed even when reading fails partway; rows read before the error
                ' stay in the array.
                If objRs Is Nothing = False Then
                    objRs.Close()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Loads MixContracts with every contract the operator reaches either directly through
        ''' conmanager or indirectly through an assigned subcontract in subconmanager; managers get
        ''' all contracts. Errors are ignored, and the list keeps whatever InitialList left in it.
        ''' </summary>
        Public Sub InitialMixConList()
            Dim strSql As String

            Try
                If isSysManager_A = True Then
                    strSql = "Select Distinct * From contract"
                Else
                    strSql = "Select Distinct contract.* From contract Where contract.contractid In (Select subcontract.contractid From subcontract,subconmanager Where subcontract.subcontractid=subconmanager.subcontractid " & _
                                    " and subconmanager.operatorid=" & lngOperatorId_A & ") or contract.contractid In (Select conmanager.contractid From conmanager Where conmanager.operatorid=" & lngOperatorId_A & ")"
                End If
                objMixContracts_A.InitialList(strSql)

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' The pure list builds its own query from the id and manager flag copied in here, so both
        ''' must be set on this operator before the call.
        ''' </summary>
        Public Sub InitialPureConList()
            Try
                With objPureContracts_A
                    .OperatorId = lngOperatorId_A
                    .isSysManager = isSysManager_A
                    .InitialList()
                End With
            Catch ex As Exception

            End Try
        End Sub

        Public Function JudgePassWord(ByVal pPassWord As String) As Boolean
            Try
                ' Binary comparison makes the check case-sensitive, overriding the file's Option
                ' Compare Text, so "Abc" and "abc" do not match.
                If StrComp(PassWord, pPassWord, CompareMethod.Binary) <> 0 Then '具体实现看属性 PassWord
                    JudgePassWord = False
                    Exit Function
                End If
                ' Any exception skips this line, leaving the default result False.
                JudgePassWord = True
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Writes every field to the operator row. The name and password are first replaced by the
        ''' results of gobjCommon.GetString, and because the fields themselves are reassigned, the
        ''' object holds the processed values after the call.
        ''' </summary>
        Public Sub UpdateInfor()
            Dim objCmd As New OleDbCommand
            Dim strasql As String
            Try
                With gobjCommon
                    strOperatorName_A = .GetString(strOperatorName_A)
                    strPassWord_A = .GetString(strPassWord_A)
                End With

                ' Nine placeholders are bound in the order added below; operatorid comes last
                ' because it is the Where key.
                strasql = "Update operator Set operatorname=?, passwords=?, issysmanager=?, logdate=?, " & _
                          " contractid=?,  subcontractid=?, pegid=?, disposaltype=? " & _
                          " Where operatorid=?"

                With objCmd
                    .CommandText = strasql
                    .Parameters.Add("@operatorname", OleDbType.VarChar).Value = strOperatorName_A
                    .Parameters.Add("@passwords", OleDbType.VarChar).Value = strPassWord_A
                    .Parameters.Add("@issysmanager", OleDbType.Boolean).Value = isSysManager_A
                    .Parameters.Add("@logdate", OleDbType.Date).Value = dtLogDate_A
                    .Parameters.Add("@contractid", OleDbType.Integer).Value = lngCurContractId_A
                    .Parameters.Add("@subcontractid", OleDbType.Integer).Value = lngCurSubContractId_A
                    .Parameters.Add("@pegid", OleDbType.Integer).Value = lngCurPegId_A
                    .Parameters.Add("@disposaltype", OleDbType.Integer).Value = intDisposalType_A
                    .Parameters.Add("@operatorid", OleDbType.Integer).Value = lngOperatorId_A
                End With
                gobjDB.Update(objCmd)
            Catch ex As Exception
                MsgBox("CCoperator:UpdateInfor" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
            End Try
        End Sub
    End Class
End Namespace
