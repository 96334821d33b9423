' Keeps the ordered survey points of one line together with its name and number. The points live
' in an ArrayList, and each point's PointNo mirrors its list position. SortPoints rewrites every
' PointNo to its index after SurPoints is read or set and after inserts and deletes, while Add
' numbers a new point by the position it takes. GetNext, GetPre and GetByPointNo index the list
' directly by that number. GetFirst and GetLast check the numbering and show a message box when it
' is off.
Option Compare Text
Option Strict Off
Option Explicit On

Namespace Entity
Public Class CLine
    ''' <summary>
    ''' 每个点的变量
    ''' </summary>
    ''' <remarks></remarks>
    Dim objSurPoints As ArrayList
    ''' <summary>
    ''' 该线的所有点
    ''' </summary>
    ''' <value>SurPoints</value>
    ''' <returns>Return SurPoints</returns>
    ''' <remarks></remarks>
    Public Property SurPoints() As CSurveyPoint()
        Get
            ' An empty line yields Nothing. Otherwise the points are renumbered and copied into a
            ' new array grown one slot at a time, so replacing slots in the returned array does
            ' not alter the line's list.
            Dim k As Integer
            Dim lsatSurPoints() As CSurveyPoint
            If objSurPoints.Count = 0 Then
                SurPoints = Nothing
            Else
                objSurPoints.TrimToSize()
                Call SortPoints()
                For k = 0 To objSurPoints.Count - 1
                    ReDim Preserve lsatSurPoints(k)
                    lsatSurPoints(k) = CType(objSurPoints(k), CSurveyPoint)
                Next
                SurPoints = lsatSurPoints
            End If
        End Get
        Set(ByVal Value As CSurveyPoint())
            Dim i As Integer
            ' A Nothing value keeps the existing points, though they are still renumbered below.
            ' Any other array replaces the whole list in order, so three points get PointNo 0, 1
            ' and 2 whatever they held before.
            If Not Value Is Nothing Then
                objSurPoints.Clear()
                For i = 0 To UBound(Value)
                    objSurPoints.Add((Value(i)))
                Next
            End If
            SortPoints()
        End Set
    End Property

    ''' <summary>
    ''' 线的类型
    ''' </summary>
    ''' <remarks></remarks>
    Private strLineName_A As String
    Public Property LineName() As String
        Get
            LineName = strLineName_A
        End Get
        Set(ByVal Value As String)
            strLineName_A = Value

        End Set
    End Property


    ''' <summary>
    ''' 线号
    ''' </summary>
    ''' <value>LineNo</value>
    ''' <returns>Return  LineNo</returns>
    ''' <remarks></remarks>
    Private intLineNo_A As Integer = -1
    ''' <summary>
    ''' The backing field starts at -1, so a line whose number was never assigned reports -1 rather
    ''' than 0.
    ''' </summary>
    Public Property LineNo() As Integer
        Get
            LineNo = intLineNo_A
        End Get
        Set(ByVal Value As Integer)
            intLineNo_A = Value

        End Set
    End Property

    ''' <summary>
    ''' 该线点的个数
    ''' </summary>
    ''' <value>Count</value>
    ''' <returns>Return Count</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Integer
        Get
            Count = objSurPoints.Count
        End Get
    End Property

    ''' <summary>
    ''' 构造函数
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        objSurPoints = New ArrayList
    End Sub

    ''' <summary>
    ''' 获取线的第一个点
    ''' </summary>
    ''' <returns>Return First  SurveyPoint</returns>
    ''' <remarks></remarks>
    Public Function GetFirst() As CSurveyPoint
        Try

            If objSurPoints.Count > 0 Then
                ' PointNo must match the list position. If the first point is not numbered 0, it
                ' is not returned: a message box is shown and Nothing is returned instead.
                If CType(objSurPoints(0), CSurveyPoint).PointNo <> 0 Then
                    MsgBox("当前线的点号存在错误，请通知相关技术从员")
                    GetFirst = Nothing
                    Exit Function

                End If
                GetFirst = CType(objSurPoints(0), CSurveyPoint)
            Else
                GetFirst = Nothing
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' 获取线的最后一个点
    ''' </summary>
    ''' <returns>Return Last  SurveyPoint</returns>
    ''' <remarks></remarks>
    Public Function GetLast() As CSurveyPoint
        Try
            If objSurPoints.Count > 0 Then
                ' The same check applies at the end. In a line of 5 points the last must carry
                ' PointNo 4; otherwise a message box is shown and Nothing is returned.
                If CType(objSurPoints(objSurPoints.Count - 1), CSurveyPoint).PointNo <> objSurPoints.Count - 1 Then
                    MsgBox("当前线的点号存在错误，请通知相关技术从员")
                    Return Nothing
                End If

                Return CType(objSurPoints(objSurPoints.Count - 1), CSurveyPoint)

            Else
                Return Nothing
            End If

        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' 获取现有点的下一个点
    ''' </summary>
    ''' <param name="pNowPoint"></param>
    ''' <returns>Return Next SurveyPoint</returns>
    ''' <remarks></remarks>
    Public Function GetNext(ByVal pNowPoint As CSurveyPoint) As CSurveyPoint
        Try
            ' Membership is tested with ArrayList.Contains, which uses each point's Equals. A
            ' point not in the list leaves the function with its default result, Nothing.
            If objSurPoints.Contains(pNowPoint) Then

                If pNowPoint.PointNo = objSurPoints.Count - 1 Then

                    Return Nothing
                End If
                ' This indexes by PointNo + 1. For example, point 2 of 5 returns the element at
                ' index 3, while point 4, the last, has already returned Nothing above.
                GetNext = CType(objSurPoints(pNowPoint.PointNo + 1), CSurveyPoint)
            Else
                Exit Function
            End If
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' 获取现有点的前一个点
    ''' </summary>
    ''' <param name="pNowPoint"></param>
    ''' <returns>Return  Previous SurveyPoint</returns>
    ''' <remarks></remarks>
    Public Function GetPre(ByVal pNowPoint As CSurveyPoint) As CSurveyPoint
        Try
            If objSurPoints.Contains(pNowPoint) Then
                ' PointNo 0 has no predecessor. Any other point returns the element at index
                ' PointNo - 1.
                If pNowPoint.PointNo = 0 Then
                    Return Nothing
                End If
                GetPre = CType(objSurPoints(pNowPoint.PointNo - 1), CSurveyPoint)
            Else
                GetPre = Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' 在已有点之前插入新点
    ''' </summary>
    ''' <param name="pNewPoint"></param>
    ''' <param name="pPoint"></param>
    ''' <remarks></remarks>
    Protected Function InsertBefore(ByVal pNewPoint As CSurveyPoint, ByVal pPoint As CSurveyPoint) As Boolean
        Dim objSurTempPoint As New CSurveyPoint
        Try
            If objSurPoints.Contains(pPoint) Then

                ' A clone of pNewPoint is inserted at pPoint's current index, and renumbering then
                ' moves pPoint and everything after it up by one. For example, inserting before
                ' point 1 of 0,1,2 gives the copy PointNo 1 and moves the old 1 and 2 to 2 and 3.
                objSurTempPoint = pNewPoint.Clone
                objSurPoints.Insert(pPoint.PointNo, objSurTempPoint)
                Call SortPoints()
                objSurPoints.TrimToSize()
                Return True
            Else

                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function





    ''' <summary>
    ''' 在已有点之后插入新点
    ''' </summary>
    ''' <param name="pNewPoint"></param>
    ''' <param name="pPoint"></param>
    ''' <remarks></remarks>
    Friend Function InsertAfter(ByVal pNewPoint As CSurveyPoint, ByVal pPoint As CSurveyPoint) As Boolean
        Dim objSurTempPoint As New CSurveyPoint
        Try
            If objSurPoints.Contains(pPoint) Then

                ' The copy is built from these eight properties instead of Clone, so the stored
                ' point is always a plain CSurveyPoint.
                objSurTempPoint.AbHeight = pNewPoint.AbHeight
                objSurTempPoint.HeightToPre = pNewPoint.HeightToPre
                objSurTempPoint.HeightToZero = pNewPoint.HeightToZero
                objSurTempPoint.LineNo = pNewPoint.LineNo
                objSurTempPoint.Pegid = pNewPoint.Pegid
                objSurTempPoint.PointNo = pNewPoint.PointNo
                objSurTempPoint.WidthToPre = pNewPoint.WidthToPre
                objSurTempPoint.WidthToZero = pNewPoint.WidthToZero
                ' The copy goes right after pPoint when that index is below the list's Capacity;
                ' otherwise it is appended. Renumbering follows in either case.
                If pPoint.PointNo + 1 < objSurPoints.Capacity Then
                    objSurPoints.Insert(pPoint.PointNo + 1, objSurTempPoint)
                Else
                    objSurPoints.Add(objSurTempPoint)
                End If
                Call SortPoints()
                objSurPoints.TrimToSize()
                Return True
            Else

                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 在最后添加一新点
    ''' </summary>
    ''' <param name="pNewPoint"></param>
    ''' <remarks></remarks>
    Public Function Add(ByVal pNewPoint As CSurveyPoint) As Boolean
        Try

            ' Add skips SortPoints and gives the new point the index it is about to take, so a
            ' line of 3 points numbers its new point 3. pNewPoint itself is stored, not a copy,
            ' and its PointNo is overwritten.
            pNewPoint.PointNo = objSurPoints.Count()
            objSurPoints.Add(pNewPoint)
            objSurPoints.TrimToSize()

            Return True
        Catch ex As Exception

            Return False
        End Try

    End Function


    ''' <summary>
    ''' 删除一个点
    ''' </summary>
    ''' <param name="pNowPoint"></param>
    ''' <remarks></remarks>
    Protected Sub Delete(ByVal pNowPoint As CSurveyPoint)
        Try
            If objSurPoints.Contains(pNowPoint) Then

                ' Remove drops the first match found by Equals, and renumbering then moves each
                ' later point down by one.
                objSurPoints.Remove(pNowPoint)
                Call SortPoints()
                objSurPoints.TrimToSize()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 删除所有点
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub DeleteAll()
        Try

            ' An empty list is left untouched. No renumbering is needed afterwards because no
            ' points remain.
            If objSurPoints.Count > 0 Then
                objSurPoints.Clear()
                objSurPoints.TrimToSize()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function GetByPointNo(ByVal pPointNo As Integer) As CSurveyPoint
        Try
            ' Valid numbers run from 0 to Count - 1 and are used as a list index. Anything outside
            ' that range, including negatives, returns Nothing.
            If pPointNo >= 0 And pPointNo <= objSurPoints.Count - 1 Then
                GetByPointNo = CType(objSurPoints(pPointNo), CSurveyPoint)
            Else
                GetByPointNo = Nothing
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Nothing is reordered here. The list order is kept and each point's PointNo is overwritten
    ''' with its index, which is the numbering the navigation methods depend on.
    ''' </summary>
    Private Sub SortPoints()
        Dim i As Integer
        If objSurPoints.Count > 0 Then
            For i = 0 To objSurPoints.Count - 1
                CType(objSurPoints(i), CSurveyPoint).PointNo = i
            Next
        End If
    End Sub
End Class
End Namespace
