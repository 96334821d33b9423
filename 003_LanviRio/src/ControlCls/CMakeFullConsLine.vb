' Builds a complete cross-section polyline by extending a construction line at both ends with
' points taken from a peg's design line or ground line. The peg and construction line are cloned
' in through the constructor, through Initial, or through SetTraPeg followed by SetBeMakeConsLine.
' Each of these paths sets HadInitial, which Perform checks before doing any work. Perform finds
' which reference line each end of the construction line lies on and copies that line's points
' outside the construction span. It then joins the left extension, the construction points and the
' right extension, clears redundant points by absolute height, and renumbers the result.
Option Compare Text
Imports System.Math
Imports System.Array
Namespace ControlCls
    Public Class CMakeFullConsLine
#Region "私有变量"
        ''' <summary>
        ''' Working clone of the peg; its ground points are replaced by the result of
        ''' GetCalcAreaTraPoints when it is set, so every later ground-line lookup uses those
        ''' points.
        ''' </summary>
        Private objBeMakeTraPeg As Entity.CTraPeg
        Private objBeMakeConsLine As Entity.CConstructLine
        Private objCommon As New CLineCalControl
        ''' <summary>
        ''' Gate for Perform: each setup path clears it when required input is missing, and Perform
        ''' returns Nothing while it is False.
        ''' </summary>
        Private HadInitial As Boolean = False

#End Region
#Region "公有方法"
        ''' <summary>
        ''' Stores the peg only; the construction line must be supplied afterwards through
        ''' SetBeMakeConsLine. The peg is rejected if its design or ground point arrays are missing.
        ''' </summary>
        Public Sub SetTraPeg(ByVal pBeMakeTraPeg As Entity.CTraPeg)
            Try
                If pBeMakeTraPeg Is Nothing OrElse _
                    pBeMakeTraPeg.DesLine Is Nothing OrElse _
                    pBeMakeTraPeg.DesLine.DesPoints Is Nothing OrElse _
                    pBeMakeTraPeg.TraLine Is Nothing OrElse _
                    pBeMakeTraPeg.TraLine.TraPoints Is Nothing Then
                    HadInitial = False
                    Exit Sub
                End If
                objBeMakeTraPeg = pBeMakeTraPeg.Clone
                ' The replacement is made on the cloned peg, so GetLeftExtantPoints and
                ' GetRightExtantPoints search these points when falling back to the ground line.
                objBeMakeTraPeg.TraLine.TraPoints = objBeMakeTraPeg.GetCalcAreaTraPoints()
                HadInitial = True
            Catch ex As Exception

            End Try
        End Sub
        Public Sub SetBeMakeConsLine(ByVal pBeMakeConsLine As Entity.CConstructLine)
            Try
                ' The message box is only a warning: execution continues and the construction line
                ' is still stored.
                If objBeMakeTraPeg Is Nothing Then
                    MsgBox("CMakeFullConsLine:SetBeMakeConsLine:请先执行SetTraPeg方法")
                End If
                If pBeMakeConsLine Is Nothing Then
                    HadInitial = False
                    Exit Sub
                End If
                objBeMakeConsLine = pBeMakeConsLine.Clone
                ' Validity is judged on the argument, not the clone. A line with fewer than two
                ' points clears HadInitial even though the clone has already been stored.
                If pBeMakeConsLine.ConsPoints Is Nothing OrElse pBeMakeConsLine.ConsPoints.Length <= 1 Then
                    HadInitial = False
                Else
                    HadInitial = True
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Same checks and cloning as SetTraPeg plus SetBeMakeConsLine, done in one call that needs
        ''' both objects up front.
        ''' </summary>
        Public Sub Initial(ByVal pBeMakeTraPeg As Entity.CTraPeg, ByVal pBeMakeConsLine As Entity.CConstructLine)
            Try
                If pBeMakeConsLine Is Nothing OrElse _
                    pBeMakeTraPeg Is Nothing OrElse _
                    pBeMakeTraPeg.DesLine Is Nothing OrElse _
                    pBeMakeTraPeg.DesLine.DesPoints Is Nothing OrElse _
                    pBeMakeTraPeg.TraLine Is Nothing OrElse _
                    pBeMakeTraPeg.TraLine.TraPoints Is Nothing Then
                    HadInitial = False
                    Exit Sub
                End If
                objBeMakeTraPeg = pBeMakeTraPeg.Clone
                objBeMakeTraPeg.TraLine.TraPoints = objBeMakeTraPeg.GetCalcAreaTraPoints()
                objBeMakeConsLine = pBeMakeConsLine.Clone
                If pBeMakeConsLine.ConsPoints Is Nothing OrElse pBeMakeConsLine.ConsPoints.Length <= 1 Then
                    HadInitial = False
                Else
                    HadInitial = True
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Constructor form of Initial; on invalid input the object is still created but is left
        ''' with HadInitial False.
        ''' </summary>
        Public Sub New(ByVal pBeMakeTraPeg As Entity.CTraPeg, ByVal pBeMakeConsLine As Entity.CConstructLine)
            Try
                If pBeMakeConsLine Is Nothing OrElse _
                    pBeMakeTraPeg Is Nothing OrElse _
                    pBeMakeTraPeg.DesLine Is Nothing OrElse _
                    pBeMakeTraPeg.DesLine.DesPoints Is Nothing OrElse _
                    pBeMakeTraPeg.TraLine Is Nothing OrElse _
                    pBeMakeTraPeg.TraLine.TraPoints Is Nothing Then
                    HadInitial = False
                    Exit Sub
                End If
                objBeMakeTraPeg = pBeMakeTraPeg.Clone
                objBeMakeTraPeg.TraLine.TraPoints = objBeMakeTraPeg.GetCalcAreaTraPoints()
                objBeMakeConsLine = pBeMakeConsLine.Clone
                If pBeMakeConsLine.ConsPoints Is Nothing OrElse pBeMakeConsLine.ConsPoints.Length <= 1 Then
                    HadInitial = False
                Else
                    HadInitial = True
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Leaves HadInitial False until Initial or the two setters are called.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region
        Public Function MakeResult() As Entity.CSurveyPoint()
            Return Perform()
        End Function
#Region "私有方法"
        ''' <summary>
        ''' Scans a polyline for a crossing with the level pHeight by passing TempPoint, at width 0
        ''' and that absolute height, with each consecutive segment to GetInterPoint. With pisFirst
        ''' True the first crossing wins; otherwise later crossings overwrite earlier ones. PointNo
        ''' is the segment's start index, so a crossing between points 3 and 4 gives PointNo 3.
        ''' </summary>
        Private Function GetPointByHeightOnLine(ByVal pLinePoints As Entity.CSurveyPoint(), ByVal pHeight As Double, ByVal pDirect As Common.TLeftRightType, ByVal pisFirst As Boolean) As Entity.CSurveyPoint
            Dim i As Integer
            Dim TempPoint As Entity.CSurveyPoint
            Dim ReturnPoint As Entity.CSurveyPoint
            Dim HadFind As Boolean = False
            ReturnPoint = New Entity.CSurveyPoint
            TempPoint = New Entity.CSurveyPoint
            If pLinePoints Is Nothing OrElse pLinePoints.Length <= 1 Then
                Return Nothing
            Else
                TempPoint.WidthToZero = 0
                TempPoint.AbHeight = pHeight
                ' Stops one short of the upper bound so each i pairs with i+1; a two-point line
                ' gives one segment.
                For i = 0 To pLinePoints.GetUpperBound(0) - 1
                    Dim DestPoint As Entity.CSurveyPoint
                    DestPoint = objCommon.GetInterPoint(pLinePoints(i), pLinePoints(i + 1), TempPoint, 0, pDirect)
                    If Not DestPoint Is Nothing Then
                        HadFind = True
                        ReturnPoint = DestPoint
                        ReturnPoint.PointNo = pLinePoints(i).PointNo
                        If pisFirst = True Then
                            Exit For
                        End If
                    End If
                Next
                If HadFind = True Then
                    Return ReturnPoint
                Else
                    Return Nothing
                End If
            End If
        End Function
        Private Function Perform() As Entity.CSurveyPoint()
            Try
                If HadInitial = False Then
                    Return Nothing
                End If

                Dim objLeftExtantPoints() As Entity.CSurveyPoint = GetLeftExtantPoints()
                Dim objRightExtantPoints() As Entity.CSurveyPoint = GetRightExtantPoints()

                Dim objReturnPoint() As Entity.CSurveyPoint
                ' The left extension goes first, so the order runs from the start of the reference
                ' line through the construction points.
                objReturnPoint = objCommon.CombinTwoLine(objLeftExtantPoints, objBeMakeConsLine.ConsPoints, False, False)
                objReturnPoint = objCommon.CombinTwoLine(objReturnPoint, objRightExtantPoints, False, False)
                ' The left piece ends at the construction start point, or at its match on the
                ' ground line, and the right piece starts at the end point. The joins therefore
                ' carry near-duplicates, which are cleared using absolute heights.
                objReturnPoint = objCommon.ClearRedundancy(objReturnPoint, Common.THeightMode.HEIGHT_AB)
                For i = 0 To objReturnPoint.GetUpperBound(0)
                    With objReturnPoint(i)
                        .LineNo = objBeMakeConsLine.LineNo
                        ' PointNo is overwritten with the sequence index, which discards the
                        ' reference-line indices used while building the extensions.
                        .PointNo = i
                        .Pegid = objBeMakeTraPeg.PegID
                    End With
                Next
                Return objReturnPoint
            Catch ex As Exception
            End Try
        End Function
        ''' <summary>
        ''' Returns the reference-line points to the left of the construction start, plus the start
        ''' point itself. The design line is tried first and the ground line only if that fails;
        ''' Nothing is returned if the start lies on neither.
        ''' </summary>
        Private Function GetLeftExtantPoints() As Entity.CSurveyPoint()
            Dim objConsStartPoint As New Entity.CSurveyPoint
            Try
                objConsStartPoint = objCommon.GetPointOnLine(objBeMakeConsLine.ConsPoints(0), objBeMakeTraPeg.DesLine.DesPoints)  ''计算起点是否在设计线上
                If Not objConsStartPoint Is Nothing Then
                    ' The design-line index is saved before the result is replaced by a clone of
                    ' the construction point. This keeps the exact construction coordinates while
                    ' PointNo still records the design-line position.
                    Dim DesPointNo As Integer = objConsStartPoint.PointNo
                    objConsStartPoint = objBeMakeConsLine.ConsPoints(0).Clone()
                    objConsStartPoint.LineNo = Common.CLineNo.LINE_DES
                    objConsStartPoint.PointNo = DesPointNo
                End If
                If objConsStartPoint Is Nothing Then  ''计算起点是否在地面线上
                    objConsStartPoint = objCommon.GetPointOnLine(objBeMakeConsLine.ConsPoints(0), objBeMakeTraPeg.TraLine.TraPoints)  ''计算起点是否在地面线上
                    If Not objConsStartPoint Is Nothing Then
                        ' LineNo 0 tags the ground line; here the GetPointOnLine result itself is
                        ' kept rather than a clone of the construction point.
                        objConsStartPoint.LineNo = 0
                    End If
                End If
                If objConsStartPoint Is Nothing Then
                    Return Nothing
                End If
                Dim objAreaLinePoints() As Entity.CSurveyPoint = Nothing
                ' The LineNo tag set above selects which array supplies the extension points.
                If objConsStartPoint.LineNo = Common.CLineNo.LINE_DES Then
                    objAreaLinePoints = objBeMakeTraPeg.DesLine.DesPoints
                ElseIf objConsStartPoint.LineNo = 0 Then
                    objAreaLinePoints = objBeMakeTraPeg.TraLine.TraPoints
                End If
                ' The VB array bound is inclusive: PointNo 2 gives three slots, filled with
                ' reference points 0, 1 and 2. The start point is then appended as the fourth.
                Dim objReturnPoint(objConsStartPoint.PointNo) As Entity.CSurveyPoint
                For i = 0 To objConsStartPoint.PointNo
                    objReturnPoint(i) = objAreaLinePoints(i).Clone()
                Next
                objCommon.ArrayAddNewPoint(objReturnPoint, objConsStartPoint)
                Return objReturnPoint
            Catch ex As Exception
            End Try
        End Function
        ''' <summary>
        ''' Mirror of GetLeftExtantPoints for the last construction point: it takes the
        ''' reference-line points after its index and puts the end point in front of them.
        ''' </summary>
        Private Function GetRightExtantPoints() As Entity.CSurveyPoint()
            Dim objConsEndPoint As New Entity.CSurveyPoint
            ' Starts at -1 so the first ReDim Preserve creates a one-element array.
            Dim iArrayIndex As Integer = -1
            Try
                objConsEndPoint = objCommon.GetPointOnLine(objBeMakeConsLine.ConsPoints(objBeMakeConsLine.ConsPoints.GetUpperBound(0)), objBeMakeTraPeg.DesLine.DesPoints)  ''计算终点是否在设计线上
                If Not objConsEndPoint Is Nothing Then
                    Dim DesPointNo As Integer = objConsEndPoint.PointNo
                    objConsEndPoint = objBeMakeConsLine.ConsPoints(objBeMakeConsLine.ConsPoints.GetUpperBound(0)).Clone()
                    objConsEndPoint.LineNo = Common.CLineNo.LINE_DES
                    objConsEndPoint.PointNo = DesPointNo
                End If
                If objConsEndPoint Is Nothing Then  ''计算终点是否在地面线上
                    objConsEndPoint = objCommon.GetPointOnLine(objBeMakeConsLine.ConsPoints(objBeMakeConsLine.ConsPoints.GetUpperBound(0)), objBeMakeTraPeg.TraLine.TraPoints)  ''计算终点是否在地面线上
                    If Not objConsEndPoint Is Nothing Then
                        objConsEndPoint.LineNo = 0
                    End If
                End If
                If objConsEndPoint Is Nothing Then
                    Return Nothing
                End If

                Dim objAreaLinePoints() As Entity.CSurveyPoint = Nothing
                If objConsEndPoint.LineNo = Common.CLineNo.LINE_DES Then
                    objAreaLinePoints = objBeMakeTraPeg.DesLine.DesPoints
                ElseIf objConsEndPoint.LineNo = 0 Then
                    objAreaLinePoints = objBeMakeTraPeg.TraLine.TraPoints
                End If
                Dim objReturnPoint() As Entity.CSurveyPoint = Nothing
                ' With six reference points (upper bound 5) and PointNo 3, points 4 and 5 are
                ' copied. The end point is then inserted at index 0, giving three points.
                For i = objConsEndPoint.PointNo + 1 To objAreaLinePoints.GetUpperBound(0)
                    iArrayIndex += 1
                    ReDim Preserve objReturnPoint(iArrayIndex)
                    objReturnPoint(iArrayIndex) = objAreaLinePoints(i).Clone()
                Next
                objCommon.ArrayInsertNewPoint(objReturnPoint, objConsEndPoint, 0)
                Return objReturnPoint
            Catch ex As Exception
            End Try
        End Function
#End Region
    End Class
End Namespace
