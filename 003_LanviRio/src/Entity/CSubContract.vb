Imports LanviRio.Main

Namespace Entity
''' <summary>
''' One sub-contract record with its three child lists. The scalar fields are written back by
''' UpdateInfor, and InitialTraPegList loads only the TraPeg list.
''' </summary>
Public Class CSubContract
    ''' <summary>
    ''' The three lists are created with the object and never replaced, so TraPegs, SlopePegs and
    ''' BreakPegs are never Nothing. Their SubContractId is not synchronised here, except for the
    ''' TraPeg list in InitialTraPegList.
    ''' </summary>
    Private objTraPegList_A As New CTraPegList
    Private objSlopePegList_A As New CSlopePegList
    Private objBreakPegList_A As New CBreakPegList
    Private lngSubContractId_A As Long
    Private strSubContractName_A As String
    Private lngContractId_A As Long
    Private dblGrassHeight_A As Double
    Private strBeginPegNo_A As String
    Private strEndPegNo_A As String
    Private dtBuildDate_A As Date
    Public ReadOnly Property TraPegs() As CTraPegList
        Get
            Return objTraPegList_A
        End Get
    End Property
    Public ReadOnly Property SlopePegs() As CSlopePegList
        Get
            Return objSlopePegList_A
        End Get
    End Property
    Public ReadOnly Property BreakPegs() As CBreakPegList
        Get
            Return objBreakPegList_A
        End Get
    End Property
    Public Property SubContractId() As Long                     '标段ID
        Get
            Return lngSubContractId_A
        End Get
        Set(ByVal Value As Long)
            lngSubContractId_A = Value
        End Set
    End Property
    Public Property SubContractName() As String                 '标段名称
        Get
            Return strSubContractName_A
        End Get
        Set(ByVal Value As String)
            strSubContractName_A = Value
        End Set
    End Property
    Public Property ContractId() As Long                        '合同段ID
        Get
            Return lngContractId_A
        End Get
        Set(ByVal Value As Long)
            lngContractId_A = Value
        End Set
    End Property
    Public Property GrassHeight() As Double                     '标段草皮平均厚度
        Get
            Return dblGrassHeight_A
        End Get
        Set(ByVal Value As Double)
            dblGrassHeight_A = Value
        End Set
    End Property
    Public Property BeginPegNo() As String                      '标段开始里程
        Get
            Return strBeginPegNo_A
        End Get
        Set(ByVal Value As String)
            strBeginPegNo_A = Value
        End Set
    End Property
    Public Property EndPegNo() As String                        '标段结束里程
        Get
            Return strEndPegNo_A
        End Get
        Set(ByVal Value As String)
            strEndPegNo_A = Value
        End Set
    End Property
    Public Property BuildDate() As Date                         '建立日期
        Get
            Return dtBuildDate_A
        End Get
        Set(ByVal Value As Date)
            dtBuildDate_A = Value
        End Set
    End Property
    ''' <summary>
    ''' GrassHeight starts as NaN to mean "no value", which UpdateInfor writes to the database as
    ''' NULL.
    ''' </summary>
    Public Sub New()
        Try
            Me.GrassHeight = Double.NaN
        Catch ex As Exception

        End Try
    End Sub
    Public Sub UpdateInfor()
        Dim cmd As New OleDb.OleDbCommand
        Dim strSQL As String
        Try
            ' The cleaned strings from gobjCommon.GetString are stored back into the fields, so
            ' the object keeps exactly the values it writes.
            strBeginPegNo_A = gobjCommon.GetString(strBeginPegNo_A)               '起点桩号
            strEndPegNo_A = gobjCommon.GetString(strEndPegNo_A)               '终点桩号
            strSubContractName_A = gobjCommon.GetString(strSubContractName_A)
            ' OleDb binds ? placeholders by position, not by name. The parameters below must be
            ' added in exactly this column order, ending with the id used in the Where clause.
            strSQL = "Update subcontract Set subcontractname=?, contractid=?,grassheight=?,beginpegno=?,endpegno=?, builddate=? Where subcontractid=?"
            With cmd
                .CommandText = strSQL
                .Parameters.Add("@subcontractname", OleDb.OleDbType.VarChar).Value = strSubContractName_A
                .Parameters.Add("@contractid", OleDb.OleDbType.Integer).Value = lngContractId_A
                ' Double.Equals treats NaN as equal to NaN, unlike the = operator, so this test
                ' does detect the NaN default set in the constructor.
                If Not GrassHeight().Equals(Double.NaN) Then
                    .Parameters.Add("@grassheight", OleDb.OleDbType.Double).Value = GrassHeight
                Else
                    .Parameters.Add("@grassheight", OleDb.OleDbType.Double).Value = DBNull.Value
                End If
                .Parameters.Add("@beginpegno", OleDb.OleDbType.VarChar).Value = strBeginPegNo_A
                .Parameters.Add("@endpegno", OleDb.OleDbType.VarChar).Value = strEndPegNo_A
                .Parameters.Add("@builddate", OleDb.OleDbType.Date).Value = dtBuildDate_A
                .Parameters.Add("@subcontractid", OleDb.OleDbType.Integer).Value = lngSubContractId_A
            End With
            ' Any exception from building or running the update is caught and discarded, so the
            ' method returns normally either way.
            gobjDB.Update(cmd)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies this object's id into the TraPeg list before loading, because that list's InitialList
    ''' filters by its own SubContractId.
    ''' </summary>
    Public Sub InitialTraPegList()
        objTraPegList_A.SubContractId = SubContractId
        objTraPegList_A.InitialList()
    End Sub
End Class
End Namespace
