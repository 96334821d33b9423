' Builds the point list of one construction line for a cross-section peg from a private clone of
' that peg: its design line, its ground (TraLine) line and the construction line before the
' current one. Building reads the design line's fill/dig type, the project type and, for roads,
' the half-surface setting, and dispatches to a full, half-side, finished or mixed fill-and-dig
' builder. It then clears redundant points and stamps point, line and peg numbers. Each builder
' anchors the line at width 0 with the current construction height and finds side top points where
' a height meets the design or ground line. It cuts the resulting slopes against the previous
' construction line and splices in previous-line points lying above (fill) or below (dig) the new
' chords. Mixed sections first split both design and ground line at their first crossing and build
' each half separately before joining them.
Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
''' <summary>
''' One instance works on one peg. Every getter below reads objBeBuildTraPeg_A, so Building always
''' reflects the peg held at the moment of the call, and objBuildResult_A keeps the last result
''' between calls.
''' </summary>
Public Class CBuildConsLine
    'pPrePoints是上一条断面线的施工点，pNextPoints是下一条断面线的施工点
#Region "字段"
    ''' <summary>
    ''' Receives the chosen builder's result inside Building before ClearRedundancy and renumbering.
    ''' Being a field, it keeps its content from one Building call to the next.
    ''' </summary>
    Dim objBuildResult_A() As CSurveyPoint          '存放建立的结果点
    ''' <summary>
    ''' Private clone of the peg being built. All property getters and builders read the design
    ''' line, ground line, heights and current construction line from here.
    ''' </summary>
    Dim objBeBuildTraPeg_A As CTraPeg        '存放建立的目标桩  
    Dim objCommon As New CLineCalControl
#End Region

#Region "属性"
    ''' <summary>
    ''' Get hands out the stored clone itself, so edits made through it change what the next
    ''' Building call sees.
    ''' </summary>
    Property IBeBuildTraPeg() As CTraPeg
        Get
            IBeBuildTraPeg = objBeBuildTraPeg_A
        End Get
        Set(ByVal pValue As CTraPeg)
            ' Stores a clone rather than the caller's reference, the same as the constructor.
            ' Unlike the constructor there is no Try here, so assigning Nothing raises a
            ' NullReferenceException to the caller.
            objBeBuildTraPeg_A = pValue.Clone
        End Set
    End Property

    '得到设计线第一个0点的位置
    Private ReadOnly Property GetFirstDesZeroPoint() As CSurveyPoint
        Get
            Dim i As Integer
            Dim tmpPoint As New CSurveyPoint

            ' Without a design line the centre is taken as width 0 at the peg's DesHeight.
            ' Otherwise the first design point whose width is exactly 0, compared without
            ' rounding, is returned as a clone. If no point has width 0, the getter's result stays
            ' Nothing.
            If objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing Then
                tmpPoint.WidthToZero = 0
                tmpPoint.AbHeight = objBeBuildTraPeg_A.DesHeight
                GetFirstDesZeroPoint = tmpPoint
            Else
                For i = 0 To objBeBuildTraPeg_A.DesLine.DesPoints.GetUpperBound(0)
                    If objBeBuildTraPeg_A.DesLine.DesPoints(i).WidthToZero = 0 Then
                        tmpPoint = objBeBuildTraPeg_A.DesLine.DesPoints(i).Clone
                        GetFirstDesZeroPoint = tmpPoint
                        Exit For
                    End If
                Next
            End If
        End Get
    End Property

    ''' <summary>
    ''' The three Finish flags come from the current construction line. Builders use them to replace
    ''' one side, or the whole section, with the design line instead of computing slopes.
    ''' </summary>
    Private ReadOnly Property GetFinishFull() As Boolean
        Get
            GetFinishFull = objBeBuildTraPeg_A.CurConsLine.Finish
        End Get
    End Property

    Private ReadOnly Property GetFinishLeft() As Boolean
        Get
            GetFinishLeft = objBeBuildTraPeg_A.CurConsLine.LeftFinish
        End Get
    End Property

    Private ReadOnly Property GetFinishRight() As Boolean
        Get
            GetFinishRight = objBeBuildTraPeg_A.CurConsLine.RightFinish
        End Get
    End Property

    ''' <summary>
    ''' Left and right fill heights are the heights searched on the design and ground lines when the
    ''' fill top points are located (GetLeftFillTopPoint, GetRightFillTopPoint and the LFRD/LDRF
    ''' getters).
    ''' </summary>
    Private ReadOnly Property GetLeftConsHeight() As Single
        Get
            GetLeftConsHeight = objBeBuildTraPeg_A.CurConsLine.LeftFillHeight
        End Get
    End Property

    Private ReadOnly Property GetRightConsHeight() As Single
        Get
            GetRightConsHeight = objBeBuildTraPeg_A.CurConsLine.RightFillHeight
        End Get
    End Property

    Private ReadOnly Property GetLeftConsSlope() As Double
        Get
            ' The grade is stored as text. Blank or whitespace-only text gives 0; otherwise the
            ' text is divided by 100 through implicit conversion, so "50" gives 0.5.
            If objBeBuildTraPeg_A.CurConsLine.LeftFillGrade.Trim.Equals(String.Empty) Then
                GetLeftConsSlope = 0
            Else
                GetLeftConsSlope = objBeBuildTraPeg_A.CurConsLine.LeftFillGrade / 100
            End If

        End Get
    End Property

    Private ReadOnly Property GetRightConsSlope() As Double
        Get
            If objBeBuildTraPeg_A.CurConsLine.RightFillGrade.Trim.Equals(String.Empty) Then
                GetRightConsSlope = 0
            Else
                ' The right grade is negated so that the same text gives the mirrored slope: "50"
                ' yields -0.5 here against 0.5 on the left. Both side lines then fall or rise the
                ' same way when moving outward from width 0.
                GetRightConsSlope = -1 * objBeBuildTraPeg_A.CurConsLine.RightFillGrade / 100
            End If
        End Get
    End Property
    Private ReadOnly Property GetConstructType() As TFillDigType
        Get
            ' The design line's FillDigType is the first key of Building's dispatch.
            GetConstructType = (objBeBuildTraPeg_A.DesLine.FillDigType)
        End Get
    End Property

    Private ReadOnly Property GetProjectType() As TProjectType
        Get
            GetProjectType = (objBeBuildTraPeg_A.ContractType)
        End Get
    End Property

    Private ReadOnly Property GetHalfSurfaceType() As THalfNum
        Get
            ' AndAlso keeps the CRoadDesignPara cast from running for railroad pegs. Only a
            ' two-surface road reads HalfSurface; every other combination counts as a full
            ' surface.
            If GetProjectType = TProjectType.ROAD AndAlso GetSurfaceType = TSurfaceType.TWO_SURFACE Then
                GetHalfSurfaceType = CType(objBeBuildTraPeg_A.DesPara, CRoadDesignPara).RoadSurface.TwoSurface.HalfSurface
            Else
                GetHalfSurfaceType = THalfNum.FULL_SURFACE
            End If
        End Get
    End Property

    Private ReadOnly Property GetSurfaceType() As TSurfaceType
        Get
            ' Railroad is treated as two-surface. For any other project type no Case matches and
            ' the getter returns the enum's default (zero) value.
            Select Case GetProjectType
                Case TProjectType.ROAD
                    GetSurfaceType = (CType(objBeBuildTraPeg_A.DesPara, CRoadDesignPara).SurfaceType)
                Case TProjectType.RAILROAD
                    GetSurfaceType = TSurfaceType.TWO_SURFACE
            End Select
        End Get
    End Property

    Private ReadOnly Property GetPreLinePoints() As CSurveyPoint()
        Get
            Dim tmpPreConsLine As CConstructLine
            Dim tmpPreLinePoints() As CSurveyPoint

            ' The new line rests on the construction line that GetPreHaveDataConsLine returns for
            ' the current one. When that call returns Nothing, it rests on the ground (TraLine)
            ' points instead.
            tmpPreConsLine = objBeBuildTraPeg_A.GetPreHaveDataConsLine(objBeBuildTraPeg_A.CurConsLine)
            If tmpPreConsLine Is Nothing Then
                tmpPreLinePoints = objBeBuildTraPeg_A.TraLine.TraPoints
            Else
                tmpPreLinePoints = tmpPreConsLine.ConsPoints
            End If
            GetPreLinePoints = tmpPreLinePoints
        End Get
    End Property

    Private ReadOnly Property GetNextLinePoints() As CSurveyPoint()
        Get
            Dim tmpNextConsLine As CConstructLine
            Dim tmpNextLinePoints() As CSurveyPoint

            ' Forward counterpart of GetPreLinePoints: the construction line from
            ' GetNextHaveDataConsLine, or the design points when there is none.
            tmpNextConsLine = objBeBuildTraPeg_A.GetNextHaveDataConsLine(objBeBuildTraPeg_A.CurConsLine)
            If tmpNextConsLine Is Nothing Then
                tmpNextLinePoints = objBeBuildTraPeg_A.DesLine.DesPoints
            Else
                tmpNextLinePoints = tmpNextConsLine.ConsPoints
            End If
            GetNextLinePoints = tmpNextLinePoints
        End Get
    End Property

#End Region

#Region "构造函数"
    Sub New(ByVal pBeBuildTraPeg As CTraPeg)
        Try
            ' If pBeBuildTraPeg is Nothing, the Clone call throws and the Catch swallows it.
            ' objBeBuildTraPeg_A then stays Nothing, which Building reports with a message box.
            objBeBuildTraPeg_A = pBeBuildTraPeg.Clone
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "方法"
    ''' <summary>
    ''' Entry point. It picks a builder from the fill/dig type, project type and half-surface
    ''' setting, then removes redundant points and numbers the result for the current construction
    ''' line.
    ''' </summary>
    Public Function Building() As CSurveyPoint()
        Dim i As Integer

        Try
            '如果生成的现状桩没有内容则退出
            If objBeBuildTraPeg_A Is Nothing Then
                MsgBox("CConsLineBuild:Building：桩号无内容")
                Building = Nothing
                Exit Function
            End If

            ' ALL_FULL and ALL_DIG split by road half surface into left, right or full builders;
            ' railroad always builds the full section. MULTI_FULL_DIG returns the design line as
            ' is, and the left- and right-intersect variants of each mixed type share one builder.
            ' A type not listed leaves objBuildResult_A as it was before the call.
            Select Case Me.GetConstructType
                Case TFillDigType.ALL_FULL
                    Select Case Me.GetProjectType
                        Case TProjectType.ROAD
                            Select Case Me.GetHalfSurfaceType
                                Case THalfNum.LEFT_SURFACE
                                    objBuildResult_A = BuildLeftHalfFill()
                                Case THalfNum.RIGHT_SURFACE
                                    objBuildResult_A = BuildRightHalfFill()
                                Case Else
                                    objBuildResult_A = BuildAllFill()
                            End Select
                        Case TProjectType.RAILROAD
                            objBuildResult_A = BuildAllFill()
                    End Select

                Case TFillDigType.ALL_DIG
                    Select Case (Me.GetProjectType)
                        Case TProjectType.ROAD

                            Select Case Me.GetHalfSurfaceType
                                Case THalfNum.LEFT_SURFACE
                                    objBuildResult_A = BuildLeftHalfDig()
                                Case THalfNum.RIGHT_SURFACE
                                    objBuildResult_A = BuildRightHalfDig()
                                Case Else
                                    objBuildResult_A = BuildAllDig()
                            End Select
                        Case TProjectType.RAILROAD
                            objBuildResult_A = BuildAllDig()
                    End Select

                Case TFillDigType.MULTI_FULL_DIG
                    objBuildResult_A = BuildFinishFull()
                Case TFillDigType.LFULL_RDIG_INTERSECT_ON_PEGLEFT, TFillDigType.LFULL_RDIG_INTERSECT_ON_PEGRIGHT
                    objBuildResult_A = BuildLFillRDig()
                Case TFillDigType.LDIG_RFULL_INTERSECT_ON_PEGLEFT, TFillDigType.LDIG_RFULL_INTERSECT_ON_PEGRIGHT
                    objBuildResult_A = BuildLDigRFill()
            End Select

            ' ClearRedundancy runs on every builder's result before numbering, so the numbers
            ' assigned below are consecutive over the surviving points. If a builder returned
            ' Nothing and the loop's GetUpperBound throws, the Catch leaves the function's return
            ' value Nothing.
            objBuildResult_A = CLineCalControl.ClearRedundancy(objBuildResult_A, THeightMode.HEIGHT_AB)
            If Not (objBeBuildTraPeg_A Is Nothing) Then
                For i = 0 To objBuildResult_A.GetUpperBound(0)
                    With objBuildResult_A(i)
                        ' PointNo becomes the position in the final line, 0 to n-1. This
                        ' overwrites the segment index that GetDividePoint stores in PointNo
                        ' during the mixed builds.
                        .PointNo = i
                        .LineNo = objBeBuildTraPeg_A.CurConsLine.LineNo
                        .Pegid = objBeBuildTraPeg_A.PegID
                    End With
                Next
            End If
            Building = objBuildResult_A
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '设置点所在的编号
    Private Sub SetPointsNoDravaTiaLine(ByRef pPoints() As CSurveyPoint, ByVal pLinePoints() As CSurveyPoint, ByVal pIsFirst As Boolean)
        Dim i As Integer
        Dim tmpPoint As CSurveyPoint

        Try
            ' Each point takes the PointNo of the pLinePoints point found at the same width by
            ' GetPointByWidth, or 0 when none is found. The array is passed ByRef, but only its
            ' elements are changed.
            For i = 0 To pPoints.GetUpperBound(0)
                tmpPoint = GetPointByWidth(pLinePoints, pPoints(i).WidthToZero, pIsFirst)
                If tmpPoint IsNot Nothing Then
                    pPoints(i).PointNo = tmpPoint.PointNo
                Else
                    pPoints(i).PointNo = 0
                End If
            Next
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    '得到pLinePoints中与宽度Width相同的点，如pIsFirst=TRUE，表示取第一个点，否则表示取最后一个点
    Private Function GetPointByWidth(ByVal pLinePoints() As CSurveyPoint, ByVal pWidth As Double, Optional ByVal pIsFirst As Boolean = True) As CSurveyPoint
        Dim dblK As Double
        Dim c As Double
        Dim i As Integer
        Dim blnHave As Boolean = False
        Dim tmpResultPoint As New CSurveyPoint

        ' A segment needs two points, so a missing line or a single point gives Nothing at once.
        If pLinePoints Is Nothing OrElse pLinePoints.Length <= 1 Then GetPointByWidth = Nothing : Exit Function
        For i = 0 To UBound(pLinePoints) - 1
            '如果是垂线则逼空,-0.0001;0;0.0001
            If pLinePoints(i).EqualCoordinate(pLinePoints(i + 1)) = False Then
                'False,两个点在一个有效断面上
                If CSng(pLinePoints(i).WidthToZero.ToString("0.000")) = CSng(pLinePoints(i + 1).WidthToZero.ToString("0.000")) Then
                    '界点相等，在同一位置
                    If CSng(pWidth.ToString("0.000")) >= CSng(GetMin(pLinePoints(i).WidthToZero, pLinePoints(i + 1).WidthToZero).ToString("0.000")) Then
                        ' Vertical segment, where both ends round to the same width: when pWidth
                        ' rounds to that width, tmpResultPoint takes that width plus the height
                        ' and PointNo of the lower-index end if pIsFirst is True, else of the
                        ' higher-index end.
                        If CSng(pWidth.ToString("0.000")) <= CSng(GetMax(pLinePoints(i).WidthToZero, pLinePoints(i + 1).WidthToZero).ToString("0.000")) Then
                            tmpResultPoint.WidthToZero = pWidth
                            If pIsFirst = True Then
                                tmpResultPoint.AbHeight = pLinePoints(i).AbHeight
                                tmpResultPoint.PointNo = pLinePoints(i).PointNo
                            Else
                                tmpResultPoint.AbHeight = pLinePoints(i + 1).AbHeight
                                tmpResultPoint.PointNo = pLinePoints(i + 1).PointNo
                            End If
                        End If
                    End If

                Else
                    ' Widths are compared after rounding to three decimals through
                    ' ToString("0.000") and CSng. For example, 2.0004 and 2.0001 both count as
                    ' 2.000, and a width equal to an end after rounding is inside the range.
                    If CSng(pWidth.ToString("0.000")) >= CSng(GetMin(pLinePoints(i).WidthToZero, pLinePoints(i + 1).WidthToZero).ToString("0.000")) Then
                        If CSng(pWidth.ToString("0.000")) <= CSng(GetMax(pLinePoints(i).WidthToZero, pLinePoints(i + 1).WidthToZero).ToString("0.000")) Then
                            '界点不在同一边
                            '得到两点的斜率
                            dblK = (pLinePoints(i + 1).AbHeight - pLinePoints(i).AbHeight) / (pLinePoints(i + 1).WidthToZero - pLinePoints(i).WidthToZero)
                            '计算Ｃ
                            c = pLinePoints(i).AbHeight - dblK * (pLinePoints(i).WidthToZero)
                            'Ｙ=ＫＸ+Ｃ
                            With tmpResultPoint
                                ' Linear interpolation y = kx + c on the sloped segment. For ends
                                ' (-2, 10) and (2, 14), k = 4 / 4 = 1 and c = 10 - 1 * (-2) = 12,
                                ' so width 1 gives height 13; line and peg numbers are taken from
                                ' the segment's first end.
                                .WidthToZero = pWidth
                                .AbHeight = dblK * .WidthToZero + c
                                .LineNo = pLinePoints(i).LineNo
                                .Pegid = pLinePoints(i).Pegid
                                .PointNo = pLinePoints(i).PointNo
                            End With

                            ' blnHave decides at the end whether tmpResultPoint is returned. With
                            ' pIsFirst True the first matching segment wins; with False the loop
                            ' goes on, and each later match overwrites the fields, so the last
                            ' matching segment wins.
                            blnHave = True
                            '确定是否是开始点或终止点，是的话就不再循环
                            If pIsFirst = True Then Exit For
                        End If
                    End If
                End If
            End If
        Next i
        If blnHave = True Then
            GetPointByWidth = tmpResultPoint
        Else
            GetPointByWidth = Nothing
        End If
    End Function

    '得到高度,ＰointＨeight,与pＬeigntPoints曲线的交点
    Private Function GetPointByHeight(ByVal pLinePoints() As CSurveyPoint, ByVal pHeight As Double, ByVal pDirect As TDirect, Optional ByVal pisFirst As Boolean = True) As CSurveyPoint
        Dim resultPoint As CSurveyPoint
        Dim intI As Integer
        Dim blnHave As Boolean = False
        Dim tmpPoint As New CSurveyPoint
        Dim tmpHeightPoint As New CSurveyPoint

        ' Fewer than two points cannot form a segment, so the result is Nothing.
        If pLinePoints Is Nothing OrElse pLinePoints.Length <= 1 Then GetPointByHeight = Nothing : Exit Function
        '组合一个高度点对象
        tmpHeightPoint.WidthToZero = 0
        ' The search line is handed to GetInterPoint as a point at width 0 and the given height
        ' with slope 0, the same point-plus-slope form the slope overload of GetInterPointsInLine
        ' uses. pDirect is passed through unchanged.
        tmpHeightPoint.AbHeight = pHeight

        For intI = 0 To pLinePoints.GetUpperBound(0) - 1
            resultPoint = CLineCalControl.GetInterPoint(pLinePoints(intI), pLinePoints(intI + 1), tmpHeightPoint, 0, pDirect)

            If resultPoint IsNot Nothing Then
                blnHave = True
                tmpPoint = resultPoint
                '确定是否是开始点或终止点，是的话就不再循环
                If pisFirst = True Then
                    Exit For
                End If
            End If
        Next intI

        If blnHave Then
            GetPointByHeight = tmpPoint
        Else
            GetPointByHeight = Nothing
        End If
    End Function

    '把0点插入到设计线中去，在合适位置,不能插到第一个小于0的点之后
    Private Sub InsertZeroPointToLine(ByRef pSourcePoints() As CSurveyPoint, ByVal pZero As CSurveyPoint)
        Dim intI As Integer

        Try
            '如果设计线是空的,则直接赋值返回
            If pSourcePoints Is Nothing Then
                ' An empty line becomes a one-element array holding a clone of pZero.
                ReDim pSourcePoints(0)
                pSourcePoints(0) = New CSurveyPoint
                pSourcePoints(0) = pZero.Clone
                Exit Sub
            End If

            '如果第一个点大于0，则将0点插入到第一个点之前
            If pSourcePoints(0).WidthToZero >= 0 Then
                CLineCalControl.ArrayInsertNewPoint(pSourcePoints, pZero, 0)
                Exit Sub
            End If

            ' The zero point goes in front of the first point whose width is 0 or more, so widths
            ' -3, -1, 2 become -3, -1, 0, 2. A point already at width 0 gets the new point
            ' inserted before it, not replaced. When every width is negative, the point is
            ' appended after the loop.
            For intI = 0 To UBound(pSourcePoints)
                '如果一个点大于0，则将0点插入到它之前
                If pSourcePoints(intI).WidthToZero >= 0 Then
                    CLineCalControl.ArrayInsertNewPoint(pSourcePoints, pZero, intI)
                    Exit Sub
                End If
            Next intI

            '如果都没有大于0的点，则将0点插入到最后一个点后面
            CLineCalControl.ArrayAddNewPoint(pSourcePoints, pZero)
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    '取pBeginPoint与pEndPoint之间的点,按宽度大小顺序排列从小到大
    Private Function GetInterPointsInLine(ByVal pBeginPoint As CSurveyPoint, ByVal pEndPoint As CSurveyPoint, ByVal pLinePoints() As CSurveyPoint) As CSurveyPoint()
        Dim intI As Integer
        Dim intCount As Integer = -1
        Dim tmpPoint As New CSurveyPoint
        Dim tmpPoints() As CSurveyPoint = Nothing
        Try
            ' Begin point, end point and a line of at least two points are all required; anything
            ' less returns Nothing.
            If pBeginPoint Is Nothing OrElse pEndPoint Is Nothing OrElse pLinePoints Is Nothing OrElse pLinePoints.Length <= 1 Then
                GetInterPointsInLine = Nothing
                Exit Function
            End If

            For intI = 0 To pLinePoints.GetUpperBound(0) - 1
                ' Each segment of pLinePoints is intersected with the straight segment from
                ' pBeginPoint to pEndPoint, with 0.0001 as GetInterPoint's last argument.
                tmpPoint = CLineCalControl.GetInterPoint(pBeginPoint, pEndPoint, pLinePoints(intI), pLinePoints(intI + 1), 0.0001)
                If Not (tmpPoint Is Nothing) Then
                    '应该包含在开始点与结束点之间
                    '开始点和结束点都比计算点小
                    If CSng(tmpPoint.WidthToZero.ToString("0.000")) > CSng(GetMax(pBeginPoint.WidthToZero, pEndPoint.WidthToZero).ToString("0.000")) Then
                        GoTo NextStep
                    End If
                    '开始点和结束点都比计算点大
                    If CSng(tmpPoint.WidthToZero.ToString("0.000")) < CSng(GetMin(pBeginPoint.WidthToZero, pEndPoint.WidthToZero).ToString("0.000")) Then
                        GoTo NextStep
                    End If
                    ' Crossings whose rounded width lies outside the width span of begin and end
                    ' are skipped through NextStep. Kept crossings are cloned in the order of the
                    ' pLinePoints segments, so they come out sorted by width only when that line
                    ' is. No accepted crossing leaves the result Nothing.
                    intCount = intCount + 1
                    ReDim Preserve tmpPoints(intCount)
                    tmpPoints(intCount) = New CSurveyPoint
                    tmpPoints(intCount) = tmpPoint.Clone
                End If
NextStep:
            Next intI
            GetInterPointsInLine = tmpPoints
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Same filtering as the two-point overload, but the cutting line is the line through
    ''' pBeginPoint with slope pLineSlope. pEndRangePoint only bounds the accepted width span, so
    ''' that span runs from the begin point to the range point.
    ''' </summary>
    Private Function GetInterPointsInLine(ByVal pBeginPoint As CSurveyPoint, ByVal pLineSlope As Double, ByVal pEndRangePoint As CSurveyPoint, ByVal pLinePoints() As CSurveyPoint) As CSurveyPoint()
        Dim intI As Integer
        Dim intCount As Integer = -1
        Dim tmpPoint As New CSurveyPoint
        Dim tmpPoints() As CSurveyPoint = Nothing

        Try
            If pBeginPoint Is Nothing OrElse pLinePoints Is Nothing OrElse pLinePoints.Length <= 1 Then
                GetInterPointsInLine = Nothing
                Exit Function
            End If

            For intI = 0 To pLinePoints.GetUpperBound(0) - 1
                ' Here the line segment comes first and the begin point plus slope after, with a
                ' left/right value of 0, which is the point-plus-slope form of GetInterPoint.
                tmpPoint = CLineCalControl.GetInterPoint(pLinePoints(intI), pLinePoints(intI + 1), pBeginPoint, pLineSlope, CType(0, TLeftRightType))
                If Not (tmpPoint Is Nothing) Then
                    '应该包含在开始点与结束点之间
                    '开始点和结束点都比计算点小

                    If CSng(tmpPoint.WidthToZero.ToString("0.000")) > CSng(GetMax(pBeginPoint.WidthToZero, pEndRangePoint.WidthToZero).ToString("0.000")) Then
                        GoTo NextStep
                    End If
                    '开始点和结束点都比计算点大
                    If CSng(tmpPoint.WidthToZero.ToString("0.000")) < CSng(GetMin(pBeginPoint.WidthToZero, pEndRangePoint.WidthToZero).ToString("0.000")) Then
                        GoTo NextStep
                    End If
                    intCount = intCount + 1
                    ReDim Preserve tmpPoints(intCount)
                    tmpPoints(intCount) = New CSurveyPoint
                    tmpPoints(intCount) = tmpPoint.Clone
                End If
NextStep:
            Next intI
            GetInterPointsInLine = tmpPoints
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '把原施工线的点，不是交点的，插入到施工线中
    Private Function InsertPreLineNeedPointsForFill(ByVal pInterPoints() As CSurveyPoint, ByVal pPrePoints() As CSurveyPoint) As CSurveyPoint()
        Dim intI, intJ As Integer
        Dim dblABSlope, dblBCSlope As Double
        Dim intCount As Integer = -1
        Dim tmpPoints() As CSurveyPoint = Nothing

        Try
            ' With no previous line, or fewer than two intersection points, there is nothing to
            ' splice between, and pInterPoints comes back as the same array. Or and OrElse share
            ' one precedence level, so the two Nothing tests are combined before the length test.
            If pPrePoints Is Nothing Or pInterPoints Is Nothing OrElse pInterPoints.Length <= 1 Then InsertPreLineNeedPointsForFill = pInterPoints : Exit Function

            ' Each intersection point is copied, followed by the previous-line points whose
            ' rounded width lies strictly between it and the next intersection. Points inside one
            ' gap keep their pPrePoints order and are not re-sorted.
            For intI = 0 To pInterPoints.GetUpperBound(0) - 1
                intCount = intCount + 1
                ReDim Preserve tmpPoints(intCount)
                tmpPoints(intCount) = New CSurveyPoint
                tmpPoints(intCount) = pInterPoints(intI).Clone
                For intJ = 0 To pPrePoints.GetUpperBound(0)
                    '原施工点大于两交点最小值
                    If CSng(pPrePoints(intJ).WidthToZero.ToString("0.000")) > CSng(GetMin(pInterPoints(intI).WidthToZero, pInterPoints(intI + 1).WidthToZero).ToString("0.000")) Then
                        '原施工点小于两交点最大值
                        If CSng(pPrePoints(intJ).WidthToZero.ToString("0.000")) < CSng(GetMax(pInterPoints(intI).WidthToZero, pInterPoints(intI + 1).WidthToZero).ToString("0.000")) Then
                            '原施工点在两交点之间，判断原施工线是横斜线
                            dblABSlope = (pInterPoints(intI).AbHeight - pInterPoints(intI + 1).AbHeight) / (pInterPoints(intI).WidthToZero - pInterPoints(intI + 1).WidthToZero)
                            ' AB is the chord slope from point i to point i+1; BC is the slope
                            ' from point i to the candidate. For a chord running left to right, BC
                            ' greater than AB means the candidate lies above the chord: A (0, 10),
                            ' B (4, 10), C (2, 11) give AB 0 and BC 0.5, so C is kept.
                            dblBCSlope = (pInterPoints(intI).AbHeight - pPrePoints(intJ).AbHeight) / (pInterPoints(intI).WidthToZero - pPrePoints(intJ).WidthToZero)
                            '如果原施工线在交点处的梯度与上一条线与设计线梯度同向，且小与设计线
                            '则保留该交点，否则丢弃
                            If CSng(dblABSlope.ToString("0.000")) < CSng(dblBCSlope.ToString("0.000")) Then
                                intCount = intCount + 1
                                ReDim Preserve tmpPoints(intCount)
                                tmpPoints(intCount) = New CSurveyPoint
                                tmpPoints(intCount) = pPrePoints(intJ).Clone
                            End If
                        End If
                    End If
                Next
            Next intI

            ' The last intersection point is added separately because the outer loop stops one
            ' pair short of the end.
            intCount = intCount + 1
            ReDim Preserve tmpPoints(intCount)

            tmpPoints(intCount) = New CSurveyPoint
            tmpPoints(intCount) = pInterPoints(pInterPoints.GetUpperBound(0)).Clone
            InsertPreLineNeedPointsForFill = tmpPoints
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '把原施工线的点，不是交点的，插入到施工线中
    Private Function InsertPreLineNeedPointsForDig(ByVal pInterPoints() As CSurveyPoint, ByVal pPrePoints() As CSurveyPoint) As CSurveyPoint()
        Dim intI, intJ As Integer
        Dim dblABSlope, dblBCSlope As Double
        Dim intCount As Integer = -1
        Dim tmpPoints() As CSurveyPoint = Nothing

        Try
            If pPrePoints Is Nothing Or pInterPoints Is Nothing OrElse pInterPoints.Length <= 1 Then InsertPreLineNeedPointsForDig = pInterPoints : Exit Function

            ' Same splice as the fill version, with the slope comparison reversed.
            For intI = 0 To pInterPoints.GetUpperBound(0) - 1
                intCount = intCount + 1
                ReDim Preserve tmpPoints(intCount)
                tmpPoints(intCount) = New CSurveyPoint
                tmpPoints(intCount) = pInterPoints(intI).Clone

                For intJ = 0 To pPrePoints.GetUpperBound(0)
                    '原施工点大于两交点最小值
                    If CSng(pPrePoints(intJ).WidthToZero.ToString("0.000")) > CSng(GetMin(pInterPoints(intI).WidthToZero, pInterPoints(intI + 1).WidthToZero).ToString("0.000")) Then
                        '原施工点小于两交点最大值
                        If CSng(pPrePoints(intJ).WidthToZero.ToString("0.000")) < CSng(GetMax(pInterPoints(intI).WidthToZero, pInterPoints(intI + 1).WidthToZero).ToString("0.000")) Then
                            '原施工点在两交点之间，判断原施工线是横斜线
                            dblABSlope = (pInterPoints(intI).AbHeight - pInterPoints(intI + 1).AbHeight) / (pInterPoints(intI).WidthToZero - pInterPoints(intI + 1).WidthToZero)
                            ' For a left-to-right chord only candidates below it survive: A (0,
                            ' 10), B (4, 10), C (2, 9) give AB 0 and BC -0.5, and since 0 > -0.5,
                            ' C is kept.
                            dblBCSlope = (pInterPoints(intI).AbHeight - pPrePoints(intJ).AbHeight) / (pInterPoints(intI).WidthToZero - pPrePoints(intJ).WidthToZero)

                            '如果原施工线在交点处的梯度与上一条线与设计线梯度同向，且小与设计线
                            '则保留该交点，否则丢弃
                            If CSng(dblABSlope.ToString("0.000")) > CSng(dblBCSlope.ToString("0.000")) Then
                                intCount = intCount + 1
                                ReDim Preserve tmpPoints(intCount)
                                tmpPoints(intCount) = New CSurveyPoint
                                tmpPoints(intCount) = pPrePoints(intJ).Clone
                            End If
                        End If
                    End If
                Next
            Next intI

            ' The final intersection point is appended after the loop, as in the fill version.
            intCount = intCount + 1
            ReDim Preserve tmpPoints(intCount)

            tmpPoints(intCount) = New CSurveyPoint
            tmpPoints(intCount) = pInterPoints(pInterPoints.GetUpperBound(0)).Clone
            InsertPreLineNeedPointsForDig = tmpPoints
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '把原施工线的点，不是交点的，插入到施工线中
    Private Function InsertPreLineNeedPointsForAll(ByVal pInterPoints() As CSurveyPoint, ByVal pPrePoints() As CSurveyPoint) As CSurveyPoint()
        Dim intI, intJ As Integer
        Dim intCount As Integer = -1
        Dim tmpPoints() As CSurveyPoint = Nothing

        Try
            ' No slope test here: every previous-line point strictly between two consecutive input
            ' points is spliced in. Builders pass a two-point array holding the start and end of a
            ' stretch, which pulls in the previous line over that whole stretch with both ends
            ' included.
            If pPrePoints Is Nothing Or pInterPoints Is Nothing OrElse pInterPoints.Length <= 1 Then InsertPreLineNeedPointsForAll = pInterPoints : Exit Function

            For intI = 0 To pInterPoints.GetUpperBound(0) - 1
                intCount = intCount + 1
                ReDim Preserve tmpPoints(intCount)
                tmpPoints(intCount) = New CSurveyPoint
                tmpPoints(intCount) = pInterPoints(intI).Clone

                For intJ = 0 To pPrePoints.GetUpperBound(0)
                    '原施工点大于两交点最小值
                    If CSng(pPrePoints(intJ).WidthToZero.ToString("0.000")) > CSng(GetMin(pInterPoints(intI).WidthToZero, pInterPoints(intI + 1).WidthToZero).ToString("0.000")) Then
                        '原施工点小于两交点最大值
                        If CSng(pPrePoints(intJ).WidthToZero.ToString("0.000")) < CSng(GetMax(pInterPoints(intI).WidthToZero, pInterPoints(intI + 1).WidthToZero).ToString("0.000")) Then
                            intCount = intCount + 1
                            ReDim Preserve tmpPoints(intCount)
                            tmpPoints(intCount) = New CSurveyPoint
                            tmpPoints(intCount) = pPrePoints(intJ).Clone
                        End If
                    End If
                Next
            Next intI

            intCount = intCount + 1
            ReDim Preserve tmpPoints(intCount)

            tmpPoints(intCount) = New CSurveyPoint
            tmpPoints(intCount) = pInterPoints(pInterPoints.GetUpperBound(0)).Clone

            InsertPreLineNeedPointsForAll = tmpPoints
        Catch ex As Exception
            Exit Function
        End Try

    End Function

    '判断在0点之后是否还有0点或者负值点。
    '有返回TRUE，否则返回FALSE
    Private Function AfterHaveZero(ByVal pBeginSearchIndex As Integer, ByVal pPoints() As CSurveyPoint) As Boolean
        Dim i As Integer

        Try

            ' A negative start index, a Nothing array or an index past the end jumps to ErrorNo,
            ' which shows a message box and returns False.
            If pBeginSearchIndex < 0 OrElse pPoints Is Nothing Then GoTo ErrorNo
            If pBeginSearchIndex > pPoints.GetUpperBound(0) Then GoTo ErrorNo
            GoTo Start
ErrorNo:
            MsgBox("CConsLineBuild:AfterHaveMinusOrZero:搜索索引溢出")
            AfterHaveZero = False
            Exit Function
Start:
            ' Returns True as soon as a point has width exactly 0, compared without rounding, or a
            ' negative width is followed directly by a positive one, meaning the line still
            ' reaches or crosses width 0 later on.
            For i = pBeginSearchIndex To pPoints.GetUpperBound(0)
                If pPoints(i).WidthToZero = 0 Then
                    AfterHaveZero = True
                    Exit Function
                ElseIf i < pPoints.GetUpperBound(0) Then
                    If pPoints(i).WidthToZero < 0 AndAlso pPoints(i + 1).WidthToZero > 0 Then
                        AfterHaveZero = True
                        Exit Function
                    End If
                End If
            Next i
            AfterHaveZero = False
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '在pByLine上搜寻和pBeDivideLine相交的点
    Private Function GetDividePoint(ByVal pBeDivideLine() As CSurveyPoint, ByVal pByLine() As CSurveyPoint) As CSurveyPoint
        Dim intI As Integer
        Dim intJ As Integer
        Dim tmpInterPoint As CSurveyPoint
        Dim tmpDividePointI As New CSurveyPoint
        Dim intHaveI As Integer = 0

        Try
            ' Both lines need at least two points; otherwise the result is Nothing.
            If pBeDivideLine Is Nothing OrElse pBeDivideLine.Length <= 1 OrElse pByLine Is Nothing OrElse pByLine.Length <= 1 Then GetDividePoint = Nothing : Exit Function

            For intI = 0 To pBeDivideLine.GetUpperBound(0) - 1
                For intJ = 0 To pByLine.GetUpperBound(0) - 1
                    ' Segments are tried with the outer loop over pBeDivideLine and the inner loop
                    ' over pByLine, so the first crossing in that order is returned.
                    tmpInterPoint = CLineCalControl.GetInterPoint(pBeDivideLine(intI), pBeDivideLine(intI + 1), pByLine(intJ), pByLine(intJ + 1), 0.0001)
                    If tmpInterPoint IsNot Nothing Then
                        '如果点的宽度相同，且该点不是 顶角点
                        If CSng(tmpInterPoint.WidthToZero.ToString("0.000")) = CSng(pBeDivideLine(intI).WidthToZero.ToString("0.000")) Then
                            ' A crossing at the start vertex of a sloped segment is skipped, and
                            ' Continue For moves to the next pByLine segment. At the start of a
                            ' vertical segment the crossing is kept.
                            If CSng(pBeDivideLine(intI).WidthToZero.ToString("0.000")) <> CSng(pBeDivideLine(intI + 1).WidthToZero.ToString("0.000")) Then
                                Continue For
                            End If
                        End If

                        tmpDividePointI = tmpInterPoint.Clone
                        ' PointNo of the returned clone is set to the index of the pBeDivideLine
                        ' segment that was crossed. The Divide methods use it as the split index,
                        ' and Building later overwrites it.
                        tmpDividePointI.PointNo = intI
                        GetDividePoint = tmpDividePointI
                        Exit Function
                    End If
                Next
            Next
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    Private Function DivideDesLineForHalfFillDig(ByRef pOutputLeftPoints() As CSurveyPoint, ByRef pOutputRightPoints() As CSurveyPoint) As Boolean
        Dim intI As Integer
        Dim tmpDividePoint As New CSurveyPoint
        Dim tmpDesPoints() As CSurveyPoint
        Dim tmpTraPoints() As CSurveyPoint
        Dim intCount As Integer = -1

        Try
            ' Both the design and ground lines must exist with points; otherwise the result is
            ' False and the output arrays are left untouched.
            If objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.TraLine Is Nothing Then
                DivideDesLineForHalfFillDig = False
                Exit Function
            End If
            If objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing OrElse objBeBuildTraPeg_A.TraLine.TraPoints Is Nothing Then
                DivideDesLineForHalfFillDig = False
                Exit Function
            End If
            ' The outputs are cleared only after the checks pass, because they are rebuilt from
            ' scratch with ReDim Preserve.
            pOutputLeftPoints = Nothing : pOutputRightPoints = Nothing

            ' The design line is split where the ground line first crosses it. For example, design
            ' widths -8, -4, 4, 8 crossed on segment 1 at width 1 give a left half of -8, -4, 1
            ' and a right half of 1, 4, 8.
            tmpDesPoints = objBeBuildTraPeg_A.DesLine.DesPoints : tmpTraPoints = objBeBuildTraPeg_A.TraLine.TraPoints

            '以地面线去分割原设计线－》左右线
            tmpDividePoint = GetDividePoint(tmpDesPoints, tmpTraPoints)
            '拷贝前半部分点到左边线，并加上分割点
            For intI = 0 To tmpDividePoint.PointNo
                intCount = intCount + 1
                ReDim Preserve pOutputLeftPoints(intCount)
                pOutputLeftPoints(intCount) = New CSurveyPoint
                pOutputLeftPoints(intCount) = tmpDesPoints(intI).Clone
            Next
            ' Each half receives its own clone of the crossing, appended at the end of the left
            ' half and inserted at the front of the right half.
            CLineCalControl.ArrayAddNewPoint(pOutputLeftPoints, tmpDividePoint.Clone)

            '拷贝后半部分点到右边线，并加上分割点
            intCount = -1
            For intI = tmpDividePoint.PointNo + 1 To tmpDesPoints.GetUpperBound(0)
                intCount = intCount + 1
                ReDim Preserve pOutputRightPoints(intCount)
                pOutputRightPoints(intCount) = New CSurveyPoint
                pOutputRightPoints(intCount) = tmpDesPoints(intI).Clone
            Next
            CLineCalControl.ArrayInsertNewPoint(pOutputRightPoints, tmpDividePoint.Clone, 0)
            ' Reached only when a crossing was found. Without one, reading PointNo on Nothing
            ' throws, and the Catch leaves the result False, which the mixed builders report with
            ' a message box.
            DivideDesLineForHalfFillDig = True
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    Private Function DivideTraLineForHalfFillDig(ByRef pOutputLeftPoints() As CSurveyPoint, ByRef pOutputRightPoints() As CSurveyPoint) As Boolean
        Dim intI As Integer
        Dim tmpDividePoint As New CSurveyPoint
        Dim tmpDesPoints() As CSurveyPoint
        Dim tmpTraPoints() As CSurveyPoint
        Dim intCount As Integer = -1

        Try
            If objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.TraLine Is Nothing Then
                DivideTraLineForHalfFillDig = False
                Exit Function
            End If
            If objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing OrElse objBeBuildTraPeg_A.TraLine.TraPoints Is Nothing Then
                DivideTraLineForHalfFillDig = False
                Exit Function
            End If
            pOutputLeftPoints = Nothing : pOutputRightPoints = Nothing

            ' The same split is applied to the ground line, cut where the design line first
            ' crosses it. The two ground halves again share a clone of the crossing at their inner
            ' ends.
            tmpDesPoints = objBeBuildTraPeg_A.DesLine.DesPoints : tmpTraPoints = objBeBuildTraPeg_A.TraLine.TraPoints

            '以地面线去分割原设计线－》左右线
            tmpDividePoint = GetDividePoint(tmpTraPoints, tmpDesPoints)

            '拷贝前半部分点到左边线，并加上分割点
            For intI = 0 To tmpDividePoint.PointNo
                intCount = intCount + 1
                ReDim Preserve pOutputLeftPoints(intCount)
                pOutputLeftPoints(intCount) = New CSurveyPoint
                pOutputLeftPoints(intCount) = tmpTraPoints(intI).Clone
            Next
            CLineCalControl.ArrayAddNewPoint(pOutputLeftPoints, tmpDividePoint.Clone)

            '拷贝后半部分点到右边线，并加上分割点
            intCount = -1
            For intI = tmpDividePoint.PointNo + 1 To tmpTraPoints.GetUpperBound(0)
                intCount = intCount + 1
                ReDim Preserve pOutputRightPoints(intCount)
                pOutputRightPoints(intCount) = New CSurveyPoint
                pOutputRightPoints(intCount) = tmpTraPoints(intI).Clone
            Next

            CLineCalControl.ArrayInsertNewPoint(pOutputRightPoints, tmpDividePoint.Clone, 0)

            DivideTraLineForHalfFillDig = True
        Catch ex As Exception
            Exit Function
        End Try
    End Function
#End Region

#Region "结束后的施工线"

    '　建立结尾后的左边线
    Private Function BuildFinishLeft() As CSurveyPoint()
        Dim intI As Integer
        Dim intCount As Integer = -1
        Dim tmpPoints() As CSurveyPoint = Nothing

        Try
            ' A missing design line or fewer than two design points gives Nothing.
            If objBeBuildTraPeg_A Is Nothing OrElse objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing _
             OrElse objBeBuildTraPeg_A.DesLine.DesPoints.Length <= 1 Then
                BuildFinishLeft = Nothing
                Exit Function
            End If

            For intI = 0 To objBeBuildTraPeg_A.DesLine.DesPoints.GetUpperBound(0) - 1
                ' A design point is kept while some later point is still at width 0 or crosses
                ' from negative to positive. With widths -6, -3, 0, 3, 6, the points -6 and -3 are
                ' kept and a new width-0 point is added after the loop, giving -6, -3, 0.
                If AfterHaveZero(intI + 1, objBeBuildTraPeg_A.DesLine.DesPoints) = True Then
                    intCount = intCount + 1
                    ReDim Preserve tmpPoints(intCount)
                    tmpPoints(intCount) = New CSurveyPoint
                    tmpPoints(intCount) = objBeBuildTraPeg_A.DesLine.DesPoints(intI).Clone
                End If
            Next intI
            '长度加一
            If Not (tmpPoints Is Nothing) Then
                ' ReDim to tmpPoints.Length grows the array by one slot. The new last point takes
                ' the height of the first design zero point, so the left side always ends at the
                ' centre.
                ReDim Preserve tmpPoints(tmpPoints.Length)
                tmpPoints(tmpPoints.GetUpperBound(0)) = New CSurveyPoint
                tmpPoints(tmpPoints.GetUpperBound(0)).WidthToZero = 0
                tmpPoints(tmpPoints.GetUpperBound(0)).AbHeight = GetFirstDesZeroPoint.AbHeight
            End If

            BuildFinishLeft = tmpPoints
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '建立结构后的右边线
    Private Function BuildFinishRight() As CSurveyPoint()
        Dim intI As Integer
        Dim intCount As Integer = -1
        Dim tmpPoints() As CSurveyPoint = Nothing
        Dim tmpFirstZeroPoint As CSurveyPoint

        Try

            If objBeBuildTraPeg_A Is Nothing OrElse objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing _
             OrElse objBeBuildTraPeg_A.DesLine.DesPoints.Length <= 1 Then
                BuildFinishRight = Nothing
                Exit Function
            End If

            For intI = 0 To objBeBuildTraPeg_A.DesLine.DesPoints.GetUpperBound(0)
                ' Every design point with width 0 or more is kept, and a fresh width-0 point goes
                ' in front. For example, -6, -3, 0, 3, 6 yields 0, 0, 3, 6, where the first 0
                ' carries the first zero point's height.
                If objBeBuildTraPeg_A.DesLine.DesPoints(intI).WidthToZero >= 0 Then
                    intCount = intCount + 1
                    ReDim Preserve tmpPoints(intCount)
                    tmpPoints(intCount) = New CSurveyPoint
                    tmpPoints(intCount) = objBeBuildTraPeg_A.DesLine.DesPoints(intI).Clone
                End If
            Next intI
            If Not (tmpPoints Is Nothing) Then
                tmpFirstZeroPoint = New CSurveyPoint
                tmpFirstZeroPoint.WidthToZero = 0
                tmpFirstZeroPoint.AbHeight = GetFirstDesZeroPoint.AbHeight

                CLineCalControl.ArrayInsertNewPoint(tmpPoints, tmpFirstZeroPoint, 0)
            End If
            BuildFinishRight = tmpPoints
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '只有结尾線
    Private Function BuildFinishFull() As CSurveyPoint()
        Dim tmpPoints() As CSurveyPoint
        Dim tmpCommon As New CLineCalControl

        Try
            tmpPoints = Nothing

            If objBeBuildTraPeg_A Is Nothing OrElse objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing _
             OrElse objBeBuildTraPeg_A.DesLine.DesPoints.Length <= 1 Then
                BuildFinishFull = Nothing
                Exit Function
            End If

            ' The whole design line is returned as the copy made by CloneDesPoints. This is the
            ' result for finished lines, for MULTI_FULL_DIG, and for BuildAllDig once the
            ' construction height is at or below the design zero height.
            tmpPoints = objBeBuildTraPeg_A.DesLine.CloneDesPoints
            BuildFinishFull = tmpPoints

        Catch ex As Exception
        End Try
    End Function

#End Region

#Region "挖方"

    ''建立挖方的施工点，无论高方挖方或全挖方,BuildFill3，不计算结尾
    Private Function BuildAllFill() As CSurveyPoint()
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpLeftInterPoints() As CSurveyPoint
        Dim tmpRightInterPoints() As CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpDesPoints() As CSurveyPoint
        Dim tmpLeftTopPoint As New CSurveyPoint
        Dim tmpRightTopPoint As New CSurveyPoint
        Dim tmpResultLine() As CSurveyPoint

        Try
            '如果是限制填方或限制挖方,所有线先不计算,所以用设计线代替
            If Me.GetFinishFull Then
                tmpResultLine = BuildFinishFull()
                BuildAllFill = tmpResultLine
                Exit Function
            Else
                tmpPreLinePoints = Me.GetPreLinePoints : tmpDesPoints = objBeBuildTraPeg_A.DesLine.DesPoints

                '得到设计线上的施工点,是现在施工高的点
                '初始化高度点
                With tmpConsCenterZeroPoint
                    ' The centre point sits at width 0 with the current construction height; both
                    ' halves are built toward it.
                    .WidthToZero = 0
                    .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
                End With

                ' Top points are where the side fill heights meet the design or ground line.
                ' Nothing here means the design or ground line is missing, and the build stops
                ' with a message box.
                tmpLeftTopPoint = GetLeftFillTopPoint : tmpRightTopPoint = GetRightFillTopPoint
                If tmpLeftTopPoint Is Nothing Then
                    MsgBox("CConsLineBuild:BuildAllFill:未能得到左侧施工点，请检查设计线是否正确")
                    BuildAllFill = Nothing
                    Exit Function
                End If
                If tmpRightTopPoint Is Nothing Then
                    MsgBox("CConsLineBuild:BuildAllFill:未能得到右侧施工点，请检查设计线是否正确")
                    BuildAllFill = Nothing
                    Exit Function
                End If

                '如果施工点是取不到，'即高于上一条线又高于地面线
                If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) > CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) Then
                    '如果是限制填方或限制挖方,线应计算到地面线上
                    If GetFinishLeft Then
                        ' A finished left side is replaced by the design points left of the centre
                        ' from BuildFinishLeft, which already end at width 0.
                        tmpLeftInterPoints = BuildFinishLeft()
                    Else
                        ' When the centre lies above ground height (both rounded), each side is
                        ' the straight chord from its top point to the centre, cut against the
                        ' previous line.
                        tmpLeftInterPoints = Me.GetInterPointsInLine(tmpLeftTopPoint, tmpConsCenterZeroPoint, tmpPreLinePoints)
                    End If

                    If GetFinishRight Then
                        tmpRightInterPoints = BuildFinishRight()
                    Else
                        tmpRightInterPoints = Me.GetInterPointsInLine(tmpRightTopPoint, tmpConsCenterZeroPoint, tmpPreLinePoints)
                    End If
                Else

                    'False,高方
                    If GetFinishLeft Then
                        tmpLeftInterPoints = BuildFinishLeft()
                    Else
                        ' When the centre lies at or below ground height, each side is the line
                        ' through its top point with that side's grade, accepted up to the
                        ' centre's width.
                        tmpLeftInterPoints = Me.GetInterPointsInLine(tmpLeftTopPoint, GetLeftConsSlope, tmpConsCenterZeroPoint, tmpPreLinePoints)
                    End If
                    If GetFinishRight Then
                        tmpRightInterPoints = BuildFinishRight()
                    Else
                        tmpRightInterPoints = Me.GetInterPointsInLine(tmpRightTopPoint, GetRightConsSlope, tmpConsCenterZeroPoint, tmpPreLinePoints)
                    End If
                End If

                ' Order matters: the centre closes the left list and opens the right list before
                ' the top points are added at the outer ends. This gives top, crossings, centre on
                ' the left and centre, crossings, top on the right.
                CLineCalControl.ArrayAddNewPoint(tmpLeftInterPoints, tmpConsCenterZeroPoint)
                CLineCalControl.ArrayInsertNewPoint(tmpRightInterPoints, tmpConsCenterZeroPoint, 0)
                CLineCalControl.ArrayInsertNewPoint(tmpLeftInterPoints, tmpLeftTopPoint, 0)
                CLineCalControl.ArrayAddNewPoint(tmpRightInterPoints, tmpRightTopPoint)

                '把原施工线的点，不是交点的，插入到施工线中，但只插入和本桩已知体积的线有交点的点//左右
                If Me.GetFinishLeft = False Then tmpLeftInterPoints = Me.InsertPreLineNeedPointsForFill(tmpLeftInterPoints, tmpPreLinePoints)
                ' Previous-line points above the new chords are spliced only into unfinished
                ' sides, and each side separately, so no chord spans the centre.
                If Me.GetFinishRight = False Then tmpRightInterPoints = Me.InsertPreLineNeedPointsForFill(tmpRightInterPoints, tmpPreLinePoints)
                '合成一条线,
                tmpResultLine = CLineCalControl.CombinTwoLine(tmpLeftInterPoints, tmpRightInterPoints, False, False)

                ' Both halves carry the centre point at their shared end when CombinTwoLine joins
                ' them.
                BuildAllFill = tmpResultLine
            End If
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''建立半边填的施工点，不计算结尾,
    Private Function BuildLeftHalfFill() As CSurveyPoint()
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpInterPoints() As CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpDesPoints() As CSurveyPoint
        Dim tmpTopPoint As New CSurveyPoint
        Dim tmpResultLine() As CSurveyPoint

        Try

            ' Unlike BuildAllFill, the Finish flags are not consulted here; only the left top
            ' point and the centre are used.
            tmpPreLinePoints = Me.GetPreLinePoints : tmpDesPoints = objBeBuildTraPeg_A.DesLine.DesPoints
            '在设计线上组合一个填挖平平的点
            With tmpConsCenterZeroPoint
                .WidthToZero = 0
                .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
            End With

            tmpTopPoint = GetLeftFillTopPoint
            If tmpTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildAllFill:未能得到左侧施工点，请检查设计线是否正确")
                BuildLeftHalfFill = Nothing
                Exit Function

            End If

            ' As in BuildAllFill: a chord from the top to the centre when the centre is above
            ' ground, otherwise the left grade from the top point.
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) > CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) Then

                tmpInterPoints = Me.GetInterPointsInLine(tmpTopPoint, tmpConsCenterZeroPoint, tmpPreLinePoints)
            Else
                tmpInterPoints = Me.GetInterPointsInLine(tmpTopPoint, Me.GetLeftConsSlope, tmpConsCenterZeroPoint, tmpPreLinePoints)
            End If

            ' The centre is appended before the top point is put in front, so the line runs top,
            ' crossings, centre.
            CLineCalControl.ArrayAddNewPoint(tmpInterPoints, tmpConsCenterZeroPoint)
            CLineCalControl.ArrayInsertNewPoint(tmpInterPoints, tmpTopPoint, 0)

            '把原施工线的点，不是交点的，插入到施工线中
            tmpResultLine = Me.InsertPreLineNeedPointsForFill(tmpInterPoints, tmpPreLinePoints)

            BuildLeftHalfFill = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''建立半边填的施工点，不计算结尾
    '  It returns fill points of right half side
    Private Function BuildRightHalfFill() As CSurveyPoint()
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpInterPoints() As CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpDesPoints() As CSurveyPoint
        Dim tmpTopPoint As New CSurveyPoint
        Dim tmpResultLine() As CSurveyPoint

        Try
            ' Mirror of the left half, built toward the right top point with the right grade.
            tmpPreLinePoints = Me.GetPreLinePoints : tmpDesPoints = objBeBuildTraPeg_A.DesLine.DesPoints
            '在设计线上组合一个填挖平平的点
            With tmpConsCenterZeroPoint
                .WidthToZero = 0
                .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
            End With

            tmpTopPoint = GetRightFillTopPoint

            If tmpTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildAllFill:未能得到右侧施工点，请检查设计线是否正确")
                BuildRightHalfFill = Nothing
                Exit Function

            End If


            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) > CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) Then

                tmpInterPoints = Me.GetInterPointsInLine(tmpTopPoint, tmpConsCenterZeroPoint, tmpPreLinePoints)
            Else
                tmpInterPoints = Me.GetInterPointsInLine(tmpTopPoint, Me.GetRightConsSlope, tmpConsCenterZeroPoint, tmpPreLinePoints)

            End If

            ' The centre goes first and the right top point last, giving centre, crossings, top.
            CLineCalControl.ArrayInsertNewPoint(tmpInterPoints, tmpConsCenterZeroPoint, 0)
            CLineCalControl.ArrayAddNewPoint(tmpInterPoints, tmpTopPoint)

            '把原施工线的点，不是交点的，插入到施工线中
            tmpResultLine = Me.InsertPreLineNeedPointsForFill(tmpInterPoints, tmpPreLinePoints)
            BuildRightHalfFill = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '得到左边顶点,避免了重复排序
    Private ReadOnly Property GetLeftFillTopPoint() As CSurveyPoint
        Get
            Dim tmpTopPoint As New CSurveyPoint

            ' Both design and ground points are required; otherwise the result is Nothing, which
            ' the builders turn into a message box.
            If objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing _
             OrElse objBeBuildTraPeg_A.TraLine Is Nothing OrElse objBeBuildTraPeg_A.TraLine.TraPoints Is Nothing Then
                GetLeftFillTopPoint = Nothing
                Exit Property
            End If
            ' A finished left side starts at the first design point. Otherwise the left fill
            ' height is searched first on the design line and then on the ground line, taking the
            ' first crossing; with neither, a clone of the first design point is used.
            If Me.GetFinishLeft Then
                tmpTopPoint = objBeBuildTraPeg_A.DesLine.DesPoints(0).Clone
            Else
                '从设计线上找
                tmpTopPoint = GetPointByHeight(objBeBuildTraPeg_A.DesLine.DesPoints, Me.GetLeftConsHeight, TDirect.Left)
                If tmpTopPoint Is Nothing Then
                    tmpTopPoint = GetPointByHeight(objBeBuildTraPeg_A.TraLine.TraPoints, Me.GetLeftConsHeight, TDirect.Left)
                End If
                If tmpTopPoint Is Nothing Then
                    tmpTopPoint = objBeBuildTraPeg_A.DesLine.DesPoints(0).Clone
                End If
            End If
            GetLeftFillTopPoint = tmpTopPoint
        End Get
    End Property

    '得到右边顶点,避免了重复排序
    Private ReadOnly Property GetRightFillTopPoint() As CSurveyPoint
        Get
            Dim tmpTopPoint As New CSurveyPoint

            If objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing _
             OrElse objBeBuildTraPeg_A.TraLine Is Nothing OrElse objBeBuildTraPeg_A.TraLine.TraPoints Is Nothing Then
                GetRightFillTopPoint = Nothing
                Exit Property
            End If
            ' Right-side mirror: the last design point when finished; otherwise the last crossing
            ' of the right fill height (pIsFirst False) on the design line, then on the ground
            ' line, then the last design point.
            If Me.GetFinishRight Then
                tmpTopPoint = objBeBuildTraPeg_A.DesLine.DesPoints(objBeBuildTraPeg_A.DesLine.DesPoints.GetUpperBound(0)).Clone
            Else
                '从设计线上找
                tmpTopPoint = GetPointByHeight(objBeBuildTraPeg_A.DesLine.DesPoints, Me.GetRightConsHeight, TDirect.Right, False)
                If tmpTopPoint Is Nothing Then
                    tmpTopPoint = GetPointByHeight(objBeBuildTraPeg_A.TraLine.TraPoints, Me.GetRightConsHeight, TDirect.Right, False)
                End If
                If tmpTopPoint Is Nothing Then
                    tmpTopPoint = objBeBuildTraPeg_A.DesLine.DesPoints(objBeBuildTraPeg_A.DesLine.DesPoints.GetUpperBound(0)).Clone
                End If
            End If
            GetRightFillTopPoint = tmpTopPoint
        End Get
    End Property

#End Region

#Region "挖/填全填方"

    Private Function BuildAllDig() As CSurveyPoint()
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpLeftInterPoints() As CSurveyPoint
        Dim tmpRightInterPoints() As CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpDesPoints() As CSurveyPoint
        Dim tmpLeftTopPoint As New CSurveyPoint
        Dim tmpRightTopPoint As New CSurveyPoint
        Dim tmpResultLine() As CSurveyPoint

        Try

            ' Dig counterpart of BuildAllFill: both sides are chords to the centre, and
            ' previous-line points below the chords are kept.
            tmpPreLinePoints = Me.GetPreLinePoints : tmpDesPoints = objBeBuildTraPeg_A.DesLine.DesPoints
            '得到设计线上的施工点,是现在施工高的点
            '初始化高度点
            With tmpConsCenterZeroPoint
                .WidthToZero = 0
                .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
            End With


            '如果施工点小于地面线与０点高度，则只要显示设计线
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) <= CSng(GetFirstDesZeroPoint.AbHeight.ToString("0.000")) Then
                ' Once the construction height is at or below the height of the first design zero
                ' point (rounded), the whole design line is returned.
                tmpResultLine = BuildFinishFull()
                BuildAllDig = tmpResultLine
                Exit Function
            End If

            ' Dig top points are found at the construction height itself, not at the side fill
            ' heights used for fill.
            tmpLeftTopPoint = GetLeftDigTopPoint : tmpRightTopPoint = GetRightDigTopPoint
            If tmpLeftTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildAllFill:未能得到左侧施工点，请检查设计线是否正确")
                BuildAllDig = Nothing
                Exit Function
            End If
            If tmpRightTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildAllFill:未能得到右侧施工点，请检查设计线是否正确")
                BuildAllDig = Nothing
                Exit Function
            End If

            '如果是限制填方或限制挖方,所有线先不计算,所以用设计线代替
            If Me.GetFinishFull Then
                ' Checked only after the top points, so a missing design or ground line still
                ' produces the message box even for a finished line.
                tmpResultLine = BuildFinishFull()
                BuildAllDig = tmpResultLine
                Exit Function
            End If

            ' The side grades are not used in the dig builders; each side is the chord from its
            ' top point to the centre, cut against the previous line.
            tmpLeftInterPoints = Me.GetInterPointsInLine(tmpLeftTopPoint, tmpConsCenterZeroPoint, tmpPreLinePoints)
            tmpRightInterPoints = Me.GetInterPointsInLine(tmpRightTopPoint, tmpConsCenterZeroPoint, tmpPreLinePoints)

            '如果施工高大于天然地面，则取天然地面高度线为最小值
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) >= CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) Then
                ' The clamp comes after the crossings were computed, so it only moves the centre
                ' point placed in the line. For example, a construction height of 105.2 over
                ' ground at 104.8 puts the centre at 104.8.
                tmpConsCenterZeroPoint.AbHeight = objBeBuildTraPeg_A.TraHeight
            End If

            ' Only the left list receives the centre. CombinTwoLine then appends the right
            ' crossings, and the top points are added at both ends of the joined line.
            CLineCalControl.ArrayAddNewPoint(tmpLeftInterPoints, tmpConsCenterZeroPoint)
            '合成一条线
            tmpResultLine = CLineCalControl.CombinTwoLine(tmpLeftInterPoints, tmpRightInterPoints, False, False)
            CLineCalControl.ArrayInsertNewPoint(tmpResultLine, tmpLeftTopPoint, 0)
            CLineCalControl.ArrayAddNewPoint(tmpResultLine, tmpRightTopPoint)

            '把原施工线的点，不是交点的，插入到施工线中
            tmpResultLine = Me.InsertPreLineNeedPointsForDig(tmpResultLine, tmpPreLinePoints)
            ' Previous-line points below the chord pieces have been spliced across the whole
            ' joined line, including the piece that spans the centre.
            BuildAllDig = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    Private Function BuildLeftHalfDig() As CSurveyPoint()
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpInterPoints() As CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpDesPoints() As CSurveyPoint
        Dim tmpTopPoint As New CSurveyPoint
        Dim tmpResultLine() As CSurveyPoint

        Try
            ' Left-half dig. Note that the finish test below comes after the zero-height test.
            tmpPreLinePoints = Me.GetPreLinePoints : tmpDesPoints = objBeBuildTraPeg_A.DesLine.DesPoints

            '在设计线上组合一个填挖平平的点
            With tmpConsCenterZeroPoint
                .WidthToZero = 0
                .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
            End With

            '如果施工点小于地面线与０点高度，则只要设计线
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) <= CSng(GetFirstDesZeroPoint.AbHeight.ToString("0.000")) Then
                ' At or below the design zero height, only the left part of the design line is
                ' returned.
                tmpResultLine = BuildFinishLeft()
                BuildLeftHalfDig = tmpResultLine
                Exit Function
            End If

            tmpTopPoint = Me.GetLeftDigTopPoint
            If tmpTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildAllFill:未能得到左侧施工点，请检查设计线是否正确")
                BuildLeftHalfDig = Nothing
                Exit Function

            End If

            '如果是限制填方或限制挖方,所有线先不计算,所以用设计线代替
            If Me.GetFinishFull OrElse Me.GetFinishLeft Then
                ' A finished line or a finished left side returns the full design line from
                ' BuildFinishFull, not just its left part.
                tmpResultLine = BuildFinishFull()
                BuildLeftHalfDig = tmpResultLine
                Exit Function
            End If

            ' A chord from the left top point to the unclamped centre; the centre is then clamped
            ' to ground height, as in BuildAllDig.
            tmpInterPoints = Me.GetInterPointsInLine(tmpTopPoint, tmpConsCenterZeroPoint, tmpPreLinePoints)
            '如果高度大于地面线高度，则取天然地面高度为最小值
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) >= CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) Then
                tmpConsCenterZeroPoint.AbHeight = objBeBuildTraPeg_A.TraHeight
            End If

            ' The centre is appended before the top is put in front, giving top, crossings,
            ' centre.
            CLineCalControl.ArrayAddNewPoint(tmpInterPoints, tmpConsCenterZeroPoint)
            CLineCalControl.ArrayInsertNewPoint(tmpInterPoints, tmpTopPoint, 0)

            '把原施工线的点，不是交点的，插入到施工线中
            tmpResultLine = Me.InsertPreLineNeedPointsForDig(tmpInterPoints, tmpPreLinePoints)

            BuildLeftHalfDig = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try

    End Function

    '  It returns fill points of right half side
    Private Function BuildRightHalfDig() As CSurveyPoint()
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpInterPoints() As CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpDesPoints() As CSurveyPoint
        Dim tmpTopPoint As New CSurveyPoint
        Dim tmpResultLine() As CSurveyPoint
        Try

            tmpPreLinePoints = Me.GetPreLinePoints : tmpDesPoints = objBeBuildTraPeg_A.DesLine.DesPoints

            '在设计线上组合一个填挖平平的点
            With tmpConsCenterZeroPoint
                .WidthToZero = 0
                .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
            End With

            '如果施工点小于地面线与０点高度，则只要设计点
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) <= CSng(GetFirstDesZeroPoint.AbHeight.ToString("0.000")) Then
                ' At or below the design zero height, the right part of the design line comes from
                ' BuildFinishRight.
                tmpResultLine = BuildFinishRight()
                BuildRightHalfDig = tmpResultLine
                Exit Function
            End If

            tmpTopPoint = Me.GetRightDigTopPoint
            If tmpTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildAllFill:未能得到右侧施工点，请检查设计线是否正确")
                BuildRightHalfDig = Nothing
                Exit Function

            End If

            '如果是限制填方或限制挖方,所有线先不计算,所以用设计线代替
            If Me.GetFinishFull OrElse Me.GetFinishRight Then
                ' A finished line or a finished right side returns the full design line.
                tmpResultLine = BuildFinishFull()
                BuildRightHalfDig = tmpResultLine
                Exit Function
            End If

            tmpInterPoints = Me.GetInterPointsInLine(tmpTopPoint, tmpConsCenterZeroPoint, tmpPreLinePoints)

            '如果高度大于（地面线高度或地面线高度），则取天然地面高度为最小值
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) >= CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) Then
                tmpConsCenterZeroPoint.AbHeight = objBeBuildTraPeg_A.TraHeight
            End If

            ' The centre goes first and the right top point last, giving centre, crossings, top,
            ' before the dig splice.
            CLineCalControl.ArrayInsertNewPoint(tmpInterPoints, tmpConsCenterZeroPoint, 0)

            tmpResultLine = tmpInterPoints
            CLineCalControl.ArrayAddNewPoint(tmpResultLine, tmpTopPoint)

            '把原施工线的点，不是交点的，插入到施工线中
            tmpResultLine = Me.InsertPreLineNeedPointsForDig(tmpResultLine, tmpPreLinePoints)
            BuildRightHalfDig = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    '得到左边顶点,避免了重复排序
    Private ReadOnly Property GetLeftDigTopPoint() As CSurveyPoint
        Get
            Dim tmpTopPoint As New CSurveyPoint

            If objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing _
             OrElse objBeBuildTraPeg_A.TraLine Is Nothing OrElse objBeBuildTraPeg_A.TraLine.TraPoints Is Nothing Then
                GetLeftDigTopPoint = Nothing
                Exit Property
            End If

            '从设计线上找
            tmpTopPoint = GetPointByHeight(objBeBuildTraPeg_A.DesLine.DesPoints, objBeBuildTraPeg_A.CurConsLine.ConsHeight, TDirect.Left)
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = GetPointByHeight(objBeBuildTraPeg_A.TraLine.TraPoints, objBeBuildTraPeg_A.CurConsLine.ConsHeight, TDirect.Left)
            End If
            If tmpTopPoint Is Nothing Then
                ' The fallback hands back the first design point object itself, without Clone,
                ' unlike the fill getters.
                tmpTopPoint = objBeBuildTraPeg_A.DesLine.DesPoints(0)
            End If
            GetLeftDigTopPoint = tmpTopPoint
        End Get
    End Property
    '得到右边顶点,避免了重复排序
    Private ReadOnly Property GetRightDigTopPoint() As CSurveyPoint
        Get

            Dim tmpTopPoint As New CSurveyPoint

            If objBeBuildTraPeg_A.DesLine Is Nothing OrElse objBeBuildTraPeg_A.DesLine.DesPoints Is Nothing _
             OrElse objBeBuildTraPeg_A.TraLine Is Nothing OrElse objBeBuildTraPeg_A.TraLine.TraPoints Is Nothing Then
                GetRightDigTopPoint = Nothing
                Exit Property
            End If

            '从设计线上找
            tmpTopPoint = GetPointByHeight(objBeBuildTraPeg_A.DesLine.DesPoints, objBeBuildTraPeg_A.CurConsLine.ConsHeight, TDirect.Right, False)
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = GetPointByHeight(objBeBuildTraPeg_A.TraLine.TraPoints, objBeBuildTraPeg_A.CurConsLine.ConsHeight, TDirect.Right, False)
            End If
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = objBeBuildTraPeg_A.DesLine.DesPoints(objBeBuildTraPeg_A.DesLine.DesPoints.GetUpperBound(0))
            End If
            GetRightDigTopPoint = tmpTopPoint
        End Get
    End Property

#End Region

    '挖方点建立

#Region "左边填全部分，右边挖一部分"

    ''建立左边线是填方、右边线一部分是挖方的施工点，返回以pegl为中心的点，pegl点的宽度为0，人为设定。
    ''（顺坡)
    ''左边挖全填方或右边挖全填方，只要计算天然地面线就可以,
    Private Function BuildLFillRDig() As CSurveyPoint()
        ' Left fill and right dig are built on halves of the design and ground lines split at
        ' their first crossing, then joined.
        Dim tmpLeftDesPoints() As CSurveyPoint = Nothing
        Dim tmpRightDesPoints() As CSurveyPoint = Nothing
        Dim tmpLeftTraLine() As CSurveyPoint = Nothing
        Dim tmpRightTraLine() As CSurveyPoint = Nothing
        Dim tmpResultLine() As CSurveyPoint
        Dim tmpLeftFillResultLine() As CSurveyPoint
        Dim tmpRightDigResultLine() As CSurveyPoint

        Try

            '将设计线分割成左右线
            If DivideDesLineForHalfFillDig(tmpLeftDesPoints, tmpRightDesPoints) = False OrElse DivideTraLineForHalfFillDig(tmpLeftTraLine, tmpRightTraLine) = False Then
                ' Either split failing, because of a missing line or no crossing, stops the build
                ' with a message box and a Nothing result.
                MsgBox("未能划分出左右线，请检查地面线，设计线是否输入正确")
                BuildLFillRDig = Nothing
                Exit Function
            End If

            '调用半边建立方法建立
            tmpLeftFillResultLine = BuildLeftFillForHalfFillDig(tmpLeftDesPoints, tmpLeftTraLine)
            ' BuildRightDigForHalfFillDig is declared As Object, and the assignment converts its
            ' result back to a point array implicitly.
            tmpRightDigResultLine = BuildRightDigForHalfFillDig(tmpRightDesPoints, tmpRightTraLine)
            ' The left half ends with the split crossing and the right half starts with it, so the
            ' crossing meets itself where the halves join before ClearRedundancy runs.
            tmpResultLine = CLineCalControl.CombinTwoLine(tmpLeftFillResultLine, tmpRightDigResultLine, False, False)

            tmpResultLine = CLineCalControl.ClearRedundancy(tmpResultLine, THeightMode.HEIGHT_AB)
            BuildLFillRDig = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try

    End Function

    '生成左边全填的施工线:与建立左挖右填左边部分相似
    Private Function BuildLeftFillForHalfFillDig(ByVal pLeftDesPoints() As CSurveyPoint, ByVal pLeftTraPoints() As CSurveyPoint) As CSurveyPoint()
        Dim tmpResultLine() As CSurveyPoint
        Dim tmpLeftFillTopPoint As New CSurveyPoint
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpLeftFillBottomPoint As New CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpSlope As Double
        Dim tmpSlopeResultLine() As CSurveyPoint
        Dim tmpHaveZeroAfterBottomSlopeLine() As CSurveyPoint
        Try
            ' A finished left side, or a left fill height above the design zero height, returns
            ' clones of the left design half with no slope work.
            If (objBeBuildTraPeg_A.CurConsLine.LeftFinish OrElse CSng(Format(CSng(objBeBuildTraPeg_A.CurConsLine.LeftFillHeight), "0.000")) > CSng(GetFirstDesZeroPoint.AbHeight.ToString("0.000"))) Then
                '产生全部填方
                Dim tmpAllFillLine(pLeftDesPoints.GetUpperBound(0)) As CSurveyPoint
                For i As Integer = 0 To pLeftDesPoints.GetUpperBound(0)
                    tmpAllFillLine(i) = New CSurveyPoint
                    tmpAllFillLine(i) = pLeftDesPoints(i).Clone
                Next
                BuildLeftFillForHalfFillDig = tmpAllFillLine : Exit Function
            End If

            ' The fill rests on the previous construction line, or on the ground line before the
            ' first one.
            tmpPreLinePoints = GetPreLinePoints
            tmpResultLine = pLeftDesPoints
            '在设计线上组合一个填挖平平的点
            With tmpConsCenterZeroPoint
                .WidthToZero = 0
                .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
            End With

            tmpLeftFillTopPoint = Me.GetFillLeftTopPointForLFRD(pLeftDesPoints, pLeftTraPoints)
            ' The bottom point is the last element of the left design half, which is the split
            ' crossing. It bounds the slope and closes the half.
            tmpLeftFillBottomPoint = tmpResultLine(tmpResultLine.GetUpperBound(0))

            If tmpLeftFillTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildLeftFillForLFRD:未能得到填方左侧施工点，请检查设计线是否正确")
                BuildLeftFillForHalfFillDig = Nothing : Exit Function
            End If

            If tmpLeftFillBottomPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildLeftFillForLFRD:未能得到填方右侧施工点，请检查设计线是否正确")
                BuildLeftFillForHalfFillDig = Nothing : Exit Function
            End If

            ' When the construction height is at or below ground, or the type is
            ' LFULL_RDIG_INTERSECT_ON_PEGLEFT, the side follows the left grade from the top point
            ' and is accepted up to the centre's width.
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) <= CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) OrElse objBeBuildTraPeg_A.DesLine.FillDigType = TFillDigType.LFULL_RDIG_INTERSECT_ON_PEGLEFT Then
                ''计算左填右挖的点时，如果0点高度小于天然地面高度，就是计算边线时，地面线没有折点，该边线是按边坡*高度计算的
                tmpSlopeResultLine = Me.GetInterPointsInLine(tmpLeftFillTopPoint, Me.GetLeftConsSlope, tmpConsCenterZeroPoint, tmpPreLinePoints)
            Else
                ' Otherwise the side is the straight line through the top point and the centre,
                ' accepted up to the split crossing's width. For example, top (-10, 102) and
                ' centre (0, 100) give slope (102 - 100) / (-10 - 0) = -0.2.
                tmpSlope = (tmpLeftFillTopPoint.AbHeight - tmpConsCenterZeroPoint.AbHeight) / (tmpLeftFillTopPoint.WidthToZero - tmpConsCenterZeroPoint.WidthToZero)
                tmpSlopeResultLine = Me.GetInterPointsInLine(tmpLeftFillTopPoint, tmpSlope, tmpLeftFillBottomPoint, tmpPreLinePoints)
                ' InsertZeroPointToLine places the centre by width among those crossings.
                InsertZeroPointToLine(tmpSlopeResultLine, tmpConsCenterZeroPoint)
            End If
            '把左边全填方与梯度相交得到的点   合成一条线
            tmpResultLine = tmpSlopeResultLine '合成一条线
            ' The top point is put in front before the fill splice, so the first chord starts at
            ' the side's top.
            CLineCalControl.ArrayInsertNewPoint(tmpResultLine, tmpLeftFillTopPoint, 0) '将填方左上角括到施工线的头部

            '把原施工线的点，不是交点的，插入到施工线中  （注意：）改变施工线的位置，只能改变挖方的部分
            tmpResultLine = Me.InsertPreLineNeedPointsForFill(tmpResultLine, tmpPreLinePoints)

            '求得地面线上从左向右的顶部底部点之后的点集合,以地面线0点折线为分隔
            Dim tmpPoints(1) As CSurveyPoint '从左向右的头部与尾部点
            ' The stretch from the last built point to the split crossing takes every
            ' previous-line point in between, with no slope test.
            tmpPoints(0) = New CSurveyPoint : tmpPoints(0) = tmpResultLine(tmpResultLine.GetUpperBound(0))
            tmpPoints(1) = New CSurveyPoint : tmpPoints(1) = tmpLeftFillBottomPoint
            tmpHaveZeroAfterBottomSlopeLine = Me.InsertPreLineNeedPointsForAll(tmpPoints, tmpPreLinePoints)
            '这部分点如果不经于设计线相交的话，把该部分点插入到施工线中
            tmpResultLine = CLineCalControl.CombinTwoLine(tmpResultLine, tmpHaveZeroAfterBottomSlopeLine, False, False)
            ' The stretch already ends with the crossing, so after this append it appears twice at
            ' the end of the left half. The start of the stretch also repeats the last built
            ' point.
            CLineCalControl.ArrayAddNewPoint(tmpResultLine, tmpLeftFillBottomPoint) '合成一条线

            BuildLeftFillForHalfFillDig = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try


    End Function

    Private Function BuildRightDigForHalfFillDig(ByVal pRightDesPoints() As CSurveyPoint, ByVal pRightTraPoints() As CSurveyPoint) As Object
        Dim tmpResultLine() As CSurveyPoint
        Dim tmpLeftDigTopPoint As New CSurveyPoint
        Dim tmpRightDigTopPoint As New CSurveyPoint
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpInterPoints() As CSurveyPoint
        Dim tmpHaveZeroAfterBottomSlopeLine() As CSurveyPoint
        Try

            '返回原设计线
            If pRightDesPoints Is Nothing OrElse pRightTraPoints Is Nothing Then
                MsgBox("BuildRightDigForHalfFillDig:未发现右侧设计线或地面线")
                BuildRightDigForHalfFillDig = Nothing : Exit Function
            End If

            ' The dig side is computed only when the type is not LFULL_RDIG_INTERSECT_ON_PEGRIGHT,
            ' the right side is not finished, and not (construction height below design height
            ' with LFULL_RDIG_INTERSECT_ON_PEGLEFT). In each excluded case, clones of the right
            ' design half are returned.
            If Not (objBeBuildTraPeg_A.DesLine.FillDigType = TFillDigType.LFULL_RDIG_INTERSECT_ON_PEGRIGHT OrElse objBeBuildTraPeg_A.CurConsLine.RightFinish OrElse (CSng(Format(CSng(objBeBuildTraPeg_A.CurConsLine.ConsHeight), "0.000")) < CSng(objBeBuildTraPeg_A.DesHeight.ToString("0.000")) AndAlso objBeBuildTraPeg_A.DesLine.FillDigType = TFillDigType.LFULL_RDIG_INTERSECT_ON_PEGLEFT)) Then

                tmpConsCenterZeroPoint = New CSurveyPoint
                tmpPreLinePoints = GetPreLinePoints
                tmpResultLine = pRightDesPoints

                '在设计线上组合一个填挖平平的点
                With tmpConsCenterZeroPoint
                    .WidthToZero = 0
                    .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
                End With

                ' The left dig top comes from the right ground half at the construction height,
                ' searched leftward then rightward, falling back to the half's first design point.
                ' The right dig top is the last crossing on the design half, then on the ground
                ' half, then the half's last point.
                tmpLeftDigTopPoint = GetDigLeftTopPointForLFRD(pRightDesPoints, pRightTraPoints)
                tmpRightDigTopPoint = GetDigRightTopPointForLFRD(pRightDesPoints, pRightTraPoints)
                If tmpLeftDigTopPoint Is Nothing Then
                    MsgBox("CConsLineBuild:BuildAllFill:未能得到控方左侧施工点，请检查设计线是否正确")
                    BuildRightDigForHalfFillDig = Nothing : Exit Function
                End If
                If tmpRightDigTopPoint Is Nothing Then
                    MsgBox("CConsLineBuild:BuildAllFill:未能得到挖方右侧施工点，请检查设计线是否正确")
                    BuildRightDigForHalfFillDig = Nothing : Exit Function
                End If

                '在挖方左右顶点之间及天然地面线与设计线之上的点只取施工线上的点
                tmpInterPoints = Me.GetInterPointsInLine(tmpLeftDigTopPoint, tmpRightDigTopPoint, tmpPreLinePoints)
                CLineCalControl.ArrayAddNewPoint(tmpInterPoints, tmpRightDigTopPoint)
                tmpInterPoints = Me.InsertPreLineNeedPointsForDig(tmpInterPoints, tmpPreLinePoints)

                Dim tmpSource(1) As CSurveyPoint
                tmpSource(0) = New CSurveyPoint : tmpSource(1) = New CSurveyPoint
                ' From the split crossing to the left dig top, every previous-line point is kept
                ' with no slope test. The stretch already ends with the left dig top, so the
                ' append below makes it appear twice before the join.
                tmpSource(0) = pRightDesPoints(0) : tmpSource(1) = tmpLeftDigTopPoint
                tmpHaveZeroAfterBottomSlopeLine = Me.InsertPreLineNeedPointsForAll(tmpSource, tmpPreLinePoints)

                '低于天然地面线的部分插入到天然地面线,中修改OK
                '合成一条线
                CLineCalControl.ArrayAddNewPoint(tmpHaveZeroAfterBottomSlopeLine, tmpLeftDigTopPoint) '合成一条线
                tmpResultLine = CLineCalControl.CombinTwoLine(tmpHaveZeroAfterBottomSlopeLine, tmpInterPoints, False, False)
                ' The centre is clamped to ground height and then placed by width among the joined
                ' points.
                If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) >= CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) Then
                    tmpConsCenterZeroPoint.AbHeight = objBeBuildTraPeg_A.TraHeight
                End If


                InsertZeroPointToLine(tmpResultLine, tmpConsCenterZeroPoint)
                BuildRightDigForHalfFillDig = tmpResultLine : Exit Function
            Else
                '如果等于全挖方，则返回原设计线
                Dim tmpDigPoints(pRightDesPoints.GetUpperBound(0)) As CSurveyPoint
                ' The right design half is returned as clones.
                For i As Integer = 0 To pRightDesPoints.GetUpperBound(0)
                    tmpDigPoints(i) = pRightDesPoints(i).Clone
                Next
                BuildRightDigForHalfFillDig = tmpDigPoints : Exit Function
            End If
        Catch ex As Exception
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' As the class's Default property, instance(desPoints, traPoints) calls this getter. It
    ''' searches the left fill height on the design half and then the ground half, taking the first
    ''' crossing with direction value -1, and falls back to a clone of the half's first point.
    ''' </summary>
    Default Friend ReadOnly Property GetFillLeftTopPointForLFRD(ByVal pDesPoints As CSurveyPoint(), ByVal pTraPoints() As CSurveyPoint) As CSurveyPoint
        Get
            If pDesPoints Is Nothing OrElse pTraPoints Is Nothing Then
                Return Nothing
            End If
            Dim tmpTopPoint As New CSurveyPoint

            '从设计线上找
            tmpTopPoint = GetPointByHeight(pDesPoints, GetLeftConsHeight, CType(-1, TDirect))
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = GetPointByHeight(pTraPoints, GetLeftConsHeight, CType(-1, TDirect))
            End If
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = pDesPoints(0).Clone
            End If
            Return tmpTopPoint
        End Get
    End Property

    ''' <summary>
    ''' Right fill top on a half: the right fill height on the design half, then on the ground half,
    ''' with direction value 0 and the first crossing. The fallback is a clone of the half's last
    ''' point.
    ''' </summary>
    Private ReadOnly Property GetFillRightTopPointForLFRD(ByVal pDesPoints As CSurveyPoint(), ByVal pTraPoints() As CSurveyPoint) As CSurveyPoint
        Get
            If pDesPoints Is Nothing OrElse pTraPoints Is Nothing Then
                Return Nothing
            End If

            Dim tmpTopPoint As New CSurveyPoint

            '从设计线上找
            tmpTopPoint = GetPointByHeight(pDesPoints, GetRightConsHeight, CType(0, TDirect))
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = GetPointByHeight(pTraPoints, GetRightConsHeight, CType(0, TDirect))
            End If
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = pDesPoints(pDesPoints.GetUpperBound(0)).Clone
            End If
            Return tmpTopPoint
        End Get
    End Property
    ''' <summary>
    ''' Both searches run on the ground half at the construction height, first with Left and then
    ''' with Right, each taking the first crossing. The fallback is pDesPoints(0) itself, not a
    ''' clone.
    ''' </summary>
    Private ReadOnly Property GetDigLeftTopPointForLFRD(ByVal pDesPoints As CSurveyPoint(), ByVal pTraPoints() As CSurveyPoint) As CSurveyPoint
        Get
            If pDesPoints Is Nothing OrElse pTraPoints Is Nothing Then
                Return Nothing
            End If
            Dim tmpTopPoint As New CSurveyPoint
            '从设计线上找
            tmpTopPoint = GetPointByHeight(pTraPoints, ((objBeBuildTraPeg_A.CurConsLine.ConsHeight)), TDirect.Left)
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = GetPointByHeight(pTraPoints, objBeBuildTraPeg_A.CurConsLine.ConsHeight, TDirect.Right)
            End If
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = pDesPoints(0)
            End If
            Return tmpTopPoint
        End Get
    End Property

    ''' <summary>
    ''' The last crossing of the construction height on the design half, then on the ground half.
    ''' The fallback is the half's last point itself.
    ''' </summary>
    Private ReadOnly Property GetDigRightTopPointForLFRD(ByVal pDesPoints As CSurveyPoint(), ByVal pTraPoints() As CSurveyPoint) As CSurveyPoint
        Get
            If pDesPoints Is Nothing OrElse pTraPoints Is Nothing Then
                Return Nothing
            End If
            Dim tmpTopPoint As New CSurveyPoint

            '从设计线上找
            tmpTopPoint = GetPointByHeight(pDesPoints, (objBeBuildTraPeg_A.CurConsLine.ConsHeight), TDirect.Right, False)
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = GetPointByHeight(pTraPoints, (objBeBuildTraPeg_A.CurConsLine.ConsHeight), TDirect.Right, False)
            End If
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = pDesPoints(pDesPoints.GetUpperBound(0))
            End If
            Return tmpTopPoint
        End Get
    End Property

#End Region
#Region "全填方部分"
    ''' <summary>
    ''' Counterpart of BuildLFillRDig: after the same split, the left half is built as dig and the
    ''' right half as fill; tmpLeftFillResultLine holds the left dig result here.
    ''' </summary>
    Private Function BuildLDigRFill() As CSurveyPoint()
        Dim tmpLeftDesPoints() As CSurveyPoint = Nothing
        Dim tmpRightDesPoints() As CSurveyPoint = Nothing
        Dim tmpLeftTraLine() As CSurveyPoint = Nothing
        Dim tmpRightTraLine() As CSurveyPoint = Nothing
        Dim tmpResultLine() As CSurveyPoint
        Dim tmpLeftFillResultLine() As CSurveyPoint
        Dim tmpRightDigResultLine() As CSurveyPoint

        Try

            ' Either split failing stops the build with a message box and a Nothing result.
            If DivideDesLineForHalfFillDig(tmpLeftDesPoints, tmpRightDesPoints) = False OrElse DivideTraLineForHalfFillDig(tmpLeftTraLine, tmpRightTraLine) = False Then
                MsgBox("未能划分出左右线，请检查地面线，设计线是否输入正确")
                BuildLDigRFill = Nothing
                Exit Function
            End If

            tmpLeftFillResultLine = Me.BuildLeftDigForHalfFillDig(tmpLeftDesPoints, tmpLeftTraLine)
            tmpRightDigResultLine = Me.BuildRightFillForHalfFillDig(tmpRightDesPoints, tmpRightTraLine)
            ' The left dig half ends and the right fill half starts at the split crossing, and
            ' ClearRedundancy then runs on the joined line.
            tmpResultLine = CLineCalControl.CombinTwoLine(tmpLeftFillResultLine, tmpRightDigResultLine, False, False)

            tmpResultLine = CLineCalControl.ClearRedundancy(tmpResultLine, THeightMode.HEIGHT_AB)
            BuildLDigRFill = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try

    End Function

    Private Function BuildLeftDigForHalfFillDig(ByVal pLeftDesPoints() As CSurveyPoint, ByVal pLeftTraPoints() As CSurveyPoint) As CSurveyPoint()
        Dim tmpResultLine() As CSurveyPoint
        Dim tmpLeftDigTopPoint As New CSurveyPoint
        Dim tmpRightDigTopPoint As New CSurveyPoint
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpInterPoints() As CSurveyPoint
        Dim tmpHaveZeroAfterBottomSlopeLine() As CSurveyPoint

        Try
            If pLeftDesPoints Is Nothing OrElse pLeftTraPoints Is Nothing Then
                MsgBox("BuildRightDigForHalfFillDig:未发现左侧设计线或地面线")
                BuildLeftDigForHalfFillDig = Nothing : Exit Function
            End If

            ' LDIG_RFULL_INTERSECT_ON_PEGLEFT or a finished left side returns clones of the left
            ' design half.
            If (objBeBuildTraPeg_A.DesLine.FillDigType = TFillDigType.LDIG_RFULL_INTERSECT_ON_PEGLEFT OrElse objBeBuildTraPeg_A.CurConsLine.LeftFinish) Then
                Dim tmpDigPoints(pLeftDesPoints.GetUpperBound(0)) As CSurveyPoint
                For i As Integer = 0 To pLeftDesPoints.GetUpperBound(0)
                    tmpDigPoints(i) = pLeftDesPoints(i).Clone
                Next
                BuildLeftDigForHalfFillDig = tmpDigPoints : Exit Function
            End If

            ' tmpResultLine is reassigned later; the previous line supplies the crossings and the
            ' spliced points.
            tmpPreLinePoints = GetPreLinePoints : tmpResultLine = pLeftDesPoints

            '在设计线上组合一个填挖平平的点

            With tmpConsCenterZeroPoint
                .WidthToZero = 0
                .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
            End With

            ' The left dig top comes from the design half and then the ground half (first
            ' crossing). The right dig top comes from the ground half only.
            tmpLeftDigTopPoint = Me.GetDigLeftTopPointForLDRF(pLeftDesPoints, pLeftTraPoints)
            tmpRightDigTopPoint = Me.GetDigRightTopPointForLDRF(pLeftDesPoints, pLeftTraPoints)
            If tmpLeftDigTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildAllFill:未能得到挖方左侧施工点，请检查设计线是否正确")
                BuildLeftDigForHalfFillDig = Nothing : Exit Function
            End If
            If tmpRightDigTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildAllFill:未能得到挖方右侧施工点，请检查设计线是否正确")
                BuildLeftDigForHalfFillDig = Nothing : Exit Function
            End If
            ' The chord between the dig tops is cut against the previous line. The left top is put
            ' first, then previous-line points below the chord pieces are spliced in.
            tmpInterPoints = Me.GetInterPointsInLine(tmpLeftDigTopPoint, tmpRightDigTopPoint, tmpPreLinePoints)


            '挖方左右顶点之间，建立反向的施工点
            CLineCalControl.ArrayInsertNewPoint(tmpInterPoints, tmpLeftDigTopPoint, 0)

            '把原施工线的点，不是交点的，插入到施工线中（插入挖方底部之后的，天然地面下的点）
            tmpResultLine = Me.InsertPreLineNeedPointsForDig(tmpInterPoints, tmpPreLinePoints)

            '将挖方右顶点之后的，天然地面线与设计线之上的点只取设计的点
            Dim tmpPoints(1) As CSurveyPoint
            tmpPoints(0) = New CSurveyPoint : tmpPoints(1) = New CSurveyPoint
            ' The stretch from the right dig top to the split crossing takes every previous-line
            ' point. That stretch already starts with the right dig top, so the insert below puts
            ' it there twice.
            tmpPoints(0) = tmpRightDigTopPoint : tmpPoints(1) = pLeftDesPoints(pLeftDesPoints.GetUpperBound(0))
            tmpHaveZeroAfterBottomSlopeLine = Me.InsertPreLineNeedPointsForAll(tmpPoints, tmpPreLinePoints)
            '合成一条线
            CLineCalControl.ArrayInsertNewPoint(tmpHaveZeroAfterBottomSlopeLine, tmpRightDigTopPoint, 0) '合成一条线
            tmpResultLine = CLineCalControl.CombinTwoLine(tmpResultLine, tmpHaveZeroAfterBottomSlopeLine, False, False)
            '将０点插入到施工线中
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) >= CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) Then
                tmpConsCenterZeroPoint.AbHeight = objBeBuildTraPeg_A.TraHeight
            End If
            ' The centre is clamped to ground height and then placed by width among the joined
            ' points.
            InsertZeroPointToLine(tmpResultLine, tmpConsCenterZeroPoint)
            BuildLeftDigForHalfFillDig = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    Private Function BuildRightFillForHalfFillDig(ByVal pRightDesPoints() As CSurveyPoint, ByVal pRightTraPoints() As CSurveyPoint) As CSurveyPoint()
        Dim tmpResultLine() As CSurveyPoint
        Dim tmpLeftFillTopPoint As New CSurveyPoint
        Dim tmpRightFillTopPoint As New CSurveyPoint
        Dim tmpConsCenterZeroPoint As New CSurveyPoint
        Dim tmpPreLinePoints() As CSurveyPoint
        Dim tmpSlope As Double
        Dim tmpSlopeResultLine() As CSurveyPoint
        Dim tmpHaveZeroAfterBottomSlopeLine() As CSurveyPoint

        Try

            ' A finished right side, or a right fill height above the design zero height, returns
            ' clones of the right design half.
            If (objBeBuildTraPeg_A.CurConsLine.RightFinish OrElse CSng(Format(CSng(objBeBuildTraPeg_A.CurConsLine.RightFillHeight), "0.000")) > CSng(GetFirstDesZeroPoint.AbHeight.ToString("0.000"))) Then
                Dim tmpAllFillLine(pRightDesPoints.GetUpperBound(0)) As CSurveyPoint
                For i As Integer = 0 To pRightDesPoints.GetUpperBound(0)
                    tmpAllFillLine(i) = New CSurveyPoint
                    tmpAllFillLine(i) = pRightDesPoints(i).Clone
                Next
                BuildRightFillForHalfFillDig = tmpAllFillLine
                Exit Function
            End If

            ' As in the left-fill builder, the fill is laid on the previous construction line, or
            ' on the terrain line for the first layer.
            tmpPreLinePoints = GetPreLinePoints
            tmpResultLine = pRightDesPoints

            '在设计线上组合一个填挖平平的点
            With tmpConsCenterZeroPoint
                .WidthToZero = 0
                .AbHeight = objBeBuildTraPeg_A.CurConsLine.ConsHeight
            End With
            ' The left end of the right half is the split crossing, cloned; it bounds the
            ' straight-line case and opens the finished line.
            tmpLeftFillTopPoint = tmpResultLine(0).Clone
            tmpRightFillTopPoint = GetFillRightTopPointForLDRF(pRightDesPoints, pRightTraPoints)

            If tmpLeftFillTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildLeftFillForLFRD:未能得到填方左侧施工点，请检查设计线是否正确")
                BuildRightFillForHalfFillDig = Nothing : Exit Function
            End If

            If tmpRightFillTopPoint Is Nothing Then
                MsgBox("CConsLineBuild:BuildLeftFillForLFRD:未能得到填方右侧施工点，请检查设计线是否正确")
                BuildRightFillForHalfFillDig = Nothing : Exit Function
            End If

            ' When the construction height is at or below ground, or the type is
            ' LDIG_RFULL_INTERSECT_ON_PEGRIGHT, the side follows the right grade from the right
            ' top point up to the centre's width. Otherwise the crossings of the line from the
            ' right top point through the centre are accepted back to the split crossing, and the
            ' centre is inserted by width.
            If CSng(tmpConsCenterZeroPoint.AbHeight.ToString("0.000")) <= CSng(objBeBuildTraPeg_A.TraHeight.ToString("0.000")) OrElse objBeBuildTraPeg_A.DesLine.FillDigType = TFillDigType.LDIG_RFULL_INTERSECT_ON_PEGRIGHT Then
                ''计算左填右挖的点时，如果0点高度小于天然地面高度，就是计算边线时，地面线没有折点，该边线是按边坡*高度计算的
                tmpSlopeResultLine = Me.GetInterPointsInLine(tmpRightFillTopPoint, Me.GetRightConsSlope, tmpConsCenterZeroPoint, tmpPreLinePoints)
            Else
                ' For example, right top (10, 102) and centre (0, 100) give slope (102 - 100) /
                ' (10 - 0) = 0.2.
                tmpSlope = (tmpRightFillTopPoint.AbHeight - tmpConsCenterZeroPoint.AbHeight) / (tmpRightFillTopPoint.WidthToZero - tmpConsCenterZeroPoint.WidthToZero)
                tmpSlopeResultLine = Me.GetInterPointsInLine(tmpRightFillTopPoint, tmpSlope, tmpLeftFillTopPoint, tmpPreLinePoints)
                InsertZeroPointToLine(tmpSlopeResultLine, tmpConsCenterZeroPoint)
            End If

            '右边全填方，只有一条边坡线
            tmpResultLine = tmpSlopeResultLine '合成一条线
            ' The right top point is appended before the fill splice, so the last chord ends at
            ' the side's top.
            CLineCalControl.ArrayAddNewPoint(tmpResultLine, tmpRightFillTopPoint) '将填方右上角括到施工线的尾部
            tmpResultLine = Me.InsertPreLineNeedPointsForFill(tmpResultLine, tmpPreLinePoints)


            Dim tmpSource(1) As CSurveyPoint
            tmpSource(0) = New CSurveyPoint : tmpSource(1) = New CSurveyPoint
            ' From the left end to the first built point every previous-line point is kept. That
            ' piece starts with the left end, so the insert below places it twice at the front.
            tmpSource(0) = tmpLeftFillTopPoint : tmpSource(1) = tmpResultLine(0)
            tmpHaveZeroAfterBottomSlopeLine = Me.InsertPreLineNeedPointsForAll(tmpSource, tmpPreLinePoints)
            tmpResultLine = CLineCalControl.CombinTwoLine(tmpHaveZeroAfterBottomSlopeLine, tmpResultLine, False, False)
            CLineCalControl.ArrayInsertNewPoint(tmpResultLine, tmpLeftFillTopPoint, 0) '将填方左上角括到施工线的头部
            BuildRightFillForHalfFillDig = tmpResultLine
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Same search as GetFillLeftTopPointForLFRD: the left fill height on the design half, then the
    ''' ground half, first crossing with direction value -1, and a clone of the first point as
    ''' fallback.
    ''' </summary>
    Private ReadOnly Property GetFillLeftTopPointForLDRF(ByVal pDesPoints As CSurveyPoint(), ByVal pTraPoints() As CSurveyPoint) As CSurveyPoint
        Get
            If pDesPoints Is Nothing OrElse pTraPoints Is Nothing Then
                Return Nothing
            End If

            Dim tmpTopPoint As New CSurveyPoint

            '从设计线上找
            tmpTopPoint = GetPointByHeight(pDesPoints, GetLeftConsHeight, CType(-1, TDirect))
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = GetPointByHeight(pTraPoints, GetLeftConsHeight, CType(-1, TDirect))
            End If
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = pDesPoints(0).Clone
            End If

            Return tmpTopPoint
        End Get
    End Property

    ''' <summary>
    ''' The right fill height on the design half, then the ground half, taking the first crossing
    ''' with direction value 0. The fallback is a clone of the half's last point.
    ''' </summary>
    Private ReadOnly Property GetFillRightTopPointForLDRF(ByVal pDesPoints As CSurveyPoint(), ByVal pTraPoints() As CSurveyPoint) As CSurveyPoint
        Get
            If pDesPoints Is Nothing OrElse pTraPoints Is Nothing Then
                Return Nothing
            End If
            Dim tmpTopPoint As New CSurveyPoint

            '从设计线上找
            tmpTopPoint = GetPointByHeight(pDesPoints, GetRightConsHeight, CType(0, TDirect))
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = GetPointByHeight(pTraPoints, GetRightConsHeight, CType(0, TDirect))
            End If
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = pDesPoints(pDesPoints.GetUpperBound(0)).Clone
            End If

            Return tmpTopPoint
        End Get
    End Property

    ''' <summary>
    ''' The construction height is searched leftward on the design half, then on the ground half,
    ''' taking the first crossing. The fallback is pDesPoints(0) itself.
    ''' </summary>
    Private ReadOnly Property GetDigLeftTopPointForLDRF(ByVal pDesPoints As CSurveyPoint(), ByVal pTraPoints() As CSurveyPoint) As CSurveyPoint
        Get
            If pDesPoints Is Nothing OrElse pTraPoints Is Nothing Then
                Return Nothing
            End If

            Dim tmpTopPoint As New CSurveyPoint
            '从设计线上找
            tmpTopPoint = GetPointByHeight(pDesPoints, objBeBuildTraPeg_A.CurConsLine.ConsHeight, TDirect.Left)
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = GetPointByHeight(pTraPoints, objBeBuildTraPeg_A.CurConsLine.ConsHeight, TDirect.Left)
            End If
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = pDesPoints(0)
            End If
            Return tmpTopPoint
        End Get
    End Property

    ''' <summary>
    ''' Only the ground half is searched, at the construction height with direction value 0 and the
    ''' first crossing. Otherwise the half's last design point itself is returned.
    ''' </summary>
    Private ReadOnly Property GetDigRightTopPointForLDRF(ByVal pDesPoints As CSurveyPoint(), ByVal pTraPoints() As CSurveyPoint) As CSurveyPoint
        Get
            If pDesPoints Is Nothing OrElse pTraPoints Is Nothing Then
                Return Nothing
            End If
            Dim tmpTopPoint As New CSurveyPoint

            '从设计线上找
            tmpTopPoint = GetPointByHeight(pTraPoints, (objBeBuildTraPeg_A.CurConsLine.ConsHeight), CType(0, TDirect))
            If tmpTopPoint Is Nothing Then
                tmpTopPoint = pDesPoints(pDesPoints.GetUpperBound(0))
            End If

            Return tmpTopPoint
        End Get
    End Property

#End Region

#Region "枚举"
    ''' <summary>
    ''' Named direction values that GetPointByHeight hands on to GetInterPoint; some top-point
    ''' getters cast 0 or -1 instead of a named member.
    ''' </summary>
    Enum TDirect
        Left = 1
        Right = 2
    End Enum
#End Region
End Class
End Namespace
