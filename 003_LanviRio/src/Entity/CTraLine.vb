' Represents the ground line (line number 0) of one peg as an array of points and keeps it in step
' with the Line and Point tables through gobjDB. InitialTraLine loads the points in pointno order.
' AddTraPoint and SaveTraLine write rows after making sure a Line row exists for the peg.
' DeleteTraPoints removes numbered points, renumbers the rest and reloads the array, while
' InsertAt edits only the array in memory. Every method except InsertAt catches and discards
' exceptions, so a failure ends the method quietly with a default result.
Option Compare Text

Imports LanviRio.Common.modCommon
Imports LanviRio.Main.modMain
Imports System.Data.OleDb

Namespace Entity
Public Class CTraLine
    Inherits CLine

    Private lngPegID_A As Long
    ''' <summary>
    ''' Nothing means the points are not loaded; when the array is set, InitialTraLine returns True
    ''' without querying the database.
    ''' </summary>
    Private objTraPoints_A() As CTraPoint

    '桩号
    Property PegID() As Long
        Get
            Return lngPegID_A
        End Get
        Set(ByVal Value As Long)
            lngPegID_A = Value
        End Set
    End Property

    Property TraPoints() As CTraPoint()
        Get
            Return objTraPoints_A
        End Get
        Set(ByVal Value As CTraPoint())
            objTraPoints_A = Value
        End Set
    End Property

    Public Function Clone() As CTraLine
        ' Only the peg id and the copied points are set; members inherited from CLine keep the
        ' values of a fresh object, and an exception yields Nothing.
        Dim objRet As New CTraLine
        Try
            With objRet
                .lngPegID_A = lngPegID_A
                .objTraPoints_A = CloneTraPoints()
            End With

            Return objRet
        Catch ex As Exception
        End Try
    End Function


    Public Function CloneTraPoints() As CTraPoint()
        ' Builds an array with the same bounds, filled with each point's Clone; the result is
        ' Nothing when no points are loaded.
        Dim objRet() As CTraPoint
        Dim i As Integer
        Try

            If Not objTraPoints_A Is Nothing Then
                ReDim objRet(objTraPoints_A.GetUpperBound(0))

                For i = 0 To objTraPoints_A.GetUpperBound(0)
                    objRet(i) = New CTraPoint
                    objRet(i) = objTraPoints_A(i).Clone
                Next
            Else
                objRet = Nothing
            End If

            Return objRet

        Catch ex As Exception
        End Try
    End Function

    '删除地面线
    Public Sub DeleteTraLine()
        Try
            Dim strSql As String
            ' This statement removes only the Line row with lineno 0 for this peg and leaves Point
            ' rows alone; the in-memory points are dropped.
            strSql = "Delete From line Where pegid=" & PegID & " and lineno=" & 0
            gobjDB.Delete(strSql)
            objTraPoints_A = Nothing
        Catch ex As Exception
        End Try
    End Sub

    '删除地面点
    Public Sub DeleteTraPoints(ByVal pPointNoStr As String)
        Dim objReader As OleDbDataReader
        Try
            Dim astrDeletedPoint() As String
            ' pPointNoStr is a comma-separated list such as "2,5"; after validation it goes
            ' straight into the SQL IN clause.
            astrDeletedPoint = Split(pPointNoStr, ",")
            Dim strSql As String
            Dim i As Integer

            Dim lngCheckedNo As Long
            ' Every entry must parse as a Long before anything is deleted; one bad entry,
            ' including the empty one produced by "" or "2,,5", ends the sub with no change.
            For i = 0 To UBound(astrDeletedPoint)
                If Not Long.TryParse(astrDeletedPoint(i), lngCheckedNo) Then Exit Sub
            Next i

            ' Unlike the other methods, these queries use the LineNo property instead of a literal
            ' 0, so LineNo must already be 0, as InitialTraLine sets it.
            strSql = "Delete From point Where pegid=" & PegID & " and lineno=" & LineNo & " and pointno in (" & pPointNoStr & ")"
            gobjDB.Delete(strSql)

            ' Closes the gaps left by the deleted numbers, working from the last entry back. With
            ' points 0..6 and "2,5", the "5" pass turns 6 into 5, then the "2" pass turns 3,4,5
            ' into 2,3,4, giving 0..4; the list must be in ascending order for no gap to remain.
            For i = UBound(astrDeletedPoint) To 0 Step -1
                strSql = "Update point set pointno=pointno-1 where pegid=" & PegID & " and lineno=" & LineNo & " and pointno>" & astrDeletedPoint(i)
                gobjDB.Update(strSql)
            Next i

            objTraPoints_A = Nothing
            ' Reloads the renumbered rows so the array matches the table; every reloaded point
            ' gets LineNo 0.
            strSql = "Select * From point Where pegid=" & PegID & " and lineno=" & LineNo & " order by pointno"
            objReader = gobjDB.SelectDB(strSql)
            i = 0
            Do While objReader.Read
                ReDim Preserve objTraPoints_A(i)

                objTraPoints_A(i) = New CTraPoint
                With objTraPoints_A(i)
                    .Pegid = PegID
                    .LineNo = 0
                    .PointNo = objReader("pointno")
                    .WidthToZero = objReader("widthtozero")
                    .AbHeight = objReader("abheight")
                    .HeightToZero = objReader("heighttozero")
                    .WidthToPre = objReader("widthtopre")
                    .HeightToPre = objReader("heighttopre")
                    .LExtended = objReader("ifleftextend")
                    .RExtended = objReader("ifrightextend")
                End With
                i = i + 1
            Loop
        Catch ex As Exception
        Finally
            If Not objReader Is Nothing Then objReader.Close()
        End Try
    End Sub

    '添加一地面点
    Public Sub AddTraPoint(ByVal pTraPoint As CTraPoint)
        Dim objReader As OleDbDataReader
        Dim strSql As String
        Try
            '如果地面点为空，退出
            If pTraPoint Is Nothing Then Exit Sub

            '若不是新生成可不执行此句
            strSql = "Select * From Line Where pegid=" & PegID & " and lineno=" & 0
            ' Creates the Line row for this peg on first use, before the point row is inserted;
            ' SaveTraLine repeats the same check.
            objReader = gobjDB.SelectDB(strSql)
            Dim blnHasLine As Boolean = objReader.Read
            objReader.Close()
            If Not blnHasLine Then
                strSql = PegID & "," & 0
                strSql = "Insert into Line (pegid,lineno) Values(" & strSql & ")"
                gobjDB.Insert(strSql)
            End If

            With pTraPoint
                ' The row always gets this line's PegID and lineno 0, whatever the point carries;
                ' only its PointNo and measurements are taken from it, and the array is not
                ' extended.
                strSql = PegID & "," & 0
                strSql = strSql & "," & .PointNo
                strSql = strSql & "," & GetStr(.AbHeight)
                strSql = strSql & GetStr(.HeightToZero)
                strSql = strSql & GetStr(.HeightToPre)
                strSql = strSql & GetStr(.WidthToZero)
                strSql = strSql & GetStr(.WidthToPre)
                strSql = strSql & GetStr(.LExtended)
                strSql = strSql & GetStr(.RExtended, True)
                strSql = "Insert into point (pegid,lineno,pointno,abheight,heighttozero,heighttopre,widthtozero,widthtopre,ifleftextend,ifrightextend) Values (" & strSql & ")"
                gobjDB.Insert(strSql)
            End With
        Catch ex As Exception
        End Try
    End Sub

    '保存切面
    Public Sub SaveTraLine(Optional ByVal pIsDelete As Boolean = False)
        Try

            '如果地面点为空，退出 
            If objTraPoints_A Is Nothing Then Exit Sub

            '若不是新生成可不执行此句
            Dim objReader As OleDbDataReader
            Dim strSql As String
            strSql = "Select * From Line Where pegid=" & PegID & " and lineno=" & 0
            objReader = gobjDB.SelectDB(strSql)
            Dim blnHasLine As Boolean = objReader.Read
            objReader.Close()
            If Not blnHasLine Then
                strSql = PegID & "," & 0
                strSql = "Insert into Line (pegid,lineno) Values(" & strSql & ")"
                gobjDB.Insert(strSql)
            End If

            Dim i As Integer
            ' With pIsDelete, all stored point rows for the peg are removed first, so the table
            ' then holds just the array's points; without it, the rows are added to those already
            ' stored.
            If pIsDelete Then
                strSql = "Delete * From point Where pegid=" & PegID & " and lineno=" & 0
                gobjDB.Delete(strSql)
            End If

            For i = 0 To UBound(objTraPoints_A)
                Dim objTraPoint As CTraPoint
                objTraPoint = objTraPoints_A(i)
                With objTraPoint
                    strSql = PegID & "," & 0
                    strSql = strSql & "," & .PointNo
                    strSql = strSql & "," & GetStr(.AbHeight, True)
                    strSql = strSql & "," & GetStr(.HeightToZero, True)
                    strSql = strSql & "," & GetStr(.HeightToPre, True)
                    strSql = strSql & "," & GetStr(.WidthToZero, True)
                    strSql = strSql & "," & GetStr(.WidthToPre, True)
                    strSql = strSql & "," & .LExtended
                    strSql = strSql & "," & .RExtended
                    strSql = "Insert into Point (pegid,lineno,pointno,abheight,heighttozero,heighttopre,widthtozero,widthtopre,ifleftextend,ifrightextend) Values (" & strSql & ")"
                    gobjDB.Insert(strSql)
                End With
            Next
        Catch ex As Exception
        End Try
    End Sub


    '初始化地面线
    Public Function InitialTraLine() As Boolean
        Dim objReader As OleDbDataReader
        Dim i As Integer
        i = 0
        Try

            ' LineNo and LineName are set on every call, even when the points are already loaded;
            ' the queries below depend on LineNo being 0.
            Me.LineNo = 0
            Me.LineName = "地面线"

            If Not objTraPoints_A Is Nothing Then
                Return True
            End If

            Dim strSql As String
            strSql = "Select lineno From Line Where pegid=" & PegID & " and lineno=" & LineNo
            objReader = gobjDB.SelectDB(strSql)

            Dim blnHasLine As Boolean = objReader.Read
            objReader.Close()
            ' A missing Line row returns False; an exception ends the function with False as well,
            ' its default result.
            If Not blnHasLine Then
                Return False
            End If

            '地面点
            strSql = "Select * From Point Where pegid=" & PegID & _
                     " And lineno=" & LineNo & _
                     " Order By pointno"
            objReader = gobjDB.SelectDB(strSql)
            objTraPoints_A = Nothing
            Do While objReader.Read
                ReDim Preserve objTraPoints_A(i)

                objTraPoints_A(i) = New CTraPoint

                With objTraPoints_A(i)
                    .Pegid = GetNotNullStr(objReader("pegid"))
                    .LineNo = GetNotNullStr(objReader("lineno"))
                    .PointNo = GetNotNullStr(objReader("pointno"))
                    .HeightToPre = GetNotNullStr(objReader("heighttopre"))
                    .HeightToZero = GetNotNullStr(objReader("heighttozero"))
                    .AbHeight = GetNotNullStr(objReader("abheight"))
                    .WidthToPre = GetNotNullStr(objReader("widthtopre"))
                    .WidthToZero = GetNotNullStr(objReader("widthtozero"))
                    .LExtended = GetNotNullStr(objReader("ifleftextend"))
                    .RExtended = GetNotNullStr(objReader("ifrightextend"))
                End With

                i = i + 1
            Loop
            Return True
        Catch ex As Exception
        Finally
            If Not objReader Is Nothing Then objReader.Close()
        End Try
    End Function

    '插入点，
    Public Sub InsertAt(ByVal pTraPoint As CTraPoint, ByVal pIndex As Integer)
        Dim i As Integer

        ' Works on the array only and writes nothing to the database; there is no Try block here,
        ' so errors reach the caller. pIndex must lie between 0 and the old upper bound, because
        ' the slot after pIndex is read at the end.
        With Me
            If .TraPoints Is Nothing Then Exit Sub
            ReDim Preserve .TraPoints(UBound(.TraPoints) + 1)

            .TraPoints(UBound(.TraPoints)) = New CTraPoint
            ' Shifts values upward by copying fields, not references. With points 0..2 and pIndex
            ' 1, slot 3 takes slot 2's values and slot 2 takes slot 1's, and each shifted slot's
            ' PointNo becomes its new index; points below pIndex keep their numbers.
            For i = UBound(.TraPoints) To pIndex + 1 Step -1
                .TraPoints(i).Pegid = .TraPoints(i - 1).Pegid
                .TraPoints(i).LineNo = .TraPoints(i - 1).LineNo
                .TraPoints(i).PointNo = i
                .TraPoints(i).WidthToZero = .TraPoints(i - 1).WidthToZero
                .TraPoints(i).AbHeight = .TraPoints(i - 1).AbHeight
                .TraPoints(i).WidthToPre = .TraPoints(i - 1).WidthToPre
                .TraPoints(i).HeightToPre = .TraPoints(i - 1).HeightToPre
                .TraPoints(i).HeightToZero = .TraPoints(i - 1).HeightToZero
                .TraPoints(i).LExtended = .TraPoints(i - 1).LExtended
                .TraPoints(i).RExtended = .TraPoints(i - 1).RExtended
            Next i

            ' The existing object at pIndex is overwritten with the new point's values, so
            ' pTraPoint itself is never stored in the array.
            .TraPoints(pIndex).Pegid = pTraPoint.Pegid
            .TraPoints(pIndex).LineNo = pTraPoint.LineNo
            .TraPoints(pIndex).PointNo = pIndex
            .TraPoints(pIndex).WidthToZero = pTraPoint.WidthToZero
            .TraPoints(pIndex).AbHeight = pTraPoint.AbHeight
            .TraPoints(pIndex).HeightToZero = pTraPoint.HeightToZero
            .TraPoints(pIndex).WidthToPre = pTraPoint.WidthToPre
            .TraPoints(pIndex).HeightToPre = pTraPoint.HeightToPre
            ' The extension flags come from the point now at pIndex+1, which is the one that held
            ' pIndex before the shift, not from pTraPoint.
            If .TraPoints(pIndex + 1).LExtended Then
                .TraPoints(pIndex).LExtended = True
            Else
                .TraPoints(pIndex).LExtended = False
            End If
            If .TraPoints(pIndex + 1).RExtended Then
                .TraPoints(pIndex).RExtended = True
            Else
                .TraPoints(pIndex).RExtended = False
            End If
        End With
    End Sub

End Class
End Namespace
