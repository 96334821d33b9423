' Loads, writes and deletes the design data of one station through the shared gobjDB object:
' GetNotNullStr converts each column read from a data reader, and GetStr formats each value back
' into an Update statement. PegId must be set first, because every statement is built from it.
' Each Initial method must run, or a caller must assign the matching entity object, before the
' Save method for that part. Save first checks whether a row exists, inserts a bare row keyed by
' pegid only when none does, and then rewrites every column with one Update. Option Compare Text
' makes string comparisons in this file case-insensitive.
Option Compare Text
Option Explicit On

Imports LanviRio.Common
Imports LanviRio.Main.modMain


Namespace Entity
''' <summary>
''' Holds the design parameters of one survey station, selected by PegId, for drains, side ditches,
''' side slopes, catch wells and barrier walls. Each part has an Initial, a Save and a Del method.
''' Each method works on one table keyed by pegid. Save and Del also keep that part's have* flag in
''' the peg table in step. SaveDrain, SaveSideChimb and SaveKeepOutDustWall rethrow their
''' exceptions; every other method swallows its own, so callers get no sign that it failed.
''' </summary>
Public Class CDesignPara

    ''' <summary>
    ''' Creates an empty holder: PegId is 0, every Boolean is False and every entity property is
    ''' Nothing until the matching Initial method runs or a caller assigns one.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    '''是否获得有效的设计参数 
    ''' </summary>
    Private isValidDesPara_A As Boolean
    ''' <summary>
    ''' Holds whatever a caller stores. No method in this class sets or reads it.
    ''' </summary>
    Public Property ValidDesPara() As Boolean
        Get
            Return isValidDesPara_A
        End Get
        Set(ByVal value As Boolean)
            isValidDesPara_A = value
        End Set
    End Property

    Private objDrain_A As CDrain
    ''' <summary>
    ''' Replaced by a new CDrain each time InitialDrain gets past its query. SaveDrain reads every
    ''' field of it, so it must not be Nothing when SaveDrain runs.
    ''' </summary>
    Public Property Drain() As CDrain
        Get
            Return objDrain_A
        End Get
        Set(ByVal value As CDrain)
            objDrain_A = value
        End Set
    End Property


    Private objSideChimb_A As CSideChimb
    ''' <summary>
    ''' Replaced by a new CSideChimb each time InitialSideChimb gets past its query. SaveSideChimb
    ''' reads every field of it, so it must be filled first.
    ''' </summary>
    Public Property SideChimb() As CSideChimb
        Get
            Return objSideChimb_A
        End Get
        Set(ByVal value As CSideChimb)
            objSideChimb_A = value
        End Set
    End Property

    Private objSideSlope_A As CSideSlope
    ''' <summary>
    ''' Replaced by a new CSideSlope each time InitialSideSlope gets past its query. If it is
    ''' Nothing, SaveSideSlope fails silently, possibly after it has already inserted the bare row
    ''' and set the flag.
    ''' </summary>
    Public Property SideSlope() As CSideSlope
        Get
            Return objSideSlope_A
        End Get
        Set(ByVal value As CSideSlope)
            objSideSlope_A = value
        End Set
    End Property

    ''集水井
    Private objCatchWater_A As CCatchWater
    ''' <summary>
    ''' Replaced by a new CCatchWater each time InitialCatchWater gets past its query.
    ''' SaveCatchWater reads twelve fields of it and swallows the error if it is Nothing.
    ''' </summary>
    Public Property CatchWater() As CCatchWater
        Get
            Return objCatchWater_A
        End Get
        Set(ByVal value As CCatchWater)
            objCatchWater_A = value
        End Set
    End Property

    Private objKeepOutDustWall_A As CKeepOutDustWall
    ''' <summary>
    ''' Replaced by a new CKeepOutDustWall each time InitialKeepOutDustWall gets past its query.
    ''' SaveKeepOutDustWall reads all twenty fields of it and rethrows if it is Nothing.
    ''' </summary>
    Public Property KeepOutDustWall() As CKeepOutDustWall
        Get
            Return objKeepOutDustWall_A
        End Get
        Set(ByVal value As CKeepOutDustWall)
            objKeepOutDustWall_A = value
        End Set
    End Property

    Private lngPegId_A As Long
    ''' <summary>
    ''' The key in every statement here, concatenated as its decimal text, so a value of 42 gives
    ''' pegid=42. If it is left at its starting 0, every query targets rows whose pegid is 0.
    ''' </summary>
    Public Property PegId() As Long
        Get
            Return lngPegId_A
        End Get
        Set(ByVal value As Long)
            lngPegId_A = value
        End Set
    End Property


    Private isExistDrain_A As Boolean
    ''' <summary>
    ''' Set only by callers. SaveDrain and DelDrain write havedrain in the peg table but leave this
    ''' property alone, so the two can disagree after either method runs.
    ''' </summary>
    Public Property ExistDrain() As Boolean
        Get
            Return isExistDrain_A
        End Get
        Set(ByVal value As Boolean)
            isExistDrain_A = value
        End Set
    End Property

    Private isExistCatchWater_A As Boolean
    ''' <summary>
    ''' Set only by callers. SaveCatchWater and DelCatchWater change havecatchwater in the peg
    ''' table, not this property.
    ''' </summary>
    Public Property ExistCatchWater() As Boolean
        Get
            Return isExistCatchWater_A
        End Get
        Set(ByVal value As Boolean)
            isExistCatchWater_A = value
        End Set
    End Property

    Private isExistSideSlope_A As Boolean
    ''' <summary>
    ''' Set only by callers. The side slope methods write havesideslope in the peg table, not this
    ''' property.
    ''' </summary>
    Public Property ExistSideSlope() As Boolean
        Get
            Return isExistSideSlope_A
        End Get
        Set(ByVal value As Boolean)
            isExistSideSlope_A = value
        End Set
    End Property

    Private isExistSideChimb_A As Boolean
    ''' <summary>
    ''' Set only by callers. The side ditch methods write havesidechimb in the peg table, not this
    ''' property.
    ''' </summary>
    Public Property ExistSideChimb() As Boolean
        Get
            Return isExistSideChimb_A
        End Get
        Set(ByVal value As Boolean)
            isExistSideChimb_A = value
        End Set
    End Property

    Private isExistWall_A As Boolean
    ''' <summary>
    ''' Set only by callers. The barrier wall methods write the havewall flag in the peg table, not
    ''' this property.
    ''' </summary>
    Public Property ExistWall() As Boolean
        Get
            Return isExistWall_A
        End Get
        Set(ByVal value As Boolean)
            isExistWall_A = value
        End Set
    End Property

    Private isExistSurface_A As Boolean
    ''' <summary>
    ''' No table, flag or method in this class corresponds to this property. It holds only what a
    ''' caller stores.
    ''' </summary>
    Public Property ExistSurface() As Boolean
        Get
            Return isExistSurface_A
        End Get
        Set(ByVal value As Boolean)
            isExistSurface_A = value
        End Set
    End Property

#Region "排水沟"

    ''' <summary>
    '''初始化打开段面剖面图时的排水沟参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitialDrain()
        ' Starts as Nothing so the Finally block can tell whether SelectDB returned a reader
        ' before an error.
        Dim drdDrain As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String
        Try

            strSQL = "Select * From drain Where pegid=" & PegId.ToString
            drdDrain = gobjDB.SelectDB(strSQL)
            ' The old Drain is replaced only after the query returns. A failed SelectDB leaves the
            ' previous object in place, while an error past this point leaves a new, partly filled
            ' one.
            Drain = New CDrain
            With Drain
                ' Only the first row is read. When the station has no drain row, all twenty fields
                ' are set to NaN, so a missing drain is marked explicitly rather than left at the
                ' new object's starting values.
                If drdDrain.Read Then
                    ' Each column name here must match the one SaveDrain writes, or a saved value
                    ' will not come back on the next load.
                    .LBottomWidth = GetNotNullStr(drdDrain.Item("lbottomwidth"))
                    .LInnerGrade = GetNotNullStr(drdDrain.Item("linnergrade"))
                    .LInnerHeight = GetNotNullStr(drdDrain.Item("linnerheight"))
                    .LOuterGrade = GetNotNullStr(drdDrain.Item("loutergrade"))
                    .LSlopeFootToDrainWidth = GetNotNullStr(drdDrain.Item("lslopefoottodrainwidth"))
                    .RBottomWidth = GetNotNullStr(drdDrain.Item("rbottomwidth"))
                    .RInnerGrade = GetNotNullStr(drdDrain.Item("rinnergrade"))
                    .RInnerHeight = GetNotNullStr(drdDrain.Item("rinnerheight"))
                    .ROuterGrade = GetNotNullStr(drdDrain.Item("routergrade"))
                    .RSlopeFootToDrainWidth = GetNotNullStr(drdDrain.Item("rslopefoottodrainwidth"))
                    .LSlopeFootToDrainGrade = GetNotNullStr(drdDrain.Item("lslopefoottodraingrade"))
                    .RSlopeFootToDrainGrade = GetNotNullStr(drdDrain.Item("rslopefoottodraingrade"))
                    ' The column is spelled lrnnerPointHeight here and in SaveDrain. Both places
                    ' must use the same spelling.
                    .LInnerPointHeight = GetNotNullStr(drdDrain.Item("lrnnerPointHeight"))
                    .RInnerPointHeight = GetNotNullStr(drdDrain.Item("rinnerPointHeight"))
                    .LeftDtnInnerWidth = GetNotNullStr(drdDrain.Item("leftDtnInnerWidth"))
                    .LeftOuterHeight = GetNotNullStr(drdDrain.Item("leftOuterHeight"))
                    .RightDtnInnerWidth = GetNotNullStr(drdDrain.Item("rightDtnInnerWidth"))
                    .RightOuterHeight = GetNotNullStr(drdDrain.Item("rightOuterHeight"))
                    .LeftDtnGrade = GetNotNullStr(drdDrain.Item("leftDtnGrade"))
                    .RightDtnGrade = GetNotNullStr(drdDrain.Item("rightDtnGrade"))

                Else
                    .LBottomWidth = Double.NaN
                    .LInnerGrade = Double.NaN
                    .LInnerHeight = Double.NaN
                    .LOuterGrade = Double.NaN
                    .LSlopeFootToDrainWidth = Double.NaN

                    .RBottomWidth = Double.NaN
                    .RInnerGrade = Double.NaN
                    .RInnerHeight = Double.NaN
                    .ROuterGrade = Double.NaN
                    .RSlopeFootToDrainWidth = Double.NaN

                    .LSlopeFootToDrainGrade = Double.NaN
                    .RSlopeFootToDrainGrade = Double.NaN
                    .LInnerPointHeight = Double.NaN
                    .RInnerPointHeight = Double.NaN
                    .LeftDtnInnerWidth = Double.NaN
                    .LeftOuterHeight = Double.NaN
                    .RightDtnInnerWidth = Double.NaN
                    .RightOuterHeight = Double.NaN
                    .LeftDtnGrade = Double.NaN
                    .RightDtnGrade = Double.NaN
                End If

            End With
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        Finally
            ' Runs on success and on a swallowed error alike, so the reader is closed even when
            ' Read or a conversion throws partway through the fields.
            If drdDrain IsNot Nothing Then drdDrain.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 保存排水沟参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveDrain()
        Dim strSQL As String
        Dim drDrain As OleDb.OleDbDataReader
        ' Any failure, from the existence check to the final Update, is rethrown with its original
        ' stack trace. Nothing here rolls back the steps that already ran.
        Try
            strSQL = "Select * From Drain Where pegid=" & PegId.ToString
            drDrain = gobjDB.SelectDB(strSQL)
            ' Read serves only as an existence test. The reader is closed at once, so it is no
            ' longer open when the Insert and Update statements run.
            Dim isRowFound As Boolean = drDrain.Read
            drDrain.Close()
            ' For PegId 42 with no row, this runs Insert into drain (pegid) Values (42) and then
            ' sets havedrain to -1, the value VB uses for True. When a row already exists, the
            ' flag is not touched, so it is written only on the first save.
            If Not isRowFound Then
                strSQL = "Insert into drain (pegid) Values (" & PegId.ToString & ")"
                gobjDB.Insert(strSQL)
                strSQL = "Update peg set havedrain=-1 where pegid=" & PegId.ToString
                gobjDB.Update(strSQL)
            End If

            ' If Drain is Nothing, reading its first field throws here. By then the bare row and
            ' the flag above may already be written.
            With Drain
                ' GetStr adds the comma after every value but the last. The last one passes True
                ' to GetStr and runs straight into the Where clause, so a new column has to go
                ' before it.
                strSQL = "lbottomwidth=" & GetStr(.LBottomWidth, False) & _
                         "linnergrade=" & GetStr(.LInnerGrade, False) & _
                         "linnerheight=" & GetStr(.LInnerHeight, False) & _
                         "loutergrade=" & GetStr(.LOuterGrade, False) & _
                         "lslopefoottodrainwidth=" & GetStr(.LSlopeFootToDrainWidth, False) & _
                         "rbottomwidth=" & GetStr(.RBottomWidth, False) & _
                         "rinnergrade=" & GetStr(.RInnerGrade, False) & _
                         "rinnerheight=" & GetStr(.RInnerHeight, False) & _
                         "routergrade=" & GetStr(.ROuterGrade, False) & _
                         "lslopefoottodraingrade=" & GetStr(.LSlopeFootToDrainGrade, False) & _
                         "rslopefoottodraingrade=" & GetStr(.RSlopeFootToDrainGrade, False) & _
                         "lrnnerPointHeight=" & GetStr(.LInnerPointHeight, False) & _
                         "rinnerPointHeight=" & GetStr(.RInnerPointHeight, False) & _
                         "rslopefoottodrainwidth=" & GetStr(.RSlopeFootToDrainWidth, False) & _
                         "leftDtnInnerWidth=" & GetStr(.LeftDtnInnerWidth, False) & _
                         "leftOuterHeight=" & GetStr(.LeftOuterHeight, False) & _
                         "rightDtnInnerWidth=" & GetStr(.RightDtnInnerWidth, False) & _
                         "rightOuterHeight=" & GetStr(.RightOuterHeight, False) & _
                         "leftDtnGrade=" & GetStr(.LeftDtnGrade, False) & _
                         "rightDtnGrade=" & GetStr(.RightDtnGrade, True) & _
                         " Where pegid=" & PegId.ToString
            End With
            ' For PegId 42 the finished statement reads Update drain set lbottomwidth=<value>, ...
            ' rightDtnGrade=<value> Where pegid=42. Every column is rewritten on each save, even
            ' when only one value changed.
            strSQL = "Update drain set " & strSQL
            gobjDB.Update(strSQL)
        Catch ex As Exception
            ''操作失败
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 删除排水沟参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DelDrain()
        Dim strSQL As String
        Try
            ' Deletes the row first and clears havedrain to 0 afterwards. If the Delete throws,
            ' the flag keeps its old value and the error is swallowed.
            strSQL = "Delete From drain Where pegid=" & PegId.ToString
            gobjDB.Delete(strSQL)
            strSQL = "Update peg set havedrain= 0 Where pegid=" & PegId.ToString
            gobjDB.Update(strSQL)
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        End Try
    End Sub

#End Region

#Region "侧沟"
    ''' <summary>
    ''' 初始化侧沟参数
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub InitialSideChimb()
        Dim drdSideChimb As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String
        Try
            strSQL = "Select * From sidechimb Where pegid=" & PegId.ToString
            ' Same flow as InitialDrain: the query runs before the old SideChimb is replaced, so a
            ' failed query keeps the previous object.
            drdSideChimb = gobjDB.SelectDB(strSQL)
            SideChimb = New CSideChimb
            With SideChimb
                ' Only the first row is read. With no row, all ten fields (five per side) become
                ' NaN.
                If drdSideChimb.Read Then

                    ' These column names must match those that SaveSideChimb writes.
                    .LBottomWidth = GetNotNullStr(drdSideChimb.Item("lbottomwidth"))
                    .LInnerGrade = GetNotNullStr(drdSideChimb.Item("linnergrade"))
                    .LInnerHeight = GetNotNullStr(drdSideChimb.Item("linnerheight"))
                    .LOuterGrade = GetNotNullStr(drdSideChimb.Item("loutergrade"))
                    .LOuterHeight = GetNotNullStr(drdSideChimb.Item("louterheight"))
                    .RBottomWidth = GetNotNullStr(drdSideChimb.Item("rbottomwidth"))
                    .RInnerGrade = GetNotNullStr(drdSideChimb.Item("rinnergrade"))
                    .RInnerHeight = GetNotNullStr(drdSideChimb.Item("rinnerheight"))
                    .ROuterGrade = GetNotNullStr(drdSideChimb.Item("routergrade"))
                    .ROuterHeight = GetNotNullStr(drdSideChimb.Item("routerheight"))
                Else
                    .LBottomWidth = Double.NaN
                    .LInnerGrade = Double.NaN
                    .LInnerHeight = Double.NaN
                    .LOuterGrade = Double.NaN
                    .LOuterHeight = Double.NaN
                    .RBottomWidth = Double.NaN
                    .RInnerGrade = Double.NaN
                    .RInnerHeight = Double.NaN
                    .ROuterGrade = Double.NaN
                    .ROuterHeight = Double.NaN
                End If
            End With
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        Finally
            ' Closes the reader whether the load succeeded or its error was swallowed.
            If drdSideChimb IsNot Nothing Then drdSideChimb.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 保存侧沟参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveSideChimb()
        Dim strSQL As String
        Dim drSideChimb As OleDb.OleDbDataReader
        ' Errors are rethrown here, as in SaveDrain. The bare row and flag may already exist when
        ' a later step fails.
        Try
            strSQL = "Select * From sidechimb Where pegid=" & PegId.ToString
            drSideChimb = gobjDB.SelectDB(strSQL)
            ' Existence test only. The reader is closed before any write.
            Dim isRowFound As Boolean = drSideChimb.Read
            drSideChimb.Close()
            ' For a new row, inserts only the key and sets havesidechimb to -1. An existing row
            ' leaves the flag unchanged.
            If Not isRowFound Then
                strSQL = "Insert into sidechimb (pegid) Values (" & PegId.ToString & ")"
                gobjDB.Insert(strSQL)
                strSQL = "Update peg set havesidechimb=-1 where pegid=" & PegId.ToString
                gobjDB.Update(strSQL)
            End If

            ' SideChimb must be filled before this point. routerheight is the last column and
            ' passes True, so a new column has to be added before it.
            With SideChimb
                strSQL = "lbottomwidth=" & GetStr(.LBottomWidth, False) & _
                         "linnergrade=" & GetStr(.LInnerGrade, False) & _
                         "linnerheight=" & GetStr(.LInnerHeight, False) & _
                         "loutergrade=" & GetStr(.LOuterGrade, False) & _
                         "louterheight=" & GetStr(.LOuterHeight, False) & _
                         "rbottomwidth=" & GetStr(.RBottomWidth, False) & _
                         "rinnergrade=" & GetStr(.RInnerGrade, False) & _
                         "rinnerheight=" & GetStr(.RInnerHeight, False) & _
                         "routergrade=" & GetStr(.ROuterGrade, False) & _
                         "routerheight=" & GetStr(.ROuterHeight, True) & _
                         " Where pegid=" & PegId.ToString
            End With
            ' For PegId 42 this becomes Update sidechimb set lbottomwidth=<value>, ...
            ' routerheight=<value> Where pegid=42, covering all ten columns.
            strSQL = "Update sidechimb set " & strSQL
            gobjDB.Update(strSQL)
        Catch ex As Exception
            ''操作失败
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 删除侧沟排水沟参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DelSideChimb()
        Dim strSQL As String
        Try
            ' The row is deleted before havesidechimb is set to 0. A failed Delete leaves the flag
            ' unchanged, and the error is not reported.
            strSQL = "Delete From sidechimb Where pegid=" & PegId.ToString
            gobjDB.Delete(strSQL)
            strSQL = "Update peg set havesidechimb=0 where pegid=" & PegId.ToString
            gobjDB.Update(strSQL)
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        End Try
    End Sub

#End Region

#Region "侧坡"
    ''' <summary>
    '''初始化侧坡参数
    ''' </summary>
    Public Sub InitialSideSlope()
        Dim drdSideSlped As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String
        Try

            strSQL = "Select * From sideslope Where pegid =" & PegId.ToString
            ' The reader is assigned before the new object is created, so Finally can close it
            ' even if a later step throws.
            drdSideSlped = gobjDB.SelectDB(strSQL)
            SideSlope = New CSideSlope
            With SideSlope
                ' There is no Else branch. When no row exists, the four slope values keep whatever
                ' a new CSideSlope starts with, unlike the drain and side ditch, which set NaN.
                If drdSideSlped.Read Then
                    ' GetNotNullStr gets True as a second argument for all four slope columns,
                    ' unlike every other part. The column names must match those in SaveSideSlope.
                    .LDigSlopePara = GetNotNullStr(drdSideSlped.Item("ldigslopepara"), True)
                    .LFillSlopePara = GetNotNullStr(drdSideSlped.Item("lfillslopepara"), True)
                    .RDigSlopePara = GetNotNullStr(drdSideSlped.Item("rdigslopepara"), True)
                    .RFillSlopePara = GetNotNullStr(drdSideSlped.Item("rfillslopepara"), True)
                End If
            End With
        Catch ex As Exception
            '操作失败
            Err.Clear()
        Finally
            ' Closes the reader on both success and a swallowed error.
            If drdSideSlped IsNot Nothing Then drdSideSlped.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 保存侧坡参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveSideSlope()
        Dim strSQL As String
        Dim drSideSlped As OleDb.OleDbDataReader
        ' Errors are swallowed here. A failure after the insert leaves a bare sideslope row with
        ' havesideslope set to -1 and no values written.
        Try
            strSQL = "Select * From sideslope Where pegid =" & PegId.ToString
            drSideSlped = gobjDB.SelectDB(strSQL)
            ' Existence test only. The reader is closed before the Insert and Update run.
            Dim isRowFound As Boolean = drSideSlped.Read
            drSideSlped.Close()
            ' For a new row, inserts only the key and sets havesideslope to -1. An existing row
            ' keeps its flag as it is.
            If Not isRowFound Then
                strSQL = "Insert into sideslope (pegid) Values (" & PegId.ToString & ")"
                gobjDB.Insert(strSQL)
                strSQL = "Update peg set havesideslope =-1 Where pegid=" & PegId.ToString
                gobjDB.Update(strSQL)
            End If

            ' Only four columns are written, with rfillslopepara last. Any new column must go
            ' before it so that rfillslopepara still ends next to the Where clause.
            With SideSlope
                strSQL = "ldigslopepara=" & GetStr(.LDigSlopePara, False) & _
                         "lfillslopepara=" & GetStr(.LFillSlopePara, False) & _
                         "rdigslopepara=" & GetStr(.RDigSlopePara, False) & _
                         "rfillslopepara=" & GetStr(.RFillSlopePara, True) & _
                         " Where pegid=" & PegId.ToString

            End With
            ' For PegId 42 this becomes Update sideslope set ldigslopepara=<value>, ...
            ' rfillslopepara=<value> Where pegid=42.
            strSQL = "Update sideslope set " & strSQL
            gobjDB.Update(strSQL)
        Catch ex As Exception
            '操作失败
            Err.Clear()

        End Try
    End Sub

    ''' <summary>
    ''' 删除侧坡
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DelSideSlope()
        Dim strSQL As String
        Try
            ' Deletes the row and then clears havesideslope. If the Delete throws, the flag update
            ' is skipped.
            strSQL = "Delete From sideslope Where pegid=" & PegId.ToString
            gobjDB.Delete(strSQL)
            strSQL = "Update peg set havesideslope=0 Where pegid=" & PegId.ToString
            gobjDB.Update(strSQL)
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        End Try
    End Sub
#End Region

#Region "集水井"
    ''' <summary>
    ''' 初始化集水井的参数
    ''' </summary>
    Public Sub InitialCatchWater()
        Dim drdCatchWater As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String
        Try
            strSQL = "Select * From catchwater Where pegid=" & PegId.ToString
            ' Runs before CatchWater is replaced, so a failed query keeps the previous object.
            drdCatchWater = gobjDB.SelectDB(strSQL)
            CatchWater = New CCatchWater
            With CatchWater
                ' There is no Else branch. With no row, the twelve fields keep the starting values
                ' of a new CCatchWater instead of NaN.
                If drdCatchWater.Read Then
                    .LBottomWidth = GetNotNullStr(drdCatchWater.Item("lbottomwidth"))
                    .LInnerGrade = GetNotNullStr(drdCatchWater.Item("linnergrade"))
                    .LInnerHeight = GetNotNullStr(drdCatchWater.Item("linnerheight"))
                    .LOuterGrade = GetNotNullStr(drdCatchWater.Item("loutergrade"))
                    .LSlopeTopToCatch = GetNotNullStr(drdCatchWater.Item("lslopetoptocatch"))

                    .RBottomWidth = GetNotNullStr(drdCatchWater.Item("rbottomwidth"))
                    .RInnerGrade = GetNotNullStr(drdCatchWater.Item("rinnergrade"))
                    .RInnerHeight = GetNotNullStr(drdCatchWater.Item("rinnerheight"))
                    .ROuterGrade = GetNotNullStr(drdCatchWater.Item("routergrade"))
                    .RSlopeTopToCatch = GetNotNullStr(drdCatchWater.Item("rslopetoptocatch"))

                    ' Property and column names differ in word order here: LSlopeGradeTopToCatch
                    ' maps to lslopetoptocatchgrade, and SaveCatchWater writes the same column.
                    .LSlopeGradeTopToCatch = GetNotNullStr(drdCatchWater.Item("lslopetoptocatchgrade"))
                    .RSlopeGradeTopToCatch = GetNotNullStr(drdCatchWater.Item("rslopetoptocatchgrade"))
                End If
            End With
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        Finally
            ' Closes the reader whether loading succeeded or its error was swallowed.
            If drdCatchWater IsNot Nothing Then drdCatchWater.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 保存集水井参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveCatchWater()
        Dim strSQL As String
        Dim drCatchWater As OleDb.OleDbDataReader
        ' Errors are swallowed, so a failure after the insert leaves a bare catchwater row with
        ' havecatchwater set and no values written.
        Try
            strSQL = "Select * From catchwater Where pegid=" & PegId.ToString
            drCatchWater = gobjDB.SelectDB(strSQL)
            ' Existence test only. The reader is closed before any write.
            Dim isRowFound As Boolean = drCatchWater.Read
            drCatchWater.Close()
            ' For a new row, inserts only the key and sets havecatchwater to -1. An existing row
            ' leaves the flag unchanged.
            If Not isRowFound Then
                strSQL = "Insert into catchwater (pegid) Values (" & PegId.ToString & ")"
                gobjDB.Insert(strSQL)
                strSQL = "Update peg set havecatchwater=-1 where pegid=" & PegId.ToString
                gobjDB.Update(strSQL)
            End If

            ' Reads twelve fields of CatchWater, which must be filled first.
            With CatchWater
                ' The last column written is rslopetoptocatch, with True, so any new column goes
                ' before it.
                strSQL = "lbottomwidth=" & GetStr(.LBottomWidth, False) & _
                         "linnergrade=" & GetStr(.LInnerGrade, False) & _
                         "linnerheight=" & GetStr(.LInnerHeight, False) & _
                         "loutergrade=" & GetStr(.LOuterGrade, False) & _
                         "lslopetoptocatch=" & GetStr(.LSlopeTopToCatch, False) & _
                         "rbottomwidth=" & GetStr(.RBottomWidth, False) & _
                         "rinnergrade=" & GetStr(.RInnerGrade, False) & _
                         "rinnerheight=" & GetStr(.RInnerHeight, False) & _
                         "routergrade=" & GetStr(.ROuterGrade, False) & _
                         "lslopetoptocatchgrade=" & GetStr(.LSlopeGradeTopToCatch, False) & _
                         "rslopetoptocatchgrade=" & GetStr(.RSlopeGradeTopToCatch, False) & _
                         "rslopetoptocatch=" & GetStr(.RSlopeTopToCatch, True) & _
                         " Where pegid =" & PegId.ToString
            End With
            ' For PegId 42 this becomes Update catchwater set lbottomwidth=<value>, ...
            ' rslopetoptocatch=<value> Where pegid =42.
            strSQL = "Update catchwater set " & strSQL
            gobjDB.Update(strSQL)
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' 删除集水井参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DelCatchWater()
        Dim strSQL As String
        Try
            ' Removes the row, then sets havecatchwater to 0. A failed Delete skips the flag
            ' update without notice.
            strSQL = "Delete From catchwater Where pegid=" & PegId.ToString
            gobjDB.Delete(strSQL)
            strSQL = "Update peg set havecatchwater=0 Where pegid=" & PegId.ToString
            gobjDB.Update(strSQL)
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        End Try
    End Sub
#End Region

#Region "挡声墙"
    ''' <summary>
    '''初始化打开段面剖面图时的挡声墙参数 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InitialKeepOutDustWall()
        Dim drdKeepOutWall As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String
        Try
            strSQL = "Select * From keepoutwall Where pegid=" & PegId.ToString
            ' The query runs before KeepOutDustWall is replaced, so a failed SelectDB leaves the
            ' previous object.
            drdKeepOutWall = gobjDB.SelectDB(strSQL)
            KeepOutDustWall = New CKeepOutDustWall
            With KeepOutDustWall
                ' Only the first row is read. All twenty fields, ten per side, come from it.
                If drdKeepOutWall.Read Then

                    ' These column names must match those that SaveKeepOutDustWall writes.
                    .LPoiseWeightStageWidth = GetNotNullStr(drdKeepOutWall.Item("lpoiseweightstagewidth"))
                    .LWallBackGrade = GetNotNullStr(drdKeepOutWall.Item("lwallbackgrade"))
                    .LWallBottomGrade = GetNotNullStr(drdKeepOutWall.Item("lwallbottomgrade"))
                    .LWallChestGrade = GetNotNullStr(drdKeepOutWall.Item("lwallchestgrade"))
                    .LWallHeightH1 = GetNotNullStr(drdKeepOutWall.Item("lwallheighth1"))
                    .LWallHeightH2 = GetNotNullStr(drdKeepOutWall.Item("lwallheighth2"))
                    .LWallToeHeight = GetNotNullStr(drdKeepOutWall.Item("lwalltoeheight"))
                    .LWallToeWidth = GetNotNullStr(drdKeepOutWall.Item("lwalltoewidth"))
                    .LWallTopHeight = GetNotNullStr(drdKeepOutWall.Item("lwalltopheight"))
                    .LWallTopWidth = GetNotNullStr(drdKeepOutWall.Item("lwalltopwidth"))
                    .RPoiseWeightStageWidth = GetNotNullStr(drdKeepOutWall.Item("rpoiseweightstagewidth"))
                    .RWallBackGrade = GetNotNullStr(drdKeepOutWall.Item("rwallbackgrade"))
                    .RWallBottomGrade = GetNotNullStr(drdKeepOutWall.Item("rwallbottomgrade"))
                    .RWallChestGrade = GetNotNullStr(drdKeepOutWall.Item("rwallchestgrade"))
                    .RWallHeightH1 = GetNotNullStr(drdKeepOutWall.Item("rwallheighth1"))
                    .RWallHeightH2 = GetNotNullStr(drdKeepOutWall.Item("rwallheighth2"))
                    .RWallToeHeight = GetNotNullStr(drdKeepOutWall.Item("rwalltoeheight"))
                    .RWallToeWidth = GetNotNullStr(drdKeepOutWall.Item("rwalltoewidth"))
                    .RWallTopHeight = GetNotNullStr(drdKeepOutWall.Item("rwalltopheight"))
                    .RWallTopWidth = GetNotNullStr(drdKeepOutWall.Item("rwalltopwidth"))
                Else
                    ' With no row, only the two top heights are set to NaN. The other eighteen
                    ' fields keep the starting values of a new CKeepOutDustWall.
                    .LWallTopHeight = Double.NaN
                    .RWallTopHeight = Double.NaN

                End If
            End With
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        Finally
            ' Closes the reader on success and on a swallowed error.
            If drdKeepOutWall IsNot Nothing Then drdKeepOutWall.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 保存挡声墙参数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveKeepOutDustWall()
        Dim strSQL As String
        Dim drKeepOutWall As OleDb.OleDbDataReader
        ' Errors are rethrown, as in SaveDrain. The bare row and flag may already be written when
        ' a later step fails.
        Try
            strSQL = "Select * From keepoutwall Where pegid=" & PegId.ToString
            drKeepOutWall = gobjDB.SelectDB(strSQL)
            ' Existence test only. The reader is closed before the Insert and Update run.
            Dim isRowFound As Boolean = drKeepOutWall.Read
            drKeepOutWall.Close()
            ' The table is keepoutwall, but the peg flag is havewall. For a new row the flag is
            ' set to -1; an existing row leaves it unchanged.
            If Not isRowFound Then
                strSQL = "Insert into keepoutwall (pegid) values (" & PegId.ToString & ")"
                gobjDB.Insert(strSQL)
                strSQL = "Update peg set havewall=-1 where pegid=" & PegId.ToString
                gobjDB.Update(strSQL)
            End If

            ' Reads all twenty fields, so KeepOutDustWall must be filled first. rwalltopwidth is
            ' written last with True, so any new column goes before it.
            With KeepOutDustWall
                strSQL = "lpoiseweightstagewidth=" & GetStr(.LPoiseWeightStageWidth, False) & _
                         "lwallbackgrade=" & GetStr(.LWallBackGrade, False) & _
                         "lwallbottomgrade=" & GetStr(.LWallBottomGrade, False) & _
                         "lwallchestgrade=" & GetStr(.LWallChestGrade, False) & _
                         "lwallheighth1=" & GetStr(.LWallHeightH1, False) & _
                         "lwallheighth2=" & GetStr(.LWallHeightH2, False) & _
                         "lwalltoeheight=" & GetStr(.LWallToeHeight, False) & _
                         "lwalltoewidth=" & GetStr(.LWallToeWidth, False) & _
                         "lwalltopheight=" & GetStr(.LWallTopHeight, False) & _
                         "lwalltopwidth=" & GetStr(.LWallTopWidth, False) & _
                         "rpoiseweightstagewidth=" & GetStr(.RPoiseWeightStageWidth, False) & _
                         "rwallbackgrade=" & GetStr(.RWallBackGrade, False) & _
                         "rwallbottomgrade=" & GetStr(.RWallBottomGrade, False) & _
                         "rwallchestgrade=" & GetStr(.RWallChestGrade, False) & _
                         "rwallheighth1=" & GetStr(.RWallHeightH1, False) & _
                         "rwallheighth2=" & GetStr(.RWallHeightH2, False) & _
                         "rwalltoeheight=" & GetStr(.RWallToeHeight, False) & _
                         "rwalltoewidth=" & GetStr(.RWallToeWidth, False) & _
                         "rwalltopheight=" & GetStr(.RWallTopHeight, False) & _
                         "rwalltopwidth=" & GetStr(.RWallTopWidth, True) & _
                         " Where pegid=" & PegId.ToString

            End With
            ' For PegId 42 this becomes Update keepoutwall set lpoiseweightstagewidth=<value>, ...
            ' rwalltopwidth=<value> Where pegid=42.
            strSQL = "Update keepoutwall set " & strSQL
            gobjDB.Update(strSQL)
        Catch ex As Exception
            ''操作失败
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' 删除挡声墙
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DelKeepOutDustWall()
        Dim strSQL As String
        Try
            ' Deletes from keepoutwall and then sets havewall to 0. If the Delete throws, the flag
            ' stays as it was and the error is swallowed.
            strSQL = "Delete From keepoutwall where pegid=" & PegId.ToString
            gobjDB.Delete(strSQL)
            strSQL = "Update peg set havewall=0 Where pegid=" & PegId.ToString
            gobjDB.Update(strSQL)
        Catch ex As Exception
            ''操作失败
            Err.Clear()
        End Try
    End Sub

#End Region
End Class
End Namespace
