' Computes cross-section fill and dig areas for an array of CTraPeg objects and then the volumes
' between each peg and its predecessor, writing every result back onto the pegs' line objects.
' CalcDesArea drives PerformCalcDesArea, which intersects each peg's design line and shoulder line
' with the surveyed ground line. CalcConsCubage drives CalcTraPegsConsCubage, which first runs
' CalcTraPegsConsArea over the construction lines and then turns the per-type areas into volumes.
' Both area passes rely on GetLineCloseArea to cut two polylines into closed regions at their
' crossings, and on GetCloseAreaType to label each region fill or dig. The peg array, the optional
' progress bar and the calculation mode are set in a constructor and shared by every pass; each
' peg's Vary flag decides whether the before-vary or the after-vary totals are written.
Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.Main

Namespace ControlCls
''' <summary>
''' Keeps a reference to the caller's peg array, so every pass changes the caller's CTraPeg objects
''' directly and results are read back from those pegs.
''' </summary>
Public Class CPegCalControl
    '公共类
    Private objCommon As New CLineCalControl

#Region "枚举类型"

    ''' <summary>
    ''' Null marks a region whose side could not be decided. Every accumulation loop drops it
    ''' through Case Else, so it adds to neither the fill total nor the dig total.
    ''' </summary>
    Private Enum TCloseType
        [Null] = -1
        Fill = 0
        Dig = 1
    End Enum

#End Region

#Region "数据类型定义"

    ''' <summary>
    ''' One closed region between two polylines: its boundary points as joined by CombinTwoLine, and
    ''' its fill or dig label.
    ''' </summary>
    Private Structure TCloseArea
        Dim ClosePoints() As CSurveyPoint
        Dim CloseType As TCloseType
    End Structure

    ''' <summary>
    ''' A crossing of two polylines. OnCurLineIndex and OnPreLineIndex are the start indices of the
    ''' crossing segments, so index 2 means the segment from point 2 to point 3. GetLineCloseArea
    ''' uses them to pick the vertices that lie between two successive crossings.
    ''' </summary>
    Public Structure TCloseInterPoint
        Dim AbHeight As Double
        Dim WidthToZero As Double
        Dim OnCurLineIndex As Integer
        Dim OnPreLineIndex As Integer
    End Structure

#End Region

#Region "常量字段"


    '面积计算的精度
    Private Const CalcAreaPrecise As Double = 0.0001

#End Region

#Region "变量字段"

    '当前对象存储的桩号
    Private objTraPegs_A() As Entity.CTraPeg
    '设置计算体积中每个桩号间的计算方法
    Private CalcMode_A As TCalcMode = TCalcMode.Average

    ''' <summary>
    ''' Private wrapper over CalcMode_A; CalcConsCubage reads the field directly.
    ''' </summary>
    Private Property SetCalcMode() As TCalcMode
        Get
            Return CalcMode_A
        End Get
        Set(ByVal value As TCalcMode)
            CalcMode_A = value
        End Set
    End Property

    '进度条
    Private objProcessControl_A As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' True only when a constructor received a progress bar. The progress helpers and both Finally
    ''' blocks test it before touching the bar.
    ''' </summary>
    Private isHaveProcess As Boolean = False
#End Region

#Region "属性"

    ''' <summary>
    ''' Road contracts follow the IfCalDustShoulder switch of their road design parameters, and any
    ''' other contract type counts as True. DesPara is cast to CRoadDesignPara, so a road peg must
    ''' carry that parameter type.
    ''' </summary>
    Private ReadOnly Property GetIsShoulder(ByVal pTraPeg As CTraPeg) As Boolean
        Get
            If pTraPeg.ContractType = TProjectType.ROAD Then
                If CType(pTraPeg.DesPara, CRoadDesignPara).StructureLayer.IfCalDustShoulder = True Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        End Get
    End Property

#End Region

#Region "公共方法"
    '计算体积公共方法
    Public Function CalcConsCubage() As Boolean
        ' The maximum is set before the pass runs so that ProcessAddOne has a limit to step
        ' toward.
        SetCubageProcessMax()
        ' CalcMode_A is the mode given to the constructor, or Average when none was given.
        Return CalcTraPegsConsCubage(CalcMode_A)
    End Function

    '计算每个桩号的设计面积
    Public Function CalcDesArea() As Boolean
        ' One step per peg, matching the single loop in PerformCalcDesArea.
        SetAreaProcessMax()
        Return PerformCalcDesArea()
    End Function

#End Region

#Region "构造方法"

    ''' <summary>
    ''' Leaves the peg array Nothing, and only the constructors assign it. Both public calculations
    ''' therefore return False on an object built this way.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Array assignment copies the reference, not the elements, so results land on the caller's
    ''' pegs. The mode stays Average.
    ''' </summary>
    Public Sub New(ByRef pTraPeg As CTraPeg(), Optional ByRef pProcessControl As System.Windows.Forms.ProgressBar = Nothing)

        objTraPegs_A = pTraPeg
        If pProcessControl Is Nothing Then
            objProcessControl_A = Nothing
            isHaveProcess = False
        Else
            objProcessControl_A = pProcessControl
            isHaveProcess = True
        End If
    End Sub

    ''' <summary>
    ''' Same as the two-argument form, plus the volume mode that CalcConsCubage later passes to
    ''' CalcTraPegsConsCubage.
    ''' </summary>
    Public Sub New(ByRef pTraPeg As CTraPeg(), ByVal pCalcMode As TCalcMode, Optional ByRef pProcessControl As System.Windows.Forms.ProgressBar = Nothing)
        If pProcessControl Is Nothing Then
            objProcessControl_A = Nothing
            isHaveProcess = False
        Else
            objProcessControl_A = pProcessControl
            isHaveProcess = True
        End If
        objTraPegs_A = pTraPeg
        CalcMode_A = pCalcMode
    End Sub

#End Region

#Region "私有方法"
    '将当前选择的桩号级数放入进度条
    Private Sub SetCubageProcessMax()
        ' Any failure while setting Maximum is swallowed, so the progress bar cannot stop the
        ' calculation here.
        Try
            If objProcessControl_A Is Nothing OrElse Not isHaveProcess Then
                Exit Sub
            End If
            If objTraPegs_A Is Nothing Then
                objProcessControl_A.Maximum = 0
            Else
                ' Two steps per peg. CalcTraPegsConsCubage first runs CalcTraPegsConsArea, which
                ' steps once per peg, and then steps once per peg in its own loop; for 5 pegs the
                ' maximum is 10.
                objProcessControl_A.Maximum = objTraPegs_A.Length * 2
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetAreaProcessMax()
        Try
            If objProcessControl_A Is Nothing OrElse Not isHaveProcess Then
                Exit Sub
            End If
            If objTraPegs_A Is Nothing Then
                objProcessControl_A.Maximum = 0
            Else
                objProcessControl_A.Maximum = objTraPegs_A.Length
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Advances the bar by one but stops at Maximum, because a WinForms ProgressBar throws when
    ''' Value is set above Maximum.
    ''' </summary>
    Private Sub ProcessAddOne()
        If objProcessControl_A Is Nothing OrElse Not isHaveProcess Then Exit Sub
        If objProcessControl_A.Value < objProcessControl_A.Maximum Then
            objProcessControl_A.Value += 1
        End If
    End Sub

    '初始化桩号，如果其内包含的DesPoints..为空则创建一个新的， 0到1坡脚线默认不设计，
    '1到2默认不设计，2到3默认设计边坡，直接传入引用
    Private Function InitialTraPeg(ByRef pTraPeg As CTraPeg) As Boolean
        ' Creates any missing DesLine, DesPara, TraLine or ConsLines so that later steps can read
        ' them without null checks. A Nothing peg gives False, and a swallowed exception also
        ' leaves the default False; callers then skip that peg and go on.
        Try
            If pTraPeg Is Nothing Then Return False

            If pTraPeg IsNot Nothing Then
                If pTraPeg.DesLine Is Nothing Then pTraPeg.InitialAllDesLine()
                If pTraPeg.DesPara Is Nothing Then pTraPeg.InitialDesignPara()
                If pTraPeg.TraLine Is Nothing Then pTraPeg.InitialTraLine()
                If pTraPeg.ConsLines Is Nothing Then pTraPeg.InitialAllConsLine()
            End If
            Return True
        Catch ex As Exception

        End Try
    End Function

    '获得面积闭合面积类型
    Private Function GetCloseAreaType(ByVal pCurClosePoints() As CSurveyPoint, ByVal pPreClosePoints() As CSurveyPoint) As TCloseType
        ' Both arrays are expected to start at the same crossing point, as GetLineCloseArea builds
        ' them. The method finds the last point the two lines still share and the first point
        ' after it on each line. From those three points it decides whether the current line lies
        ' above the previous one (Fill) or below it (Dig). It returns Null for Nothing input, when
        ' no diverging point is found, or when the previous array runs out of points.
        Try
            Dim I As Integer
            Dim const_Bool_nPosition As Boolean = True
            Dim objSPointTop As CSurveyPoint = New CSurveyPoint
            Dim objSPointCurBottom As New CSurveyPoint
            Dim objSPointPreBottom As CSurveyPoint = New CSurveyPoint
            Dim isMatchOnePoint As Boolean = False
            Dim isPriorStandard As Boolean
            Dim dblPreK As Double


            If pCurClosePoints Is Nothing Or pPreClosePoints Is Nothing Then
                Return TCloseType.Null
            End If

            '搜索前后是否一样的点，因为要先创建最重合的点
            For I = 0 To pCurClosePoints.GetUpperBound(0) - 1
                ' Returns Null once the previous line has no point at I + 1 to compare with.
                If I >= pPreClosePoints.GetUpperBound(0) Then
                    Return TCloseType.Null
                End If

                ' Two points match when both width and height differ by less than CalcAreaPrecise.
                If Math.Abs(pCurClosePoints(I).WidthToZero - pPreClosePoints(I).WidthToZero) < CalcAreaPrecise _
                    AndAlso Math.Abs(pCurClosePoints(I).AbHeight - pPreClosePoints(I).AbHeight) < CalcAreaPrecise Then
                    ' The first matching point whose successor differs on either line becomes the
                    ' apex. When the two pieces share only their first point, this happens at I =
                    ' 0.
                    If Math.Abs(pCurClosePoints(I + 1).WidthToZero - pPreClosePoints(I + 1).WidthToZero) > CalcAreaPrecise _
                        OrElse Math.Abs(pCurClosePoints(I + 1).AbHeight - pPreClosePoints(I + 1).AbHeight) > CalcAreaPrecise Then
                        objSPointTop = pCurClosePoints(I)
                        objSPointCurBottom = pCurClosePoints(I + 1)
                        objSPointPreBottom = pPreClosePoints(I + 1)
                        isMatchOnePoint = True
                        Exit For
                    End If
                End If
            Next
            '从最重合的点开始，然后下一个点判断填挖

            If Not isMatchOnePoint Then Return TCloseType.Null

            ' isPriorStandard is True when either line's first segment runs toward smaller
            ' WidthToZero. This swaps the meaning of the slope comparison below.
            If pPreClosePoints(0).WidthToZero > pPreClosePoints(1).WidthToZero _
                OrElse pCurClosePoints(0).WidthToZero > pCurClosePoints(1).WidthToZero Then
                isPriorStandard = True
            Else
                isPriorStandard = False
            End If


            ' The current line's next point does not move right of the apex while the previous
            ' line's point does, so only heights are compared: a higher current point means Fill.
            ' Equal heights fall through to the slope test.
            If objSPointCurBottom.WidthToZero - objSPointTop.WidthToZero < CalcAreaPrecise AndAlso Math.Abs(objSPointPreBottom.WidthToZero - objSPointTop.WidthToZero) > CalcAreaPrecise Then
                If objSPointCurBottom.AbHeight > objSPointTop.AbHeight Then
                    Return TCloseType.Fill
                ElseIf objSPointCurBottom.AbHeight < objSPointTop.AbHeight Then
                    Return TCloseType.Dig
                End If
            ElseIf objSPointPreBottom.WidthToZero - objSPointTop.WidthToZero < CalcAreaPrecise AndAlso Math.Abs(objSPointCurBottom.WidthToZero - objSPointTop.WidthToZero) > CalcAreaPrecise Then
                ' Mirror case where the previous line has no rightward step: its point above the
                ' apex puts the current line below, so the result is Dig.
                If objSPointPreBottom.AbHeight > objSPointTop.AbHeight Then
                    Return TCloseType.Dig
                ElseIf objSPointPreBottom.AbHeight < objSPointTop.AbHeight Then
                    Return TCloseType.Fill
                End If
            End If

            ' dblPreK is the slope of the current line's diverging segment and dblCurRight is the
            ' slope of the previous line's, both measured from the apex. Example: apex at width 0,
            ' height 0; current next point at width 2, height 1 gives 0.5; previous next point at
            ' width 2, height -1 gives -0.5.
            dblPreK = ((objSPointCurBottom.AbHeight - objSPointTop.AbHeight) / (objSPointCurBottom.WidthToZero - objSPointTop.WidthToZero))
            Dim dblCurRight As Double = ((objSPointPreBottom.AbHeight - objSPointTop.AbHeight) / (objSPointPreBottom.WidthToZero - objSPointTop.WidthToZero))

            ' For lines running toward larger width, a higher current slope means the current line
            ' lies above, so 0.5 > -0.5 gives Fill. With isPriorStandard set, the two answers are
            ' swapped.
            If isPriorStandard = False Then
                If dblPreK > dblCurRight Then
                    Return TCloseType.Fill
                Else
                    Return TCloseType.Dig
                End If
            ElseIf isPriorStandard = const_Bool_nPosition Then
                If dblPreK > dblCurRight Then
                    Return TCloseType.Dig
                Else
                    Return TCloseType.Fill
                End If
            Else
                Exit Function
            End If

        Catch ex As Exception
        End Try
    End Function

    '获得两线段之间闭合面积, 返回一个对象组
    '前提如果一段在另一段上面,则需要对调参数位置
    '不会存在中间段根节的拦截
    Private Function GetLineCloseArea(ByVal pCurLinePoints As CSurveyPoint(), ByVal pPreLinePoints As CSurveyPoint()) As TCloseArea()

        ' Cuts the space between two polylines into closed pieces, one for each pair of successive
        ' crossings, and labels each piece with GetCloseAreaType. Returns Nothing for Nothing
        ' input or fewer than two crossings, and also when an exception is swallowed.
        Dim objCloseInterPoints_L() As TCloseInterPoint
        Dim objCloseAreas() As TCloseArea = Nothing
        Dim iNum As Integer = 0
        Dim pCurClosePoints() As CSurveyPoint
        Dim A As Integer
        Dim objTmpInterPoint As CSurveyPoint
        Dim B As Integer
        Dim pPreClosePoints() As CSurveyPoint
        Dim objPoint As New CSurveyPoint

        Try

            If pCurLinePoints Is Nothing OrElse pPreLinePoints Is Nothing Then
                Return Nothing
            End If

            '找到所以交错点
            '逐个注意传入数组是从下往上的
            For A = 0 To pCurLinePoints.GetUpperBound(0) - 1
                ' Every segment of one line is tested against every segment of the other, so
                ' crossings are gathered in the order of the current line's segments. With 6 and 8
                ' points this is 5 × 7 = 35 tests.
                For B = 0 To pPreLinePoints.GetUpperBound(0) - 1
                    objTmpInterPoint = CLineCalControl.GetInterPoint(pCurLinePoints(A), pCurLinePoints(A + 1), pPreLinePoints(B), pPreLinePoints(B + 1), CalcAreaPrecise)
                    If objTmpInterPoint IsNot Nothing Then
                        ' The array grows by one slot per crossing and stays Nothing when none is
                        ' found.
                        ReDim Preserve objCloseInterPoints_L(iNum)
                        With objCloseInterPoints_L(iNum)
                            .AbHeight = objTmpInterPoint.AbHeight
                            .WidthToZero = objTmpInterPoint.WidthToZero
                            .OnCurLineIndex = A
                            .OnPreLineIndex = B
                        End With
                        iNum += 1
                    End If
                Next
            Next

            ' At least two crossings are needed to enclose a region; a design line that touches
            ' the ground only once encloses nothing.
            If objCloseInterPoints_L Is Nothing OrElse objCloseInterPoints_L.Length < 2 Then
                Return Nothing
            End If

            '清除重复点，重复点总是在顶部的设计点，之后再计算填挖方标准，可以就不用在进行删除重复点
            objCloseInterPoints_L = CLineCalControl.ClearRedundancy(objCloseInterPoints_L)

            ' Crossings k and k + 1 bound region k, so n crossings yield n - 1 regions. Example: a
            ' design line crossing the ground three times gives two regions, each labelled on its
            ' own.
            For A = 0 To objCloseInterPoints_L.GetUpperBound(0) - 1
                ' Cleared for each region so that vertices gathered for the previous region are
                ' not carried over.
                pCurClosePoints = Nothing
                pPreClosePoints = Nothing

                '两个相等，则证明中间没有设计点，需要将中间的设计点添加进去
                If Not objCloseInterPoints_L(A).OnCurLineIndex = objCloseInterPoints_L(A + 1).OnCurLineIndex Then
                    ' When both crossings lie on the same segment no vertex lies between them, and
                    ' the piece holds only the two crossing points added below.
                    pCurClosePoints = CLineCalControl.ArrayGetDataByRange(pCurLinePoints, objCloseInterPoints_L(A).OnCurLineIndex + 1, objCloseInterPoints_L(A + 1).OnCurLineIndex)
                End If
                '添加其实交错点
                With objPoint
                    .AbHeight = objCloseInterPoints_L(A).AbHeight
                    .WidthToZero = objCloseInterPoints_L(A).WidthToZero
                End With
                ' Both pieces are bracketed by the same start and end crossings. GetCloseAreaType
                ' relies on the shared first point to find the apex.
                CLineCalControl.ArrayInsertNewPoint(pCurClosePoints, objPoint, 0)
                '添加结束交错点
                With objPoint
                    .AbHeight = objCloseInterPoints_L(A + 1).AbHeight
                    .WidthToZero = objCloseInterPoints_L(A + 1).WidthToZero
                End With
                CLineCalControl.ArrayAddNewPoint(pCurClosePoints, objPoint)
                '添加复合下标准线的设计点，如果不相等，则证明中间还有点
                If Not objCloseInterPoints_L(A).OnPreLineIndex = objCloseInterPoints_L(A + 1).OnPreLineIndex Then
                    ' The previous line's piece is built the same way from its own segment
                    ' indices.
                    pPreClosePoints = CLineCalControl.ArrayGetDataByRange(pPreLinePoints, objCloseInterPoints_L(A).OnPreLineIndex + 1, objCloseInterPoints_L(A + 1).OnPreLineIndex)
                End If
                '添加其实交错点
                With objPoint
                    .AbHeight = objCloseInterPoints_L(A).AbHeight
                    .WidthToZero = objCloseInterPoints_L(A).WidthToZero
                End With
                CLineCalControl.ArrayInsertNewPoint(pPreClosePoints, objPoint, 0)
                '添加结束交错点
                With objPoint
                    .AbHeight = objCloseInterPoints_L(A + 1).AbHeight
                    .WidthToZero = objCloseInterPoints_L(A + 1).WidthToZero
                End With
                CLineCalControl.ArrayAddNewPoint(pPreClosePoints, objPoint)

                ' The result array grows to index A, so regions keep the order of the crossing
                ' pairs.
                ReDim Preserve objCloseAreas(A)
                ' CombinTwoLine joins the two pieces into one boundary, which is then deduplicated
                ' with THeightMode.HEIGHT_AB before its area is taken.
                objCloseAreas(A).ClosePoints = CLineCalControl.CombinTwoLine(pCurClosePoints, pPreClosePoints, False, True)
                objCloseAreas(A).ClosePoints = CLineCalControl.ClearRedundancy(objCloseAreas(A).ClosePoints, THeightMode.HEIGHT_AB)
                pCurClosePoints = CLineCalControl.ClearRedundancy(pCurClosePoints, THeightMode.HEIGHT_AB)
                pPreClosePoints = CLineCalControl.ClearRedundancy(pPreClosePoints, THeightMode.HEIGHT_AB)
                ' The label comes from the two separate pieces, not from the combined boundary.
                objCloseAreas(A).CloseType = GetCloseAreaType(pCurClosePoints, pPreClosePoints)
            Next

            If Not objCloseAreas Is Nothing Then
                Return objCloseAreas
            Else
                Return Nothing
            End If
        Catch ex As Exception

        Finally
            ' The Return value is captured before Finally runs, so clearing objCloseAreas here
            ' does not empty the array already handed back.
            objCloseInterPoints_L = Nothing
            pCurClosePoints = Nothing
            pPreClosePoints = Nothing
            objCloseAreas = Nothing
        End Try

    End Function
    '返回两个线之前的填挖面积,pIsCalc是判断是加算现场还是施工的面积
    Private Function CalcAreas(ByVal pTrapeg As CTraPeg, ByVal pAreaDesLine As CDesLine, ByVal pOtherDesLine As CDesLine, Optional ByVal pIsCalc As Boolean = True)
        ' Adds the fill and dig areas between pOtherDesLine and the ground to pAreaDesLine, and
        ' also to pOtherDesLine when pIsCalc is True. It uses the after-vary totals when the peg's
        ' Vary is True and the before-vary totals otherwise. pOtherDesLine.DesPoints is replaced
        ' by its deduplicated points. With pOtherDesLine Nothing no region is found and nothing is
        ' added.
        Dim objCloseArea() As TCloseArea
        Dim pCurClosePoints() As CSurveyPoint

        Dim objCombine As New CLineCalControl
        Dim objDesLine As CDesLine
        Dim dblPartArea As Double
        Dim A As Integer
        If Not pOtherDesLine Is Nothing Then
            pOtherDesLine.DesPoints = CLineCalControl.ClearRedundancy(pOtherDesLine.DesPoints, THeightMode.HEIGHT_AB)
            pCurClosePoints = pTrapeg.GetCalcAreaTraPoints(pOtherDesLine.DesPoints)
            objCloseArea = GetLineCloseArea(pOtherDesLine.DesPoints, pCurClosePoints)
        End If

        If objCloseArea IsNot Nothing Then
            For A = 0 To UBound(objCloseArea)
                ' Each region's area is computed once and added to every line that receives it.
                ' With pIsCalc, a 3.5 fill region raises both lines' fill totals by 3.5.
                dblPartArea = CLineCalControl.CalArea(objCloseArea(A).ClosePoints)
                Select Case objCloseArea(A).CloseType
                    Case TCloseType.Fill
                        If pTrapeg.Vary = True Then
                            objDesLine = pAreaDesLine
                            objDesLine.FillAreaAfterVary = objDesLine.FillAreaAfterVary + dblPartArea
                            If pIsCalc Then
                                objDesLine = pOtherDesLine
                                objDesLine.FillAreaAfterVary = objDesLine.FillAreaAfterVary + dblPartArea
                            End If
                        Else
                            objDesLine = pAreaDesLine
                            objDesLine.FillAreaBeforeVary = objDesLine.FillAreaBeforeVary + dblPartArea
                            If pIsCalc Then
                                objDesLine = pOtherDesLine
                                objDesLine.FillAreaBeforeVary = objDesLine.FillAreaBeforeVary + dblPartArea
                            End If
                        End If
                    Case TCloseType.Dig
                        If pTrapeg.Vary = True Then
                            objDesLine = pAreaDesLine
                            objDesLine.DigAreaAfterVary = objDesLine.DigAreaAfterVary + dblPartArea
                            If pIsCalc Then
                                objDesLine = pOtherDesLine
                                objDesLine.DigAreaAfterVary = objDesLine.DigAreaAfterVary + dblPartArea
                            End If
                        Else
                            objDesLine = pAreaDesLine
                            objDesLine.DigAreaBeforeVary = objDesLine.DigAreaBeforeVary + dblPartArea
                            If pIsCalc Then
                                objDesLine = pOtherDesLine
                                objDesLine.DigAreaBeforeVary = objDesLine.DigAreaBeforeVary + dblPartArea
                            End If
                        End If
                    Case Else
                End Select
            Next
        End If

    End Function
    '此包括填挖面积划分，返回两个线之间的填挖面积,pIsCalc是判断是加算现场还是施工的面积
    Private Function CalcAreas(ByVal pTrapeg As CTraPeg, ByVal pAreaDesLine As CDesLine, ByVal pLRSlopePoints() As CDesPoint, ByVal pLR As TLeftRightType, ByVal pOtherDesLine As CDesLine, Optional ByVal pIsCalc As Boolean = True)

        ' Works like the other overload, but first joins pLRSlopePoints onto pOtherDesLine's
        ' points before intersecting with the ground. A LEFT slope is reversed and placed after
        ' the line's points, and a RIGHT slope is placed before them. Any other side, or a Nothing
        ' slope array, keeps the line's own points.
        Dim objDesPoint() As CDesPoint
        Dim objCloseArea() As TCloseArea
        Dim pCurClosePoints() As CSurveyPoint

        Dim objCombine As New CLineCalControl
        Dim objDesLine As CDesLine
        Dim dblPartArea As Double
        Dim A As Integer

        If Not pOtherDesLine Is Nothing Then
            objDesPoint = pOtherDesLine.DesPoints
            If Not pLRSlopePoints Is Nothing Then
                If pLR = TLeftRightType.LEFT Then
                    ' Array.Clone makes a shallow copy, so Array.Reverse reorders only the copy
                    ' and the caller's slope array keeps its order.
                    Dim objLRDesPoints() As CDesPoint = pLRSlopePoints.Clone
                    Array.Reverse(objLRDesPoints)
                    objDesPoint = CLineCalControl.CombinTwoDesLinePoint(pOtherDesLine.DesPoints, objLRDesPoints)
                ElseIf pLR = TLeftRightType.RIGHT Then
                    objDesPoint = CLineCalControl.CombinTwoDesLinePoint(pLRSlopePoints, pOtherDesLine.DesPoints)
                End If
            End If

            ' pOtherDesLine.DesPoints is overwritten with the combined (or, with no slope joined,
            ' its own), deduplicated points.
            pOtherDesLine.DesPoints = CLineCalControl.ClearRedundancy(objDesPoint, THeightMode.HEIGHT_AB)
            pCurClosePoints = pTrapeg.GetCalcAreaTraPoints(pOtherDesLine.DesPoints)
            objCloseArea = GetLineCloseArea(pOtherDesLine.DesPoints, pCurClosePoints)
        End If

        If objCloseArea IsNot Nothing Then
            For A = 0 To UBound(objCloseArea)
                ' Each region's area goes to the lines chosen by the same Vary and pIsCalc rules
                ' as in the other overload.
                dblPartArea = CLineCalControl.CalArea(objCloseArea(A).ClosePoints)
                Select Case objCloseArea(A).CloseType
                    Case TCloseType.Fill
                        If pTrapeg.Vary = True Then
                            objDesLine = pAreaDesLine
                            objDesLine.FillAreaAfterVary = objDesLine.FillAreaAfterVary + dblPartArea
                            If pIsCalc Then
                                objDesLine = pOtherDesLine
                                objDesLine.FillAreaAfterVary = objDesLine.FillAreaAfterVary + dblPartArea
                            End If

                        Else
                            objDesLine = pAreaDesLine
                            objDesLine.FillAreaBeforeVary = objDesLine.FillAreaBeforeVary + dblPartArea
                            If pIsCalc Then
                                objDesLine = pOtherDesLine
                                objDesLine.FillAreaBeforeVary = objDesLine.FillAreaBeforeVary + dblPartArea
                            End If
                        End If
                    Case TCloseType.Dig
                        If pTrapeg.Vary = True Then
                            objDesLine = pAreaDesLine
                            objDesLine.DigAreaAfterVary = objDesLine.DigAreaAfterVary + dblPartArea
                            If pIsCalc Then
                                objDesLine = pOtherDesLine
                                objDesLine.DigAreaAfterVary = objDesLine.DigAreaAfterVary + dblPartArea
                            End If
                        Else
                            objDesLine = pAreaDesLine
                            objDesLine.DigAreaBeforeVary = objDesLine.DigAreaBeforeVary + dblPartArea
                            If pIsCalc Then
                                objDesLine = pOtherDesLine
                                objDesLine.DigAreaBeforeVary = objDesLine.DigAreaBeforeVary + dblPartArea
                            End If
                        End If
                    Case Else
                End Select
            Next
        End If
    End Function

    '计算区域面积
    Private Function PerformCalcDesArea() As Boolean
        ' For every peg this pass resets the totals for the current phase and intersects the
        ' design line, then the shoulder line, with the same ground points. It sums each line's
        ' fill and dig regions and saves the totals. The drain and catch-water lines are only
        ' reset and saved here. Returns True after the loop, and False for a Nothing peg array or
        ' a swallowed exception; the Finally fills the bar either way.
        Dim objCloseAreas_L() As TCloseArea
        Dim objselfDesPoints() As CSurveyPoint
        Dim pCurClosePoints() As CSurveyPoint
        Dim asss As String
        Dim dblOtherArea As Double
        Dim objDesLine As CDesLine

        Dim A, B, C As Integer
        Dim objCombine As New CLineCalControl '计算组合线对象
        Dim objTmpSPoint As CSurveyPoint

        Try

            If objTraPegs_A Is Nothing Then
                PerformCalcDesArea = False
                Exit Function
            End If

            For A = 0 To objTraPegs_A.GetUpperBound(0)
                ProcessAddOne()

                ' Pegs that fail initialization are skipped without stopping the loop.
                If InitialTraPeg(objTraPegs_A(A)) Then

                    '施工挖方填方对象初始化
                    InitialVary(objTraPegs_A(A).LeftDrainLine, objTraPegs_A(A).Vary)
                    InitialVary(objTraPegs_A(A).RightDrainLine, objTraPegs_A(A).Vary)
                    InitialVary(objTraPegs_A(A).LeftCatchWaterLine, objTraPegs_A(A).Vary)
                    InitialVary(objTraPegs_A(A).RightCatchWaterLine, objTraPegs_A(A).Vary)

                    ' With Vary True only the after-vary totals are cleared, so before-vary
                    ' results from an earlier run are kept. Otherwise the before-vary totals are
                    ' cleared and the after-vary ones are set to NaN to mark them as not computed.
                    If objTraPegs_A(A).Vary = True Then
                        objTraPegs_A(A).DesShoulderLine.FillAreaAfterVary = 0
                        objTraPegs_A(A).DesShoulderLine.DigAreaAfterVary = 0
                        objTraPegs_A(A).DesLine.FillAreaAfterVary = 0
                        objTraPegs_A(A).DesLine.DigAreaAfterVary = 0
                    Else
                        objTraPegs_A(A).DesShoulderLine.FillAreaBeforeVary = 0
                        objTraPegs_A(A).DesShoulderLine.DigAreaBeforeVary = 0
                        objTraPegs_A(A).DesLine.FillAreaBeforeVary = 0
                        objTraPegs_A(A).DesLine.DigAreaBeforeVary = 0

                        objTraPegs_A(A).DesShoulderLine.FillAreaAfterVary = Double.NaN
                        objTraPegs_A(A).DesShoulderLine.DigAreaAfterVary = Double.NaN
                        objTraPegs_A(A).DesLine.FillAreaAfterVary = Double.NaN
                        objTraPegs_A(A).DesLine.DigAreaAfterVary = Double.NaN

                    End If

                    '获得现场二组线
                    pCurClosePoints = objTraPegs_A(A).GetCalcAreaTraPoints()

                    ' DesLine is recreated if missing and given points if it has none, so
                    ' GetLineCloseArea always receives a design line.
                    If objTraPegs_A(A).DesLine Is Nothing Then objTraPegs_A(A).InitialDesLine()
                    If objTraPegs_A(A).DesLine.DesPoints Is Nothing Then objTraPegs_A(A).DesLine.InitialDesLine()

                    objselfDesPoints = objTraPegs_A(A).DesLine.DesPoints

                    ' The design line is passed as the current line and the ground as the previous
                    ' one, so a region where the design lies above the ground is labelled Fill.
                    objCloseAreas_L = GetLineCloseArea(objselfDesPoints, pCurClosePoints)

                    If Not objCloseAreas_L Is Nothing Then
                        For B = 0 To UBound(objCloseAreas_L)
                            ' Areas add onto the totals just reset, so regions of one kind sum:
                            ' fill regions of 1.2 and 0.8 give 2.0.
                            dblOtherArea = CLineCalControl.CalArea(objCloseAreas_L(B).ClosePoints)
                            Select Case objCloseAreas_L(B).CloseType
                                Case TCloseType.Fill
                                    If objTraPegs_A(A).Vary = True Then
                                        objDesLine = objTraPegs_A(A).DesLine
                                        objDesLine.FillAreaAfterVary = objDesLine.FillAreaAfterVary + dblOtherArea
                                    Else
                                        objDesLine = objTraPegs_A(A).DesLine
                                        objDesLine.FillAreaBeforeVary = objDesLine.FillAreaBeforeVary + dblOtherArea
                                    End If
                                Case TCloseType.Dig
                                    If objTraPegs_A(A).Vary = True Then
                                        objDesLine = objTraPegs_A(A).DesLine
                                        objDesLine.DigAreaAfterVary = objDesLine.DigAreaAfterVary + dblOtherArea
                                    Else
                                        objDesLine = objTraPegs_A(A).DesLine
                                        objDesLine.DigAreaBeforeVary = objDesLine.DigAreaBeforeVary + dblOtherArea
                                    End If
                                Case Else
                            End Select
                        Next
                    End If

                    objTmpSPoint = Nothing
                    asss = Nothing

                    '这个临时添加
                    objselfDesPoints = objTraPegs_A(A).DesLine.DesPoints
                    For Each objTmpSPoint In objselfDesPoints
                    Next

                    asss = ""
                    For Each objTmpSPoint In objselfDesPoints
                        asss = asss + String.Format("({0:0.000}, {1:0.000}),", objTmpSPoint.AbHeight, objTmpSPoint.WidthToZero)
                    Next

                    For C = UBound(pCurClosePoints) - 1 To 1 Step -1 '反方向循环是因为这样才能连接CombinTwoLine
                        asss = asss + String.Format("({0:0.000}, {1:0.000}),", pCurClosePoints(C).AbHeight, pCurClosePoints(C).WidthToZero)
                    Next
                    For Each objTmpSPoint In pCurClosePoints
                    Next

                    '更新为该桩号的肩宽点
                    objselfDesPoints = objTraPegs_A(A).DesShoulderLine.DesPoints

                    ' The shoulder line is measured against the same ground points as the design
                    ' line, and its totals are kept separately on DesShoulderLine.
                    objCloseAreas_L = GetLineCloseArea(objselfDesPoints, pCurClosePoints)
                    If Not objCloseAreas_L Is Nothing Then
                        For B = 0 To UBound(objCloseAreas_L)
                            dblOtherArea = CLineCalControl.CalArea(objCloseAreas_L(B).ClosePoints)

                            Select Case objCloseAreas_L(B).CloseType
                                Case TCloseType.Fill
                                    If objTraPegs_A(A).Vary = True Then
                                        objDesLine = objTraPegs_A(A).DesShoulderLine
                                        objDesLine.FillAreaAfterVary = objDesLine.FillAreaAfterVary + dblOtherArea
                                    Else
                                        objDesLine = objTraPegs_A(A).DesShoulderLine
                                        objDesLine.FillAreaBeforeVary = objDesLine.FillAreaBeforeVary + dblOtherArea
                                    End If
                                Case TCloseType.Dig
                                    If objTraPegs_A(A).Vary = True Then
                                        objDesLine = objTraPegs_A(A).DesShoulderLine
                                        objDesLine.DigAreaAfterVary = objDesLine.DigAreaAfterVary + dblOtherArea
                                    Else
                                        objDesLine = objTraPegs_A(A).DesShoulderLine
                                        objDesLine.DigAreaBeforeVary = objDesLine.DigAreaBeforeVary + dblOtherArea
                                    End If
                                Case Else
                            End Select
                        Next
                    End If

                    ' Totals are saved only after both lines have been summed for this peg.
                    objTraPegs_A(A).DesLine.SaveCalData()
                    objTraPegs_A(A).DesShoulderLine.SaveCalData()

                    ' SaveArea skips lines that are Nothing.
                    SaveArea(objTraPegs_A(A).LeftCatchWaterLine)
                    SaveArea(objTraPegs_A(A).RightCatchWaterLine)

                    SaveArea(objTraPegs_A(A).LeftDrainLine)
                    SaveArea(objTraPegs_A(A).RightDrainLine)

                End If
            Next
            Return True
        Catch ex As Exception
        Finally
            ' Runs on success, on a swallowed error and on the early exit alike, leaving the bar
            ' full.
            If isHaveProcess Then
                objProcessControl_A.Value = objProcessControl_A.Maximum
            End If
        End Try
    End Function

    '初始化挖方填方对象
    Private Sub InitialVary(ByVal pDesLine As CDesLine, ByVal pTrue As Boolean)
        ' Same phase reset as for the design and shoulder lines. CalcTraPegsConsArea later reads
        ' NaN from these drain and catch-water totals as 0.
        If pTrue = True Then
            pDesLine.FillAreaAfterVary = 0
            pDesLine.DigAreaAfterVary = 0
        Else
            pDesLine.FillAreaBeforeVary = 0
            pDesLine.DigAreaBeforeVary = 0

            pDesLine.FillAreaAfterVary = Double.NaN
            pDesLine.DigAreaAfterVary = Double.NaN
        End If
    End Sub
    '保存边坡线面积数据
    Private Sub SaveArea(ByVal pDesLine As CDesLine)
        If Not pDesLine Is Nothing Then
            pDesLine.SaveCalData()
        End If
    End Sub

    '计算每个桩号的施工面积
    Private Function CalcTraPegsConsArea() As Boolean
        ' For each peg that has ground points, design points and construction lines, compares
        ' every construction line with the line returned by GetPreHaveDataConsLine, or with the
        ' ground when that yields nothing, and sums the fill and dig regions between them. Drain
        ' and catch-water totals are then added to lines that finish a side. The totals are split
        ' into four fill and four dig types by percentage and saved. Returns False for a Nothing
        ' peg array or a swallowed exception.
        Dim objCloseAreas_L() As TCloseArea '闭合面积对象组
        Dim pCurClosePoints() As CSurveyPoint
        Dim pPreClosePoints() As CSurveyPoint

        Dim A, B, C As Integer
        Dim dblLeftCatchDig, dblLeftCatchFill, dblLeftDrainDig, dblLeftDrainFill As Double
        Dim objCombine As New CMakeFullConsLine '计算组合施工线对象
        Dim blng_LeftFinish As Boolean = False

        Dim CreateConsLine As Entity.CConstructLine '获得施工线的中间变量

        Dim dblPartArea, dblRightCatchDig, dblRightCatchFill, dblRightDrainDig, dblRightDrainFill As Double
        Dim blngNull As Boolean = False
        Try

            If objTraPegs_A Is Nothing Then
                MsgBox("CPegCalControl:CalcTraPegsConsArea:传入要计算的桩号列表为空！")
                Return False
            End If

            For A = 0 To objTraPegs_A.GetUpperBound(0)
                ProcessAddOne()

                If InitialTraPeg(objTraPegs_A(A)) Then
                    ' Pegs without ground points, design points or construction lines are skipped
                    ' and keep their earlier construction areas.
                    If objTraPegs_A(A).TraLine.TraPoints IsNot Nothing AndAlso objTraPegs_A(A).DesLine.DesPoints IsNot Nothing AndAlso objTraPegs_A(A).ConsLines IsNot Nothing Then

                        ' The builder is bound to the peg once and then pointed at each
                        ' construction line in turn.
                        objCombine.SetTraPeg(objTraPegs_A(A))

                        ' Reads the drain and catch-water totals for the same phase that the
                        ' design pass writes for this peg's Vary flag.
                        If Not objTraPegs_A(A).Vary Then
                            dblLeftDrainFill = objTraPegs_A(A).LeftDrainLine.FillAreaBeforeVary
                            dblLeftDrainDig = objTraPegs_A(A).LeftDrainLine.DigAreaBeforeVary
                            dblRightDrainFill = objTraPegs_A(A).RightDrainLine.FillAreaBeforeVary
                            dblRightDrainDig = objTraPegs_A(A).RightDrainLine.DigAreaBeforeVary

                            dblLeftCatchFill = objTraPegs_A(A).LeftCatchWaterLine.FillAreaBeforeVary
                            dblLeftCatchDig = objTraPegs_A(A).LeftCatchWaterLine.DigAreaBeforeVary
                            dblRightCatchFill = objTraPegs_A(A).RightCatchWaterLine.FillAreaBeforeVary
                            dblRightCatchDig = objTraPegs_A(A).RightCatchWaterLine.DigAreaBeforeVary
                        Else
                            dblLeftDrainFill = objTraPegs_A(A).LeftDrainLine.FillAreaAfterVary
                            dblLeftDrainDig = objTraPegs_A(A).LeftDrainLine.DigAreaAfterVary
                            dblRightDrainFill = objTraPegs_A(A).RightDrainLine.FillAreaAfterVary
                            dblRightDrainDig = objTraPegs_A(A).RightDrainLine.DigAreaAfterVary

                            dblLeftCatchFill = objTraPegs_A(A).LeftCatchWaterLine.FillAreaAfterVary
                            dblLeftCatchDig = objTraPegs_A(A).LeftCatchWaterLine.DigAreaAfterVary
                            dblRightCatchFill = objTraPegs_A(A).RightCatchWaterLine.FillAreaAfterVary
                            dblRightCatchDig = objTraPegs_A(A).RightCatchWaterLine.DigAreaAfterVary
                        End If

                        ' Double.Equals treats NaN as equal to NaN, unlike the = operator, so this
                        ' catches an uncomputed after-vary total and counts it as 0.
                        If dblLeftDrainFill.Equals(Double.NaN) Then
                            dblLeftDrainFill = 0
                        End If
                        If dblLeftDrainDig.Equals(Double.NaN) Then
                            dblLeftDrainDig = 0
                        End If
                        If dblRightDrainFill.Equals(Double.NaN) Then
                            dblRightDrainFill = 0
                        End If
                        If dblRightDrainDig.Equals(Double.NaN) Then
                            dblRightDrainDig = 0
                        End If

                        If dblLeftCatchFill.Equals(Double.NaN) Then
                            dblLeftCatchFill = 0
                        End If
                        If dblLeftCatchDig.Equals(Double.NaN) Then
                            dblLeftCatchDig = 0
                        End If
                        If dblRightCatchFill.Equals(Double.NaN) Then
                            dblRightCatchFill = 0
                        End If
                        If dblRightCatchDig.Equals(Double.NaN) Then
                            dblRightCatchDig = 0
                        End If

                        '添加每个设计线的填挖面积
                        For B = 0 To objTraPegs_A(A).ConsLines.GetUpperBound(0)

                            ' Each construction line starts from zero fill and dig, so repeated
                            ' runs do not add up.
                            objCloseAreas_L = Nothing

                            objTraPegs_A(A).ConsLines(B).FillArea = 0
                            objTraPegs_A(A).ConsLines(B).DigArea = 0

                            objCombine.SetBeMakeConsLine(objTraPegs_A(A).ConsLines(B))

                            ' Points for the current line are built first; the builder is then
                            ' switched to the earlier line to build the baseline.
                            pCurClosePoints = objCombine.MakeResult()
                            CreateConsLine = objTraPegs_A(A).GetPreHaveDataConsLine(objTraPegs_A(A).ConsLines(B))

                            objCombine.SetBeMakeConsLine(CreateConsLine)
                            '获得之前的设计桩号数据
                            pPreClosePoints = objCombine.MakeResult()

                            ' Without an earlier line result the ground points become the
                            ' baseline, so the first construction layer is measured against the
                            ' surveyed ground.
                            If pPreClosePoints Is Nothing Then
                                pPreClosePoints = objTraPegs_A(A).GetCalcAreaTraPoints()
                            End If

                            ' The construction line is passed as the current line and the baseline
                            ' as the previous one, so regions where the construction line lies
                            ' above are Fill.
                            objCloseAreas_L = GetLineCloseArea(pCurClosePoints, pPreClosePoints)

                            If Not objCloseAreas_L Is Nothing Then
                                For C = 0 To objCloseAreas_L.GetUpperBound(0)
                                    dblPartArea = CLineCalControl.CalArea(objCloseAreas_L(C).ClosePoints)
                                    Select Case objCloseAreas_L(C).CloseType
                                        Case TCloseType.Fill
                                            objTraPegs_A(A).ConsLines(B).FillArea += dblPartArea
                                        Case TCloseType.Dig
                                            objTraPegs_A(A).ConsLines(B).DigArea += dblPartArea
                                        Case Else
                                    End Select
                                Next
                            End If

                            '添加完施工周边的面积
                            If blng_LeftFinish = False AndAlso objTraPegs_A(A).ConsLines(B).LeftFinish Then
                                ' blng_LeftFinish and blngNull never change in this method. Every
                                ' construction line flagged LeftFinish or RightFinish therefore
                                ' receives that side's drain and catch-water totals.
                                objTraPegs_A(A).ConsLines(B).FillArea += dblLeftCatchFill + dblLeftDrainFill
                                objTraPegs_A(A).ConsLines(B).DigArea += dblLeftCatchDig + dblLeftDrainDig
                            End If


                            If blngNull = False AndAlso objTraPegs_A(A).ConsLines(B).RightFinish Then
                                objTraPegs_A(A).ConsLines(B).FillArea += dblRightCatchFill + dblRightDrainFill
                                objTraPegs_A(A).ConsLines(B).DigArea += dblRightCatchDig + dblRightDrainDig
                            End If

                            '填方面积分划
                            objTraPegs_A(A).ConsLines(B).FillType1Area = objTraPegs_A(A).ConsLines(B).FillArea * (objTraPegs_A(A).ConsLines(B).FillType1Per / 100)
                            ' Each type takes its percentage of the total: a fill area of 20.0
                            ' with FillType1Per 60 and FillType2Per 40 gives 12.0 and 8.0. The
                            ' percentages are used as stored, with no check that they add up to
                            ' 100.
                            objTraPegs_A(A).ConsLines(B).FillType2Area = objTraPegs_A(A).ConsLines(B).FillArea * (objTraPegs_A(A).ConsLines(B).FillType2Per / 100)
                            objTraPegs_A(A).ConsLines(B).FillType3Area = objTraPegs_A(A).ConsLines(B).FillArea * (objTraPegs_A(A).ConsLines(B).FillType3Per / 100)
                            objTraPegs_A(A).ConsLines(B).FillType4Area = objTraPegs_A(A).ConsLines(B).FillArea * (objTraPegs_A(A).ConsLines(B).FillType4Per / 100)

                            '挖方面积划分
                            objTraPegs_A(A).ConsLines(B).DigType1Area = objTraPegs_A(A).ConsLines(B).DigArea * (objTraPegs_A(A).ConsLines(B).DigType1Per / 100)
                            ' Dig types are split from DigArea in the same way.
                            objTraPegs_A(A).ConsLines(B).DigType2Area = objTraPegs_A(A).ConsLines(B).DigArea * (objTraPegs_A(A).ConsLines(B).DigType2Per / 100)
                            objTraPegs_A(A).ConsLines(B).DigType3Area = objTraPegs_A(A).ConsLines(B).DigArea * (objTraPegs_A(A).ConsLines(B).DigType3Per / 100)
                            objTraPegs_A(A).ConsLines(B).DigType4Area = objTraPegs_A(A).ConsLines(B).DigArea * (objTraPegs_A(A).ConsLines(B).DigType4Per / 100)

                            ' Saved per line, so CalcTraPegsConsCubage finds the per-type areas
                            ' already set on every line it reads.
                            objTraPegs_A(A).ConsLines(B).SaveCalcAreaData()
                        Next
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    '计算两桩号之间的总体积
    Private Function CalcTraPegsConsCubage(ByVal pCalcMode As Common.TCalcMode) As Boolean
        ' Recomputes all construction areas first. Then, for each selected peg, it pairs every
        ' construction line with the line at the same index on the preceding peg and turns the two
        ' sets of per-type areas and the mileage gap into volumes by the chosen mode.
        Dim dblLeftDist As Single
        Dim objTmpTraPeg As CTraPeg
        Dim A, B As Integer
        Dim isAllowNoMileage As Boolean = False
        Dim dblFillArea1, dblFillArea2, dblFillArea3, dblFillArea4 As Double
        Dim dblDigArea1, dblDigArea2, dblDigArea3, dblDigArea4 As Double

        Try

            If objTraPegs_A Is Nothing Then
                MsgBox("CPegCalControl:CalcTraPegsCubage:当前类的桩号列表为空！")
                Return False
            End If

            ' When the area pass fails the user chooses whether to go on; the default button is
            ' No, which returns False.
            If CalcTraPegsConsArea() = False Then
                If MessageBox.Show("计算面积时发生错误，是否要继续下去？", "注意", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Return False
                End If
            End If

            modMain.gobjMain_Frm.ucProcess.Value = 0

            For A = 0 To objTraPegs_A.GetUpperBound(0)
                ProcessAddOne()
                Call modCommon.SetCalcMode(objTraPegs_A(A).PegID, pCalcMode)
                ' The predecessor comes from the global sub-contract peg list, not from
                ' objTraPegs_A. The first selected peg is therefore paired with whatever peg
                ' precedes it there, and its volumes are left unchanged when it has none.
                objTmpTraPeg = modMain.gobjSubContract.TraPegs.GetPre(objTraPegs_A(A)) '获得上一个桩号


                If Not objTmpTraPeg Is Nothing Then
                    ' A predecessor with missing parts is initialized here, much as InitialTraPeg
                    ' does, so its construction lines can be read.
                    If objTmpTraPeg.DesLine Is Nothing Then objTmpTraPeg.InitialAllDesLine()
                    If objTmpTraPeg.DesPara Is Nothing Then objTmpTraPeg.InitialDesignPara()
                    If objTmpTraPeg.DesLine.DesPoints Is Nothing Then objTmpTraPeg.DesLine.InitialDesLine()
                    If objTmpTraPeg.ConsLines Is Nothing Then objTmpTraPeg.InitialAllConsLine()
                End If

                ' Volumes need a predecessor, the Bed flag and construction lines; otherwise the
                ' peg's stored volumes stay as they were.
                If Not objTmpTraPeg Is Nothing AndAlso objTraPegs_A(A).Bed _
                    AndAlso Not objTraPegs_A(A).ConsLines Is Nothing Then '保证有数据可以进行计算
                    For B = 0 To objTraPegs_A(A).ConsLines.GetUpperBound(0)
                        ' Lines are matched by index. When the predecessor has fewer construction
                        ' lines, the extra lines are paired with zero areas.
                        If objTmpTraPeg.ConsLines Is Nothing OrElse B > objTmpTraPeg.ConsLines.GetUpperBound(0) Then
                            dblFillArea1 = 0
                            dblFillArea2 = 0
                            dblFillArea3 = 0
                            dblFillArea4 = 0
                            dblDigArea1 = 0
                            dblDigArea2 = 0
                            dblDigArea3 = 0
                            dblDigArea4 = 0
                        Else
                            With objTmpTraPeg.ConsLines(B)
                                dblFillArea1 = .FillType1Area
                                dblFillArea2 = .FillType2Area
                                dblFillArea3 = .FillType3Area
                                dblFillArea4 = .FillType4Area
                                dblDigArea1 = .DigType1Area
                                dblDigArea2 = .DigType2Area
                                dblDigArea3 = .DigType3Area
                                dblDigArea4 = .DigType4Area
                            End With
                        End If

                        ' A zero mileage prompts at most once per run. Cancel leaves through Exit
                        ' Function, returning False with the bar filled by Finally; OK sets
                        ' isAllowNoMileage so later zero-mileage pegs pass without a prompt.
                        If objTraPegs_A(A).Mileage = 0 AndAlso Not isAllowNoMileage Then
                            If MessageBox.Show("出现无里程桩号！操作继续点击[确定],停止点击[取消]。", "警告", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then
                                Exit Function
                            Else
                                isAllowNoMileage = True
                            End If
                        End If

                        ' The gap is stored as a Single. Mileages 120 and 100 give 20 in either
                        ' order because of Math.Abs.
                        dblLeftDist = Math.Abs(objTraPegs_A(A).Mileage - objTmpTraPeg.Mileage)
                        ' Average and Prism each call the matching CLineCalControl routine for all
                        ' eight types, passing this peg's area, the predecessor's area and the
                        ' gap.
                        Select Case pCalcMode
                            Case TCalcMode.Average
                                With objTraPegs_A(A).ConsLines(B)
                                    .FillType1Cubage = CLineCalControl.CalCubageByAverage(.FillType1Area, dblFillArea1, dblLeftDist)
                                    .FillType2Cubage = CLineCalControl.CalCubageByAverage(.FillType2Area, dblFillArea2, dblLeftDist)
                                    .FillType3Cubage = CLineCalControl.CalCubageByAverage(.FillType3Area, dblFillArea3, dblLeftDist)
                                    .FillType4Cubage = CLineCalControl.CalCubageByAverage(.FillType4Area, dblFillArea4, dblLeftDist)
                                End With

                                With objTraPegs_A(A).ConsLines(B)
                                    .DigType1Cubage = CLineCalControl.CalCubageByAverage(.DigType1Area, dblDigArea1, dblLeftDist)
                                    .DigType2Cubage = CLineCalControl.CalCubageByAverage(.DigType2Area, dblDigArea2, dblLeftDist)
                                    .DigType3Cubage = CLineCalControl.CalCubageByAverage(.DigType3Area, dblDigArea3, dblLeftDist)
                                    .DigType4Cubage = CLineCalControl.CalCubageByAverage(.DigType4Area, dblDigArea4, dblLeftDist)
                                End With
                            Case TCalcMode.Prism
                                With objTraPegs_A(A).ConsLines(B)
                                    .FillType1Cubage = CLineCalControl.CalCubageByPrism(.FillType1Area, dblFillArea1, dblLeftDist)
                                    .FillType2Cubage = CLineCalControl.CalCubageByPrism(.FillType2Area, dblFillArea2, dblLeftDist)
                                    .FillType3Cubage = CLineCalControl.CalCubageByPrism(.FillType3Area, dblFillArea3, dblLeftDist)
                                    .FillType4Cubage = CLineCalControl.CalCubageByPrism(.FillType4Area, dblFillArea4, dblLeftDist)
                                End With

                                With objTraPegs_A(A).ConsLines(B)
                                    .DigType1Cubage = CLineCalControl.CalCubageByPrism(.DigType1Area, dblDigArea1, dblLeftDist)
                                    .DigType2Cubage = CLineCalControl.CalCubageByPrism(.DigType2Area, dblDigArea2, dblLeftDist)
                                    .DigType3Cubage = CLineCalControl.CalCubageByPrism(.DigType3Area, dblDigArea3, dblLeftDist)
                                    .DigType4Cubage = CLineCalControl.CalCubageByPrism(.DigType4Area, dblDigArea4, dblLeftDist)
                                End With
                            ' Any other mode computes no volumes, but the line's data is still
                            ' saved below.
                            Case Else
                        End Select

                        objTraPegs_A(A).ConsLines(B).SaveCalcCubageData()
                    Next
                End If
            Next
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' Runs after success, after a swallowed error and after the Cancel exit, leaving the
            ' bar full.
            If isHaveProcess Then
                objProcessControl_A.Value = objProcessControl_A.Maximum
            End If
        End Try

    End Function

#End Region

End Class
End Namespace
