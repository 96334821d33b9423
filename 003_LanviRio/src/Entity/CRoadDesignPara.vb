' Loads, saves and deletes the cross-section design data of one peg, chosen by the inherited
' PegId: which components exist, the surface variant with its surface object, and the structure
' layer slot dimensions. InitialBaseInfor should run first, because it sets ExistSurface and
' SurfaceType from the peg row, and InitialRoadSurface relies on both. SaveStructureLayer writes
' the structure layer and then derives soft shoulder values from RoadSurface.TwoSurface, so a
' surface object must exist by then. The Initial and Del methods swallow exceptions, while both
' Save methods pass them on to the caller.
Option Compare Text
Imports System.Data.OleDb
Imports LanviRio.Common
Imports LanviRio.Main.modMain

Namespace Entity
Public Class CRoadDesignPara
    Inherits CDesignPara
    '***********************************************************************
    ' ClassName：CRoadDesignPara
    ' Description：设计参数类，包含横断面的基本信息，施工层信息和面层信息
    '
    '***********************************************************************
    '施工层信息定义
    Private objRoadSurface_A As CRoadSurface
    ''' <summary>
    ''' Replaced by a new instance on each InitialStructureLayer call; SaveStructureLayer reads it
    ''' through the StructureLayer property.
    ''' </summary>
    Private objStructureLayer_A As CStructureLayer
    '是否存在施工层
    Private isExistStructureLayer_A As Boolean
    '面层类型
    Private intSurfaceType_A As TSurfaceType

    ''' <summary>
    ''' Does nothing, so PegId must be set before any database method is called, since every query
    ''' filters on it.
    ''' </summary>
    Public Sub New()
    End Sub

#Region " 类成员定义 "
    '施工层
    Public Property RoadSurface() As CRoadSurface
        Get
            RoadSurface = objRoadSurface_A
        End Get
        Set(ByVal Value As CRoadSurface)
            objRoadSurface_A = Value
        End Set
    End Property
    '结构层
    Public Property StructureLayer() As CStructureLayer
        Get
            StructureLayer = objStructureLayer_A
        End Get
        Set(ByVal Value As CStructureLayer)
            objStructureLayer_A = Value
        End Set
    End Property
    '是否存在结构层
    Public Property ExistStructureLayer() As Boolean
        Get
            ' Filled from the peg row's havestructure column by InitialBaseInfor;
            ' SaveStructureLayer and DelStructureLayer change that column in the database but not
            ' this property.
            ExistStructureLayer = isExistStructureLayer_A
        End Get
        Set(ByVal Value As Boolean)
            isExistStructureLayer_A = Value
        End Set
    End Property
    '面层类型
    Public Property SurfaceType() As TSurfaceType
        Get
            ' Selects which of the two, three or four surface variants is loaded, saved or
            ' deleted; it falls back to TWO_SURFACE when surfacenum is null or the peg row is
            ' missing.
            SurfaceType = intSurfaceType_A
        End Get
        Set(ByVal Value As TSurfaceType)
            intSurfaceType_A = Value
        End Set
    End Property
#End Region
#Region " 数据库操作方法 "

    '***********************************************************************
    'Function Name：InitialBaseInfor
    'Description：初始化基本信息，如判断断面中是否存在边沟、排水沟等组建
    'Parameters：
    '***********************************************************************
    Public Sub InitialBaseInfor()
        Try
            Dim objSql As String
            Dim objDataReader As OleDbDataReader

            objSql = "Select havedespara,havesidechimb,havedrain,havesideslope,havewall,havecatchwater,havestructure,havesurface,surfacenum From peg Where pegid=" & PegId.ToString
            objDataReader = gobjDB.SelectDB(objSql)
            If objDataReader.Read() Then
                ExistSideChimb = GetNotNullStr(objDataReader.Item("havesidechimb"))
                ExistDrain = GetNotNullStr(objDataReader.Item("havedrain"))
                ExistSideSlope = GetNotNullStr(objDataReader.Item("havesideslope"))
                ExistWall = GetNotNullStr(objDataReader.Item("havewall"))
                ExistCatchWater = GetNotNullStr(objDataReader.Item("havecatchwater"))
                ExistStructureLayer = GetNotNullStr(objDataReader.Item("havestructure"))
                ExistSurface = GetNotNullStr(objDataReader.Item("havesurface"))
                ' Without this check, converting DBNull to the enum would throw and jump to the
                ' Catch, leaving ValidDesPara unassigned.
                If IsDBNull(objDataReader.Item("surfacenum")) Then
                    SurfaceType = TSurfaceType.TWO_SURFACE
                Else
                    SurfaceType = objDataReader.Item("surfacenum")
                End If
                ' A havedespara of -1 marks the design parameters invalid; 0 or any other number
                ' marks them valid.
                If objDataReader.Item("havedespara") = -1 Then
                    ValidDesPara = False
                Else
                    ValidDesPara = True
                End If
            Else
                ' No peg row: every component flag is off, the two-surface default is used and the
                ' design parameters count as invalid.
                ExistSideChimb = False
                ExistDrain = False
                ExistSideSlope = False
                ExistWall = False
                ExistCatchWater = False
                ExistStructureLayer = False
                ExistSurface = False
                SurfaceType = TSurfaceType.TWO_SURFACE
                ValidDesPara = False
            End If
        Catch
            ' Any failure in the query or in a conversion is dropped, so properties assigned
            ' before the failure keep their new values and the rest keep their old ones, and the
            ' caller gets no signal.
            Err.Clear()
        End Try
    End Sub
    '***********************************************************************
    'Function Name：InitialRoadSurface
    'Description：实例化路面横断面
    'Parameters：
    '***********************************************************************
    Public Sub InitialRoadSurface()
        Try
            ' Always builds a fresh surface object holding all three empty variants, so the Save
            ' and Del methods can reach any variant even when none was loaded.
            objRoadSurface_A = New CRoadSurface
            With objRoadSurface_A
                .PegID = PegId
                .TwoSurface = New CRoadTwoSurface
                .ThreeSurface = New CRoadThreeSurface
                .FourSurface = New CRoadFourSurface

                ' Only the variant that matches SurfaceType is loaded, and only when ExistSurface
                ' is set, which is why InitialBaseInfor has to run first.
                If ExistSurface Then
                    Select Case intSurfaceType_A
                        Case TSurfaceType.TWO_SURFACE
                            .InitialTwoSurface()
                        Case TSurfaceType.THREE_SURFACE
                            .InitialThreeSurface()
                        Case TSurfaceType.FOUR_SURFACE
                            .InitialFourSurface()
                    End Select
                End If
            End With
        Catch
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Requires InitialRoadSurface to have created objRoadSurface_A; otherwise the exception is
    ''' passed on to the caller and nothing is saved.
    ''' </summary>
    Public Sub SaveRoadSurface()
        Try
            Dim strSQL As String
            With objRoadSurface_A
                .PegID = PegId
                ' surfacenum is stored as the integer value of the enum, which InitialBaseInfor
                ' reads back into SurfaceType.
                strSQL = "Update peg set surfacenum =" & CInt(intSurfaceType_A) & " Where pegid=" & .PegID
                gobjDB.Update(strSQL)
                ' Only the variant that matches the current SurfaceType is written; the stored
                ' data of the other variants is not touched.
                Select Case intSurfaceType_A
                    Case TSurfaceType.TWO_SURFACE
                        .SaveTwoSurface()
                    Case TSurfaceType.THREE_SURFACE
                        .SaveThreeSurface()
                    Case TSurfaceType.FOUR_SURFACE
                        .SaveFourSurface()
                End Select
            End With
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Deletes only the variant that matches the current SurfaceType and leaves peg.surfacenum
    ''' unchanged; errors are swallowed, including the one raised when RoadSurface is Nothing.
    ''' </summary>
    Public Sub DelRoadSurface()
        Try
            With objRoadSurface_A
                .PegID = PegId
                Select Case intSurfaceType_A
                    Case TSurfaceType.TWO_SURFACE
                        .DelTwoSurface()
                    Case TSurfaceType.THREE_SURFACE
                        .DelThreeSurface()
                    Case TSurfaceType.FOUR_SURFACE
                        .DelFourSurface()
                End Select
            End With
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Loads the peg's structurelayer row; when there is none, every dimension is set to NaN and
    ''' the slot-to-base-edge distances are derived from the two-surface shoulder data instead.
    ''' </summary>
    Public Sub InitialStructureLayer()
        Try
            '***********************************************************************
            'Function Name：InitialStructureLayer
            'Description：初始化双面层道面结构设计
            'Parameters：
            '***********************************************************************
            Dim strSQL As String
            Dim objDataReader As OleDbDataReader
            Dim enumInputType As TInputType
            Dim enumHalfSurface As THalfNum
            Dim dblLongWidth, dblShortWidth As Double
            Dim dblLongWidth2, dblShortWidth2 As Double

            strSQL = "Select * From structurelayer where pegid=" & PegId.ToString
            objDataReader = gobjDB.SelectDB(strSQL)
            ' The object is created before the row is read, so a failure while filling it leaves a
            ' partly filled object in place.
            StructureLayer = New CStructureLayer
            With StructureLayer
                If objDataReader.Read() Then
                    .LFirstSlotHeight = GetNotNullStr(objDataReader.Item("lfirstslotheight"))
                    .LFirstSlotWidth = GetNotNullStr(objDataReader.Item("lfirstslotwidth"))
                    .LSecondSlotHeight = GetNotNullStr(objDataReader.Item("lsecondslotheight"))
                    .LSlotToLBaseEdge = GetNotNullStr(objDataReader.Item("lslottolbaseedge"))
                    .RFirstSlotHeight = GetNotNullStr(objDataReader.Item("rfirstslotheight"))
                    .RFirstSlotWidth = GetNotNullStr(objDataReader.Item("rfirstslotwidth"))
                    .RSecondSlotHeight = GetNotNullStr(objDataReader.Item("rsecondslotheight"))
                    .RSlotToRBaseEdge = GetNotNullStr(objDataReader.Item("rslottorbaseedge"))
                    .LThirdSlotHeight = GetNotNullStr(objDataReader.Item("lthirdslotheight"))
                    .RThirdSlotHeight = GetNotNullStr(objDataReader.Item("rthirdslotheight"))
                    .LSecondSlotWidth = GetNotNullStr(objDataReader.Item("lsecondslotwidth"))
                    .RSecondSlotWidth = GetNotNullStr(objDataReader.Item("rsecondslotwidth"))
                    ' This column goes through CType rather than GetNotNullStr, so a null value
                    ' here throws and ends the load silently.
                    .IfCalDustShoulder = CType(objDataReader.Item("ifcaldustshoulder"), Boolean)
                Else
                    ' NaN marks a dimension that has no stored value yet.
                    .LFirstSlotHeight = Double.NaN
                    .LFirstSlotWidth = Double.NaN
                    .LSecondSlotHeight = Double.NaN
                    .LSlotToLBaseEdge = Double.NaN
                    .RFirstSlotHeight = Double.NaN
                    .RFirstSlotWidth = Double.NaN
                    .RSecondSlotHeight = Double.NaN
                    .RSlotToRBaseEdge = Double.NaN
                    .LThirdSlotHeight = Double.NaN
                    .RThirdSlotHeight = Double.NaN
                    .LSecondSlotWidth = Double.NaN
                    .RSecondSlotWidth = Double.NaN
                    .IfCalDustShoulder = True

                    ' The fallback only supplies the two slot-to-base-edge distances; every other
                    ' dimension stays NaN.
                    strSQL = "Select * from twosurface where pegid=" & PegId
                    objDataReader = gobjDB.SelectDB(strSQL)
                    If objDataReader.Read() Then
                        enumInputType = GetNotNullStr(objDataReader.Item("inputtype"))
                        '变坡断面计算方式分2.点坐标和宽度坡度。前者直接记录，后者要在下面进行计算
                        If enumInputType = TInputType.WIDTHANDGRADE Then '第二种输入方式
                            .LSlotToLBaseEdge = GetNotNullStr(objDataReader.Item("lsoftshwidth"))
                            .RSlotToRBaseEdge = GetNotNullStr(objDataReader.Item("rsoftshwidth"))
                        ElseIf enumInputType = TInputType.XANDY Then   '第一种输入方式
                            dblLongWidth = GetNotNullStr(objDataReader.Item("lrigshx"))
                            dblShortWidth = GetNotNullStr(objDataReader.Item("lsoftshx"))
                            dblLongWidth2 = GetNotNullStr(objDataReader.Item("rrigshx"))
                            dblShortWidth2 = GetNotNullStr(objDataReader.Item("rsoftshx"))
                            ' The edge distance is the gap between the rigid and soft shoulder x
                            ' values, e.g. lrigshx 5.0 and lsoftshx 4.2 give 0.8.
                            .LSlotToLBaseEdge = dblLongWidth - dblShortWidth
                            .RSlotToRBaseEdge = dblLongWidth2 - dblShortWidth2
                        End If
                        ' For a half surface, the built side is copied to the other side, e.g.
                        ' LEFT_SURFACE with a left distance of 0.8 sets the right one to 0.8 too;
                        ' if inputtype matched neither case, both stay NaN.
                        enumHalfSurface = GetNotNullStr(objDataReader.Item("ishalfsurface"))
                        If enumHalfSurface = THalfNum.LEFT_SURFACE Then
                            .RSlotToRBaseEdge = .LSlotToLBaseEdge
                        ElseIf enumHalfSurface = THalfNum.RIGHT_SURFACE Then
                            .LSlotToLBaseEdge = .RSlotToRBaseEdge
                        End If

                    End If
                End If
            End With

        Catch
        End Try
    End Sub
    Public Sub SaveStructureLayer()
        Try
            Dim objDataReader As OleDbDataReader
            Dim strSQL As String
            Dim dblRigShx As Double, dblRigShx2 As Double

            strSQL = "Select * From structurelayer Where pegid=" & PegId.ToString
            objDataReader = gobjDB.SelectDB(strSQL)
            ' When no row exists, a row holding only pegid is inserted and havestructure is set to
            ' -1 so that InitialBaseInfor reports the layer; the ExistStructureLayer property
            ' itself is not updated.
            If objDataReader.Read = False Then
                strSQL = "Insert into structurelayer (pegid) values (" & PegId.ToString & ")"
                gobjDB.Insert(strSQL)
                strSQL = "Update peg set havestructure=-1 where pegid=" & PegId.ToString
                gobjDB.Update(strSQL)
            End If
            With StructureLayer
                ' The SET clause is built from all twelve slot dimensions plus the dust-shoulder
                ' flag, and the Update at the end applies it to the row found or inserted above.
                strSQL = "lfirstslotheight=" & modCommon.GetStr(.LFirstSlotHeight, False) & _
                         "lfirstslotwidth=" & modCommon.GetStr(.LFirstSlotWidth, False) & _
                         "lsecondslotheight=" & modCommon.GetStr(.LSecondSlotHeight, False) & _
                         "lslottolbaseedge=" & modCommon.GetStr(.LSlotToLBaseEdge, False) & _
                         "rfirstslotheight=" & modCommon.GetStr(.RFirstSlotHeight, False) & _
                         "rfirstslotwidth=" & modCommon.GetStr(.RFirstSlotWidth, False) & _
                         "rsecondslotheight=" & modCommon.GetStr(.RSecondSlotHeight, False) & _
                         "rslottorbaseedge=" & modCommon.GetStr(.RSlotToRBaseEdge, False) & _
                         "lthirdslotheight=" & modCommon.GetStr(.LThirdSlotHeight, False) & _
                         "rthirdslotheight=" & modCommon.GetStr(.RThirdSlotHeight, False) & _
                         "lsecondslotwidth=" & modCommon.GetStr(.LSecondSlotWidth, False) & _
                         "rsecondslotwidth=" & modCommon.GetStr(.RSecondSlotWidth, False) & _
                         "ifcaldustshoulder=" & .IfCalDustShoulder & _
                         " Where pegid=" & PegId
                strSQL = "Update structurelayer set " & strSQL
                gobjDB.Update(strSQL)
            End With
            ' The structure layer is already written at this point; if RoadSurface is Nothing the
            ' exception is passed on to the caller and twosurface is left unchanged.
            With RoadSurface.TwoSurface
                ' The left soft shoulder x is the left rigid shoulder x minus the left
                ' slot-to-base-edge distance, e.g. 5.0 - 0.8 = 4.2, which reverses the subtraction
                ' that InitialStructureLayer uses; the right one is the right rigid x plus the
                ' right distance.
                dblRigShx = .LRigShX - StructureLayer.LSlotToLBaseEdge
                dblRigShx2 = .RRigShX + StructureLayer.RSlotToRBaseEdge
                strSQL = "lsoftshwidth=" & modCommon.GetStr(StructureLayer.LSlotToLBaseEdge, False) & _
                        "lsoftshx=" & modCommon.GetStr(dblRigShx, False) & _
                        "rsoftshwidth=" & modCommon.GetStr(StructureLayer.RSlotToRBaseEdge, False) & _
                        "rsoftshx=" & modCommon.GetStr(dblRigShx2, True) & _
                        " where pegid=" & PegId.ToString
                strSQL = "Update twosurface set " & strSQL
                gobjDB.Update(strSQL)
            End With
        Catch
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Removes the structurelayer row and clears havestructure to 0; the twosurface shoulder values
    ''' written by SaveStructureLayer are left as they are, and errors are swallowed.
    ''' </summary>
    Public Sub DelStructureLayer()
        Try
            Dim strSQL As String
            strSQL = "Delete From structurelayer Where pegid=" & PegId.ToString
            gobjDB.Delete(strSQL)
            strSQL = "Update peg set havestructure=0 Where pegid=" & PegId.ToString
            gobjDB.Update(strSQL)
        Catch
        End Try
    End Sub

#End Region

End Class
End Namespace
