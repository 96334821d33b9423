' Adds to the inherited design parameters of one peg its rail surface, kept as a twosurface row
' keyed by pegid, and reads the peg table's existence flags. InitialRailSurface loads the row into
' RailSurface, SaveRailSurface replaces it and sets peg.havesurface to -1, UpdateRailSurface
' rewrites it in place, and DelRailSurface removes it and resets havesurface to 0, which
' InitialBaseInfor reads back as ExistSurface. All SQL is built by concatenating PegId and the
' surface values and runs through the shared gobjDB. Only SaveRailSurface passes its errors on;
' the other methods clear them and return quietly.
Option Compare Text
Imports LanviRio.Common
Imports LanviRio.Main
Namespace Entity
Public Class CRailDesignPara
    Inherits CDesignPara
    Private objRailSurface_A As CRailSurface
    Property RailSurface() As CRailSurface
        Get
            Return objRailSurface_A
        End Get
        Set(ByVal value As CRailSurface)
            objRailSurface_A = value
        End Set
    End Property


    ''' <summary>
    ''' RailSurface must be set before calling, since its InputType picks which columns are written;
    ''' a null surface throws, and like any database error here the exception reaches the caller.
    ''' </summary>
    Sub SaveRailSurface()
        Try
            Dim strsql As String
            'insert railsurface
            strsql = "delete from twosurface where pegid=" & PegId
            gobjDB.Delete(strsql)

            With objRailSurface_A
                If .InputType = TInputType.WIDTHANDGRADE Then
                    ' The width/grade form fills only the width and grade columns; the X/Y columns
                    ' are not given in this insert.
                    strsql = PegId & "," & 1 & "," & CInt(.InputType) & "," & .LSurfaceWidth & "," & .RSurfaceWidth & "," & .LSurfaceGrade & "," & .RSurfaceGrade
                    strsql = "Insert into twosurface (pegid,contracttype,inputtype,lsurfacewidth,rsurfacewidth,lsurfacegrade,rsurfacegrade) " & _
                             "Values (" & strsql & ")"
                ElseIf .InputType = TInputType.XANDY Then
                    strsql = PegId & "," & 1 & "," & CInt(.InputType) & "," & .LSurfaceX & "," & .RSurfaceX & "," & .LSurfaceY & "," & .RSurfaceY
                    strsql = "Insert into twosurface (pegid,contracttype,inputtype,lsurfacex,rsurfacex,lsurfacey,rsurfacey) " & _
                             "Values (" & strsql & ")"
                End If
            End With
            gobjDB.Insert(strsql)

            ' -1 is VB's True value, so CBool in InitialBaseInfor reads it back as ExistSurface =
            ' True.
            strsql = "Update peg set havesurface=-1 where pegid=" & PegId.ToString
            gobjDB.Update(strsql)

            Exit Sub

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Only changes an existing row: with no twosurface row for the peg the UPDATE matches nothing,
    ''' so a new surface needs SaveRailSurface, and errors are cleared silently.
    ''' </summary>
    Sub UpdateRailSurface()
        Dim strsql As String
        Try

            With objRailSurface_A
                If .InputType = TInputType.WIDTHANDGRADE Then
                    strsql = "contracttype=" & CInt(TProjectType.RAILROAD).ToString & _
                            ",inputtype=" & CInt(.InputType).ToString & _
                            ",lsurfacewidth=" & .LSurfaceWidth.ToString & _
                            ",rsurfacewidth=" & .RSurfaceWidth.ToString & _
                            ",lsurfacegrade=" & .LSurfaceGrade.ToString & _
                            ",rsurfacegrade=" & .RSurfaceGrade.ToString & _
                            " Where pegid=" & PegId.ToString
                ElseIf .InputType = TInputType.XANDY Then
                    strsql = "contracttype=" & CInt(TProjectType.RAILROAD).ToString & _
                            ",inputtype=" & CInt(.InputType).ToString & _
                            ",lsurfacex=" & .LSurfaceX.ToString & _
                            ",rsurfacex=" & .RSurfaceX.ToString & _
                            ",lsurfacey=" & .LSurfaceY.ToString & _
                            ",rsurfacey=" & .RSurfaceY.ToString & _
                            " Where pegid=" & PegId.ToString
                End If
            End With

            ' Both branches end with the WHERE clause, so prefixing the SET part here completes
            ' the statement.
            strsql = "Update twosurface set " & strsql
            gobjDB.Update(strsql)

            Exit Sub

        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Sub InitialRailSurface()
        Dim dbReader As OleDb.OleDbDataReader = Nothing
        Try
            Dim strsql As String
            strsql = "Select * From twosurface Where pegid=" & PegId
            dbReader = gobjDB.SelectDB(strsql)

            ' The surface is replaced before reading, so with no row the peg gets default values,
            ' and with several rows the last one read wins.
            objRailSurface_A = New CRailSurface
            While dbReader.Read
                With objRailSurface_A
                    .InputType = CInt(modCommon.GetNotNullStr(dbReader.Item("inputtype")))
                    .LSurfaceGrade = CDbl(modCommon.GetNotNullStr(dbReader.Item("lsurfacegrade")))
                    .LSurfaceWidth = CDbl(modCommon.GetNotNullStr(dbReader.Item("lsurfacewidth")))
                    .LSurfaceX = CDbl(modCommon.GetNotNullStr(dbReader.Item("lsurfacex")))
                    .LSurfaceY = CDbl(modCommon.GetNotNullStr(dbReader.Item("lsurfacey")))
                    .RSurfaceGrade = CDbl(modCommon.GetNotNullStr(dbReader.Item("rsurfacegrade")))
                    .RSurfaceWidth = CDbl(modCommon.GetNotNullStr(dbReader.Item("rsurfacewidth")))
                    .RSurfaceX = CDbl(modCommon.GetNotNullStr(dbReader.Item("rsurfacex")))
                    .RSurfaceY = CDbl(modCommon.GetNotNullStr(dbReader.Item("rsurfacey")))
                End With
            End While
        Catch ex As Exception
            Err.Clear()
        Finally
            If dbReader IsNot Nothing Then dbReader.Close()
        End Try
    End Sub
    Sub DelRailSurface()
        Try
            Dim strsql As String
            ' This delete is limited to the RAILROAD contracttype, while havesurface is reset
            ' whether or not a row was removed.
            strsql = "Delete From twosurface where pegid=" & PegId & " and contracttype=" & CInt(TProjectType.RAILROAD)
            gobjDB.Delete(strsql)

            strsql = "Update peg set havesurface=0 where pegid=" & PegId
            gobjDB.Update(strsql)

            Exit Sub
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Sub InitialBaseInfor()
        Dim dbReader As OleDb.OleDbDataReader = Nothing
        Try
            Dim strsql As String
            strsql = "Select havedespara,havesidechimb,havedrain,havesideslope,havewall,havecatchwater,havesurface From peg Where pegid=" & PegId.ToString
            dbReader = gobjDB.SelectDB(strsql)
            If dbReader.Read Then
                ExistSideChimb = CBool(dbReader.Item("havesidechimb"))
                ExistDrain = CBool(dbReader.Item("havedrain"))
                ExistSideSlope = CBool(dbReader.Item("havesideslope"))
                ExistWall = CBool(dbReader.Item("havewall"))
                ExistCatchWater = CBool(dbReader.Item("havecatchwater"))
                ExistSurface = CBool(dbReader.Item("havesurface"))
                ' havedespara is read the other way round from the other flags: -1 marks the
                ' parameters invalid and any other value valid.
                If dbReader.Item("havedespara") = -1 Then
                    ValidDesPara = False
                Else
                    ValidDesPara = True
                End If
            Else
                ExistSideChimb = False
                ExistDrain = False
                ExistSideSlope = False
                ExistWall = False
                ExistCatchWater = False
                ExistSurface = False
                ValidDesPara = False
            End If

            Exit Sub
        Catch ex As Exception
            Err.Clear()
        Finally
            If dbReader IsNot Nothing Then dbReader.Close()
        End Try
    End Sub

End Class
End Namespace
