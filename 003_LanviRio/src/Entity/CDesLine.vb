' Holds one design line of a peg (area values before and after variation, grass width, a fill/dig
' type and an ordered array of CDesPoint) and moves it between memory and the Line and Point
' tables through gobjDB. Every query is keyed by PegId with the inherited LineNo, with values
' joined straight into the SQL text. InitialDesLine loads the Line row and, only when no points
' are held yet, the Point rows in pointno order. The save methods first make sure a Line row
' exists, optionally delete old rows, then insert one Point row per held point. InsertAt changes
' only the in-memory array, while DelDesPoints changes the database and then rebuilds the array
' from it.
Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Main.modMain
Imports System.Data.OleDb
Imports LanviRio.DataBase


Namespace Entity
    ''' <summary>
    ''' Of CLine's members only LineNo is used here; together with PegId it selects the Line row and
    ''' the Point rows this object reads and writes.
    ''' </summary>
    Public Class CDesLine
        Inherits CLine
        Private lngPegId_A As Long  '断面ID
        Private dblFillAreaBeforeVary_A As Double   '填方面积(调整前)
        Private dblDigAreaBeforeVary_A As Double    '挖方面积(调整前)
        Private dblFillAreaAfterVary_A As Double   '填方面积(调整后)
        Private dblDigAreaAfterVary_A As Double    '挖方面积(调整后)
        Private dblGrassWidth_A As Double    '草皮宽度
        Private dblVaryFillArea_A As Double    '调整填方面积 FillAreaBeforeVary ~ FillAreaAfterVary
        Private dblVaryDigArea_A As Double    '调整挖方面积 DigAreaAfterVary ~ DigAreaBeforeVary

        Private dblVaryFillAveArea_A As Double  '调整后填方平均面积
        Private dblVaryDigAveArea_A As Double   '调整后挖方平均面积
        Private dblFillAveArea_A As Double  '填方平均面积
        Private dblDigAveArea_A As Double   '挖方平均面积
        Private dblDifFillArea_A As Double  '总填方面积 DifFillArea *FillAveArea
        Private dblDifDigArea_A As Double   '总挖方面积 DifDigArea*DigAveArea

        ''' <summary>
        ''' Nothing means no points are held: the save methods then write nothing, and
        ''' InitialDesLine treats it as the cue to load points from the Point table.
        ''' </summary>
        Private objDesPoints_A() As CDesPoint    '断面上的所有点
        Private intFillDigType_A As TFillDigType '填挖类型

        ''' <summary>
        ''' Used unquoted as the pegid key in every SQL statement of this class, so it must be set
        ''' before any load, save or delete.
        ''' </summary>
        Public Property PegId() As Long
            Get
                PegId = lngPegId_A
            End Get
            Set(ByVal Value As Long)
                lngPegId_A = Value
            End Set
        End Property

        Public Property FillAreaBeforeVary() As Double '填方面积
            Get
                FillAreaBeforeVary = dblFillAreaBeforeVary_A
            End Get
            Set(ByVal Value As Double)
                dblFillAreaBeforeVary_A = Value
            End Set
        End Property


        Public Property DigAreaBeforeVary() As Double '挖方面积
            Get
                DigAreaBeforeVary = dblDigAreaBeforeVary_A
            End Get
            Set(ByVal Value As Double)
                dblDigAreaBeforeVary_A = Value
            End Set
        End Property


        Public Property FillAreaAfterVary() As Double  '填方面积
            Get
                FillAreaAfterVary = dblFillAreaAfterVary_A
            End Get
            Set(ByVal Value As Double)
                dblFillAreaAfterVary_A = Value
            End Set
        End Property


        Public Property DigAreaAfterVary() As Double   '挖方面积
            Get
                DigAreaAfterVary = dblDigAreaAfterVary_A
            End Get
            Set(ByVal Value As Double)
                dblDigAreaAfterVary_A = Value
            End Set
        End Property

        Public Property GrassWidth() As Double  '草皮宽度
            Get
                GrassWidth = dblGrassWidth_A
            End Get
            Set(ByVal Value As Double)
                dblGrassWidth_A = Value
            End Set
        End Property
        Public Property VaryFillArea() As Double '调整填方面积 FillAreaBeforeVary ~ FillAreaAfterVary
            Get
                VaryFillArea = dblVaryFillArea_A
            End Get
            Set(ByVal Value As Double)
                dblVaryFillArea_A = Value
            End Set
        End Property
        Public Property VaryDigArea() As Double    '调整挖方面积 DigAreaBeforeVary ~ DigAreaAfterVary
            Get
                VaryDigArea = dblVaryDigArea_A
            End Get
            Set(ByVal Value As Double)
                dblVaryDigArea_A = Value
            End Set
        End Property
        Public Property VaryFillAveArea() As Double  '调整后填方平均面积
            Get
                VaryFillAveArea = dblVaryFillAveArea_A
            End Get
            Set(ByVal Value As Double)
                dblVaryFillAveArea_A = Value
            End Set
        End Property
        Public Property VaryDigAveArea() As Double   '调整后挖方平均面积
            Get
                VaryDigAveArea = dblVaryDigAveArea_A
            End Get
            Set(ByVal Value As Double)
                dblVaryDigAveArea_A = Value
            End Set
        End Property
        Public Property FillAveArea() As Double  '填方平均面积
            Get
                FillAveArea = dblFillAveArea_A
            End Get
            Set(ByVal Value As Double)
                dblFillAveArea_A = Value
            End Set
        End Property
        Public Property DigAveArea() As Double   '挖方平均面积
            Get
                DigAveArea = dblDigAveArea_A
            End Get
            Set(ByVal Value As Double)
                dblDigAveArea_A = Value
            End Set
        End Property

        Public Property DifFillArea() As Double
            Get
                DifFillArea = dblDifFillArea_A
            End Get
            Set(ByVal Value As Double)
                dblDifFillArea_A = Value
            End Set
        End Property

        Public Property DifDigArea() As Double
            Get
                DifDigArea = dblDifDigArea_A
            End Get
            Set(ByVal Value As Double)
                dblDifDigArea_A = Value
            End Set
        End Property

        ''' <summary>
        ''' Gets and sets the array reference itself, so a caller that changes elements changes this
        ''' line's points; assigning Nothing makes the next InitialDesLine reload them from the
        ''' database.
        ''' </summary>
        Public Property DesPoints() As CDesPoint()   '断面上的所有点
            Get
                DesPoints = objDesPoints_A
            End Get
            Set(ByVal Value As CDesPoint())
                objDesPoints_A = Value
            End Set
        End Property

        Public Property FillDigType() As TFillDigType  '填挖类型
            Get
                FillDigType = intFillDigType_A
            End Get
            Set(ByVal Value As TFillDigType)
                intFillDigType_A = Value
            End Set
        End Property

        '复制类
        Public Function Clone() As CDesLine
            ' Builds an independent copy; on any exception the return value is never assigned, so
            ' the caller gets Nothing.
            Dim mNewLine As New CDesLine()
            Try
                With mNewLine
                    .lngPegId_A = lngPegId_A
                    ' LineNo is the only inherited CLine member carried into the copy.
                    .LineNo = LineNo
                    .dblFillAreaBeforeVary_A = dblFillAreaBeforeVary_A
                    .dblDigAreaBeforeVary_A = dblDigAreaBeforeVary_A
                    .dblFillAreaAfterVary_A = dblFillAreaAfterVary_A
                    .dblDigAreaAfterVary_A = dblDigAreaAfterVary_A
                    .dblGrassWidth_A = dblGrassWidth_A
                    .dblVaryFillArea_A = dblVaryFillArea_A
                    .dblVaryDigArea_A = dblVaryDigArea_A
                    .dblVaryFillAveArea_A = dblVaryFillAveArea_A
                    .dblVaryDigAveArea_A = dblVaryDigAveArea_A
                    .dblFillAveArea_A = dblFillAveArea_A
                    .dblDigAveArea_A = dblDigAveArea_A
                    .dblDifFillArea_A = dblDifFillArea_A
                    .dblDifDigArea_A = dblDifDigArea_A
                    ' A new array is built rather than sharing the reference, so resizing or
                    ' replacing elements in the copy does not affect this line.
                    .objDesPoints_A = CloneDesPoints()
                    .intFillDigType_A = intFillDigType_A
                End With
                Clone = mNewLine
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Returns Nothing when no points are held or when cloning an element fails; otherwise
        ''' returns an array with the same upper bound holding each point's Clone() result.
        ''' </summary>
        Public Function CloneDesPoints() As CDesPoint()
            Try
                Dim mDesPoints() As CDesPoint = Nothing
                Dim i As Integer
                If objDesPoints_A Is Nothing Then Exit Try
                ReDim mDesPoints(objDesPoints_A.GetUpperBound(0))
                For i = 0 To objDesPoints_A.GetUpperBound(0)
                    mDesPoints(i) = New CDesPoint()
                    mDesPoints(i) = objDesPoints_A(i).Clone()
                Next
                CloneDesPoints = mDesPoints
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Writes one point straight to the database without adding it to objDesPoints_A. A Nothing
        ''' argument does nothing.
        ''' </summary>
        Public Sub AddDesPoint(ByVal pDesPoint As CDesPoint)
            Dim mRs As OleDbDataReader
            Dim mSQL As String
            Dim mstrTemp As String
            If pDesPoint Is Nothing Then Exit Sub

            ' The Line row checked and created here always uses CLineNo.LINE_DES, whatever this
            ' object's LineNo is, while the Point row below takes its line number from
            ' pDesPoint.LineNo.
            mSQL = "select * from Line where pegid=" & PegId & " and lineno=" & CLineNo.LINE_DES
            mRs = gobjDB.SelectDB(mSQL)
            ' This existence check runs outside the Try, so a failing select or insert reaches the
            ' caller, while a failing point insert below is swallowed.
            If Not mRs.Read Then
                mSQL = PegId & "," & CLineNo.LINE_DES
                mSQL = "Insert into Line (pegid,lineno) Values(" & mSQL & ")"
                gobjDB.Insert(mSQL)
            End If
            mRs.Close()

            Try
                With pDesPoint
                    ' Values are joined unquoted; GetStr writes a missing (NaN) value as Null.
                    ' DesParaType is stored as its integer value.
                    mstrTemp = PegId.ToString & "," & .LineNo.ToString & "," & .PointNo.ToString & "," & GetStr(.AbHeight, True) & "," & GetStr(.HeightToZero, True) _
                                & "," & GetStr(.HeightToPre, True) & "," & GetStr(.WidthToZero, True) & "," & GetStr(.WidthToPre, True) & "," & CInt(.DesParaType)
                End With
                ' The iscompart column is left out of this insert, so it keeps whatever the table
                ' supplies by default.
                mSQL = "Insert into Point (pegid,lineno,pointno,abheight,heighttozero,heighttopre,widthtozero,widthtopre,desparatype) Values (" & mstrTemp & ")"
                gobjDB.Insert(mSQL)
            Catch ex As Exception
            End Try
        End Sub

        '在线上插入一个设计点
        Public Sub InsertAt(ByVal pDesPoint As CDesPoint, ByVal pIndex As Integer)
            ' Works only on the in-memory array; a save method must run afterwards for the
            ' database to see the change. When no array is held the call is a no-op, and pIndex
            ' must lie between 0 and the old upper bound plus 1.
            With Me
                Dim i As Integer
                If .DesPoints Is Nothing Then Exit Sub
                ReDim Preserve .DesPoints(UBound(.DesPoints) + 1)
                ' The grown slot needs an object before the shift loop can copy values into it.
                .DesPoints(UBound(.DesPoints)) = New CDesPoint()
                ' Shifts values one slot to the right from the end down to pIndex+1 and renumbers
                ' each moved point to its new index. Example: with 3 points and pIndex=1 the array
                ' grows to 4, slot 3 takes slot 2's values as PointNo 3, slot 2 takes slot 1's as
                ' PointNo 2, and slot 1 is then overwritten below. Points before pIndex keep their
                ' numbers.
                For i = UBound(.DesPoints) To pIndex + 1 Step -1
                    .DesPoints(i).Pegid = .DesPoints(i - 1).Pegid
                    .DesPoints(i).LineNo = .DesPoints(i - 1).LineNo
                    .DesPoints(i).PointNo = i
                    .DesPoints(i).WidthToZero = .DesPoints(i - 1).WidthToZero
                    .DesPoints(i).WidthToPre = .DesPoints(i - 1).WidthToPre
                    .DesPoints(i).HeightToPre = .DesPoints(i - 1).HeightToPre
                    .DesPoints(i).AbHeight = .DesPoints(i - 1).AbHeight
                    .DesPoints(i).HeightToZero = .DesPoints(i - 1).HeightToZero
                    .DesPoints(i).DesParaType = .DesPoints(i - 1).DesParaType
                    .DesPoints(i).IsCompart = .DesPoints(i - 1).IsCompart
                    .DesPoints(i).Edge = .DesPoints(i - 1).Edge
                Next
                ' Values are copied into the array's own object rather than storing pDesPoint, so
                ' the caller's object never becomes an array element and later edits to it do not
                ' reach this line.
                .DesPoints(pIndex).Pegid = pDesPoint.Pegid
                .DesPoints(pIndex).LineNo = pDesPoint.LineNo
                .DesPoints(pIndex).PointNo = pIndex
                .DesPoints(pIndex).WidthToZero = pDesPoint.WidthToZero
                .DesPoints(pIndex).AbHeight = pDesPoint.AbHeight
                .DesPoints(pIndex).HeightToZero = pDesPoint.HeightToZero
                .DesPoints(pIndex).WidthToPre = pDesPoint.WidthToPre
                .DesPoints(pIndex).HeightToPre = pDesPoint.HeightToPre
                .DesPoints(pIndex).DesParaType = pDesPoint.DesParaType
                .DesPoints(pIndex).IsCompart = pDesPoint.IsCompart
                .DesPoints(pIndex).Edge = pDesPoint.Edge
            End With
        End Sub

        '保存数据
        Public Sub SaveCalData()
            ' Writes the area values, fill/dig type and grass width into the existing Line row for
            ' PegId and LineNo. If no such row exists the update changes nothing, which is why the
            ' save methods insert the Line row first. Any error is cleared and the caller is not
            ' told.
            Try
                Dim mSQL As String
                Dim mstr As String
                mstr = "fillareabeforevary=" & GetStr(dblFillAreaBeforeVary_A, False) _
                    & "digareabeforevary=" & GetStr(dblDigAreaBeforeVary_A, False) _
                    & "fillareaaftervary=" & GetStr(dblFillAreaAfterVary_A, False) _
                    & "digareaaftervary=" & GetStr(dblDigAreaAfterVary_A, False) _
                    & "filldigtype=" & GetStr(intFillDigType_A, False) _
                    & "grasswidth=" & GetStr(dblGrassWidth_A, True) _
                    & " Where pegid=" & lngPegId_A & " and lineno=" & LineNo
                mSQL = "Update line set " & mstr
                gobjDB.Update(mSQL)
            Catch
                Err.Clear()
            End Try
        End Sub

        '保存设计点(不删除原记录)
        Public Sub SaveDesLine()
            ' Appends the held points without deleting anything first, so rows already stored for
            ' this line stay alongside the new ones. Errors are cleared silently.
            Try
                If objDesPoints_A Is Nothing Then
                    Exit Sub
                End If
                Dim mRs As OleDbDataReader
                Dim mSQL As String
                Dim mstrTemp As String
                Dim mintIndex As Integer
                mSQL = "Select * From line Where pegid=" & PegId & " and lineno=" & LineNo
                mRs = gobjDB.SelectDB(mSQL)
                If Not mRs.Read Then
                    mstrTemp = PegId.ToString & "," & LineNo.ToString
                    mSQL = "Insert into line (pegid,lineno) Values (" & mstrTemp & ")"
                    gobjDB.Insert(mSQL)
                End If
                mRs.Close()
                ' SaveCalData runs after every point insert; with an empty array the loop body
                ' never runs and the line's calculated values are not written.
                For mintIndex = 0 To UBound(objDesPoints_A)
                    With objDesPoints_A(mintIndex)
                        ' This variant does not write IsCompart.
                        mstrTemp = PegId.ToString & "," & .LineNo.ToString & "," & .PointNo.ToString & "," & GetStr(.AbHeight, True) & "," & GetStr(.HeightToZero, True) _
                                    & "," & GetStr(.HeightToPre, True) & "," & GetStr(.WidthToZero, True) & "," & GetStr(.WidthToPre, True) & "," & CInt(.DesParaType)
                    End With
                    mSQL = "Insert into Point (pegid,lineno,pointno,abheight,heighttozero,heighttopre,widthtozero,widthtopre,desparatype) Values (" & mstrTemp & ")"
                    gobjDB.Insert(mSQL)
                    SaveCalData()
                Next
            Catch
                Err.Clear()
            End Try
        End Sub

        '保存输入的设计点
        Public Sub SaveInputDesLine(ByVal pIsDelete As Boolean)
            ' Unlike the other save methods, any failure here is rethrown to the caller.
            Try
                If objDesPoints_A Is Nothing Then
                    Exit Sub
                End If
                Dim mRs As OleDbDataReader
                Dim mSQL As String
                Dim mstrTemp As String
                Dim mintPointIndex As Integer

                mSQL = "Select * From line Where pegid=" & PegId & " and lineno=" & LineNo
                mRs = gobjDB.SelectDB(mSQL)
                If Not mRs.Read Then
                    mstrTemp = PegId.ToString & "," & LineNo.ToString
                    mSQL = "Insert into line (pegid,lineno) Values (" & mstrTemp & ")"
                    gobjDB.Insert(mSQL)
                End If
                mRs.Close()

                ' Deletion runs before the inserts so the re-inserted points do not sit beside the
                ' old rows with the same numbers.
                If pIsDelete Then
                    'delete原来的设计点
                    mSQL = "Delete * From point Where pegid=" & PegId & " and (lineno=" & LineNo & " or lineNO = 201 or lineNO = 202 or lineNO = 203 or lineNO = 204 or lineNO = 205 or lineNO = 206 or lineNO = 207)"
                    gobjDB.Delete(mSQL)

                    ' Sets havedespara and zeroes the peg's other have-flags and surfacenum to
                    ' match the dependent rows removed below.
                    mSQL = "Update peg set havedespara=-1,havesurface=0,havesideslope=0,havewall=0,havecatchwater=0,havestructure=0,havedrain=0,surfacenum=0  where pegid=" & PegId
                    gobjDB.Update(mSQL)

                    ' Clears every row of this peg from the eight dependent tables that follow, so
                    ' nothing built on the old design points remains.
                    mSQL = "Delete * From catchwater where pegid=" & PegId
                    gobjDB.Delete(mSQL)

                    mSQL = "Delete * From sideslope where pegid=" & PegId
                    gobjDB.Delete(mSQL)

                    mSQL = "Delete * From keepoutwall where pegid=" & PegId
                    gobjDB.Delete(mSQL)

                    mSQL = "Delete * From mutisurface where pegid=" & PegId
                    gobjDB.Delete(mSQL)

                    mSQL = "Delete * From sidechimb where pegid=" & PegId
                    gobjDB.Delete(mSQL)

                    mSQL = "Delete * From structurelayer where pegid=" & PegId
                    gobjDB.Delete(mSQL)

                    mSQL = "Delete * From twosurface where pegid=" & PegId
                    gobjDB.Delete(mSQL)

                    mSQL = "Delete * From drain where pegid=" & PegId
                    gobjDB.Delete(mSQL)
                End If
                'insert新的设计点
                For mintPointIndex = 0 To UBound(objDesPoints_A)
                    With objDesPoints_A(mintPointIndex)
                        ' IsCompart is written here, so the insert lists ten columns rather than
                        ' the nine used by AddDesPoint and SaveDesLine().
                        mstrTemp = PegId & "," & .LineNo & "," & .PointNo & "," & GetStr(.AbHeight, True) & "," & GetStr(.HeightToZero, True) _
                                    & "," & GetStr(.HeightToPre, True) & "," & GetStr(.WidthToZero, True) & "," & GetStr(.WidthToPre, True) _
                                    & "," & .IsCompart & "," & CInt(.DesParaType)
                    End With
                    mSQL = "Insert into Point (pegid,lineno,pointno,abheight,heighttozero,heighttopre,widthtozero,widthtopre,iscompart,desparatype) Values (" & mstrTemp & ")"
                    gobjDB.Insert(mSQL)
                    SaveCalData()
                Next
            Catch
                Throw
            End Try
        End Sub

        '保存设计点
        Public Sub SaveDesLine(ByVal pIsDelete As Boolean)
            ' Same flow as SaveInputDesLine but deletes only this line's own points, touches no
            ' other table, never calls SaveCalData and clears errors instead of rethrowing.
            Try
                If objDesPoints_A Is Nothing Then
                    Exit Sub
                End If
                Dim mRs As OleDbDataReader
                Dim mSQL As String
                Dim mstrTemp As String
                Dim mintPointIndex As Integer

                mSQL = "Select * From line Where pegid=" & PegId & " and lineno=" & LineNo
                mRs = gobjDB.SelectDB(mSQL)
                If Not mRs.Read Then
                    mstrTemp = PegId.ToString & "," & LineNo.ToString
                    mSQL = "Insert into line (pegid,lineno) Values (" & mstrTemp & ")"
                    gobjDB.Insert(mSQL)
                End If
                mRs.Close()

                If pIsDelete Then
                    'delete原来的设计点
                    mSQL = "Delete * From point Where pegid=" & PegId.ToString & " and lineno=" & LineNo
                    gobjDB.Delete(mSQL)
                End If
                'insert新的设计点
                For mintPointIndex = 0 To UBound(objDesPoints_A)
                    With objDesPoints_A(mintPointIndex)
                        mstrTemp = PegId & "," & .LineNo & "," & .PointNo & "," & GetStr(.AbHeight, True) & "," & GetStr(.HeightToZero, True) _
                                    & "," & GetStr(.HeightToPre, True) & "," & GetStr(.WidthToZero, True) & "," & GetStr(.WidthToPre, True) _
                                    & "," & .IsCompart & "," & CInt(.DesParaType)
                    End With
                    mSQL = "Insert into Point (pegid,lineno,pointno,abheight,heighttozero,heighttopre,widthtozero,widthtopre,iscompart,desparatype) Values (" & mstrTemp & ")"
                    gobjDB.Insert(mSQL)
                Next
            Catch
                Err.Clear()
            End Try
        End Sub

        '初始化设计线
        Public Function InitialDesLine() As Boolean
            ' Returns False when no Line row matches PegId and LineNo, or when any step throws,
            ' since the Catch leaves the Boolean result at its default.
            Try
                Dim mRs As OleDbDataReader
                Dim mSQL As String
                Dim mintPointIndex As Integer

                mSQL = "Select [digareaaftervary],[digareabeforevary],[fillareaaftervary],[fillareabeforevary],[grasswidth],[filldigtype] " _
                    & " From Line Where pegid=" & PegId & " and lineno=" & LineNo
                mRs = gobjDB.SelectDB(mSQL)
                If mRs.Read Then
                    ' Each column is passed through GetNotNullStr before conversion.
                    dblDigAreaAfterVary_A = CDbl(GetNotNullStr(mRs("digareaaftervary")))
                    dblDigAreaBeforeVary_A = CDbl(GetNotNullStr(mRs("digareabeforevary")))
                    dblFillAreaAfterVary_A = CDbl(GetNotNullStr(mRs("fillareaaftervary")))
                    dblFillAreaBeforeVary_A = CDbl(GetNotNullStr(mRs("fillareabeforevary")))
                    dblGrassWidth_A = CDbl(GetNotNullStr(mRs("grasswidth")))
                    intFillDigType_A = CInt(GetNotNullStr(mRs("filldigtype"), False))
                Else
                    mRs.Close()
                    Return False
                End If
                mRs.Close()
                ' Points already held are kept as they are and not reloaded; set DesPoints to
                ' Nothing first to force a fresh read.
                If objDesPoints_A IsNot Nothing Then
                    Return True
                End If
                mSQL = "Select * From Point Where pegid=" & PegId & " And lineno=" & LineNo & " Order by pointno"
                mRs = gobjDB.SelectDB(mSQL)
                ' If no Point rows match, the array stays Nothing while the function still returns
                ' True.
                objDesPoints_A = Nothing
                mintPointIndex = 0
                ' The array grows one slot per row, so an element's index is its rank in pointno
                ' order; it equals PointNo only when the stored numbers run 0, 1, 2 and so on
                ' without gaps.
                Do While mRs.Read()
                    ReDim Preserve objDesPoints_A(mintPointIndex)
                    objDesPoints_A(mintPointIndex) = New CDesPoint()
                    With objDesPoints_A(mintPointIndex)
                        .Pegid = CLng(mRs("pegid"))
                        .LineNo = CInt(GetNotNullStr(mRs("lineno")))
                        .PointNo = CInt(GetNotNullStr(mRs("pointno")))
                        .HeightToPre = CDbl(GetNotNullStr(mRs("heighttopre")))
                        .HeightToZero = CDbl(GetNotNullStr(mRs("heighttozero")))
                        .AbHeight = CDbl(GetNotNullStr(mRs("abheight")))
                        .WidthToPre = CDbl(GetNotNullStr(mRs("widthtopre")))
                        .WidthToZero = CDbl(GetNotNullStr(mRs("widthtozero")))
                        ' iscompart is converted with CBool directly, so a Null there raises and
                        ' the Catch makes the function return False, leaving the array only partly
                        ' filled.
                        .IsCompart = CBool(mRs("iscompart"))
                        .Edge = CBool(GetNotNullStr(mRs("isdesedge")))
                        .DesParaType = CInt(GetNotNullStr(mRs("desparatype")))
                    End With
                    mintPointIndex += 1
                Loop
                mRs.Close()
                Return True
            Catch ex As Exception
            End Try
        End Function

        '删除设计点,需要同时修改Point表中的点号:PointNo
        Public Function DelDesPoints(ByVal pPointNoStr As String)
            ' Deletes the listed point numbers of this line from the Point table, closes the gaps
            ' in the remaining numbers and rebuilds objDesPoints_A from the table. The function
            ' returns no value.
            Dim mSQL As String
            Dim mRs As OleDbDataReader
            Dim mintIndex As Integer
            Dim mArr() As String
            Dim mintPointNo As Integer
            Try

                mArr = Split(pPointNoStr, ",")
                For mintIndex = 0 To UBound(mArr)
                    ' Any entry that does not parse as an integer ends the method before anything
                    ' is deleted, leaving both the table and the array unchanged.
                    If Not Integer.TryParse(mArr(mintIndex), mintPointNo) Then Exit Try
                    ' Each entry is rewritten as its parsed integer text, so only plain numbers
                    ' are placed in the SQL below.
                    mArr(mintIndex) = mintPointNo.ToString
                Next
                ' Removes all listed points in one statement before any renumbering, while every
                ' number in the list still names the row it was meant to.
                mSQL = "Delete From point Where pegid=" & PegId & " and lineno=" & LineNo & " and pointno in (" & Join(mArr, ",") & ")"
                gobjDB.Delete(mSQL)
                ' Works through the list from its last entry to its first. For an ascending list
                ' this keeps the numbers contiguous. Example: with points 0 to 5 and "1,3", rows
                ' 0,2,4,5 remain; after the step for 3 they are 0,2,3,4, and after the step for 1
                ' they are 0,1,2,3.
                For mintIndex = UBound(mArr) To 0 Step -1
                    mSQL = "Update point set pointno=pointno-1 where pegid=" & PegId & " and lineno=" & LineNo & " and pointno>" & mArr(mintIndex)
                    gobjDB.Update(mSQL)
                Next
                ' The array is cleared and rebuilt from the table so memory matches the renumbered
                ' rows; with no rows left it stays Nothing.
                objDesPoints_A = Nothing
                mSQL = "Select * From point Where pegid=" & PegId & " and lineno=" & LineNo & " order by pointno"
                mRs = gobjDB.SelectDB(mSQL)
                mintIndex = 0
                Do While mRs.Read
                    ReDim Preserve objDesPoints_A(mintIndex)
                    objDesPoints_A(mintIndex) = New CDesPoint()
                    With objDesPoints_A(mintIndex)
                        ' Pegid is taken from this line, not from the row, which equals it because
                        ' of the query's filter.
                        .Pegid = PegId
                        ' Every reloaded point takes its line number from its Point row.
                        .LineNo = CInt(GetNotNullStr(mRs("lineno")))
                        ' These columns are assigned straight from the reader with implicit
                        ' conversion and without GetNotNullStr, so a Null raises and the Catch
                        ' ends the reload, leaving the array only partly rebuilt.
                        .PointNo = mRs("pointno")
                        .WidthToZero = mRs("widthtozero")
                        .AbHeight = mRs("abheight")
                        .HeightToZero = mRs("heighttozero")
                        .WidthToPre = mRs("widthtopre")
                        .HeightToPre = mRs("heighttopre")
                        .IsCompart = CBool(mRs("iscompart"))
                        .Edge = CBool(GetNotNullStr(mRs("isdesedge")))
                        .DesParaType = CInt(GetNotNullStr(mRs("desparatype")))
                    End With
                    mintIndex = mintIndex + 1
                Loop
            Catch
            End Try
        End Function

        '删除设计线,并删除所有的设计点
        Public Function DelDesLine()
            ' Removes only the Line row for PegId and LineNo through this SQL and drops the
            ' in-memory points. Errors are swallowed and the function returns no value.
            Try
                Dim mSQL As String
                mSQL = "Delete From Line Where pegid=" & PegId & " and lineno=" & LineNo
                gobjDB.Delete(mSQL)
                objDesPoints_A = Nothing
            Catch
            End Try
        End Function
    End Class
End Namespace
