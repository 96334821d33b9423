' Holds one cross-section station with its ground line (LineNo 0), design and side lines,
' construction lines and design parameters, and loads and saves them through gobjDB in the peg,
' line and point tables. Most queries are keyed by PegID, so PegID must be set, directly or
' through InsertPeg, before the Initial, Save and Delete methods run. Construction lines sit in
' objConsLines_A in LineNo order, and InsertConsLine and DeleteConsLine shift the array and
' renumber the stored rows together. The GetCalcAreaTraPoints overloads and getLRInterPoint
' intersect the ground line with design points to find the stretch between crossings. Most
' failures are swallowed and come back as Nothing, 0 or False.
Option Compare Text
Imports LanviRio.Common
Imports LanviRio.ControlCls
Imports LanviRio.Main
Imports System.Data.OleDb
Namespace Entity
''' <summary>
''' 断面
''' </summary>
Public Class CTraPeg
    Inherits CPeg
    ''' <summary>
    ''' 当前施工线:工程施工过程中的控制线--用于辅助断面部分,非核心信息
    ''' </summary>
    Private objCurConsLine_A As New CConstructLine

    ''' <summary>
    ''' 桩号
    ''' </summary>
    Private lngPegid_A As Long
    ''' <summary>
    ''' 施工标高
    ''' </summary>
    Private dblTraHeight_A As Single
    ''' <summary>
    ''' 设计标高
    ''' </summary>
    Private dblDesHeight_A As Single
    ''' <summary>
    ''' 设计标高
    ''' </summary>
    Private dblDesTraHeight_A As Double

    ''' <summary>
    ''' 设计面积:填方面积
    ''' </summary>
    Private dblDesFillArea_A As Double
    ''' <summary>
    ''' 设计面积:挖方面积
    ''' </summary>
    Private dblDesDigArea_A As Double

    ''' <summary>
    ''' Set from the isvary column by InitialPegInfor and copied by Clone; no method in this class
    ''' uses it in a calculation.
    ''' </summary>
    Private isVary_A As Boolean
    ''' <summary>
    '''施工线
    ''' </summary>
    Private objTraLine_A As CTraLine
    ''' <summary>
    ''' 设计线
    ''' </summary>
    Private objDesLine_A As CDesLine
    ''' <summary>
    ''' Shoulder design line, given LineNo CLineNo.LINE_DES_SHOULDER by InitialDesShoulderLine;
    ''' Clone passes this reference through unchanged, so a copy shares it with the original.
    ''' </summary>
    Private objDesShoulderLine_A As CDesLine
    ''' <summary>
    ''' 施工过程中形成的控制线
    ''' </summary>
    Private objConsLines_A() As CConstructLine
    ''' <summary>
    ''' Holds a CRailDesignPara or a CRoadDesignPara, chosen by ContractType in InitialDesignPara;
    ''' SaveDesignPara and DelDesignPara convert it back to the class that matches ContractType, so
    ''' the two must agree.
    ''' </summary>
    Private objDesPara_A As Object

    ''' <summary>
    '''  地面线
    ''' </summary>
    Private objSurfaceLine_A As CDesLine
    ''' <summary>
    '''  左墙线
    ''' </summary>
    Private objLeftWallLine_A As CDesLine
    ''' <summary>
    '''  左护坡线
    ''' </summary>
    Private objLeftDrainLine_A As CDesLine
    ''' <summary>
    '''  右墙线
    ''' </summary>
    Private objRightWallLine_A As CDesLine
    ''' <summary>
    '''  右护坡线
    ''' </summary>
    Private objRightDrainLine_A As CDesLine
    ''' <summary>
    '''  左侧排水沟线
    ''' </summary>
    Private objLeftCatchWaterLine_A As CDesLine
    ''' <summary>
    '''  右侧排水沟线
    ''' </summary>
    Private objRightCatchWaterLine_A As CDesLine
    ''' <summary>
    '''  绿化数量
    ''' </summary>
    Private dblCubageGrass_A As Double

    ''' <summary>
    ''' The six fields from here down to dblDigCubage_A are not computed in this class; they pass
    ''' through their properties and are copied by Clone.
    ''' </summary>
    Private sngConsHeight_A As Single
    Private dblDisBetweenPrePeg_A As Double
    Private dblVaryFillCubage_A As Double
    Private dblVaryDigCubage_A As Double
    Private dblFillCubage_A As Double
    Private dblDigCubage_A As Double

    ''' <summary>
    ''' Plain flags; isBed_A is also written to the isbed column when InsertPeg creates a new peg
    ''' row.
    ''' </summary>
    Private intCalType_A As Integer
    Private isBed_A As Boolean
    ''' <summary>
    ''' 是否存在施工线
    ''' </summary>
    Private isExistConsLine_A As Boolean
    ''' <summary>
    ''' Filled from the havesurface column in InitialPegInfor or from the design parameter's
    ''' ExistSurface in InitialDesignPara, whichever ran last.
    ''' </summary>
    Private isExistDesPara_A As Boolean
    ''' <summary>
    ''' BreakPeg and BreakPegNo are copied by Clone; BreakPegNo is also stored in the breakpegno
    ''' column by InsertPeg.
    ''' </summary>
    Private isBreakPeg_A As Boolean
    ''' <summary>
    ''' Selects the rail or road branch in InitialDesignPara, SaveDesignPara and DelDesignPara;
    ''' other values skip both branches.
    ''' </summary>
    Private intContractType_A As TProjectType
    Private strBreakPegNo_A As String

    ''' <summary>
    ''' Set by InitialDesignPara from the loaded design parameters; Clone copies neither this field
    ''' nor the two slope-point arrays below, so a cloned section starts with False and Nothing for
    ''' them.
    ''' </summary>
    Private isValidDesPara_A As Boolean
    Private objLSlopePoints_A() As CDesPoint
    Private objRSlopePoints_A() As CDesPoint
    Public Property ValidDesPara() As Boolean
        Get
            Return isValidDesPara_A
        End Get
        Set(ByVal Value As Boolean)
            isValidDesPara_A = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored reference; DeleteConsLine and DeleteAllConsLine reset it to Nothing, and
    ''' Clone copies it through its own Clone.
    ''' </summary>
    Public Property CurConsLine() As CConstructLine
        Get
            Return objCurConsLine_A
        End Get
        Set(ByVal value As CConstructLine)
            objCurConsLine_A = value
        End Set
    End Property
    ''' <summary>
    ''' Key for most SQL statements in this class; InsertPeg overwrites it with the value read back
    ''' from the peg table.
    ''' </summary>
    Public Property PegID() As Long
        Get
            Return lngPegid_A
        End Get
        Set(ByVal Value As Long)
            lngPegid_A = Value
        End Set
    End Property
    Public Property TraHeight() As Single
        Get
            ' Rounds to three decimals through a formatted string and converts back, so a stored
            ' 12.34567 reads as 12.346; the setter keeps the unrounded value, and InsertPeg writes
            ' this rounded reading to the database.
            TraHeight = CSng(Format(dblTraHeight_A, "0.000"))
        End Get
        Set(ByVal Value As Single)
            dblTraHeight_A = Value
        End Set

    End Property
    Public Property DesHeight() As Single
        Get
            ' Returned without rounding, unlike TraHeight; the backing field is a Single, so
            ' values carry Single precision.
            DesHeight = dblDesHeight_A
        End Get
        Set(ByVal Value As Single)
            dblDesHeight_A = Value
        End Set

    End Property
    Public Property DesTraHeight() As Double
        Get
            ' Rounded to three decimals like TraHeight but kept as Double; SavePegDesInfor writes
            ' the unrounded field instead.
            DesTraHeight = CDbl(Format(dblDesTraHeight_A, "0.000"))
        End Get
        Set(ByVal Value As Double)
            dblDesTraHeight_A = Value
        End Set
    End Property
    Public Property DesFillArea() As Double
        Get
            DesFillArea = dblDesFillArea_A
        End Get
        Set(ByVal Value As Double)
            dblDesFillArea_A = Value
        End Set

    End Property
    Public Property DesDigArea() As Double
        Get
            DesDigArea = dblDesDigArea_A
        End Get
        Set(ByVal Value As Double)
            dblDesDigArea_A = Value
        End Set

    End Property
    Public Property Vary() As Boolean
        Get
            Vary = isVary_A
        End Get
        Set(ByVal Value As Boolean)
            isVary_A = Value
        End Set
    End Property
    Public Property TraLine() As CTraLine
        Get
            TraLine = objTraLine_A
        End Get
        Set(ByVal Value As CTraLine)
            objTraLine_A = Value
        End Set
    End Property
    Public Property DesLine() As CDesLine
        Get
            DesLine = objDesLine_A
        End Get
        Set(ByVal Value As CDesLine)
            objDesLine_A = Value
        End Set
    End Property
    Public Property DesShoulderLine() As CDesLine
        Get
            Return objDesShoulderLine_A
        End Get
        Set(ByVal value As CDesLine)
            objDesShoulderLine_A = value
        End Set
    End Property
    Public Property ConsLines() As CConstructLine()
        Get
            ' Returns the array itself, not a copy, so callers that assign into it change this
            ' section's lines directly; ReDim Preserve on this property in InsertConsLine and
            ' DeleteConsLine replaces the array through the setter.
            ConsLines = objConsLines_A
        End Get
        Set(ByVal Value As CConstructLine())
            objConsLines_A = Value
        End Set
    End Property
    Public Property DesPara() As Object
        Get
            DesPara = objDesPara_A
        End Get
        Set(ByVal Value As Object)
            objDesPara_A = Value
        End Set
    End Property
    Public Property SurfaceLine() As CDesLine
        Get
            SurfaceLine = objSurfaceLine_A
        End Get
        Set(ByVal Value As CDesLine)
            objSurfaceLine_A = Value
        End Set
    End Property

    Public Property LeftWallLine() As CDesLine
        Get
            LeftWallLine = objLeftWallLine_A
        End Get
        Set(ByVal Value As CDesLine)
            objLeftWallLine_A = Value
        End Set
    End Property
    Public Property LeftDrainLine() As CDesLine
        Get
            LeftDrainLine = objLeftDrainLine_A
        End Get
        Set(ByVal Value As CDesLine)
            objLeftDrainLine_A = Value
        End Set
    End Property

    Public Property RightWallLine() As CDesLine
        Get
            RightWallLine = objRightWallLine_A
        End Get
        Set(ByVal Value As CDesLine)
            objRightWallLine_A = Value
        End Set
    End Property
    Public Property RightDrainLine() As CDesLine
        Get
            RightDrainLine = objRightDrainLine_A
        End Get
        Set(ByVal Value As CDesLine)
            objRightDrainLine_A = Value
        End Set
    End Property

    Public Property LeftCatchWaterLine() As CDesLine
        Get
            LeftCatchWaterLine = objLeftCatchWaterLine_A
        End Get
        Set(ByVal Value As CDesLine)
            objLeftCatchWaterLine_A = Value
        End Set
    End Property

    Public Property RightCatchWaterLine() As CDesLine
        Get
            RightCatchWaterLine = objRightCatchWaterLine_A
        End Get
        Set(ByVal Value As CDesLine)
            objRightCatchWaterLine_A = Value
        End Set
    End Property

    Public Property CubageGrass() As Double
        Get
            CubageGrass = dblCubageGrass_A
        End Get
        Set(ByVal Value As Double)
            dblCubageGrass_A = Value
        End Set
    End Property
    Public Property ConsHeight() As Single
        Get
            ConsHeight = sngConsHeight_A
        End Get
        Set(ByVal Value As Single)
            sngConsHeight_A = Value
        End Set
    End Property
    Public Property DisBetweenPrePeg() As Double
        Get
            DisBetweenPrePeg = dblDisBetweenPrePeg_A
        End Get
        Set(ByVal Value As Double)
            dblDisBetweenPrePeg_A = Value
        End Set
    End Property
    Public Property VaryFillCubage() As Double
        Get
            VaryFillCubage = dblVaryFillCubage_A
        End Get
        Set(ByVal Value As Double)
            dblVaryFillCubage_A = Value
        End Set
    End Property
    Public Property VaryDigCubage() As Double
        Get
            VaryDigCubage = dblVaryDigCubage_A
        End Get
        Set(ByVal Value As Double)
            dblVaryDigCubage_A = Value
        End Set
    End Property
    Public Property FillCubage() As Double
        Get
            FillCubage = dblFillCubage_A
        End Get
        Set(ByVal Value As Double)
            dblFillCubage_A = Value
        End Set
    End Property
    Public Property DigCubage() As Double
        Get
            DigCubage = dblDigCubage_A
        End Get
        Set(ByVal Value As Double)
            dblDigCubage_A = Value
        End Set
    End Property
    Public Property CalType() As Integer
        Get
            CalType = intCalType_A
        End Get
        Set(ByVal Value As Integer)
            intCalType_A = Value
        End Set
    End Property
    Public Property Bed() As Boolean
        Get
            Bed = isBed_A
        End Get
        Set(ByVal Value As Boolean)
            isBed_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 是否有施工线的标识:用于加密桩内辅助显示
    ''' </summary>
    Public Property ExistConsLine() As Boolean
        Get
            Return isExistConsLine_A
        End Get
        Set(ByVal value As Boolean)
            isExistConsLine_A = value
        End Set
    End Property
    Public Property ExistDesPara() As Boolean
        Get
            Return isExistDesPara_A
        End Get
        Set(ByVal value As Boolean)
            isExistDesPara_A = value
        End Set
    End Property
    Public Property ContractType() As TProjectType
        Get
            Return intContractType_A
        End Get
        Set(ByVal value As TProjectType)
            intContractType_A = value
        End Set
    End Property

    Public Property BreakPeg() As Boolean
        Get
            Return isBreakPeg_A
        End Get
        Set(ByVal value As Boolean)
            isBreakPeg_A = value
        End Set
    End Property

    ''' <summary>
    ''' L:Left R：Right
    ''' B:设计桩号，例: KO+321.2L1
    ''' </summary>
    Public Property BreakPegNo() As String
        Get
            Return strBreakPegNo_A
        End Get
        Set(ByVal Value As String)
            strBreakPegNo_A = Value
        End Set
    End Property

    ''' <summary>
    ''' Left and right slope points; nothing in this class fills them, and Clone leaves them out.
    ''' </summary>
    Public Property objLSlopePoints() As CDesPoint()
        Get
            Return objLSlopePoints_A
        End Get
        Set(ByVal value As CDesPoint())
            objLSlopePoints_A = value
        End Set
    End Property

    Public Property objRSlopePoints() As CDesPoint()
        Get
            Return objRSlopePoints_A
        End Get
        Set(ByVal value As CDesPoint())
            objRSlopePoints_A = value
        End Set
    End Property

    ''' <summary>
    ''' 返回边坡线与设计线 交点到原始线的最小距离的中点对应的点 
    ''' </summary>
    Public Function GetCalcAreaTraPoints(ByVal pDesPoints() As CDesPoint) As CTraPoint()
        Dim intMaxTra As Integer
        Dim intMaxDes As Integer
        Dim intLoopDes As Integer
        Dim intLoopTra As Integer
        ' Index of the ground point that starts the first crossed ground segment, searched from
        ' the left; stays -1 until a crossing is found.
        Dim lngLastTraIndex As Integer = -1
        Dim objComCal As New CLineCalControl
        Dim objFirstInterPoint As CSurveyPoint
        Dim objEndInterPoint As CSurveyPoint

        '地面线与边坡的最后交点在地面的点-设计线的最大索引
        Dim lngLastDesIndex As Integer = -1
        '地面
        Dim arrTraPoints() As CTraPoint

        Try
            arrTraPoints = Nothing
            ' Without a ground line the result is Nothing; with a ground line but no design points
            ' the result is a clone of each ground point.
            If (TraLine Is Nothing) OrElse (TraLine.TraPoints Is Nothing) OrElse pDesPoints Is Nothing Then
                If (TraLine Is Nothing) OrElse (TraLine.TraPoints Is Nothing) Then
                    Return Nothing
                Else
                    ReDim arrTraPoints(TraLine.TraPoints.GetUpperBound(0))
                    For intLoopTra = 0 To TraLine.TraPoints.GetUpperBound(0)
                        arrTraPoints(intLoopTra) = Me.TraLine.TraPoints(intLoopTra).Clone
                    Next
                    Return arrTraPoints
                End If
            End If
            ' A one-point ground line is returned as clones; an empty one gives upper bound -1, so
            ' ReDim makes an empty array and the loop does not run.
            If TraLine.TraPoints.Length <= 1 Then
                ReDim arrTraPoints(TraLine.TraPoints.GetUpperBound(0))
                For intLoopTra = 0 To TraLine.TraPoints.GetUpperBound(0)
                    arrTraPoints(intLoopTra) = Me.TraLine.TraPoints(intLoopTra).Clone
                Next
                Return arrTraPoints
            End If

            intMaxTra = UBound(TraLine.TraPoints)
            intMaxDes = UBound(pDesPoints)
            ' With upper bound 1 or less on either line, meaning fewer than three points, no
            ' intersection work is done and the ground line comes back as clones.
            If intMaxTra <= 1 OrElse intMaxDes <= 1 Then
                ReDim arrTraPoints(TraLine.TraPoints.GetUpperBound(0))
                For intLoopTra = 0 To TraLine.TraPoints.GetUpperBound(0)
                    arrTraPoints(intLoopTra) = Me.TraLine.TraPoints(intLoopTra).Clone
                Next
                Return arrTraPoints
            End If
            '获取设计线与地面中的最大点
            For intLoopTra = 0 To intMaxTra - 1
                For intLoopDes = 0 To intMaxDes - 1
                    ' Ground segments are scanned left to right and, inside each, design segments
                    ' left to right, with tolerance 0.0001; the first crossing fixes
                    ' lngLastTraIndex and leaves objFirstInterPoint holding it. If none cross,
                    ' objFirstInterPoint ends as the Nothing from the final call.
                    objFirstInterPoint = CLineCalControl.GetInterPoint(pDesPoints(intLoopDes), pDesPoints(intLoopDes + 1), TraLine.TraPoints(intLoopTra), TraLine.TraPoints(intLoopTra + 1), 0.0001)
                    If objFirstInterPoint Is Nothing Then
                        Continue For
                    Else
                        lngLastTraIndex = intLoopTra
                        Exit For
                    End If
                Next
                ' Leaves the outer loop as soon as the inner one has recorded a hit.
                If lngLastTraIndex >= 0 Then Exit For
            Next

            For intLoopTra = intMaxTra To 1 Step -1
                For intLoopDes = intMaxDes To 1 Step -1
                    ' Mirror search from the right end: design and ground segments are walked
                    ' right to left with their endpoints swapped, and the first crossing becomes
                    ' objEndInterPoint.
                    objEndInterPoint = CLineCalControl.GetInterPoint(pDesPoints(intLoopDes), pDesPoints(intLoopDes - 1), TraLine.TraPoints(intLoopTra), TraLine.TraPoints(intLoopTra - 1), 0.0001)
                    If objEndInterPoint Is Nothing Then
                        Continue For
                    Else
                        ' Stores the left endpoint of the crossed ground segment, the last ground
                        ' point kept. Example: six ground points (intMaxTra 5), first crossing on
                        ' segment 1-2 and last on 3-4 give indices 1 and 3, so ground points 2 and
                        ' 3 sit between the two crossings.
                        lngLastDesIndex = intLoopTra - 1
                        Exit For
                    End If
                Next
                If lngLastDesIndex >= 0 Then Exit For
            Next

            ' A side without a crossing keeps the ground line on that side. At the left the copy
            ' then starts at ground point 1, since slot 0 is filled from the first design point;
            ' at the right the last ground point stays and the last design point follows it.
            If lngLastTraIndex < 0 Then lngLastTraIndex = 0
            If lngLastDesIndex < 0 Then lngLastDesIndex = TraLine.TraPoints.GetUpperBound(0)
            ' Starts the result with one new point that becomes the left end of the clipped line.
            ReDim arrTraPoints(0)
            arrTraPoints(UBound(arrTraPoints)) = New CTraPoint

            '构造地面线的第一个点
            If objFirstInterPoint IsNot Nothing Then
                ' A crossing supplies the left end; otherwise the first design point does, with
                ' LineNo set to 0.
                With arrTraPoints(0)
                    .AbHeight = objFirstInterPoint.AbHeight
                    .LineNo = objFirstInterPoint.LineNo
                    .Pegid = objFirstInterPoint.Pegid
                    .PointNo = objFirstInterPoint.PointNo
                    .WidthToZero = objFirstInterPoint.WidthToZero
                End With
            Else
                With arrTraPoints(0)
                    .AbHeight = pDesPoints(0).AbHeight
                    .WidthToZero = pDesPoints(0).WidthToZero
                    .LineNo = 0
                    .PointNo = pDesPoints(0).PointNo
                    .Pegid = pDesPoints(0).Pegid
                End With
            End If

            '从地面中添加点
            For intLoopTra = lngLastTraIndex + 1 To lngLastDesIndex
                ' Grows the array by one slot for each ground point kept between the crossings.
                ReDim Preserve arrTraPoints(UBound(arrTraPoints) + 1)
                arrTraPoints(UBound(arrTraPoints)) = TraLine.TraPoints(intLoopTra).Clone
            Next

            '构造地面线的最后一个点
            ReDim Preserve arrTraPoints(UBound(arrTraPoints) + 1)
            arrTraPoints(UBound(arrTraPoints)) = New CTraPoint
            ' The right end mirrors the left: the crossing if one was found, else the last design
            ' point with LineNo 0.
            If objEndInterPoint IsNot Nothing Then
                With arrTraPoints(UBound(arrTraPoints))
                    .AbHeight = objEndInterPoint.AbHeight
                    .LineNo = objEndInterPoint.LineNo
                    .Pegid = objEndInterPoint.Pegid
                    .PointNo = objEndInterPoint.PointNo
                    .WidthToZero = objEndInterPoint.WidthToZero
                End With
            Else
                With arrTraPoints(UBound(arrTraPoints))
                    .AbHeight = pDesPoints(intMaxDes).AbHeight
                    .LineNo = 0
                    .Pegid = pDesPoints(intMaxDes).Pegid
                    .PointNo = pDesPoints(intMaxDes).PointNo
                    .WidthToZero = pDesPoints(intMaxDes).WidthToZero
                End With
            End If

            ' Whatever ClearRedundancy returns for the HEIGHT_AB mode is renumbered below, so
            ' PointNo runs 0, 1, 2 and so on even if the array got shorter.
            arrTraPoints = CLineCalControl.ClearRedundancy(arrTraPoints, THeightMode.HEIGHT_AB)

            For intLoopTra = 0 To UBound(arrTraPoints)
                arrTraPoints(intLoopTra).PointNo = intLoopTra
            Next
            Return arrTraPoints
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 获取里程对应的挖填方点
    ''' </summary>
    Private Function GetZeroPointIndex(ByVal pCDesPoints() As CDesPoint) As Integer
        Try
            Dim i As Integer
            ' Returns the index of the first point whose WidthToZero equals 0, the zero-line
            ' point, or -1 when no point has it; getLRInterPoint splits the design line there. A
            ' Nothing array makes UBound throw, and the empty Catch ends the function with 0.
            For i = 0 To UBound(pCDesPoints)
                If pCDesPoints(i).WidthToZero.Equals(0) Then Return i
            Next
            Return -1
        Catch
        End Try
    End Function
    ''' <summary>
    ''' 返回边坡线与施工线的综合线 边坡线与原始线 交点到设计线的最大距离的点
    ''' </summary>
    Public Function GetCalcAreaTraPoints() As CTraPoint()
        Dim intMaxTra As Integer
        Dim intMaxDes As Integer
        Dim intLoopDes As Integer
        Dim intLoopTra As Integer
        Dim lngLastTraIndex As Integer = -1
        Dim objComCal As New CLineCalControl

        '地面线与边坡的最后交点在地面的点-设计线的最大索引
        Dim lngLastDesIndex As Integer = -1
        '地面
        Dim arrTraPoints() As CTraPoint

        Try
            arrTraPoints = Nothing
            ' Same early returns as the overload that takes design points, but the design points
            ' come from DesLine.
            If (TraLine Is Nothing) OrElse (TraLine.TraPoints Is Nothing) OrElse DesLine Is Nothing OrElse DesLine.DesPoints Is Nothing Then
                If (TraLine Is Nothing) OrElse (TraLine.TraPoints Is Nothing) Then
                    Return Nothing
                Else
                    ReDim arrTraPoints(TraLine.TraPoints.GetUpperBound(0))
                    For intLoopTra = 0 To TraLine.TraPoints.GetUpperBound(0)
                        arrTraPoints(intLoopTra) = Me.TraLine.TraPoints(intLoopTra).Clone
                    Next
                    Return arrTraPoints
                End If
            End If
            If TraLine.TraPoints.Length <= 1 Then
                ReDim arrTraPoints(TraLine.TraPoints.GetUpperBound(0))
                For intLoopTra = 0 To TraLine.TraPoints.GetUpperBound(0)
                    arrTraPoints(intLoopTra) = Me.TraLine.TraPoints(intLoopTra).Clone
                Next
                Return arrTraPoints
            End If

            intMaxTra = UBound(TraLine.TraPoints)
            intMaxDes = UBound(DesLine.DesPoints)
            If intMaxTra <= 1 OrElse intMaxDes <= 1 Then
                ReDim arrTraPoints(TraLine.TraPoints.GetUpperBound(0))
                For intLoopTra = 0 To TraLine.TraPoints.GetUpperBound(0)
                    arrTraPoints(intLoopTra) = Me.TraLine.TraPoints(intLoopTra).Clone
                Next
                Return arrTraPoints
            End If
            '获取设计线与地面中的最大点
            '左侧
            Dim res As Boolean

            For intLoopTra = 0 To intMaxTra - 1
                ' Only the first design segment, points 0 and 1, is tested against ground segments
                ' from the left, and JudgeIfExistInterPoint only reports whether they cross; the
                ' crossing is not computed, so the left end below is always the first design
                ' point.
                res = CLineCalControl.JudgeIfExistInterPoint(DesLine.DesPoints(0), DesLine.DesPoints(1), TraLine.TraPoints(intLoopTra), TraLine.TraPoints(intLoopTra + 1))
                If res Then
                    lngLastTraIndex = intLoopTra
                    Exit For
                End If
            Next
            '右侧
            For intLoopTra = intMaxTra To 1 Step -1
                ' Likewise only the last design segment is tested from the right end;
                ' lngLastDesIndex becomes the left endpoint of the first crossed ground segment
                ' found there.
                res = CLineCalControl.JudgeIfExistInterPoint(DesLine.DesPoints(intMaxDes - 1), DesLine.DesPoints(intMaxDes), TraLine.TraPoints(intLoopTra), TraLine.TraPoints(intLoopTra - 1))
                If res Then
                    lngLastDesIndex = intLoopTra - 1
                    Exit For
                End If
            Next

            ' Example: ground points 0 to 5, first design segment crossing ground segment 0-1 and
            ' last crossing 4-5 give indices 0 and 4, so the result is design point 0, ground
            ' points 1 to 4, then the last design point.
            If lngLastTraIndex < 0 Then lngLastTraIndex = 0
            If lngLastDesIndex < 0 Then lngLastDesIndex = TraLine.TraPoints.GetUpperBound(0)
            ReDim arrTraPoints(0)
            arrTraPoints(UBound(arrTraPoints)) = New CTraPoint

            '构造地面线的第一个点
            With arrTraPoints(0)
                .AbHeight = DesLine.DesPoints(0).AbHeight
                .WidthToZero = DesLine.DesPoints(0).WidthToZero
                .LineNo = 0
                .PointNo = DesLine.DesPoints(0).PointNo
                .Pegid = DesLine.DesPoints(0).Pegid
            End With

            '从地面中添加点
            For intLoopTra = lngLastTraIndex + 1 To lngLastDesIndex
                ReDim Preserve arrTraPoints(UBound(arrTraPoints) + 1)
                arrTraPoints(UBound(arrTraPoints)) = TraLine.TraPoints(intLoopTra).Clone
            Next

            '构造地面线的最后一个点
            ReDim Preserve arrTraPoints(UBound(arrTraPoints) + 1)
            arrTraPoints(UBound(arrTraPoints)) = New CTraPoint
            With arrTraPoints(UBound(arrTraPoints))
                .AbHeight = DesLine.DesPoints(intMaxDes).AbHeight
                .LineNo = 0
                .Pegid = DesLine.DesPoints(intMaxDes).Pegid
                .PointNo = DesLine.DesPoints(intMaxDes).PointNo
                .WidthToZero = DesLine.DesPoints(intMaxDes).WidthToZero
            End With

            ' Renumbered after ClearRedundancy exactly as in the other overload.
            arrTraPoints = CLineCalControl.ClearRedundancy(arrTraPoints, THeightMode.HEIGHT_AB)

            For intLoopTra = 0 To UBound(arrTraPoints)
                arrTraPoints(intLoopTra).PointNo = intLoopTra
            Next
            Return arrTraPoints
        Catch ex As Exception
        End Try
    End Function


    ''' <summary> 
    ''' 获取左右交点(LineNo属性为0) :
    ''' 综合线与地面线 与 原始线的交点
    ''' </summary>
    Public Function getLRInterPoint(ByVal pLR As TLeftRightType) As CSurveyPoint
        Dim intMaxTra As Integer
        Dim intMaxDes As Integer
        Dim arrConstructPoints() As CDesPoint
        Dim tmpDesPoints() As CDesPoint
        '设计点包括:可能包括地面线
        Dim arrDesPoints() As CDesPoint
        Dim intLoopConstruct As Integer
        Dim intLoopDes As Integer
        Dim intLoopTra As Integer
        Dim lngLastTraIndex As Integer = -1
        Dim objComCal As New CLineCalControl
        Dim lngLastConstructIndex As Integer = -1
        ' Starts as a blank point, which is what comes back when pLR is neither LEFT nor RIGHT.
        Dim objFirstInterPoint As New CSurveyPoint
        Dim intMaxDesBefore As Long
        ' These two reads run before the Try, so a Nothing TraLine, TraPoints or design line
        ' raises to the caller instead of being swallowed.
        intMaxTra = UBound(TraLine.TraPoints)
        ' The left half is design points 0 up to this index and the right half runs from it to the
        ' end, so the zero point belongs to both. With -1 the left half is empty and the right
        ' half throws on index -1, so the call returns Nothing.
        intMaxDesBefore = GetZeroPointIndex(objDesLine_A.DesPoints)

        '最后一个施工点的丢不出
        Try
            Select Case pLR
                Case TLeftRightType.LEFT
                    '传进来的最后点
                    '最后的非相交点
                    '获取地面线与地面线的交点为最后一点
                    If LeftDrainLine IsNot Nothing AndAlso LeftDrainLine.DesPoints IsNot Nothing Then
                        ' Left drain points are copied in reverse order and passed first to
                        ' CombinTwoDesLinePoint, ahead of the left design half.
                        ReDim arrDesPoints(LeftDrainLine.DesPoints.GetUpperBound(0))
                        intLoopDes = 0
                        For intLoopConstruct = LeftDrainLine.DesPoints.GetUpperBound(0) To 0 Step -1
                            arrDesPoints(intLoopDes) = New CDesPoint
                            arrDesPoints(intLoopDes) = LeftDrainLine.DesPoints(intLoopConstruct).Clone
                            intLoopDes = intLoopDes + 1
                        Next
                    End If

                    ReDim arrConstructPoints(intMaxDesBefore)
                    For intLoopConstruct = 0 To intMaxDesBefore
                        arrConstructPoints(intLoopConstruct) = New CDesPoint
                        arrConstructPoints(intLoopConstruct) = objDesLine_A.DesPoints(intLoopConstruct).Clone
                    Next

                    If LeftDrainLine Is Nothing OrElse LeftDrainLine.DesPoints Is Nothing Then
                        tmpDesPoints = arrConstructPoints
                    Else
                        tmpDesPoints = CLineCalControl.CombinTwoDesLinePoint(arrDesPoints, arrConstructPoints)
                    End If

                    intMaxDes = UBound(tmpDesPoints)
                    ' Fallback to the first design point, but the loops below still run whenever
                    ' both upper bounds are at least 1 and then replace it.
                    If intMaxDes <= 1 OrElse intMaxTra <= 1 Then
                        objFirstInterPoint = objDesLine_A.DesPoints(0)
                    End If
                    ' Design segments are walked from the end of the combined points, ground
                    ' segments from the left; the first crossing whose WidthToZero is not 0 is
                    ' kept, so a crossing on the zero line is skipped. When nothing qualifies, the
                    ' result is whatever the final GetInterPoint call gave, which can be Nothing.
                    For intLoopDes = intMaxDes To 1 Step -1
                        For intLoopTra = 0 To intMaxTra - 1
                            objFirstInterPoint = CLineCalControl.GetInterPoint(tmpDesPoints(intLoopDes), tmpDesPoints(intLoopDes - 1), _
                                                                                             TraLine.TraPoints(intLoopTra), TraLine.TraPoints(intLoopTra + 1), 0.0001)
                            If objFirstInterPoint IsNot Nothing Then
                                If Not objFirstInterPoint.WidthToZero.Equals(0) Then
                                    lngLastTraIndex = intLoopTra
                                    Exit For
                                End If
                            End If
                        Next
                        If lngLastTraIndex >= 0 Then Exit For
                    Next
                Case TLeftRightType.RIGHT
                    '参与计算的最后两个施工点在地面的投影
                    If RightDrainLine IsNot Nothing AndAlso RightDrainLine.DesPoints IsNot Nothing Then
                        ' Right drain points keep their order and follow the right design half in
                        ' the combined points.
                        ReDim arrDesPoints(RightDrainLine.DesPoints.GetUpperBound(0))
                        For intLoopConstruct = 0 To RightDrainLine.DesPoints.GetUpperBound(0)
                            arrDesPoints(intLoopConstruct) = New CDesPoint
                            arrDesPoints(intLoopConstruct) = RightDrainLine.DesPoints(intLoopConstruct).Clone
                        Next
                    End If

                    ' Sized for design points from the zero index to the last: five design points
                    ' with the zero point at index 2 give indices 0 to 2 holding design points 2,
                    ' 3 and 4.
                    ReDim arrConstructPoints(objDesLine_A.DesPoints.GetUpperBound(0) - intMaxDesBefore)
                    intLoopDes = 0
                    For intLoopConstruct = intMaxDesBefore To objDesLine_A.DesPoints.GetUpperBound(0)
                        arrConstructPoints(intLoopDes) = New CDesPoint
                        arrConstructPoints(intLoopDes) = objDesLine_A.DesPoints(intLoopConstruct).Clone
                        intLoopDes = intLoopDes + 1
                    Next

                    If RightDrainLine Is Nothing OrElse RightDrainLine.DesPoints Is Nothing Then
                        tmpDesPoints = arrConstructPoints
                    Else
                        tmpDesPoints = CLineCalControl.CombinTwoDesLinePoint(arrConstructPoints, arrDesPoints)
                    End If

                    intMaxDes = UBound(tmpDesPoints)
                    If intMaxDes <= 1 OrElse intMaxTra <= 1 Then
                        ' The fallback here is the last design point; as on the left, the loops
                        ' below can replace it.
                        objFirstInterPoint = objDesLine_A.DesPoints(objDesLine_A.DesPoints.GetUpperBound(0))
                    End If

                    ' Design segments are walked from the start of the combined points, ground
                    ' segments from the right end; a crossing with WidthToZero 0 is again skipped.
                    For intLoopDes = 0 To intMaxDes - 1
                        For intLoopTra = intMaxTra To 1 Step -1
                            objFirstInterPoint = CLineCalControl.GetInterPoint(tmpDesPoints(intLoopDes), tmpDesPoints(intLoopDes + 1), _
                                                                                             TraLine.TraPoints(intLoopTra), TraLine.TraPoints(intLoopTra - 1), 0.0001)
                            If objFirstInterPoint IsNot Nothing Then
                                If Not objFirstInterPoint.WidthToZero.Equals(0) Then
                                    lngLastConstructIndex = intLoopTra
                                    Exit For
                                End If
                            End If
                        Next
                        If lngLastConstructIndex >= 0 Then Exit For
                    Next
            End Select
            Return objFirstInterPoint
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 克隆断面信息:用于备份
    ''' </summary>
    Public Function Clone() As CTraPeg
        ' Copies this section's fields straight into the new one; private members of another
        ' instance of the same class can be reached here.
        Dim objPeg As New CTraPeg
        Try
            With objPeg
                '桩号
                .lngPegid_A = lngPegid_A
                '施工标高
                .dblTraHeight_A = dblTraHeight_A
                '设计标高
                .dblDesHeight_A = dblDesHeight_A
                .dblDesTraHeight_A = dblDesTraHeight_A
                .dblDesFillArea_A = dblDesFillArea_A '设计数量:填方
                .dblDesDigArea_A = dblDesDigArea_A   '设计数量:挖方

                .isVary_A = isVary_A

                '绿化数量
                .dblCubageGrass_A = dblCubageGrass_A

                ' Heights, distances and volumes are value types, so assignment copies them.
                .sngConsHeight_A = sngConsHeight_A
                .dblDisBetweenPrePeg_A = dblDisBetweenPrePeg_A
                .dblVaryFillCubage_A = dblVaryFillCubage_A
                .dblVaryDigCubage_A = dblVaryDigCubage_A
                .dblFillCubage_A = dblFillCubage_A
                .dblDigCubage_A = dblDigCubage_A

                .intCalType_A = intCalType_A
                .isBed_A = isBed_A
                .isExistConsLine_A = isExistConsLine_A
                .isExistDesPara_A = isExistDesPara_A
                .isBreakPeg_A = isBreakPeg_A
                .intContractType_A = intContractType_A
                .strBreakPegNo_A = strBreakPegNo_A
                ' Ground, design, construction and current construction lines are cloned. A
                ' Nothing ground or design line stays Nothing in the copy.
                If objTraLine_A IsNot Nothing Then .objTraLine_A = objTraLine_A.Clone

                If objDesLine_A IsNot Nothing Then .objDesLine_A = objDesLine_A.Clone
                ' Shared, not cloned, unlike the design line just above; editing its points
                ' through the copy changes the original as well.
                .objDesShoulderLine_A = objDesShoulderLine_A
                ' CloneConsLines returns Nothing when there are no lines, so the copy then has
                ' none either.
                .objConsLines_A = CloneConsLines()

                If objCurConsLine_A Is Nothing Then
                    .objCurConsLine_A = Nothing
                Else
                    .objCurConsLine_A = objCurConsLine_A.Clone
                End If

                ' Design parameters and the remaining side lines are shared references too.
                ' Inherited members are not assigned here.
                .objDesPara_A = objDesPara_A
                .objSurfaceLine_A = objSurfaceLine_A
                .objLeftWallLine_A = objLeftWallLine_A
                .objLeftDrainLine_A = objLeftDrainLine_A
                .objRightWallLine_A = objRightWallLine_A
                .objRightDrainLine_A = objRightDrainLine_A
                .objLeftCatchWaterLine_A = objLeftCatchWaterLine_A
                .objRightCatchWaterLine_A = objRightCatchWaterLine_A
            End With

            Return objPeg
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 返回指定线的缩引
    ''' </summary>
    Public Function GetConsLineIndex(ByVal pLineNO As Integer) As Integer
        Dim i As Integer
        Try
            ' Linear search for the first construction line with a matching LineNo; -1 when there
            ' are no lines or no match. GetConsLineIndexInArray runs the same search.
            If ConsLines Is Nothing Then Return -1
            For i = 0 To ConsLines.GetUpperBound(0)
                If ConsLines(i).LineNo = pLineNO Then
                    Return i
                End If
            Next
            Return -1
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 克隆所有的施工线:如历史修改
    ''' </summary>
    Public Function CloneConsLines() As CConstructLine()
        Dim i As Integer
        Dim arrConstructLines() As CConstructLine
        Try
            ' Nothing in gives Nothing out; otherwise each line is cloned into a new array of the
            ' same length. A Nothing element makes its Clone call throw, and the empty Catch then
            ' ends the function with Nothing.
            If ConsLines Is Nothing Then Return Nothing
            ReDim arrConstructLines(ConsLines.GetUpperBound(0))
            For i = 0 To arrConstructLines.GetUpperBound(0)
                arrConstructLines(i) = New CConstructLine
                arrConstructLines(i) = ConsLines(i).Clone
            Next
            Return arrConstructLines
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 取控制线多的断面
    ''' </summary>
    Public Function GetMoreConsLinePeg(ByVal pComparePeg As CTraPeg) As CTraPeg
        Try
            ' If this section has no construction lines, the other section wins when it has some,
            ' and Nothing comes back when neither has any.
            If ConsLines Is Nothing Then
                If pComparePeg IsNot Nothing AndAlso pComparePeg.ConsLines IsNot Nothing Then
                    Return pComparePeg
                Else
                    Return Nothing
                End If
            End If
            If pComparePeg Is Nothing OrElse pComparePeg.ConsLines Is Nothing Then Return Me
            ' Compares upper bounds, so a tie goes to pComparePeg: three lines here against three
            ' there returns pComparePeg, four against three returns Me.
            If ConsLines.GetUpperBound(0) > pComparePeg.ConsLines.GetUpperBound(0) Then
                Return Me
            Else
                Return pComparePeg
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 根据施工线号返回施工线在数组中的位置
    ''' </summary>
    Protected Function GetConsLineIndexInArray(ByVal pLineNo As Integer) As Int32
        Dim i As Integer
        Try
            ' InsertConsLine, DeleteConsLine, AddConsLine and the neighbour lookups use this to
            ' map a LineNo to its array slot.
            If ConsLines Is Nothing Then Return -1

            For i = 0 To ConsLines.GetUpperBound(0)
                If ConsLines(i).LineNo = pLineNo Then
                    Return i
                End If
            Next
            Return -1
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 获取最底的施工线
    ''' </summary>
    Public Function GetLastConsLine() As CConstructLine
        Try
            If ConsLines IsNot Nothing Then
                ' Takes the last array slot, which holds the highest LineNo when the array is in
                ' the order InitialAllConsLine loads it. A zero-length array makes index -1 throw,
                ' and the function returns Nothing.
                GetLastConsLine = ConsLines(UBound(ConsLines))
            Else
                Return Nothing
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 获取往到该时刻发生的施工线
    ''' </summary>
    Public Function GetConsLine(ByVal pDate As Date) As CConstructLine
        Dim intLoop As Integer
        Dim objNoNullData As CConstructLine
        Try
            ' Keeps the last line, in array order, whose ConstructData is earlier than midnight at
            ' the start of pDate's day, so a line dated on that same day is excluded. If no line
            ' qualifies, objNoNullData is still Nothing.
            If (ConsLines Is Nothing) OrElse (ConsLines.Length <= 0) Then Return Nothing
            For intLoop = 0 To ConsLines.GetUpperBound(0)
                If ConsLines(intLoop).ConstructData < pDate.Date Then
                    objNoNullData = ConsLines(intLoop)
                End If
            Next
            Return objNoNullData
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' 插入施工线
    ''' </summary>
    Public Sub InsertConsLine(ByVal pNewConsLine As CConstructLine)
        Dim intLoop As Integer
        Dim intTmpConsNo As Integer = -1
        Dim strSql As String
        Try
            ' Goes on only when a line with the new LineNo already exists, because the new line
            ' takes that number and the existing line and those after it move up by one. A section
            ' without construction lines returns here too.
            If pNewConsLine Is Nothing OrElse GetConsLineIndexInArray(pNewConsLine.LineNo) < 0 Then Return


            ' ReDim Preserve on the property reads the array, enlarges it by one slot and writes
            ' it back through the setter.
            ReDim Preserve ConsLines(UBound(ConsLines) + 1)
            ConsLines(UBound(ConsLines)) = New CConstructLine
            For intLoop = UBound(ConsLines) To pNewConsLine.LineNo Step -1
                ConsLines(intLoop) = ConsLines(intLoop - 1).Clone
                intTmpConsNo = ConsLines(intLoop).LineNo
                ConsLines(intLoop).LineNo += 1
                ConsLines(intLoop).LineName = "施工线" & CStr(ConsLines(intLoop).LineNo)
                '更新数据记录
                strSql = "Update line Set lineno = lineno + 1  Where pegid = " & PegID & " And lineno = " & intTmpConsNo
                gobjDB.Update(strSql)
            Next
            ' GetConsLineIndexInArray now finds the original holder of the number (slot 1 in the
            ' example), since the shifted copies carry higher numbers, and the new line's clone
            ' replaces it.
            ConsLines(GetConsLineIndexInArray(pNewConsLine.LineNo)) = pNewConsLine.Clone
            With ConsLines(GetConsLineIndexInArray(pNewConsLine.LineNo))
                ' Saves the new line's base record, then sets FillType1Per and DigType1Per to 100
                ' and saves both.
                .SaveBaseInfor()
                .FillType1Per = 100
                .DigType1Per = 100
                .SaveFillPer()
                .SaveDigPer()
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 删除指定的施工线
    ''' </summary>
    Public Sub DeleteConsLine(ByVal pLineNo As Integer)
        Dim intIndex As Integer = -1
        Dim intLoop As Integer
        Dim strSql As String
        Try
            ' Nothing happens when no line has this LineNo.
            intIndex = GetConsLineIndexInArray(pLineNo)
            If intIndex < 0 Then Return

            '删除数据库信息(自引用原因)
            objConsLines_A(intIndex).DelAllPoints()

            '数组中的信息编排
            '控制线
            If intIndex < objConsLines_A.GetUpperBound(0) Then
                ' Shifts later lines down one slot as clones over the deleted one; the last slot
                ' holds a duplicate until the array shrinks below.
                For intLoop = intIndex To objConsLines_A.GetUpperBound(0) - 1
                    objConsLines_A(intLoop) = objConsLines_A(intLoop + 1).Clone
                Next
            End If

            '删除最后一个时
            If ConsLines.GetUpperBound(0) = 0 Then
                ' Deleting the only line empties the array and drops the current construction line
                ' as well.
                objConsLines_A = Nothing
                objConsLines_A = Nothing
                objCurConsLine_A = Nothing
            Else '减少最后一个空间
                ReDim Preserve ConsLines(UBound(objConsLines_A) - 1)
                For intLoop = 0 To objConsLines_A.GetUpperBound(0)
                    objConsLines_A(intLoop).LineNo = intLoop + 1
                    objConsLines_A(intLoop).LineName = "施工线" & CStr(intLoop + 1)
                Next
            End If
            ' The stored rows follow the same renumbering: the deleted row goes, then rows above
            ' it up to CLineNo.LINE_MAX_CONSLINE move down one, so rows 3 and 4 become 2 and 3.
            strSql = "Delete From Line  Where pegid=" & lngPegid_A & " And Lineno = " & pLineNo
            gobjDB.Delete(strSql)
            strSql = "Update Line Set lineno = lineno -1  Where pegid=" & lngPegid_A & " And (Lineno > " & pLineNo & " And Lineno <=" & CLineNo.LINE_MAX_CONSLINE & ")"
            gobjDB.Update(strSql)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' 删除所有施工线:用于重复计算时
    ''' </summary>
    Public Sub DeleteAllConsLine()
        Dim strSql As String
        Try
            ' Removes this peg's rows across the whole construction-line range, then drops the
            ' lines and the current line from memory.
            strSql = "Delete From Line " & _
                                            "Where pegid=" & PegID.ToString & " And LineNo>= " & CLineNo.LINE_MIN_CONSLINE & " And LineNo <= " & CLineNo.LINE_MAX_CONSLINE
            gobjDB.Delete(strSql)
            objConsLines_A = Nothing
            objConsLines_A = Nothing
            objCurConsLine_A = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 转换的数添加一个已有的施工线
    ''' </summary>
    Public Sub AddConsLine(ByVal pNewConsLine As CConstructLine)
        Try
            ' The opposite check to InsertConsLine: a Nothing line or a LineNo already present is
            ' ignored, and the clone is appended at the end without reordering or renumbering.
            If pNewConsLine Is Nothing OrElse GetConsLineIndexInArray(pNewConsLine.LineNo) >= 0 Then Return
            If objConsLines_A Is Nothing Then
                ReDim objConsLines_A(0)
            Else
                ReDim Preserve objConsLines_A(UBound(objConsLines_A) + 1)
            End If
            objConsLines_A(UBound(objConsLines_A)) = New CConstructLine
            objConsLines_A(UBound(objConsLines_A)) = pNewConsLine.Clone

            '填数据库
            pNewConsLine.SaveBaseInfor()
            With objConsLines_A(UBound(objConsLines_A))
                .FillType1Per = 100
                .DigType1Per = 100
                .SaveFillPer()
                .SaveDigPer()
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 更新已有的施工线
    ''' </summary>
    Public Sub UpdateConsLine(ByVal pConsLine As CConstructLine)
        Try
            If pConsLine Is Nothing Then Return
            ' Stores the passed object itself at index LineNo - 1, not a clone, so later changes
            ' through the caller's reference show up here; LineNo 3 goes to index 2. A LineNo
            ' outside the array throws and the Catch skips UpdateBaseInfor.
            objConsLines_A(pConsLine.LineNo - 1) = pConsLine
            pConsLine.UpdateBaseInfor()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 获取特定的控制线
    ''' </summary>
    Public Function GetConsLine(ByVal pConsLineNo As Integer) As CConstructLine
        Dim i As Integer
        Try
            ' Returns the first line with the given LineNo, or Nothing when none matches; with no
            ' lines UBound throws and Err.Clear ends the function with Nothing.
            For i = 0 To UBound(objConsLines_A)
                If objConsLines_A(i).LineNo = pConsLineNo Then
                    Return objConsLines_A(i)
                End If
            Next
        Catch ex As Exception
            Err.Clear()
        End Try
    End Function

    Public Function GetPreHaveDataConsLine(ByVal pCurConsLine As CConstructLine) As CConstructLine
        Try
            If pCurConsLine Is Nothing Then Return Nothing
            If pCurConsLine.LineNo = 1 Then
                Return Nothing
            End If
            Dim i As Integer = GetConsLineIndexInArray(pCurConsLine.LineNo)
            If i > 0 Then
                For index As Integer = i - 1 To 0 Step -1
                    If Me.ConsLines(index).ConsPoints IsNot Nothing Then
                        Return ConsLines(index)
                    End If
                Next
            Else
                Return Nothing
            End If
            Return Nothing


        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' 获取下一个有相关数据的施工线:但凡操作施工线的都可考虑使用此函数
    ''' </summary>
    Public Function GetNextHaveDataConsLine(ByVal pNowConsLine As CConstructLine) As CConstructLine
        Dim intLoop As Integer
        Dim intCurNo As Integer
        Try
            If (pNowConsLine Is Nothing) OrElse (ConsLines Is Nothing) Then Return Nothing

            ' A LineNo that is not found gives -1, so the loop below then starts at slot 0 and
            ' searches the whole array.
            intCurNo = GetConsLineIndexInArray(pNowConsLine.LineNo)
            ' The line in the last slot has nothing after it.
            If intCurNo = UBound(ConsLines) Then Return Nothing
            '大于当前施工的所有施工线任意有施工点的施工线
            For intLoop = intCurNo + 1 To UBound(ConsLines)
                If ConsLines(intLoop).ConsPoints IsNot Nothing Then
                    Return ConsLines(intLoop)
                End If
            Next
            Return Nothing
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 删除原始线
    ''' </summary>
    Public Sub DeleteTraLine()
        Dim strSql As String

        Try
            ' LineNo 0 is the number InitialTraLine gives the ground line; the in-memory points
            ' are cleared after the row delete so both agree.
            strSql = "Delete From Line Where pegid=" & PegID.ToString & " and LineNo=" & 0.ToString
            gobjDB.Delete(strSql)
            objTraLine_A.TraPoints = Nothing
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 保存原始线
    ''' </summary>
    Public Sub SaveTraLine()
        Try
            ' Passes True to the ground line's SaveTraLine; a Nothing ground line is absorbed by
            ' the Catch.
            objTraLine_A.SaveTraLine(True)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary> 
    ''' 返回中心点 的索引 
    ''' </summary>
    Public Function GetMiddlePointIndex(ByVal pisToZero As Boolean) As Long
        Dim lngLoop As Long
        Try
            If TraLine.TraPoints IsNot Nothing Then
                ' With pisToZero the first point whose width and height to the zero line are both
                ' 0 wins; otherwise the first whose width and height to the previous point are
                ' both 0. -1 means no point matched.
                If pisToZero Then   '相对与零线为原点
                    For lngLoop = 0 To UBound(TraLine.TraPoints)
                        If TraLine.TraPoints(lngLoop).WidthToZero = 0 And TraLine.TraPoints(lngLoop).HeightToZero = 0 Then
                            Return lngLoop
                        End If
                    Next
                Else
                    For lngLoop = 0 To UBound(TraLine.TraPoints)
                        If TraLine.TraPoints(lngLoop).WidthToPre = 0 And TraLine.TraPoints(lngLoop).HeightToPre = 0 Then
                            Return lngLoop
                        End If
                    Next
                End If
            End If
            Return -1
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 获取相对于零线的左侧最大点的索引
    ''' </summary>
    Public Function GetLeftPointMaxIndexByZero() As Long
        Dim lngLoop As Long
        Dim lngResult As Long
        Try
            lngResult = -1
            If TraLine.TraPoints IsNot Nothing Then
                ' Overwrites the result on every hit, so it ends as the last index with negative
                ' WidthToZero; with widths -6, -3, 0, 4 that is index 1, the left point nearest
                ' the zero line.
                For lngLoop = 0 To UBound(TraLine.TraPoints)
                    '左侧还是右侧:抛物线则点不变不确定，以左侧为准
                    If TraLine.TraPoints(lngLoop).WidthToZero < 0 Then
                        lngResult = lngLoop
                    End If
                Next
            End If
            Return lngResult
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' 获取相对于本中线左侧的索引:中间点未被赋值
    ''' </summary>
    Public Function GetLeftPointMaxIndexByPre() As Long
        Dim lngLoop As Long
        Dim lngResult As Long
        Try
            lngResult = -1
            If TraLine.TraPoints IsNot Nothing Then
                ' Same scan on WidthToPre, so it returns the last index whose offset from the
                ' previous point is negative.
                For lngLoop = 0 To UBound(TraLine.TraPoints)
                    '左侧还是右侧:抛物线则点不变不确定，以左侧为准
                    If TraLine.TraPoints(lngLoop).WidthToPre < 0 Then
                        lngResult = lngLoop
                    End If
                Next
            End If
            Return lngResult
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' 删除所有的设计线数据
    ''' 设计断面中除原始线外的其它线
    ''' </summary>
    Public Function DelAllDesPoints()
        Dim strSql As String
        Try
            ' Deletes point rows with lineno 201 to 220 for this peg, then clears the points of
            ' the design, surface, wall, drain and catch-water lines; the shoulder line is not
            ' cleared. A Nothing line stops the clearing at that line.
            strSql = "Delete From Point Where pegid=" & PegID.ToString & " and lineno>=" & 201.ToString & " and lineno<=" & 220.ToString
            gobjDB.Delete(strSql)
            objDesLine_A.DesPoints = Nothing
            objSurfaceLine_A.DesPoints = Nothing
            objLeftWallLine_A.DesPoints = Nothing
            objRightWallLine_A.DesPoints = Nothing
            objLeftDrainLine_A.DesPoints = Nothing
            objRightDrainLine_A.DesPoints = Nothing
            objLeftCatchWaterLine_A.DesPoints = Nothing
            objRightCatchWaterLine_A.DesPoints = Nothing
        Catch ex As Exception
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' 清空线的内部数据
    ''' </summary>
    Private Sub ErasePoints(ByRef pDesLine As CDesLine)
        ' Skips a Nothing line, so the delete methods below can pass lines that were never
        ' created.
        If pDesLine IsNot Nothing Then pDesLine.DesPoints = Nothing
    End Sub
    ''' <summary>
    ''' 删除所有的设计点
    ''' 设计断面中除原始线外的其它线
    ''' </summary>
    Public Sub DeleteAllDesLine(Optional ByVal pIsDelete As Boolean = True)
        Dim strSql As String
        Try
            ' Deletes rows from CLineNo.LINE_LEFTWALL to CLineNo.LINE_DES_SHOULDER whatever
            ' pIsDelete is; the flag only decides whether the design line's points are also
            ' cleared in memory.
            strSql = "Delete From Line Where pegid=" & PegID.ToString & " and LineNo>=" & CLineNo.LINE_LEFTWALL & " and LineNo<=" & CLineNo.LINE_DES_SHOULDER
            gobjDB.Delete(strSql)
            '保留设计线,防止重复创建
            If pIsDelete Then ErasePoints(objDesLine_A)
            ErasePoints(objSurfaceLine_A)
            ErasePoints(objLeftWallLine_A)
            ErasePoints(objRightWallLine_A)
            ErasePoints(objLeftDrainLine_A)
            ErasePoints(objRightDrainLine_A)
            ErasePoints(objLeftCatchWaterLine_A)
            ErasePoints(objRightCatchWaterLine_A)
            ErasePoints(objDesShoulderLine_A)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 删除其它线:除设计线外
    ''' </summary>
    Public Sub DeleteOtherDesLine()
        Dim strSql As String
        Try
            ' Same range as DeleteAllDesLine, but the extra condition keeps the LINE_DES row, and
            ' the design line's points stay in memory.
            strSql = "Delete From Line Where pegid=" & PegID.ToString & " and LineNo>=" & CLineNo.LINE_LEFTWALL & " and LineNo<=" & CLineNo.LINE_DES_SHOULDER & " and LineNo<>" & CLineNo.LINE_DES
            gobjDB.Delete(strSql)
            ErasePoints(objSurfaceLine_A)
            ErasePoints(objLeftWallLine_A)
            ErasePoints(objRightWallLine_A)
            ErasePoints(objLeftDrainLine_A)
            ErasePoints(objRightDrainLine_A)
            ErasePoints(objLeftCatchWaterLine_A)
            ErasePoints(objRightCatchWaterLine_A)
            ErasePoints(objDesShoulderLine_A)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' 删除设计线
    ''' </summary>
    Public Sub DeleteDesLine()
        ' Calls DelDesLine on eight lines with no Try and no Nothing checks, so a missing line
        ' raises to the caller and the later deletions do not run; the surface line is not among
        ' them.
        objDesLine_A.DelDesLine()
        objDesShoulderLine_A.DelDesLine()
        objLeftCatchWaterLine_A.DelDesLine()
        objRightCatchWaterLine_A.DelDesLine()
        objLeftDrainLine_A.DelDesLine()
        objRightDrainLine_A.DelDesLine()
        LeftWallLine.DelDesLine()
        RightWallLine.DelDesLine()
    End Sub
    ''' <summary>
    ''' 保留设计线
    ''' </summary>
    Public Sub SaveDesLine()
        Try
            ' Saves the design line, then its calculated data.
            objDesLine_A.SaveDesLine()
            objDesLine_A.SaveCalData()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 保留设计线:用于处理当数据库中没有数据
    ''' </summary>
    Public Sub SaveDesLine(ByVal IsDele As Boolean)
        Try
            ' Makes sure a peg row exists and refreshes PegID first, so the design line is saved
            ' under the current database key; errors are rethrown, not cleared.
            InsertPeg()
            Me.objDesLine_A.PegId = PegID
            objDesLine_A.SaveInputDesLine(IsDele)

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' 当桩号不存在时,插入桩号
    ''' </summary>
    Public Sub InsertPeg()
        Dim strSql As String
        Dim objCmd As New OleDbCommand

        '断面桩号
        If Not IsExistPegInDB() Then
            ' Values are joined by GetStr, whose second argument is True only for BreakPegNo, the
            ' last value in the list.
            strSql = "Insert into peg(subcontractid,pegno,pegmile,traheight,desheight,isbed,breakpegno) values(" _
                        & GetStr(SubContractId, False) _
                        & GetStr(PegNo, False) _
                        & GetStr(Mileage, False) _
                        & GetStr(TraHeight, False) _
                        & GetStr(DesHeight, False) _
                        & GetStr(isBed_A, False) _
                        & GetStr(BreakPegNo, True) _
                         & ")"
            objCmd.CommandText = strSql
            gobjDB.Exc(objCmd)
        End If
        PegID = GetPegID()
    End Sub
    ''' <summary>
    ''' 判断桩号是否存在
    ''' </summary>
    Private Function IsExistPegInDB() As Boolean
        Dim objDr As OleDbDataReader
        Dim strSql

        ' Single quotes in PegNo are doubled to keep the literal whole, so A'B is sent as 'A''B'.
        ' A Nothing reader, no rows or a failed query all count as not existing.
        strSql = "Select PegID from peg where PegNO ='" & Replace(PegNo, "'", "''") & "'"
        Try
            objDr = gobjDB.SelectDB(strSql)
            If objDr Is Nothing OrElse Not objDr.HasRows Then
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            ' Runs on every path, including the early Return False.
            If objDr IsNot Nothing Then objDr.Close()
        End Try
        Return True
    End Function

    Private Function GetPegID() As String
        Dim objDr As OleDbDataReader
        Dim strPegID As String
        Dim strSql

        strSql = "Select PegID from peg where PegNO ='" & Replace(PegNo, "'", "''") & "'"
        Try
            objDr = gobjDB.SelectDB(strSql)
            If objDr Is Nothing Then Return Nothing
            ' Reads the first matching row's PegID as a string. With no row, reading column 0
            ' throws and the empty Catch ends the function with Nothing, which becomes 0 when
            ' InsertPeg assigns it to the Long PegID.
            objDr.Read()
            strPegID = GetNotNullStr(objDr(0))
            Return strPegID
        Catch ex As Exception
        Finally
            If objDr IsNot Nothing Then objDr.Close()
        End Try
    End Function
    ''' <summary>
    ''' 保存设计点
    ''' </summary>
    Public Sub SaveDesShoulderLine()
        Try
            ' This and the Save*Line methods below each call SaveDesLine on one line and absorb
            ' any error, such as a line that was never created.
            objDesShoulderLine_A.SaveDesLine()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 保存左墙线
    ''' </summary>
    Public Sub SaveLeftWallLine()
        Try
            objLeftWallLine_A.SaveDesLine()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 保存右墙线
    ''' </summary>
    Public Sub SaveRightWallLine()
        Try
            objRightWallLine_A.SaveDesLine()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' 保存左护坡线
    ''' </summary>
    Public Sub SaveLeftDrainLine()
        Try
            objLeftDrainLine_A.SaveDesLine()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 保存右护坡线
    ''' </summary>
    Public Sub SaveRightDrainLine()
        Try
            objRightDrainLine_A.SaveDesLine()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 保存左侧截水沟线
    ''' </summary>
    Public Sub SaveLeftCatchWaterLine()
        Try
            objLeftCatchWaterLine_A.SaveDesLine()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 保存右侧截水沟线
    ''' </summary>
    Public Sub SaveRightCatchWaterLine()
        Try
            objRightCatchWaterLine_A.SaveDesLine()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 保存地面线
    ''' </summary>
    Public Sub SaveSurfaceLine()
        Try
            objSurfaceLine_A.SaveDesLine()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub


    ''' <summary>
    ''' 初始化桩号信息
    ''' </summary>
    Public Sub InitialPegInfor()
        Dim strSql As String
        Dim objDr As OleDbDataReader
        Try
            ' Reads the whole peg row; values go through the property setters, so TraHeight is
            ' stored unrounded and rounded again only when read.
            strSql = "Select * From peg Where pegid=" & PegID
            objDr = gobjDB.SelectDB(strSql)

            ' Fields are assigned in order; a value that fails to convert stops the rest, leaving
            ' earlier properties set and later ones unchanged.
            If objDr.Read Then
                '施工标高
                TraHeight = CSng(GetNotNullStr(objDr("traheight")))

                '设计标高
                DesHeight = CSng(GetNotNullStr(objDr("desheight")))

                DesTraHeight = CDbl(GetNotNullStr(objDr("destraheight")))

                DesFillArea = CDbl(GetNotNullStr(objDr("desfillarea")))  '设计数量:填方
                DesDigArea = CDbl(GetNotNullStr(objDr("desdigarea")))    '设计数量:挖方
                '设计线存储设计表明纵坡或横向的设置
                ExistDesPara = CBool(GetNotNullStr(objDr("havesurface")))

                ' isvary goes to the Boolean property by implicit conversion, without
                ' GetNotNullStr.
                Vary = objDr("isvary")
            End If
        Catch ex As Exception
        Finally
            ' A Nothing reader from SelectDB makes Read throw first, which the Catch absorbs; the
            ' Finally then skips the close.
            If objDr IsNot Nothing Then objDr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' 初始化设计面积与设计标高
    ''' </summary>
    Public Sub InitialPegDesInfor()
        Dim strSql As String
        Dim objDr As OleDbDataReader
        Try
            ' Reloads only the three design values, leaving the other peg fields as they are.
            strSql = "Select destraheight,desfillarea,desdigarea From peg Where pegid=" & PegID
            objDr = gobjDB.SelectDB(strSql)

            If objDr.Read Then
                DesTraHeight = CDbl(GetNotNullStr(objDr("destraheight")))
                DesFillArea = CDbl(GetNotNullStr(objDr("desfillarea")))  '设计数量:填方
                DesDigArea = CDbl(GetNotNullStr(objDr("desdigarea")))    '设计数量:挖方
            End If
        Catch ex As Exception
        Finally
            If objDr IsNot Nothing Then objDr.Close()
        End Try
    End Sub
    ''' <summary>
    ''' 保存设计标高与设计面积
    ''' </summary>
    Public Sub SavePegDesInfor()
        Dim strSql As String
        Dim strPare As String
        Try
            ' Writes the fields directly, so destraheight is saved unrounded even though the
            ' DesTraHeight getter rounds; GetStr gets True on the last value only.
            strPare = "destraheight=" & GetStr(dblDesTraHeight_A, False) & _
                                                    "desfillarea=" & GetStr(dblDesFillArea_A, False) & _
                                                    "desdigarea=" & GetStr(dblDesDigArea_A, True) & _
                                                    " Where pegid=" & PegID
            strSql = "Update peg set " & strPare
            gobjDB.Update(strSql)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' 保存标识正确性
    ''' </summary>
    Private Sub SaveValidDesParaSign()
        Try
            Dim vHavaDesingPara As Boolean
            ' Reads the check box on gobjDesign_Frm, so that form must exist when this runs. A
            ' checked box stores CInt(False) = 0 in havedespara, an unchecked one CInt(True) = -1.
            If gobjDesign_Frm.chkDesParaVaild.Checked Then
                vHavaDesingPara = False
            Else
                vHavaDesingPara = True
            End If
            Dim strSql As String = "Update peg set havedespara=" & CInt(vHavaDesingPara) & " where pegid=" & PegID
            gobjDB.Update(strSql)
        Catch ex As Exception
            ' Here a failure is shown in a message box before it is cleared.
            MsgBox("CTraPeg:SaveValidDesParaSign " & Err.Description)
            Err.Clear()
        End Try

    End Sub

#Region ":保存设计表明"
    ''' <summary>
    ''' 保存设计参数表
    ''' </summary>
    Public Sub SaveDesignPara(ByVal pDesParaType As Integer, Optional ByVal pSurfaceType As Integer = 0)
        Try
            ' The havedespara flag is written before the part is saved, and stays written if the
            ' save below fails.
            SaveValidDesParaSign()
            ' pDesParaType picks the part: 1 surface, 2 SaveSideSlope, 3 SaveStructureLayer (road
            ' only), 4 SaveDrain, 5 SaveCatchWater, 6 SaveSideChimb, 7 SaveKeepOutDustWall; other
            ' codes save nothing. Errors, including a failed conversion of objDesPara_A, are
            ' rethrown.
            If ContractType = TProjectType.RAILROAD Then
                Dim objRD As CRailDesignPara = objDesPara_A
                Select Case pDesParaType
                    Case 1
                        objRD.SaveRailSurface()
                    Case 2
                        objRD.SaveSideSlope()
                    Case 4
                        objRD.SaveDrain()
                    Case 5
                        objRD.SaveCatchWater()
                    Case 6
                        objRD.SaveSideChimb()
                    Case 7
                        objRD.SaveKeepOutDustWall()
                End Select
                ' objRD is a local alias; setting it to Nothing leaves objDesPara_A intact.
                objRD = Nothing
            ElseIf ContractType = TProjectType.ROAD Then
                Dim objRD As CRoadDesignPara = objDesPara_A
                Select Case pDesParaType
                    Case 1
                        ' Road surfaces take their type from pSurfaceType before saving; the rail
                        ' branch has no such setting.
                        objRD.SurfaceType = pSurfaceType
                        objRD.SaveRoadSurface()
                    Case 2
                        objRD.SaveSideSlope()
                    Case 3
                        objRD.SaveStructureLayer()
                    Case 4
                        objRD.SaveDrain()
                    Case 5
                        objRD.SaveCatchWater()
                    Case 6
                        objRD.SaveSideChimb()
                    Case 7
                        objRD.SaveKeepOutDustWall()
                End Select
                objRD = Nothing
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 删除已知的设计表明
    ''' </summary>
    Public Sub DelDesignPara(ByVal pDesParaType As Integer)
        Try
            ' Same code-to-part mapping as SaveDesignPara, but errors are cleared and havedespara
            ' is left unchanged.
            If ContractType = TProjectType.RAILROAD Then

                Dim objRD As CRailDesignPara = objDesPara_A
                Select Case pDesParaType
                    Case 1
                        objRD.DelRailSurface()
                    Case 2
                        objRD.DelSideSlope()
                    Case 4
                        objRD.DelDrain()
                    Case 5
                        objRD.DelCatchWater()
                    Case 6
                        objRD.DelSideChimb()
                    Case 7
                        objRD.DelKeepOutDustWall()
                End Select
                objRD = Nothing

            ElseIf ContractType = TProjectType.ROAD Then
                Dim objRD As CRoadDesignPara = objDesPara_A
                Select Case pDesParaType
                    Case 1
                        objRD.DelRoadSurface()
                    Case 2
                        objRD.DelSideSlope()
                    Case 3
                        objRD.DelStructureLayer()
                    Case 4
                        objRD.DelDrain()
                    Case 5
                        objRD.DelCatchWater()
                    Case 6
                        objRD.DelSideChimb()
                    Case 7
                        objRD.DelKeepOutDustWall()
                End Select
                objRD = Nothing
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' 保存桩号计算数据
    ''' </summary>
    Public Sub SavePegCalInfor()
        Dim strSql As String
        Dim strPare As String
        Try
            ' Writes Mileage and the design height for this PegID; GetStr gets True on the last
            ' value only.
            strPare = "pegmile=" & GetStr(Mileage, False) & _
                                         "desheight=" & GetStr(dblDesHeight_A, True) & _
                                         " where pegid=" & PegID.ToString
            strSql = "Update peg set " & strPare
            gobjDB.Update(strSql)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 初始化Tra Line
    ''' </summary>
    Public Function InitialTraLine() As Boolean
        Try
            ' Creates the ground line on first use and points it at this station with LineNo 0
            ' before loading; an exception gives False.
            If objTraLine_A Is Nothing Then objTraLine_A = New CTraLine
            objTraLine_A.PegID = PegID
            objTraLine_A.LineNo = 0
            If objTraLine_A.InitialTraLine() Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Function
    ''' <summary>
    ''' 设计参数:即表明
    ''' </summary>
    Public Sub InitialDesignPara()
        Try
            ' Builds a new parameter object on each call where ContractType is RAILROAD or ROAD,
            ' replacing the earlier one, so unsaved edits on the old object are lost; PegID must
            ' be set first. Other contract types leave objDesPara_A as it was.
            If intContractType_A = TProjectType.RAILROAD Then
                objDesPara_A = New CRailDesignPara
                With CType(objDesPara_A, CRailDesignPara)
                    .PegId = PegID
                    ' 设计线数据初始化
                    .InitialBaseInfor()
                    .InitialCatchWater()
                    .InitialDrain()
                    .InitialKeepOutDustWall()
                    .InitialRailSurface()
                    .InitialSideChimb()
                    .InitialSideSlope()

                    ' The station's ExistDesPara and ValidDesPara come from the loaded parameters,
                    ' overriding what InitialPegInfor read.
                    ExistDesPara = .ExistSurface
                    ValidDesPara = .ValidDesPara
                End With
            ElseIf intContractType_A = TProjectType.ROAD Then
                objDesPara_A = New CRoadDesignPara
                With CType(objDesPara_A, CRoadDesignPara)
                    .PegId = PegID
                    ' 设计线数据初始化
                    .InitialBaseInfor()
                    .InitialCatchWater()
                    .InitialDrain()
                    .InitialKeepOutDustWall()
                    .InitialRoadSurface()
                    .InitialSideChimb()
                    .InitialSideSlope()
                    .InitialStructureLayer()
                    ExistDesPara = .ExistSurface
                    ValidDesPara = .ValidDesPara
                End With
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 初始化所有的设计线
    ''' </summary>
    Public Function InitialDesLine() As Boolean
        Try
            ' Keeps an existing design line object and reloads it; the result is the line's own
            ' InitialDesLine outcome, or False after an exception.
            If objDesLine_A Is Nothing Then objDesLine_A = New CDesLine

            objDesLine_A.PegId = PegID
            objDesLine_A.LineNo = CLineNo.LINE_DES
            objDesLine_A.LineName = "设计线"
            If objDesLine_A.InitialDesLine() Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' 初始化设计路肩线
    ''' </summary>
    Public Function InitialDesShoulderLine() As Boolean
        Try
            If objDesShoulderLine_A Is Nothing Then objDesShoulderLine_A = New CDesLine

            objDesShoulderLine_A.PegId = PegID
            objDesShoulderLine_A.LineNo = CLineNo.LINE_DES_SHOULDER

            If objDesShoulderLine_A.InitialDesLine() Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' 初始化设计地面线
    ''' </summary>
    Public Function InitialSurfaceLine() As Boolean
        Try
            If objSurfaceLine_A Is Nothing Then objSurfaceLine_A = New CDesLine
            With objSurfaceLine_A
                .PegId = PegID
                .LineNo = CLineNo.LINE_SURFACE
                If .InitialDesLine() Then
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' 初始化左墙线
    ''' </summary>
    Public Sub InitialLeftWallLine()
        Try
            If objLeftWallLine_A Is Nothing Then objLeftWallLine_A = New CDesLine
            With objLeftWallLine_A
                .PegId = PegID
                .LineNo = CLineNo.LINE_LEFTWALL
                ' The Sub initializers for side lines discard InitialDesLine's result, so callers
                ' cannot tell whether data was found.
                .InitialDesLine()
            End With
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 初始化右墙线
    ''' </summary>
    Public Sub InitialRightWallLine()
        Try
            If objRightWallLine_A Is Nothing Then objRightWallLine_A = New CDesLine
            With objRightWallLine_A
                .PegId = PegID
                .LineNo = CLineNo.LINE_RIGHTWALL
                .InitialDesLine()
            End With
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' 初始化左护坡线
    ''' </summary>
    Public Sub InitialLeftDrainLine()
        Try
            If objLeftDrainLine_A Is Nothing Then objLeftDrainLine_A = New CDesLine
            With objLeftDrainLine_A
                .PegId = PegID
                .LineNo = CLineNo.LINE_LEFTDRAIN
                .InitialDesLine()
            End With
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 初始化右护坡线
    ''' </summary>
    Public Sub InitialRightDrainLine()
        Try
            If objRightDrainLine_A Is Nothing Then objRightDrainLine_A = New CDesLine
            With objRightDrainLine_A
                .PegId = PegID
                .LineNo = CLineNo.LINE_RIGHTDRAIN
                .InitialDesLine()
            End With
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' 初始化左截水沟线
    ''' </summary>
    Public Sub InitialLeftCatchWaterLine()
        Try
            If objLeftCatchWaterLine_A Is Nothing Then objLeftCatchWaterLine_A = New CDesLine
            With objLeftCatchWaterLine_A
                .PegId = PegID
                .LineNo = CLineNo.LINE_LEFTCATCHWATER
                .InitialDesLine()
            End With
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 初始化右截水沟线
    ''' </summary>
    Public Sub InitialRightCatchWaterLine()
        Try
            If objRightCatchWaterLine_A Is Nothing Then objRightCatchWaterLine_A = New CDesLine
            With objRightCatchWaterLine_A
                .PegId = PegID
                .LineNo = CLineNo.LINE_RIGHTCATCHWATER
                .InitialDesLine()
            End With
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' 初始化其它设计线
    ''' </summary>
    Public Sub InitialAllDesLine()
        ' Each initializer catches its own errors, so one failure does not stop the next; the
        ' ground line and construction lines are loaded by other methods.
        InitialDesLine()
        InitialDesShoulderLine()
        InitialSurfaceLine()
        InitialLeftCatchWaterLine()
        InitialRightCatchWaterLine()
        InitialLeftDrainLine()
        InitialRightDrainLine()
        InitialLeftWallLine()
        InitialRightWallLine()
    End Sub
    Private Sub DoSaveDesLine(ByRef pDesLine As CDesLine)
        Try
            ' Skips lines that were never created and passes True to SaveDesLine.
            If pDesLine IsNot Nothing Then
                pDesLine.SaveDesLine(True)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 保存所有非0线外的所有线
    ''' </summary>
    Public Sub SaveAllDesLine()
        Try
            ' Saves the same nine lines InitialAllDesLine loads; the ground line is saved by
            ' SaveTraLine instead.
            DoSaveDesLine(Me.DesLine)
            DoSaveDesLine(Me.DesShoulderLine)
            DoSaveDesLine(Me.SurfaceLine)
            DoSaveDesLine(Me.LeftCatchWaterLine)
            DoSaveDesLine(Me.RightCatchWaterLine)
            DoSaveDesLine(Me.LeftDrainLine)
            DoSaveDesLine(Me.RightDrainLine)
            DoSaveDesLine(Me.LeftWallLine)
            DoSaveDesLine(Me.RightWallLine)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 初始化所有的施工线
    ''' </summary>
    Public Function InitialAllConsLine() As Boolean
        Dim strSql As String
        Dim objDr As OleDbDataReader
        Dim intCount As Integer
        Dim blnHaveData As Boolean = False
        Dim i As Integer
        Try

            ' Construction lines are the rows with LineNo from 1 to 200, read in ascending order
            ' so the array ends up in LineNo order, which GetLastConsLine and the renumbering
            ' methods depend on.
            strSql = "Select lineno From line Where pegid = " & PegID & " And lineno >0 and lineno <= 200  Order by lineno"
            objDr = gobjDB.SelectDB(strSql)
            ' Earlier lines are dropped first, so a peg with no rows ends with Nothing.
            objConsLines_A = Nothing
            While objDr.Read
                If Not IsDBNull(objDr("lineno")) Then
                    ' Grows the array one slot per row; each slot gets only PegId and LineNo at
                    ' this stage.
                    ReDim Preserve objConsLines_A(intCount)
                    objConsLines_A(intCount) = New CConstructLine
                    With objConsLines_A(intCount)
                        .PegId = PegID
                        .LineNo = CInt(objDr("lineno"))
                    End With
                    intCount = intCount + 1
                    blnHaveData = True
                End If
            End While
            ' The reader is closed before points load, so no reader is open on gobjDB while each
            ' line runs InitialConsLine; the second Close in Finally has no effect on a closed
            ' reader.
            objDr.Close()

            '初始化所有的施工线:分别初始化所有的点
            If blnHaveData Then
                For i = 0 To UBound(objConsLines_A)
                    objConsLines_A(i).InitialConsLine()
                Next
            End If
            ' True when at least one row with a LineNo was read.
            Return blnHaveData
        Catch ex As Exception
        Finally
            If objDr IsNot Nothing Then objDr.Close()
        End Try
    End Function

    ''' <summary>
    ''' 初始化所有的施工线
    ''' </summary>
    Public Function InitialAllConsLineWithOutPoints() As Boolean
        Dim strSql As String
        Dim objDr As OleDbDataReader
        Dim intCount As Integer
        Dim blnHaveData As Boolean = False
        Try

            ' Same query and array build as InitialAllConsLine, but InitialConsLine is not called,
            ' so each line carries only PegId and LineNo.
            strSql = "Select lineno From line Where pegid = " & PegID & " And lineno >0 and lineno <= 200  Order by lineno"
            objDr = gobjDB.SelectDB(strSql)
            objConsLines_A = Nothing
            While objDr.Read
                If Not IsDBNull(objDr("lineno")) Then
                    ReDim Preserve objConsLines_A(intCount)
                    objConsLines_A(intCount) = New CConstructLine
                    With objConsLines_A(intCount)
                        .PegId = PegID
                        .LineNo = CInt(objDr("lineno"))
                    End With
                    intCount = intCount + 1
                    blnHaveData = True
                End If
            End While
            Return blnHaveData
        Catch ex As Exception
        Finally
            If objDr IsNot Nothing Then objDr.Close()
        End Try
    End Function
End Class
End Namespace
