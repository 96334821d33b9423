' Holds one construction line of a peg and moves it between memory and the Point and Line tables
' through the shared gobjDB connection. The line holds its survey points plus per-line results:
' fill and dig areas, four-way percentage splits, cubages, fill heights and grades, and finish
' flags. InitialConsLine is the load path. It reads the Line row matching PegId and LineNo,
' derives the per-type areas, then has GetConsPoints fill the points in pointno order. Edits use
' the base list operations and are then persisted, mostly by SaveConsLinePoints, which rewrites
' all of the line's point rows. PegId and LineNo must be set before any load or save, because the
' statements filter on them (only AddNewPoint takes them from the point). Each Try block swallows
' errors silently, except in GetMiddlePointIndex, which shows a message box.
Option Compare Text
Option Strict Off
Option Explicit On
Imports LanviRio.Main
Imports LanviRio.Common
Namespace Entity
''' <summary>
''' Extends CLine, whose point array (SurPoints) and list operations (Add, InsertBefore, Delete,
''' DeleteAll, Count) are reused here. The class adds the per-line construction data and the SQL
''' that stores it.
''' </summary>
Public Class CConstructLine
    Inherits CLine

    ''' <summary>
    ''' Construction date, loaded from and saved to the consdate column through the ConstructData
    ''' property.
    ''' </summary>
    Private dtData_A As Date
    ''' <summary>
    ''' Peg key. Together with the inherited LineNo, it identifies this line's row in Line and its
    ''' rows in Point.
    ''' </summary>
    Private lngPegId_A As Long
    ''' <summary>
    ''' Construction height. InitialConsLine sets it to Single.NaN when consheight is null, so zero
    ''' remains a real height.
    ''' </summary>
    Private dblConsHeight_A As Single
    Private IsLeftFinish_A As Boolean
    ''' <summary>
    ''' Total fill and dig areas. A null column loads as 0, and both are reset to 0 when the points
    ''' are cleared through DeleteAll.
    ''' </summary>
    Private dblFillArea_A As Double
    Private dblDigArea_A As Double
    Private IsRightFinish_A As Boolean
    Private IsFinish_A As Boolean

    ''' <summary>
    ''' Percentages (0–100 scale) that split the total fill area into four types. InitialConsLine
    ''' divides them by 100 when deriving the per-type areas.
    ''' </summary>
    Private sngFillType1Per_A As Single
    Private sngFillType2Per_A As Single
    Private sngFillType3Per_A As Single
    Private sngFillType4Per_A As Single

    Private sngDigType1Per_A As Single
    Private sngDigType2Per_A As Single
    Private sngDigType3Per_A As Single
    Private sngDigType4Per_A As Single

    ''' <summary>
    ''' Per-type areas. No column is read for them: they are computed in InitialConsLine as total
    ''' area times percentage over 100 and are never written back.
    ''' </summary>
    Private dblFillType1Area_A As Double
    Private dblFillType2Area_A As Double
    Private dblFillType3Area_A As Double
    Private dblFillType4Area_A As Double

    Private dblDigType1Area_A As Double
    Private dblDigType2Area_A As Double
    Private dblDigType3Area_A As Double
    Private dblDigType4Area_A As Double

    ''' <summary>
    ''' Per-type cubages, read from and written to the matching Line columns. A null column loads as
    ''' 0.
    ''' </summary>
    Private dblFillType1Cubage_A As Double
    Private dblFillType2Cubage_A As Double
    Private dblFillType3Cubage_A As Double
    Private dblFillType4Cubage_A As Double

    Private dblDigType1Cubage_A As Double
    Private dblDigType2Cubage_A As Double
    Private dblDigType3Cubage_A As Double
    Private dblDigType4Cubage_A As Double

    ''' <summary>
    ''' Fill heights and grades held as text. They are written to the lfill/rfill columns by
    ''' SaveSetInfor and SaveConsLinePoints.
    ''' </summary>
    Private strLeftFillHeight_A As String
    Private strRightFillHeight_A As String
    Private strLeftFillGrade_A As String
    Private strRightFillGrade_A As String


    ''' <summary>
    ''' Reads and writes go straight through to the base SurPoints property, so the methods below
    ''' use ConsPoints and SurPoints interchangeably.
    ''' </summary>
    Public Property ConsPoints() As CSurveyPoint()
        Get
            ConsPoints = MyBase.SurPoints
        End Get
        Set(ByVal Value As CSurveyPoint())
            MyBase.SurPoints = Value
        End Set
    End Property

    Public Property ConstructData() As Date
        Get
            ConstructData = dtData_A
        End Get
        Set(ByVal Value As Date)
            dtData_A = Value
        End Set
    End Property

    Public Property PegId() As Long
        Get
            PegId = lngPegId_A
        End Get
        Set(ByVal Value As Long)
            lngPegId_A = Value
        End Set
    End Property

    Public Property ConsHeight() As Single
        Get
            ConsHeight = dblConsHeight_A
        End Get
        Set(ByVal Value As Single)
            dblConsHeight_A = Value
        End Set
    End Property

    ''' <summary>
    ''' Left, right and overall completion flags, stored in leftisover, rightisover and isover. A
    ''' null column leaves the previous value in place on load.
    ''' </summary>
    Public Property LeftFinish() As Boolean

        Get
            LeftFinish = IsLeftFinish_A
        End Get
        Set(ByVal Value As Boolean)
            IsLeftFinish_A = Value
        End Set
    End Property

    Public Property FillArea() As Double

        Get
            FillArea = dblFillArea_A
        End Get
        Set(ByVal Value As Double)
            dblFillArea_A = Value
        End Set
    End Property

    Public Property DigArea() As Double
        Get
            DigArea = dblDigArea_A
        End Get
        Set(ByVal Value As Double)
            dblDigArea_A = Value
        End Set
    End Property

    Public Property RightFinish() As Boolean

        Get
            RightFinish = IsRightFinish_A
        End Get
        Set(ByVal Value As Boolean)
            IsRightFinish_A = Value
        End Set
    End Property

    Public Property Finish() As Boolean
        Get
            Finish = IsFinish_A
        End Get
        Set(ByVal Value As Boolean)
            IsFinish_A = Value
        End Set
    End Property

    ''' <summary>
    ''' The per-type percentages are plain holders. Nothing here checks that the four values sum to
    ''' 100.
    ''' </summary>
    Public Property FillType1Per() As Single
        Get
            FillType1Per = sngFillType1Per_A
        End Get
        Set(ByVal Value As Single)
            sngFillType1Per_A = Value
        End Set
    End Property
    Public Property FillType2Per() As Single
        Get
            FillType2Per = sngFillType2Per_A
        End Get
        Set(ByVal Value As Single)
            sngFillType2Per_A = Value
        End Set
    End Property
    Public Property FillType3Per() As Single
        Get
            FillType3Per = sngFillType3Per_A
        End Get
        Set(ByVal Value As Single)
            sngFillType3Per_A = Value
        End Set
    End Property
    Public Property FillType4Per() As Single
        Get
            FillType4Per = sngFillType4Per_A
        End Get
        Set(ByVal Value As Single)
            sngFillType4Per_A = Value
        End Set
    End Property

    Public Property DigType1Per() As Single
        Get
            DigType1Per = sngDigType1Per_A
        End Get
        Set(ByVal Value As Single)
            sngDigType1Per_A = Value
        End Set
    End Property
    Public Property DigType2Per() As Single
        Get
            DigType2Per = sngDigType2Per_A
        End Get
        Set(ByVal Value As Single)
            sngDigType2Per_A = Value
        End Set
    End Property
    Public Property DigType3Per() As Single
        Get
            DigType3Per = sngDigType3Per_A
        End Get
        Set(ByVal Value As Single)
            sngDigType3Per_A = Value
        End Set
    End Property
    Public Property DigType4Per() As Single
        Get
            DigType4Per = sngDigType4Per_A
        End Get
        Set(ByVal Value As Single)
            sngDigType4Per_A = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a per-type area does not change the total or the percentage, and the value is lost
    ''' on the next InitialConsLine, which recomputes it.
    ''' </summary>
    Public Property FillType1Area() As Double
        Get
            FillType1Area = dblFillType1Area_A
        End Get
        Set(ByVal Value As Double)
            dblFillType1Area_A = Value
        End Set
    End Property
    Public Property FillType2Area() As Double
        Get
            FillType2Area = dblFillType2Area_A
        End Get
        Set(ByVal Value As Double)
            dblFillType2Area_A = Value
        End Set
    End Property
    Public Property FillType3Area() As Double
        Get
            FillType3Area = dblFillType3Area_A
        End Get
        Set(ByVal Value As Double)
            dblFillType3Area_A = Value
        End Set
    End Property
    Public Property FillType4Area() As Double
        Get
            FillType4Area = dblFillType4Area_A
        End Get
        Set(ByVal Value As Double)
            dblFillType4Area_A = Value
        End Set
    End Property

    Public Property DigType1Area() As Double
        Get
            DigType1Area = dblDigType1Area_A
        End Get
        Set(ByVal Value As Double)
            dblDigType1Area_A = Value
        End Set
    End Property
    Public Property DigType2Area() As Double
        Get
            DigType2Area = dblDigType2Area_A
        End Get
        Set(ByVal Value As Double)
            dblDigType2Area_A = Value
        End Set
    End Property
    Public Property DigType3Area() As Double
        Get
            DigType3Area = dblDigType3Area_A
        End Get
        Set(ByVal Value As Double)
            dblDigType3Area_A = Value
        End Set
    End Property
    Public Property DigType4Area() As Double
        Get
            DigType4Area = dblDigType4Area_A
        End Get
        Set(ByVal Value As Double)
            dblDigType4Area_A = Value
        End Set
    End Property


    ''' <summary>
    ''' Cubages persist through SaveCalcCubageData or SaveCalcData.
    ''' </summary>
    Public Property FillType1Cubage() As Double
        Get
            FillType1Cubage = dblFillType1Cubage_A
        End Get
        Set(ByVal Value As Double)
            dblFillType1Cubage_A = Value
        End Set
    End Property
    Public Property FillType2Cubage() As Double
        Get
            FillType2Cubage = dblFillType2Cubage_A
        End Get
        Set(ByVal Value As Double)
            dblFillType2Cubage_A = Value
        End Set
    End Property
    Public Property FillType3Cubage() As Double
        Get
            FillType3Cubage = dblFillType3Cubage_A
        End Get
        Set(ByVal Value As Double)
            dblFillType3Cubage_A = Value
        End Set
    End Property
    Public Property FillType4Cubage() As Double
        Get
            FillType4Cubage = dblFillType4Cubage_A
        End Get
        Set(ByVal Value As Double)
            dblFillType4Cubage_A = Value
        End Set
    End Property

    Public Property DigType1Cubage() As Double
        Get
            DigType1Cubage = dblDigType1Cubage_A
        End Get
        Set(ByVal Value As Double)
            dblDigType1Cubage_A = Value
        End Set
    End Property
    Public Property DigType2Cubage() As Double
        Get
            DigType2Cubage = dblDigType2Cubage_A
        End Get
        Set(ByVal Value As Double)
            dblDigType2Cubage_A = Value
        End Set
    End Property
    Public Property DigType3Cubage() As Double
        Get
            DigType3Cubage = dblDigType3Cubage_A
        End Get
        Set(ByVal Value As Double)
            dblDigType3Cubage_A = Value
        End Set
    End Property
    Public Property DigType4Cubage() As Double
        Get
            DigType4Cubage = dblDigType4Cubage_A
        End Get
        Set(ByVal Value As Double)
            dblDigType4Cubage_A = Value
        End Set
    End Property


    ''' <summary>
    ''' Heights and grades are kept as free text and passed to GetStr as they are when saved.
    ''' </summary>
    Public Property LeftFillHeight() As String
        Get
            LeftFillHeight = strLeftFillHeight_A
        End Get
        Set(ByVal Value As String)
            strLeftFillHeight_A = Value
        End Set
    End Property

    Public Property RightFillHeight() As String
        Get
            RightFillHeight = strRightFillHeight_A
        End Get
        Set(ByVal Value As String)
            strRightFillHeight_A = Value
        End Set
    End Property
    Public Property LeftFillGrade() As String
        Get
            LeftFillGrade = strLeftFillGrade_A
        End Get
        Set(ByVal Value As String)
            strLeftFillGrade_A = Value
        End Set
    End Property
    Public Property RightFillGrade() As String
        Get
            RightFillGrade = strRightFillGrade_A
        End Get
        Set(ByVal Value As String)
            strRightFillGrade_A = Value
        End Set
    End Property

    ''' <summary>
    ''' Drops each point whose AbHeight and WidthToZero both lie within 0.0001 of the last point
    ''' kept, so only runs of neighbouring duplicates collapse. For example, widths 0, 0.00005, 2, 0
    ''' with equal heights keep 0, 2, 0.
    ''' </summary>
    Public Sub ClearRedundancy()
        Dim i As Integer
        Dim arrReturn() As CSurveyPoint

        Try
            ' An empty array or a single point cannot contain a duplicate, so the array is left
            ' untouched.
            If ConsPoints Is Nothing OrElse ConsPoints.Length <= 1 Then
                Exit Sub
            End If

            ' The first point is always kept. Because the loop starts at 0, point 0 is compared
            ' with itself, treated as a duplicate and not added twice.
            ReDim arrReturn(0)
            arrReturn(0) = ConsPoints(0)
            For i = 0 To ConsPoints.GetUpperBound(0)
                ' A point is added when either value differs by 0.0001 or more from the last point
                ' kept. It is compared with that last point, not with its original neighbour.
                If Not (Math.Abs(ConsPoints(i).AbHeight - arrReturn(UBound(arrReturn)).AbHeight) < 0.0001) OrElse Not (Math.Abs(ConsPoints(i).WidthToZero - arrReturn(UBound(arrReturn)).WidthToZero) < 0.0001) Then
                    ReDim Preserve arrReturn(UBound(arrReturn) + 1)
                    arrReturn(UBound(arrReturn)) = ConsPoints(i)
                End If
            Next

            ' Only the in-memory array changes. The database keeps the old rows until one of the
            ' save methods runs.
            ConsPoints = arrReturn
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Renumbers the points 0..n-1 in array order and stamps each with this line's LineNo and
    ''' PegId. For example, after the middle of points 0, 1, 2 is deleted, the remaining two become
    ''' 0 and 1.
    ''' </summary>
    Public Sub ReSortPointNo()
        Dim i As Integer
        Try
            If ConsPoints Is Nothing Then Exit Sub

            ' A zero-length array makes the loop run no times.
            For i = 0 To ConsPoints.GetUpperBound(0)
                With ConsPoints(i)
                    .PointNo = i
                    .LineNo = Me.LineNo
                    .Pegid = Me.PegId
                End With
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns a new array of the same length, filled with each point's Clone result. It returns
    ''' Nothing when there are no points or when any step throws.
    ''' </summary>
    Public Function CloneConsPoints() As CSurveyPoint()
        Dim i As Integer
        Dim arrReturn() As CSurveyPoint
        Try
            If ConsPoints Is Nothing Then
                CloneConsPoints = Nothing : Exit Function
            End If

            ' ReDim takes the upper bound, so the new array has exactly as many slots as
            ' ConsPoints.
            ReDim arrReturn(ConsPoints.GetUpperBound(0))

            For i = 0 To arrReturn.GetUpperBound(0)
                arrReturn(i) = New CSurveyPoint
                ' This replaces the object created on the previous line with the clone.
                arrReturn(i) = ConsPoints(i).Clone()
            Next

            CloneConsPoints = arrReturn
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Loads this line's survey points from the Point table in pointno order. Called at the end of
    ''' InitialConsLine.
    ''' </summary>
    Private Sub GetConsPoints()
        Dim rsPoint As System.Data.OleDb.OleDbDataReader
        Dim i As Integer
        Dim arrPoints() As CSurveyPoint
        Dim strSql As String

        Try
            ' PegId and LineNo are concatenated into the SQL as numbers. Ordering by pointno makes
            ' the array order match the stored numbering.
            strSql = "Select pointno,heighttozero,abheight,widthtozero,heighttopre,widthtopre " & _
                     " From point " & _
                     " Where pegid= " & PegId & _
                     " and lineno = " & LineNo & _
                     " order by pointno"

            rsPoint = gobjDB.SelectDB(strSql)

            ' The base DeleteAll is called directly, so the override's zeroing of the areas and
            ' fill cubages is skipped. InitialConsLine has just loaded those values and they must
            ' survive the reload.
            If Count > 0 Then MyBase.DeleteAll()

            ' The array grows by one slot per row. i starts at 0 as a default-initialised local.
            While rsPoint.Read
                ReDim Preserve arrPoints(i)
                arrPoints(i) = New CSurveyPoint
                With arrPoints(i)
                    .LineNo = LineNo
                    .Pegid = PegId
                    ' Each column is read as Object and converted implicitly under Option Strict
                    ' Off. The measured values pass through GetNotNullStr first.
                    .PointNo = rsPoint("pointno")
                    .HeightToPre = GetNotNullStr(rsPoint("heighttopre"))
                    .HeightToZero = GetNotNullStr(rsPoint("heighttozero"))
                    .WidthToPre = GetNotNullStr(rsPoint("widthtopre"))
                    .WidthToZero = GetNotNullStr(rsPoint("widthtozero"))
                    .AbHeight = GetNotNullStr(rsPoint("abheight"))
                End With

                i = i + 1

                ' SurPoints is reassigned after every row. If the query returns no rows, it is
                ' never assigned here and keeps whatever DeleteAll left.
                SurPoints = arrPoints
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends a point in memory and inserts its row only if the base Add reports success. The key
    ''' values come from the point itself, not from this line.
    ''' </summary>
    Public Sub AddNewPoint(ByVal pNewPoint As CSurveyPoint)
        Dim strSql As String

        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            ' When Add returns False, nothing is written. Every other column is taken from the
            ' point's own properties.
            If Add(pNewPoint) Then
                strSql = "Insert Into Point (pegid,LineNo,pointno,heighttozero,abheight,widthtozero,heighttopre,widthtopre) " & _
                        " Values(" & _
                        GetStr(pNewPoint.Pegid) & _
                        GetStr(pNewPoint.LineNo) & _
                        GetStr(pNewPoint.PointNo) & _
                        GetStr(pNewPoint.HeightToZero) & _
                        GetStr(pNewPoint.AbHeight) & _
                        GetStr(pNewPoint.WidthToZero) & _
                        GetStr(pNewPoint.HeightToPre) & _
                        GetStr(pNewPoint.WidthToPre, True) & _
                        ")"
                gobjDB.Insert(strSql)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Passes the same point as both the new point and the anchor to the base InsertBefore. On
    ''' success, the whole point list is rewritten to the database.
    ''' </summary>
    Public Sub InsertNewPointBefore(ByVal pInsertPoint As CSurveyPoint)
        Try
            If pInsertPoint Is Nothing Then Exit Sub

            If InsertBefore(pInsertPoint, pInsertPoint) Then
                SaveConsLinePoints()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both the new point and the anchor must be non-null. On a successful insert,
    ''' SaveConsLinePoints rewrites every point row of this line.
    ''' </summary>
    Public Sub InsertNewPointBefore(ByVal pInsertPoint As CSurveyPoint, ByVal pInsertBefore As CSurveyPoint)
        Try
            If pInsertPoint Is Nothing Or pInsertBefore Is Nothing Then Exit Sub

            If InsertBefore(pInsertPoint, pInsertBefore) Then
                SaveConsLinePoints()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes each given point from memory, then rewrites all remaining rows. The PointNo values
    ''' are saved as they stand, so gaps remain unless ReSortPointNo runs first.
    ''' </summary>
    Public Sub DelPoints(ByVal pBeDeletePoints() As CSurveyPoint)
        Dim i As Integer

        Try
            If pBeDeletePoints Is Nothing Then Exit Sub

            For i = 0 To UBound(pBeDeletePoints)
                ' A Nothing array exits earlier, but each element is still passed to Delete as it
                ' is.
                Delete(pBeDeletePoints(i))
            Next

            ' Runs once after all deletions rather than once per point.
            SaveConsLinePoints()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the line completely: in memory, the Point rows, and the area and cubage columns of
    ''' the Line row.
    ''' </summary>
    Public Sub DelAllPoints()
        Dim strSql As String

        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            ' This calls the override below, which also zeroes the in-memory areas and fill
            ' cubages.
            DeleteAll()

            strSql = "Delete From Point Where Pegid = " & PegId & " And Lineno = " & LineNo
            gobjDB.Delete(strSql)

            ' Sets both areas and all eight cubages to null. The percentage columns, fill heights,
            ' grades and finish flags are not touched.
            strSql = "Update Line Set fillarea = null,digarea=null, " & _
                            "filltype1cubage=null,filltype2cubage=null," & _
                            "filltype3cubage=null,filltype4cubage=null," & _
                            "digtype1cubage=null,digtype2cubage=null," & _
                            "digtype3cubage=null,digtype4cubage=null" & _
                            " Where pegid = " & PegId & " And Lineno = " & LineNo
            gobjDB.Update(strSql)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the base point list and zeroes FillArea, DigArea and the four fill cubages. Dig
    ''' cubages, percentages and per-type areas keep their values, and nothing happens when Count is
    ''' 0.
    ''' </summary>
    Protected Overrides Sub DeleteAll()
        Try
            If Count > 0 Then
                MyBase.DeleteAll()
                FillArea = 0
                DigArea = 0

                FillType1Cubage = 0
                FillType2Cubage = 0
                FillType3Cubage = 0
                FillType4Cubage = 0

            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Replaces this line's stored points: deletes all of its Point rows, inserts one row per
    ''' element of ConsPoints, then writes the fill settings and finish flags to the Line row.
    ''' </summary>
    Public Sub SaveConsLinePoints()
        Dim tmppoint As CSurveyPoint
        Dim strSql As String
        Dim i As Integer

        tmppoint = New CSurveyPoint

        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            ' With no points, only the delete runs, so the table ends up with no rows for this
            ' line and the Line row is left as it was.
            If ConsPoints Is Nothing Then
                strSql = "Delete  From Point Where Pegid = " & PegId & " And Lineno = " & LineNo
                gobjDB.Delete(strSql)
                Exit Sub
            Else
                ' No transaction is used. If an insert throws, the method stops and the table
                ' holds only the rows inserted before the error.
                strSql = "Delete  From Point Where Pegid = " & PegId & " And Lineno = " & LineNo
                gobjDB.Delete(strSql)

                For i = 0 To UBound(ConsPoints)
                    tmppoint = ConsPoints(i)

                    ' PegId and LineNo come from this line, not from the point, so rows are filed
                    ' under this line even if a point carries other keys.
                    strSql = "Insert Into Point (pegid,LineNo,pointno,heighttozero,abheight,widthtozero,heighttopre,widthtopre) " & _
                              " Values(" & _
                              GetStr(Me.PegId) & _
                              GetStr(Me.LineNo) & _
                              GetStr(tmppoint.PointNo) & _
                              GetStr(tmppoint.HeightToZero) & _
                              GetStr(tmppoint.AbHeight) & _
                              GetStr(tmppoint.WidthToZero) & _
                              GetStr(tmppoint.HeightToPre) & _
                              GetStr(tmppoint.WidthToPre, True) & _
                              ")"

                    gobjDB.Insert(strSql)
                Next

                ' This is the same statement as SaveSetInfor, so saving points also saves the
                ' heights, grades and finish flags.
                strSql = "Update line " & _
                       "Set lfillheight = " & GetStr(LeftFillHeight) & _
                       " rfillheight =" & GetStr(RightFillHeight) & _
                       " lfillgrade = " & GetStr(LeftFillGrade) & _
                       " rfillgrade = " & GetStr(RightFillGrade) & _
                       " isover = " & GetStr(IsFinish_A) & _
                       " leftisover = " & GetStr(IsLeftFinish_A) & _
                       " rightisover = " & GetStr(IsRightFinish_A, True) & _
                       " Where pegid = " & Me.PegId & _
                       " And lineno = " & Me.LineNo
                gobjDB.Update(strSql)

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Updates the stored values of existing point rows, matched on pegid, lineno and the point's
    ''' PointNo. A point whose number has no row is not inserted, and extra rows are not deleted.
    ''' </summary>
    Public Sub UpdateConsLinePoints()
        Dim tmppoint As CSurveyPoint
        Dim strSql As String
        Dim i As Integer

        tmppoint = New CSurveyPoint

        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            If ConsPoints Is Nothing Then
                Exit Sub
            Else
                For i = 0 To UBound(ConsPoints)
                    tmppoint = ConsPoints(i)

                    ' pegid and lineno come from this line, and pointno from each point.
                    strSql = "Update Point " & _
                             "Set heighttozero = " & GetStr(tmppoint.HeightToZero) & _
                              "abheight = " & GetStr(tmppoint.AbHeight) & _
                              "widthtozero =" & GetStr(tmppoint.WidthToZero) & _
                              "heighttopre = " & GetStr(tmppoint.HeightToPre) & _
                              "widthtopre = " & GetStr(tmppoint.WidthToPre, True) & _
                              " Where pegid = " & Me.PegId & _
                              " And lineno = " & Me.LineNo & _
                              " And pointno = " & tmppoint.PointNo

                    gobjDB.Update(strSql)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns, as Object, the index of the first point whose WidthToZero is exactly 0, or -1 when
    ''' there is none or the list is empty.
    ''' </summary>
    Public Function GetMiddlePointIndex()
        Dim i As Integer

        Try
            If Not SurPoints Is Nothing AndAlso SurPoints.Length > 0 Then
                For i = 0 To UBound(SurPoints)
                    ' An exact comparison, so a width of 0.00001 does not count as the centre
                    ' point.
                    If ConsPoints(i).WidthToZero = 0 Then
                        GetMiddlePointIndex = i : Exit Function
                    End If
                Next
            End If

            ' Reached only when the loop finds no zero width.
            GetMiddlePointIndex = -1
        Catch ex As Exception
            MsgBox("CConstructLine:GetMiddlePointIndex" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
            GetMiddlePointIndex = -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the highest index whose WidthToZero is negative, or -1 if there is none. For widths
    ''' -5, -2, 0, 3 it returns 1.
    ''' </summary>
    Public Function GetLeftPointMaxIndexByZero() As Long
        Dim i As Long
        Dim lngReturn As Long

        Try
            lngReturn = -1

            If Not ConsPoints Is Nothing Then
                For i = 0 To UBound(ConsPoints)
                    ' Every point is visited and a later match overwrites an earlier one. The last
                    ' negative width in array order wins, whether or not the widths are sorted.
                    If ConsPoints(i).WidthToZero < 0 Then
                        lngReturn = i
                    End If
                Next
            End If

            GetLeftPointMaxIndexByZero = lngReturn
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Loads this line from its Line row and then its points. Nothing changes if no row matches
    ''' PegId and LineNo.
    ''' </summary>
    Public Sub InitialConsLine()
        Try
            Dim rsLine As System.Data.OleDb.OleDbDataReader
            Dim strSql As String

            ' Select * is read by column name below, so every column named there must exist in the
            ' Line table.
            strSql = "Select * From Line " & _
                        "Where pegid = " & Me.PegId & _
                        " and lineno = " & Me.LineNo

            rsLine = gobjDB.SelectDB(strSql)

            ' Only the first matching row is used.
            If rsLine.Read Then
                If Not IsDBNull(rsLine("consdate")) Then
                    dtData_A = rsLine("consdate")
                End If

                If Not IsDBNull(rsLine("consheight")) Then
                    dblConsHeight_A = rsLine("consheight")
                Else
                    ' NaN marks a missing height. NaN is unequal to every value, itself included,
                    ' so callers must test it with Single.IsNaN.
                    dblConsHeight_A = Single.NaN
                End If

                ' The date and the three flags have no else branch. A null column keeps the value
                ' held before the call, which is False or the default date on a new object.
                If Not IsDBNull(rsLine("leftisover")) Then
                    IsLeftFinish_A = rsLine("leftisover")
                End If

                If Not IsDBNull(rsLine("fillarea")) Then
                    dblFillArea_A = rsLine("fillarea")
                Else
                    dblFillArea_A = 0
                End If

                If Not IsDBNull(rsLine("digarea")) Then
                    dblDigArea_A = rsLine("digarea")
                Else
                    dblDigArea_A = 0
                End If

                If Not IsDBNull(rsLine("rightisover")) Then
                    IsRightFinish_A = rsLine("rightisover")
                End If

                If Not IsDBNull(rsLine("isover")) Then
                    IsFinish_A = rsLine("isover")
                End If

                If Not IsDBNull(rsLine("filltype1per")) Then
                    sngFillType1Per_A = rsLine("filltype1per")
                Else
                    sngFillType1Per_A = 0
                End If

                If Not IsDBNull(rsLine("filltype2per")) Then
                    sngFillType2Per_A = rsLine("filltype2per")
                Else
                    sngFillType2Per_A = 0
                End If

                If Not IsDBNull(rsLine("filltype3per")) Then
                    sngFillType3Per_A = rsLine("filltype3per")
                Else
                    sngFillType3Per_A = 0
                End If

                If Not IsDBNull(rsLine("filltype4per")) Then
                    sngFillType4Per_A = rsLine("filltype4per")
                Else
                    sngFillType4Per_A = 0
                End If

                If Not IsDBNull(rsLine("digtype1per")) Then
                    sngDigType1Per_A = rsLine("digtype1per")
                Else
                    sngDigType1Per_A = 0
                End If
                If Not IsDBNull(rsLine("digtype2per")) Then
                    sngDigType2Per_A = rsLine("digtype2per")
                Else
                    sngDigType2Per_A = 0
                End If
                If Not IsDBNull(rsLine("digtype3per")) Then
                    sngDigType3Per_A = rsLine("digtype3per")
                Else
                    sngDigType3Per_A = 0
                End If
                If Not IsDBNull(rsLine("digtype4per")) Then
                    sngDigType4Per_A = rsLine("digtype4per")
                Else
                    sngDigType4Per_A = 0
                End If

                If Not IsDBNull(rsLine("filltype1cubage")) Then
                    dblFillType1Cubage_A = rsLine("filltype1cubage")
                Else
                    dblFillType1Cubage_A = 0
                End If
                If Not IsDBNull(rsLine("filltype2cubage")) Then
                    dblFillType2Cubage_A = rsLine("filltype2cubage")
                Else
                    dblFillType2Cubage_A = 0
                End If
                If Not IsDBNull(rsLine("filltype3cubage")) Then
                    dblFillType3Cubage_A = rsLine("filltype3cubage")
                Else
                    dblFillType3Cubage_A = 0
                End If
                If Not IsDBNull(rsLine("filltype4cubage")) Then
                    dblFillType4Cubage_A = rsLine("filltype4cubage")
                Else
                    dblFillType4Cubage_A = 0
                End If

                If Not IsDBNull(rsLine("digtype1cubage")) Then
                    dblDigType1Cubage_A = rsLine("digtype1cubage")
                Else
                    dblDigType1Cubage_A = 0
                End If
                If Not IsDBNull(rsLine("digtype2cubage")) Then
                    dblDigType2Cubage_A = rsLine("digtype2cubage")
                Else
                    dblDigType2Cubage_A = 0
                End If
                If Not IsDBNull(rsLine("digtype3cubage")) Then
                    dblDigType3Cubage_A = rsLine("digtype3cubage")
                Else
                    dblDigType3Cubage_A = 0
                End If
                If Not IsDBNull(rsLine("digtype4cubage")) Then
                    dblDigType4Cubage_A = rsLine("digtype4cubage")
                Else
                    dblDigType4Cubage_A = 0
                End If

                If Not IsDBNull(rsLine("lfillheight")) Then
                    strLeftFillHeight_A = rsLine("lfillheight")
                Else
                    ' A null left fill height becomes the text "0" through implicit conversion.
                    ' The right height and both grades instead keep their previous values when
                    ' null.
                    strLeftFillHeight_A = 0
                End If

                If Not IsDBNull(rsLine("rfillheight")) Then
                    strRightFillHeight_A = rsLine("rfillheight")
                End If

                If Not IsDBNull(rsLine("lfillgrade")) Then
                    strLeftFillGrade_A = rsLine("lfillgrade")
                End If

                If Not IsDBNull(rsLine("rfillgrade")) Then
                    strRightFillGrade_A = rsLine("rfillgrade")
                End If

                ' Derives the per-type areas from the totals. For example, FillArea 40 and
                ' FillType1Per 25 give 40 × 25 / 100 = 10.
                dblFillType1Area_A = dblFillArea_A * sngFillType1Per_A / 100
                dblFillType2Area_A = dblFillArea_A * sngFillType2Per_A / 100
                dblFillType3Area_A = dblFillArea_A * sngFillType3Per_A / 100
                dblFillType4Area_A = dblFillArea_A * sngFillType4Per_A / 100

                dblDigType1Area_A = dblDigArea_A * sngDigType1Per_A / 100
                dblDigType2Area_A = dblDigArea_A * sngDigType2Per_A / 100
                dblDigType3Area_A = dblDigArea_A * sngDigType3Per_A / 100
                dblDigType4Area_A = dblDigArea_A * sngDigType4Per_A / 100

                LineName = "施工线" & LineNo

                ' Runs last, after the totals are loaded. Its direct base DeleteAll call leaves
                ' them untouched.
                GetConsPoints()

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the four fill percentages to the Line row. The per-type areas are not recomputed
    ''' here.
    ''' </summary>
    Public Sub SaveFillPer()
        Dim strSql As String

        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            strSql = "Update Line Set FillType1Per = " & GetStr(FillType1Per) & _
                     "FillType2Per = " & GetStr(FillType2Per) & _
                     "FillType3Per = " & GetStr(FillType3Per) & _
                     "FillType4Per = " & GetStr(FillType4Per, True) & _
                     " Where pegid = " & Me.PegId & _
                     " And lineno = " & Me.LineNo
            gobjDB.Update(strSql)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the four dig percentages to the Line row, keyed like the others on PegId and LineNo.
    ''' </summary>
    Public Sub SaveDigPer()
        Dim strSql As String

        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            strSql = "Update Line Set DigType1Per = " & GetStr(DigType1Per) & _
                     "DigType2Per = " & GetStr(DigType2Per) & _
                     "DigType3Per = " & GetStr(DigType3Per) & _
                     "DigType4Per = " & GetStr(DigType4Per, True) & _
                     " Where pegid = " & Me.PegId & _
                     " And lineno = " & Me.LineNo
            gobjDB.Update(strSql)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the two total areas. Per-type areas have no column and are always derived on
    ''' load.
    ''' </summary>
    Public Sub SaveCalcAreaData()
        Dim strSql As String

        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            strSql = "Update Line Set FillArea = " & GetStr(FillArea) & _
                    "DigArea = " & GetStr(DigArea, True) & _
                    " Where Pegid = " & PegId & _
                    " and Lineno = " & LineNo
            gobjDB.Update(strSql)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the eight per-type cubages without touching the areas.
    ''' </summary>
    Public Sub SaveCalcCubageData()
        Dim strSql As String
        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            strSql = "Update Line Set FillType1Cubage = " & GetStr(FillType1Cubage) & _
                     "FillType2Cubage = " & GetStr(FillType2Cubage) & _
                     "FillType3Cubage = " & GetStr(FillType3Cubage) & _
                     "FillType4Cubage = " & GetStr(FillType4Cubage) & _
                     "DigType1Cubage = " & GetStr(DigType1Cubage) & _
                     "DigType2Cubage = " & GetStr(DigType2Cubage) & _
                     "DigType3Cubage= " & GetStr(DigType3Cubage) & _
                     "DigType4Cubage= " & GetStr(DigType4Cubage, True) & _
                     " Where Pegid = " & PegId & _
                     " and Lineno = " & LineNo
            gobjDB.Update(strSql)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes both total areas and all eight cubages in one statement, covering what
    ''' SaveCalcAreaData and SaveCalcCubageData do together.
    ''' </summary>
    Public Sub SaveCalcData()
        Dim strSql As String
        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            strSql = "Update Line Set FillArea = " & GetStr(FillArea) & _
                     "DigArea = " & GetStr(DigArea) & _
                     "FillType1Cubage = " & GetStr(FillType1Cubage) & _
                     "FillType2Cubage = " & GetStr(FillType2Cubage) & _
                     "FillType3Cubage = " & GetStr(FillType3Cubage) & _
                     "FillType4Cubage = " & GetStr(FillType4Cubage) & _
                     "DigType1Cubage = " & GetStr(DigType1Cubage) & _
                     "DigType2Cubage = " & GetStr(DigType2Cubage) & _
                     "DigType3Cubage= " & GetStr(DigType3Cubage) & _
                     "DigType4Cubage= " & GetStr(DigType4Cubage, True) & _
                     " Where Pegid = " & PegId & _
                     " and Lineno = " & LineNo
            gobjDB.Update(strSql)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Creates the Line row with only pegid, lineno and consdate. It must run before the Update
    ''' methods, which otherwise match no row.
    ''' </summary>
    Public Sub SaveBaseInfor()
        Dim strSql As String

        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
            strSql = "Insert Into Line (pegid,LineNo,consdate) " & _
                     "Values(" & _
                     GetStr(Me.PegId) & _
                     GetStr(Me.LineNo) & _
                     GetStr(Me.ConstructData, True) & _
                     ")"
            gobjDB.Insert(strSql)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Updates the construction date and height of an existing Line row.
    ''' </summary>
    Public Sub UpdateBaseInfor()
        Dim strSql As String
        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
            strSql = "Update Line Set consdate = " & GetStr(Me.ConstructData) & _
                     " consheight =" & GetStr(Me.ConsHeight, True) & _
                     " Where pegid = " & Me.PegId & _
                     " And lineno = " & Me.LineNo
            gobjDB.Update(strSql)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Updates only consheight.
    ''' </summary>
    Public Sub UpdateConsHeight()
        Dim strSql As String
        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
            strSql = "Update Line Set consheight =" & GetStr(Me.ConsHeight, True) & _
                     " Where pegid = " & Me.PegId & _
                     " And lineno = " & Me.LineNo
            gobjDB.Update(strSql)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the fill heights, grades and three finish flags to the Line row without touching the
    ''' points.
    ''' </summary>
    Public Sub SaveSetInfor()
        Dim strSql As String
        Dim tmpPoint As CSurveyPoint

        tmpPoint = New CSurveyPoint

        Try
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()

            strSql = "Update line " & _
                     "Set lfillheight = " & GetStr(LeftFillHeight) & _
                     " rfillheight =" & GetStr(RightFillHeight) & _
                     " lfillgrade = " & GetStr(LeftFillGrade) & _
                     " rfillgrade = " & GetStr(RightFillGrade) & _
                     " isover = " & GetStr(IsFinish_A) & _
                     " leftisover = " & GetStr(IsLeftFinish_A) & _
                     " rightisover = " & GetStr(IsRightFinish_A, True) & _
                     " Where pegid = " & Me.PegId & _
                     " And lineno = " & Me.LineNo
            gobjDB.Update(strSql)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new line with every property copied and the points passed through CloneConsPoints.
    ''' It returns Nothing if any step throws.
    ''' </summary>
    Public Function Clone() As CConstructLine
        Dim tmpLine As CConstructLine = New CConstructLine
        Try
            With tmpLine
                .ConsHeight = Me.ConsHeight

                .ConstructData = Me.ConstructData
                .DigArea = Me.DigArea

                .DigType1Area = Me.DigType1Area
                .DigType2Area = Me.DigType2Area
                .DigType3Area = Me.DigType3Area
                .DigType4Area = Me.DigType4Area

                .DigType1Per = Me.DigType1Per
                .DigType2Per = Me.DigType2Per
                .DigType3Per = Me.DigType3Per
                .DigType4Per = Me.DigType4Per

                .DigType1Cubage = Me.DigType1Cubage
                .DigType2Cubage = Me.DigType2Cubage
                .DigType3Cubage = Me.DigType3Cubage
                .DigType4Cubage = Me.DigType4Cubage

                .FillArea = Me.FillArea

                .FillType1Area = Me.FillType1Area
                .FillType2Area = Me.FillType2Area
                .FillType3Area = Me.FillType3Area
                .FillType4Area = Me.FillType4Area

                .FillType1Per = Me.FillType1Per
                .FillType2Per = Me.FillType2Per
                .FillType3Per = Me.FillType3Per
                .FillType4Per = Me.FillType4Per

                .FillType1Cubage = Me.FillType1Cubage
                .FillType2Cubage = Me.FillType2Cubage
                .FillType3Cubage = Me.FillType3Cubage
                .FillType4Cubage = Me.FillType4Cubage

                .LeftFillHeight = Me.LeftFillHeight
                .LeftFillGrade = Me.LeftFillGrade

                .RightFillHeight = Me.RightFillHeight
                .RightFillGrade = Me.RightFillGrade

                .RightFinish = Me.RightFinish
                .LeftFinish = Me.LeftFinish
                .Finish = Me.Finish

                .LineName = Me.LineName
                .LineNo = Me.LineNo
                .PegId = Me.PegId

                ' The points come from CloneConsPoints rather than a direct assignment, so the
                ' copy gets a new array of cloned points instead of this line's array.
                .ConsPoints = CloneConsPoints()

            End With

            Clone = tmpLine
        Catch ex As Exception
        End Try
    End Function
End Class
End Namespace
