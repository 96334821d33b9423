' Loads, saves and deletes the road-surface data of one peg, keyed by PegID, through the shared
' gobjDB connection. A two-surface layout lives in the twosurface table, while three- and
' four-surface layouts share one mutisurface row; on save they differ by the surfacenum value and
' by whether midheight and midwidth get values. PegID must be set before any Initial, Save or Del
' call, because every query is built from it. The Initial methods replace the matching surface
' object with a new one filled from the database. The Save methods delete the peg's row from the
' other table, write the object back and set peg.havesurface to -1, and the Del methods remove the
' row and set havesurface to 0. Load and delete errors are swallowed, while save errors are
' rethrown.
Option Compare Text
Option Explicit On
Imports LanviRio.Common
Imports LanviRio.Main.modMain
Namespace Entity
''' <summary>
''' One instance covers a single peg and holds up to three independent surface objects, one per
''' layout. Only the one whose Initial method ran, or which was assigned through its property, is
''' filled.
''' </summary>
Public Class CRoadSurface
    ''' <summary>
    ''' Key used in every WHERE clause and INSERT here. It stays 0 until assigned, so calls made
    ''' before that run against pegid=0.
    ''' </summary>
    Private lngPegID_A As Long
    ''' <summary>
    ''' Filled by InitialTwoSurface or the TwoSurface setter and read by SaveTwoSurface. The three-
    ''' and four-surface fields below follow the same pattern with their own Initial and Save
    ''' methods.
    ''' </summary>
    Private objTwoSurface_A As CRoadTwoSurface
    Private objThreeSurface_A As CRoadThreeSurface
    Private objFourSurface_A As CRoadFourSurface

    Public Sub New()
    End Sub

    Public Property PegID() As Long
        Get
            Return lngPegID_A
        End Get
        Set(ByVal value As Long)
            lngPegID_A = value
        End Set
    End Property

    Public Property TwoSurface() As CRoadTwoSurface
        Get
            Return objTwoSurface_A
        End Get
        Set(ByVal value As CRoadTwoSurface)
            objTwoSurface_A = value
        End Set
    End Property

    Public Property ThreeSurface() As CRoadThreeSurface
        Get
            Return objThreeSurface_A
        End Get
        Set(ByVal value As CRoadThreeSurface)
            objThreeSurface_A = value
        End Set
    End Property
    Public Property FourSurface() As CRoadFourSurface
        Get
            Return objFourSurface_A
        End Get
        Set(ByVal value As CRoadFourSurface)
            objFourSurface_A = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a fresh CRoadTwoSurface from the peg's twosurface row. If no such row exists, it
    ''' falls back to default values seeded from structurelayer, so callers get an object either way
    ''' unless an error occurs.
    ''' </summary>
    Public Sub InitialTwoSurface()
        Try
            Dim strSql As String
            ' PegID is concatenated as a number, so for PegID 12 the query ends in "where
            ' pegid=12".
            strSql = "Select * from twosurface where pegid=" & PegID
            Dim objReader As OleDb.OleDbDataReader
            objReader = gobjDB.SelectDB(strSql)
            ' The object is replaced only after SelectDB succeeds. If the query throws, the field
            ' keeps whatever it held before.
            objTwoSurface_A = New CRoadTwoSurface
            With objTwoSurface_A
                ' At most one row is read; any further rows for the same pegid are ignored.
                If objReader.Read Then
                    .InputType = GetNotNullStr(objReader("inputtype"))
                    .ContractType = GetNotNullStr(objReader("contracttype"))
                    ' This is the only column read without GetNotNullStr. A NULL value here leaves
                    ' HalfSurface at its default.
                    If Not IsDBNull(objReader("ishalfsurface")) Then .HalfSurface = objReader("ishalfsurface")
                    .LRigShGrade = GetNotNullStr(objReader("lrigshgrade"))
                    .LRigShWidth = GetNotNullStr(objReader("lrigshwidth"))
                    .LRigShX = GetNotNullStr(objReader("lrigshx"))
                    .LRigShY = GetNotNullStr(objReader("lrigshy"))
                    .LSoftShGrade = GetNotNullStr(objReader("lsoftshgrade"))
                    .LSoftShWidth = GetNotNullStr(objReader("lsoftshwidth"))
                    .LSoftShX = GetNotNullStr(objReader("lsoftshx"))
                    .LSoftShY = GetNotNullStr(objReader("lsoftshy"))
                    .LSurfaceGrade = GetNotNullStr(objReader("lsurfacegrade"))
                    .LSurfaceWidth = GetNotNullStr(objReader("lsurfacewidth"))
                    .LSurfaceX = GetNotNullStr(objReader("lsurfacex"))
                    .LSurfaceY = GetNotNullStr(objReader("lsurfacey"))
                    .MidHeight = GetNotNullStr(objReader("midheight"))
                    .MidWidth = GetNotNullStr(objReader("midwidth"))
                    .RRigShGrade = GetNotNullStr(objReader("rrigshgrade"))
                    .RRigShWidth = GetNotNullStr(objReader("rrigshwidth"))
                    .RRigShX = GetNotNullStr(objReader("rrigshx"))
                    .RRigShY = GetNotNullStr(objReader("rrigshy"))
                    .RSoftShGrade = GetNotNullStr(objReader("rsoftshgrade"))
                    .RSoftShWidth = GetNotNullStr(objReader("rsoftshwidth"))
                    .RSoftShX = GetNotNullStr(objReader("rsoftshx"))
                    .RSoftShY = GetNotNullStr(objReader("rsoftshy"))
                    .RSurfaceGrade = GetNotNullStr(objReader("rsurfacegrade"))
                    .RSurfaceWidth = GetNotNullStr(objReader("rsurfacewidth"))
                    .RSurfaceX = GetNotNullStr(objReader("rsurfacex"))
                    .RSurfaceY = GetNotNullStr(objReader("rsurfacey"))
                Else
                    ' ContractType -1 marks a peg with no saved twosurface record, so callers can
                    ' tell a loaded object from a seeded default.
                    .ContractType = -1
                    ' Without a twosurface row, the two soft-shoulder widths are taken from the
                    ' structure layer. SaveTwoSurface later writes these same two values back to
                    ' structurelayer, which keeps both tables in step.
                    strSql = "Select * From structurelayer where pegid=" & PegID.ToString
                    ' The first reader is closed before the variable is reused, so the closing
                    ' call after End With only closes the second one.
                    objReader.Close()
                    objReader = gobjDB.SelectDB(strSql)
                    If objReader.Read Then
                        ' When neither table has a row, the object keeps its default InputType and
                        ' HalfSurface and only ContractType is set.
                        .InputType = TInputType.WIDTHANDGRADE
                        .HalfSurface = THalfNum.FULL_SURFACE
                        ' Left width comes from the left slot-to-base-edge column and right width
                        ' from the right one, which mirrors the mapping used in SaveTwoSurface.
                        .LSoftShWidth = GetNotNullStr(objReader("lslottolbaseedge"))
                        .RSoftShWidth = GetNotNullStr(objReader("rslottorbaseedge"))
                    End If
                End If
            End With
            ' Closes whichever reader is current: the twosurface reader when a row was found,
            ' otherwise the structurelayer reader.
            objReader.Close()

        Catch
            ' Any failure is discarded, so the caller cannot tell an error from an empty result.
            ' It has to inspect the object, which may be partly filled or not replaced at all.
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the mutisurface row into a new CRoadThreeSurface, using the same columns as
    ''' InitialFourSurface except midheight and midwidth. surfacenum is not read, so the row loads
    ''' the same way whichever layout saved it.
    ''' </summary>
    Public Sub InitialThreeSurface()
        Try
            Dim strSql As String = "Select * from mutisurface Where pegid=" & PegID.ToString
            Dim objReader As OleDb.OleDbDataReader
            objReader = gobjDB.SelectDB(strSql)
            ' A new object is created on every call, which discards any unsaved edits in the
            ' previous ThreeSurface.
            objThreeSurface_A = New CRoadThreeSurface
            With objThreeSurface_A
                If objReader.Read Then
                    .InputType = GetNotNullStr(objReader("inputtype"))
                    .LBikeSurGrade = GetNotNullStr(objReader("lbikesurgrade"))
                    .LBikeSurWidth = GetNotNullStr(objReader("lbikesurwidth"))
                    .LBikeSurX = GetNotNullStr(objReader("lbikesurx"))
                    .LBikeSurY = GetNotNullStr(objReader("lbikesury"))
                    .LCompartHeight = GetNotNullStr(objReader("lcompartheight"))
                    .LCompartWidth = GetNotNullStr(objReader("lcompartwidth"))
                    .LEngineSurGrade = GetNotNullStr(objReader("lenginesurgrade"))
                    .LEngineSurWidth = GetNotNullStr(objReader("lenginesurwidth"))
                    .LEngineSurX = GetNotNullStr(objReader("lenginesurx"))
                    .LEngineSurY = GetNotNullStr(objReader("lenginesury"))
                    .RBikeSurGrade = GetNotNullStr(objReader("rbikesurgrade"))
                    .RBikeSurWidth = GetNotNullStr(objReader("rbikesurwidth"))
                    .RBikeSurX = GetNotNullStr(objReader("rbikesurx"))
                    .RBikeSurY = GetNotNullStr(objReader("rbikesury"))
                    .RCompartHeight = GetNotNullStr(objReader("rcompartheight"))
                    .RCompartWidth = GetNotNullStr(objReader("rcompartwidth"))
                    .REngineSurGrade = GetNotNullStr(objReader("renginesurgrade"))
                    .REngineSurWidth = GetNotNullStr(objReader("renginesurwidth"))
                    .REngineSurX = GetNotNullStr(objReader("renginesurx"))
                    .REngineSurY = GetNotNullStr(objReader("renginesury"))
                Else
                    ' InputType -1 marks a peg with no mutisurface row, and every other property
                    ' keeps its default.
                    .InputType = -1
                End If
            End With
            objReader.Close()
        Catch
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Same query and mapping as InitialThreeSurface, plus the two middle-strip columns, stored
    ''' into the separate four-surface object.
    ''' </summary>
    Public Sub InitialFourSurface()
        Try
            Dim strSql As String = "Select * from mutisurface Where pegid=" & PegID.ToString
            Dim objReader As OleDb.OleDbDataReader
            objReader = gobjDB.SelectDB(strSql)
            objFourSurface_A = New CRoadFourSurface
            With objFourSurface_A
                If objReader.Read Then
                    .InputType = GetNotNullStr(objReader("inputtype"))
                    .LBikeSurGrade = GetNotNullStr(objReader("lbikesurgrade"))
                    .LBikeSurWidth = GetNotNullStr(objReader("lbikesurwidth"))
                    .LBikeSurX = GetNotNullStr(objReader("lbikesurx"))
                    .LBikeSurY = GetNotNullStr(objReader("lbikesury"))
                    .LCompartHeight = GetNotNullStr(objReader("lcompartheight"))
                    .LCompartWidth = GetNotNullStr(objReader("lcompartwidth"))
                    .LEngineSurGrade = GetNotNullStr(objReader("lenginesurgrade"))
                    .LEngineSurWidth = GetNotNullStr(objReader("lenginesurwidth"))
                    .LEngineSurX = GetNotNullStr(objReader("lenginesurx"))
                    .LEngineSurY = GetNotNullStr(objReader("lenginesury"))
                    .RBikeSurGrade = GetNotNullStr(objReader("rbikesurgrade"))
                    .RBikeSurWidth = GetNotNullStr(objReader("rbikesurwidth"))
                    .RBikeSurX = GetNotNullStr(objReader("rbikesurx"))
                    .RBikeSurY = GetNotNullStr(objReader("rbikesury"))
                    .RCompartHeight = GetNotNullStr(objReader("rcompartheight"))
                    .RCompartWidth = GetNotNullStr(objReader("rcompartwidth"))
                    .REngineSurGrade = GetNotNullStr(objReader("renginesurgrade"))
                    .REngineSurWidth = GetNotNullStr(objReader("renginesurwidth"))
                    .REngineSurX = GetNotNullStr(objReader("renginesurx"))
                    .REngineSurY = GetNotNullStr(objReader("renginesury"))
                    ' Only this layout reads the middle-strip columns. SaveThreeSurface writes
                    ' them as NULL, so after a three-surface save these come back through
                    ' GetNotNullStr.
                    .MidHeight = GetNotNullStr(objReader("midheight"))
                    .MidWidth = GetNotNullStr(objReader("midwidth"))
                Else
                    ' Same -1 marker as the three-surface loader uses when the row is missing.
                    .InputType = -1
                End If
            End With
            objReader.Close()
        Catch
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Writes objTwoSurface_A to twosurface for the current peg and makes it the peg's only surface
    ''' layout. First the mutisurface row is deleted, then a twosurface row is created if missing,
    ''' then every column is updated, and finally the two soft-shoulder widths are copied to
    ''' structurelayer.
    ''' </summary>
    Public Sub SaveTwoSurface()
        Try
            ' Update datebase
            Dim strSql As String
            If objTwoSurface_A Is Nothing Then Exit Sub
            ' Removing any mutisurface row first means a peg never keeps both a two-surface and a
            ' multi-surface record after this save.
            strSql = "Delete From mutisurface Where pegid=" & PegID
            gobjDB.Delete(strSql)

            ' The reader is only used to test for an existing row and is closed right away, before
            ' the INSERT or UPDATE statements run.
            strSql = "Select * From twosurface Where pegid=" & PegID.ToString
            Dim objReader As OleDb.OleDbDataReader
            objReader = gobjDB.SelectDB(strSql)
            Dim blnHasRow As Boolean = objReader.Read()
            objReader.Close()
            ' An empty row holding just the pegid is inserted so that the UPDATE below always has
            ' a target. All other columns are filled by that UPDATE.
            If blnHasRow = False Then
                strSql = "Insert into twosurface (pegid) values (" & PegID.ToString & ")"
                gobjDB.Insert(strSql)
                strSql = "Update peg set havesurface=-1 where pegid=" & PegID.ToString
                gobjDB.Update(strSql)
            End If
            ' objTwoSurface_A must already be set, through InitialTwoSurface or the TwoSurface
            ' property. If it is Nothing, the save returns before the mutisurface row is
            ' deleted.
            With objTwoSurface_A
                ' Builds the SET list and WHERE clause together; "Update twosurface set " is added
                ' in front afterwards. Only the final column's GetStr call is passed True.
                strSql = "inputtype=" & GetStr(.InputType) & _
                  "contracttype=" & GetStr(.ContractType) & _
                  "ishalfsurface=" & GetStr(.HalfSurface) & _
                  "lrigshgrade=" & GetStr(.LRigShGrade) & _
                  "lrigshwidth=" & GetStr(.LRigShWidth) & _
                  "lrigshx=" & GetStr(.LRigShX) & _
                  "lrigshy=" & GetStr(.LRigShY) & _
                  "lsoftshgrade=" & GetStr(.LSoftShGrade) & _
                  "lsoftshwidth=" & GetStr(.LSoftShWidth) & _
                  "lsoftshx=" & GetStr(.LSoftShX) & _
                  "lsoftshy=" & GetStr(.LSoftShY) & _
                  "lsurfacegrade=" & GetStr(.LSurfaceGrade) & _
                  "lsurfacewidth=" & GetStr(.LSurfaceWidth) & _
                  "lsurfacex=" & GetStr(.LSurfaceX) & _
                  "lsurfacey=" & GetStr(.LSurfaceY) & _
                  "midheight=" & GetStr(.MidHeight) & _
                  "midwidth=" & GetStr(.MidWidth) & _
                  "rrigshgrade=" & GetStr(.RRigShGrade) & _
                  "rrigshwidth=" & GetStr(.RRigShWidth) & _
                  "rrigshx=" & GetStr(.RRigShX) & _
                  "rrigshy=" & GetStr(.RRigShY) & _
                  "rsoftshgrade=" & GetStr(.RSoftShGrade) & _
                  "rsoftshwidth=" & GetStr(.RSoftShWidth) & _
                  "rsoftshx=" & GetStr(.RSoftShX) & _
                  "rsoftshy=" & GetStr(.RSoftShY) & _
                  "rsurfacegrade=" & GetStr(.RSurfaceGrade) & _
                  "rsurfacewidth=" & GetStr(.RSurfaceWidth) & _
                  "rsurfacex=" & GetStr(.RSurfaceX) & _
                  "rsurfacey=" & GetStr(.RSurfaceY, True) & _
                  " where pegid=" & PegID.ToString
            End With
            ' Every column is overwritten, including ones the object left at defaults, so a partly
            ' filled object blanks the stored values.
            strSql = "Update twosurface set " & strSql
            gobjDB.Update(strSql)
            ' This runs after every save, not only after an insert, so havesurface is -1 whenever
            ' the UPDATE succeeds.
            strSql = "Update peg set havesurface=-1 where pegid=" & PegID.ToString
            gobjDB.Update(strSql)
            ' Sends the left and right soft-shoulder widths back to the structurelayer columns
            ' that InitialTwoSurface seeds them from. If the peg has no structurelayer row, the
            ' UPDATE matches nothing.
            strSql = "lslottolbaseedge=" & GetStr(objTwoSurface_A.LSoftShWidth) & _
                     "rslottorbaseedge=" & GetStr(objTwoSurface_A.RSoftShWidth, True) & _
                     " Where pegid=" & PegID
            strSql = "Update structurelayer set " & strSql
            gobjDB.Update(strSql)
        Catch
            ' Errors are passed on to the caller. Statements that already ran are not undone.
            Throw
        End Try
    End Sub

    Public Sub SaveThreeSurface()
        Try
            ' Update datebase 
            Dim strSql As String = "Delete From twosurface Where pegid=" & PegID
            ' Deleting the twosurface row makes the three-surface layout the only one stored for
            ' this peg.
            gobjDB.Delete(strSql)
            strSql = "Select * From mutisurface Where pegid=" & PegID.ToString
            Dim objReader As OleDb.OleDbDataReader
            objReader = gobjDB.SelectDB(strSql)
            Dim blnHasRow As Boolean = objReader.Read()
            objReader.Close()
            ' The empty Then branch means an existing row is updated in place; the INSERT only
            ' runs when none exists.
            If blnHasRow Then
            Else
                strSql = "Insert into mutisurface (pegid) values (" & PegID.ToString & ")"
                gobjDB.Insert(strSql)
                strSql = "Update peg set havesurface=-1 where pegid=" & PegID.ToString
                gobjDB.Update(strSql)
            End If
            With objThreeSurface_A
                ' surfacenum 3 and the NULL middle-strip columns are what set this save apart from
                ' SaveFourSurface, which uses the same mutisurface row. A peg saved here and later
                ' saved as four-surface simply has that row overwritten.
                strSql = "surfacenum=" & GetStr(3) & _
                  "inputtype=" & GetStr(.InputType) & _
                  "rbikesurwidth=" & GetStr(.RBikeSurWidth) & _
                  "rbikesurgrade=" & GetStr(.RBikeSurGrade) & _
                  "rbikesurx=" & GetStr(.RBikeSurX) & _
                  "rbikesury=" & GetStr(.RBikeSurY) & _
                  "rcompartwidth=" & GetStr(.RCompartWidth) & _
                  "rcompartheight=" & GetStr(.RCompartHeight) & _
                  "renginesurwidth=" & GetStr(.REngineSurWidth) & _
                  "renginesurgrade=" & GetStr(.REngineSurGrade) & _
                  "renginesurx=" & GetStr(.REngineSurX) & _
                  "renginesury=" & GetStr(.REngineSurY) & _
                  "lbikesurwidth=" & GetStr(.LBikeSurWidth) & _
                  "lbikesurgrade=" & GetStr(.LBikeSurGrade) & _
                  "lbikesurx=" & GetStr(.LBikeSurX) & _
                  "lbikesury=" & GetStr(.LBikeSurY) & _
                  "lcompartheight=" & GetStr(.LCompartHeight) & _
                  "lcompartwidth=" & GetStr(.LCompartWidth) & _
                  "lenginesurwidth=" & GetStr(.LEngineSurWidth) & _
                  "lenginesurgrade=" & GetStr(.LEngineSurGrade) & _
                  "lenginesurx=" & GetStr(.LEngineSurX) & _
                  "lenginesury=" & GetStr(.LEngineSurY) & _
                  "midheight=NULL,midwidth=NULL" & _
                  " Where pegid=" & PegID.ToString
            End With
            ' For PegID 12 with no prior row, the effect is: delete any twosurface row, insert
            ' mutisurface (pegid 12), set havesurface -1, update all columns, then set havesurface
            ' -1 again.
            strSql = "Update mutisurface set " & strSql
            gobjDB.Update(strSql)
            strSql = "Update peg set havesurface=-1 where pegid=" & PegID.ToString
            gobjDB.Update(strSql)
        Catch ex As Exception
            ' Errors are passed on to the caller. Statements that already ran are not undone.
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Mirror of SaveThreeSurface for objFourSurface_A. It writes surfacenum 4 and real
    ''' middle-strip values into the same mutisurface row.
    ''' </summary>
    Public Sub SaveFourSurface()
        Try
            ' Update datebase 
            Dim strSql As String
            ' As in SaveThreeSurface, any two-surface record is removed before the multi-surface
            ' row is written.
            strSql = "Delete From twosurface Where pegid=" & PegID
            gobjDB.Delete(strSql)

            strSql = "Select * From mutisurface Where pegid=" & PegID.ToString
            Dim objReader As OleDb.OleDbDataReader
            objReader = gobjDB.SelectDB(strSql)
            Dim blnHasRow As Boolean = objReader.Read()
            objReader.Close()
            If blnHasRow Then
            Else
                strSql = "Insert into mutisurface (pegid) values (" & PegID.ToString & ")"
                gobjDB.Insert(strSql)
                strSql = "Update peg set havesurface=-1 where pegid=" & PegID.ToString
                gobjDB.Update(strSql)
            End If
            With objFourSurface_A
                ' Column order matches SaveThreeSurface except for the last two entries. Here
                ' midwidth is the final column, so its GetStr call is the one passed True.
                strSql = "surfacenum=" & GetStr(4) & _
                  "inputtype=" & GetStr(.InputType) & _
                  "rbikesurwidth=" & GetStr(.RBikeSurWidth) & _
                  "rbikesurgrade=" & GetStr(.RBikeSurGrade) & _
                  "rbikesurx=" & GetStr(.RBikeSurX) & _
                  "rbikesury=" & GetStr(.RBikeSurY) & _
                  "rcompartwidth=" & GetStr(.RCompartWidth) & _
                  "rcompartheight=" & GetStr(.RCompartHeight) & _
                  "renginesurwidth=" & GetStr(.REngineSurWidth) & _
                  "renginesurgrade=" & GetStr(.REngineSurGrade) & _
                  "renginesurx=" & GetStr(.REngineSurX) & _
                  "renginesury=" & GetStr(.REngineSurY) & _
                  "lbikesurwidth=" & GetStr(.LBikeSurWidth) & _
                  "lbikesurgrade=" & GetStr(.LBikeSurGrade) & _
                  "lbikesurx=" & GetStr(.LBikeSurX) & _
                  "lbikesury=" & GetStr(.LBikeSurY) & _
                  "lcompartheight=" & GetStr(.LCompartHeight) & _
                  "lcompartwidth=" & GetStr(.LCompartWidth) & _
                  "lenginesurwidth=" & GetStr(.LEngineSurWidth) & _
                  "lenginesurgrade=" & GetStr(.LEngineSurGrade) & _
                  "lenginesurx=" & GetStr(.LEngineSurX) & _
                  "lenginesury=" & GetStr(.LEngineSurY) & _
                  "midheight=" & GetStr(.MidHeight) & _
                  "midwidth=" & GetStr(.MidWidth, True) & _
                  " Where pegid=" & PegID.ToString
            End With
            ' The row is updated in place, so switching a peg from three to four surfaces (or
            ' back) overwrites the same record.
            strSql = "Update mutisurface set " & strSql
            gobjDB.Update(strSql)
            strSql = "Update peg set havesurface=-1 where pegid=" & PegID.ToString
            gobjDB.Update(strSql)
        Catch ex As Exception
            ' Errors are passed on to the caller. Statements that already ran are not undone.
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Removes the peg's twosurface row and clears its havesurface flag. Errors are swallowed, so a
    ''' failed delete goes unreported to the caller.
    ''' </summary>
    Public Sub DelTwoSurface()
        Try
            Dim strSql As String = "Delete From twosurface where pegid=" & PegID.ToString
            gobjDB.Delete(strSql)
            ' havesurface is reset to 0 even if no row was deleted, and the mutisurface row is not
            ' checked first.
            strSql = "Update peg set havesurface=0 where pegid=" & PegID.ToString
            gobjDB.Update(strSql)
        Catch
            Err.Clear()
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the shared mutisurface row, which removes the saved data for both the three- and
    ''' four-surface layouts at once.
    ''' </summary>
    Public Sub DelThreeSurface()
        Try
            Dim strSql As String = "Delete From mutisurface Where pegid=" & PegID.ToString
            gobjDB.Delete(strSql)
            strSql = "Update peg set havesurface=0 Where pegid=" & PegID.ToString
            gobjDB.Update(strSql)
        Catch
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Delegates entirely to DelThreeSurface, because both layouts are stored in the same
    ''' mutisurface row.
    ''' </summary>
    Public Sub DelFourSurface()
        Try
            ' DelThreeSurface already clears its own errors, so this outer handler has nothing
            ' left to catch from it.
            DelThreeSurface()
        Catch
            Err.Clear()
        End Try
    End Sub
End Class
End Namespace
