' Builds the geometry of one cross-section side: where polylines of design points meet the ground
' line, where a straight slope line through a point first meets a polyline, and the point lists of
' multi-layer side slopes parsed from comma-separated parameter strings. GetSideSlopeDigPoint
' drives the dig case: it reads the slope string through GetSideSlopeStr, turns it into points
' with GetAllSideSlopePoints, then uses the GetInterPoint overloads to cut or extend that polyline
' so it ends on the ground points of objTraPeg_A. Every crossing test is delegated to
' CLineCalControl.GetInterPoint, with segments copied into reusable CSurveyPoint objects first.
' objTraPeg_A supplies the design parameters, the project type and the ground points. With Option
' Compare Text, string comparisons such as the checks against "" ignore case.
Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.Common.modCommon

Namespace ControlCls
    Partial Public Class CDesLineCalControl

#Region "模块变量"

#End Region

#Region "获取两个线类点的交点集"
        ''' <summary>
        ''' 获取两个线类点的交点集
        ''' </summary>
        ''' <param name="pTraPoints"></param>
        ''' <param name="pDesPoints"></param>
        ''' <param name="pTraI"></param>
        ''' <param name="pDesI"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetInterPoint(ByVal pTraPoints() As CTraPoint, ByVal pDesPoints() As CDesPoint, ByRef pTraI() As Integer, ByRef pDesI() As Integer) As CSurveyPoint()
            ' Tests every segment of the ground polyline against every segment of the design
            ' polyline, with a tolerance of 0.0001, and returns all crossings. They come out
            ' ordered by ground segment first, then design segment. Any exception ends in the
            ' empty Catch, so the result is then Nothing.
            Try
                Dim i, j, k As Integer
                ' The four end-point objects are created once and overwritten on each pass. No new
                ' objects are built per segment.
                Dim objTraPointss, objTraPointse As New CSurveyPoint
                Dim objDesPointss, objDesPointse As New CSurveyPoint
                Dim objInterPoint As CSurveyPoint
                Dim objInterPoints() As CSurveyPoint
                Dim bolIsnothing As Boolean

                ' Stopping at UBound - 1 keeps i + 1 in range. A one-point array yields no
                ' segments, and a Nothing array throws inside the Try, so the result is Nothing.
                For i = 0 To UBound(pTraPoints) - 1  '遍历线元获取起末点坐标
                    objTraPointss.WidthToZero = pTraPoints(i).WidthToZero
                    objTraPointss.AbHeight = pTraPoints(i).AbHeight
                    objTraPointse.WidthToZero = pTraPoints(i + 1).WidthToZero
                    objTraPointse.AbHeight = pTraPoints(i + 1).AbHeight
                    For j = 0 To UBound(pDesPoints) - 1  '遍历设计点坐标
                        objDesPointss.WidthToZero = pDesPoints(j).WidthToZero
                        objDesPointss.AbHeight = pDesPoints(j).AbHeight
                        objDesPointse.WidthToZero = pDesPoints(j + 1).WidthToZero
                        objDesPointse.AbHeight = pDesPoints(j + 1).AbHeight
                        objInterPoint = CLineCalControl.GetInterPoint(objTraPointss, objTraPointse, objDesPointss, objDesPointse, 0.0001)

                        If objInterPoint Is Nothing = False Then

                            ' The first crossing found is always stored.
                            If objInterPoints Is Nothing Then
                                bolIsnothing = True
                            Else
                                ' A new crossing is skipped only when it matches the last stored
                                ' one after rounding to three decimals. This drops the repeat
                                ' produced when the lines meet on a vertex shared by two adjacent
                                ' segments. For example, widths 12.34561 and 12.3458 both format
                                ' to 12.346. Only the most recent point is compared, so a repeat
                                ' of an earlier point is kept.
                                If Format(objInterPoint.WidthToZero, "0.000").Equals(Format(objInterPoints(UBound(objInterPoints)).WidthToZero, "0.000")) And Format(objInterPoint.AbHeight, "0.000").Equals(Format(objInterPoints(UBound(objInterPoints)).AbHeight, "0.000")) Then
                                    bolIsnothing = False
                                Else
                                    bolIsnothing = True
                                End If
                            End If
                            If bolIsnothing = True Then
                                ' k counts stored crossings. All three arrays are resized to k + 1
                                ' together, so pTraI(k) and pDesI(k) hold the segment start
                                ' indexes that produced objInterPoints(k).
                                ReDim Preserve objInterPoints(k)
                                objInterPoints(k) = New CSurveyPoint
                                objInterPoints(k).WidthToZero = objInterPoint.WidthToZero
                                objInterPoints(k).AbHeight = objInterPoint.AbHeight
                                ' These arrays are only touched when a crossing is stored. If
                                ' nothing crosses, they keep whatever the caller passed in.
                                ReDim Preserve pTraI(k)
                                ReDim Preserve pDesI(k)
                                pTraI(k) = i
                                pDesI(k) = j
                                k = k + 1
                            End If
                        End If
                    Next
                Next
                ' Stays Nothing when no segment pair crosses.
                GetInterPoint = objInterPoints
            Catch
            End Try
        End Function


        ''' <summary>
        '''获取线类设计的交点集合 
        ''' </summary>
        ''' <param name="pOneDesPoints">获取此一条线与另一条线的交点</param>
        ''' <param name="pDesPoints">连接线</param>
        ''' <param name="pOneDesI"></param>
        ''' <param name="pDesI"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetInterPoint(ByVal pOneDesPoints() As CDesPoint, ByVal pDesPoints() As CDesPoint, ByRef pOneDesI As Integer, ByRef pDesI As Integer) As CSurveyPoint
            ' Returns only the first crossing: segments of pOneDesPoints are scanned in order, and
            ' within each one, the segments of pDesPoints. The local names are crossed:
            ' objDesPoint* hold pOneDesPoints and objOneDesPoint* hold pDesPoints. There is no Try
            ' here, so a Nothing array raises to the caller.
            Dim objDesPointss, objDesPointse As New CSurveyPoint
            Dim objOneDesPointss, objOneDesPointse As New CSurveyPoint
            Dim i, j As Integer
            Dim pInterPoint, pInterPoints As CSurveyPoint
            For i = 0 To UBound(pOneDesPoints) - 1
                objDesPointss.WidthToZero = pOneDesPoints(i).WidthToZero
                objDesPointss.AbHeight = pOneDesPoints(i).AbHeight
                objDesPointse.WidthToZero = pOneDesPoints(i + 1).WidthToZero
                objDesPointse.AbHeight = pOneDesPoints(i + 1).AbHeight
                For j = 0 To UBound(pDesPoints) - 1
                    objOneDesPointss.WidthToZero = pDesPoints(j).WidthToZero
                    objOneDesPointss.AbHeight = pDesPoints(j).AbHeight
                    objOneDesPointse.WidthToZero = pDesPoints(j + 1).WidthToZero
                    objOneDesPointse.AbHeight = pDesPoints(j + 1).AbHeight
                    ' The pOneDesPoints segment is passed as the first line and the pDesPoints
                    ' segment as the second.
                    pInterPoint = CLineCalControl.GetInterPoint(objDesPointss, objDesPointse, objOneDesPointss, objOneDesPointse, 0.0001)
                    If pInterPoint Is Nothing = False Then
                        '设置索引
                        pOneDesI = i
                        pDesI = j

                        '设置交点坐标并返回
                        pInterPoints = pInterPoint
                        GetInterPoint = pInterPoints
                        Exit Function
                    End If
                Next
            Next


            ' Reached only when no pair of segments meets.
            GetInterPoint = Nothing
        End Function
#End Region


#Region "外侧放坡 或 内侧填挖边沟线与平整线的交点"
        ''' <summary>
        '''  外侧放坡 或 内侧填挖边沟线与平整线的交点
        ''' </summary>
        ''' <param name="pDesPoint"></param>
        ''' <param name="pK"></param>
        ''' <param name="pDesPoints"></param>
        ''' <param name="pLR"></param>
        ''' <param name="pI"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetInterPoint(ByVal pDesPoint As CDesPoint, ByVal pK As Double, ByVal pDesPoints() As CDesPoint, ByVal pLR As TLeftRightType, ByRef pI As Integer) As CSurveyPoint
            ' Casts a line through pDesPoint, with pK and pLR passed unchanged to
            ' CLineCalControl.GetInterPoint, against each segment of pDesPoints in order. It
            ' returns the first crossing and puts that segment's start index in pI.
            Try
                Dim i As Integer
                Dim objDesPointss As New CSurveyPoint
                Dim objDesPointse As New CSurveyPoint
                Dim objPoint As New CSurveyPoint
                ' The object created here is replaced by the helper's result on the first pass.
                Dim objInterPoint As New CSurveyPoint


                For i = 0 To UBound(pDesPoints) - 1
                    '赋初值
                    objDesPointss.WidthToZero = pDesPoints(i).WidthToZero
                    objDesPointss.AbHeight = pDesPoints(i).AbHeight
                    objDesPointse.WidthToZero = pDesPoints(i + 1).WidthToZero
                    objDesPointse.AbHeight = pDesPoints(i + 1).AbHeight
                    ' pDesPoint is copied afresh on each pass, although its values never change
                    ' inside the loop.
                    objPoint.WidthToZero = pDesPoint.WidthToZero
                    objPoint.AbHeight = pDesPoint.AbHeight

                    '求取交点
                    objInterPoint = CLineCalControl.GetInterPoint(objDesPointss, objDesPointse, objPoint, pK, pLR)
                    If objInterPoint Is Nothing = False Then
                        pI = i
                        GetInterPoint = objInterPoint
                        Exit Function
                    End If
                Next
                ' pI is left as the caller passed it when nothing crosses. An exception also
                ' yields Nothing through the Catch.
                GetInterPoint = Nothing
            Catch

            End Try
        End Function
#End Region

#Region "获取过一个点的直线与设计线类线段交点, 并分割设计线类"
        '内容   1 获得过路基中桩一点的放坡线中任何与他有交点的的线段，并返回改线段与放坡线的交点。
        '       2 分割这条放坡线。保留起点到该交点的坐标（或者起点到终点），返回。并不检查比如该交点和起点相同情况

        ''' <summary>
        ''' 获得过路基中桩一点的放坡线中任何与他有交点的的线段，并返回该线段与放坡线的交点。
        ''' </summary>
        ''' <param name="pDesPoint">过一点的</param>
        ''' <param name="pK">斜率</param>
        ''' <param name="pDesPoints">放坡线坐标集</param>
        ''' <returns>返回一个存在的有该交点的线段起始点，不存在返回NOTHING</returns>
        ''' <remarks></remarks>
        Private Function GetPointCrossDesPoints(ByVal pDesPoint As CDesPoint, ByVal pK As Double, ByRef pDesPoints() As CDesPoint, ByVal pLR As TLeftRightType, Optional ByRef pDesPointsI As Integer = -1) As CDesPoint()
            ' Finds the first segment crossed by the line through pDesPoint, then returns a new
            ' list. That list starts at the crossing and continues with every point after that
            ' segment. For example, points P0..P3 crossed at X on segment P1-P2 give X, P2, P3.
            ' pDesPoints itself is not modified even though it is passed ByRef.
            Try
                Dim i, k As Integer
                Dim objDesPointss As New CSurveyPoint
                Dim objDesPointse As New CSurveyPoint
                Dim objPoint As New CSurveyPoint
                Dim objInterPoint As CSurveyPoint
                Dim objNewDesPoints() As CDesPoint

                ' With no polyline the result is Nothing and pDesPointsI keeps its incoming value.
                If pDesPoints Is Nothing Then
                    GetPointCrossDesPoints = Nothing
                    Exit Function
                End If

                '获得过一点
                For i = 0 To UBound(pDesPoints) - 1
                    '赋初值
                    objDesPointss.WidthToZero = pDesPoints(i).WidthToZero
                    objDesPointss.AbHeight = pDesPoints(i).AbHeight
                    objDesPointse.WidthToZero = pDesPoints(i + 1).WidthToZero
                    objDesPointse.AbHeight = pDesPoints(i + 1).AbHeight
                    objPoint.WidthToZero = pDesPoint.WidthToZero
                    objPoint.AbHeight = pDesPoint.AbHeight

                    '求取交点
                    objInterPoint = CLineCalControl.GetInterPoint(objDesPointss, objDesPointse, objPoint, pK, pLR)

                    '如果有交点
                    If objInterPoint Is Nothing = False Then
                        ' Exit For leaves i at the crossed segment. The copy loop below relies on
                        ' that value.
                        pDesPointsI = i
                        Exit For
                    End If
                Next

                ' objInterPoint holds the last helper result. It is Nothing here only when no
                ' segment crossed, or when the loop never ran because there was just one point.
                If objInterPoint Is Nothing Then
                    GetPointCrossDesPoints = Nothing
                    Exit Function
                End If

                '赋存本次交点以及往后的所有检查点
                ReDim Preserve objNewDesPoints(k)
                objNewDesPoints(k) = New CDesPoint
                objNewDesPoints(k).WidthToZero = objInterPoint.WidthToZero
                objNewDesPoints(k).AbHeight = objInterPoint.AbHeight
                k = k + 1


                ' Starting at i + 1 skips the segment's start point, which lies before the
                ' crossing.
                For i = i + 1 To UBound(pDesPoints)
                    ReDim Preserve objNewDesPoints(k)
                    objNewDesPoints(k) = New CDesPoint
                    objNewDesPoints(k).WidthToZero = pDesPoints(i).WidthToZero
                    objNewDesPoints(k).AbHeight = pDesPoints(i).AbHeight
                    k = k + 1
                Next
                '赋值返回
                GetPointCrossDesPoints = objNewDesPoints
            Catch

            End Try

        End Function
#End Region


#Region "获取外侧放坡线与坡顶线的交点集合"

        ''' <summary>
        '''获取外侧放坡线与坡顶线的交点集合，并作弹性坡顶设计 
        ''' </summary>
        ''' <param name="pLR"></param>
        ''' <param name="pBorderPoint"></param>
        ''' <param name="pChimbPoint"></param>
        ''' <param name="pIsInterSect">前提是 弹性放坡设计时用到，其它情况给的中继点都是交点 默认设置为True
        ''' 如果计算出不能设计了  那么设置为false</param>
        ''' <returns>返回的是放坡线的点集</returns>
        ''' <remarks></remarks>
        Private Function GetSideSlopeDigPoint(ByVal pLR As TLeftRightType, ByVal pBorderPoint As CDesPoint, ByVal pChimbPoint As CDesPoint, ByRef pIsInterSect As Boolean) As CDesPoint()
            ' Dig case only: builds the outer slope polyline from the ditch point when ditch
            ' parameters exist, otherwise from the border point. It then trims or extends the
            ' polyline so that its last point lies on the ground points of objTraPeg_A.
            Try
                Dim dblGrade As Double
                Dim i As Integer
                Dim objInterPoint As CSurveyPoint
                Dim pDesPoints() As CDesPoint

                ' Defaults to True. It also stays True when there are no dig slope parameters, and
                ' in that case the returned array is Nothing.
                pIsInterSect = True
                '判断处理是否有放坡   
                If HaveSideSlopePara(TFillOrDigType.TYPE_DIG, pLR) Then
                    ' The last grade is used only for the extension below, when the built slope
                    ' never reaches the ground.
                    dblGrade = GetLastGrade(TFillOrDigType.TYPE_DIG, pLR)
                    '判断处理是否有边沟
                    If HaveSideChimbPara(pLR) Then
                        pDesPoints = GetAllSideSlopePoints(pLR, TFillOrDigType.TYPE_DIG, pChimbPoint)
                    Else
                        pDesPoints = GetAllSideSlopePoints(pLR, TFillOrDigType.TYPE_DIG, pBorderPoint)
                    End If

                    ' i receives the crossed slope segment, which decides where the list is cut; the
                    ' -1 scans every slope segment.
                    objInterPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, pDesPoints, i, -1)
                    If objInterPoint Is Nothing Then
                        ' The slope polyline misses the ground, so a line is cast from its final
                        ' point using dblGrade toward pLR. The search looks for where that line
                        ' meets the ground.
                        objInterPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, pDesPoints(UBound(pDesPoints)), dblGrade, pLR, -1)
                        If objInterPoint Is Nothing Then
                            ' Neither the polyline nor its extension reaches the ground, so the
                            ' points are returned as built and the caller is told the design
                            ' failed.
                            pIsInterSect = False
                        Else
                            ' The ground crossing is appended as a new end point after the
                            ' existing slope points.
                            ReDim Preserve pDesPoints(UBound(pDesPoints) + 1)
                            pDesPoints(UBound(pDesPoints)) = New CDesPoint
                            pDesPoints(UBound(pDesPoints)).WidthToZero = objInterPoint.WidthToZero
                            pDesPoints(UBound(pDesPoints)).AbHeight = objInterPoint.AbHeight
                        End If
                    Else
                        ' Resizing to i + 1 drops every point after segment i and overwrites point
                        ' i + 1 with the crossing. For example, points 0..5 crossed on segment 2
                        ' become 0, 1, 2 and the crossing at index 3.
                        ReDim Preserve pDesPoints(i + 1)
                        pDesPoints(i + 1) = New CDesPoint
                        pDesPoints(i + 1).WidthToZero = objInterPoint.WidthToZero
                        pDesPoints(i + 1).AbHeight = objInterPoint.AbHeight
                    End If
                End If
                GetSideSlopeDigPoint = pDesPoints
            Catch

            End Try

        End Function
#End Region


#Region "获取边坡信息（第二条线代表交点）"

        ''' <summary>
        ''' 获取边坡信息
        ''' </summary>
        ''' <param name="pPara1"></param>
        ''' <param name="pPara2"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetSideSlopeStr(ByVal pPara1 As String, ByVal pPara2 As String) As String
            ' Returns pPara1 unless it is empty, then pPara2, otherwise "". A Nothing string also
            ' counts as empty in VB's = comparison.
            Dim strReturn As String
            If pPara1 = "" Then
                If pPara2 = "" Then
                    strReturn = "" '有可能只有参数2有 处理挖出边坡的情况
                Else
                    strReturn = pPara2
                End If
            Else
                strReturn = pPara1
            End If
            GetSideSlopeStr = strReturn
        End Function

        ''' <summary>
        '''获取边坡信息（第一条线代表交点 pPara1优先于pPara2） 
        ''' </summary>
        ''' <param name="pFillOrDigType"></param>
        ''' <param name="pLR"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetSideSlopeStr(ByVal pFillOrDigType As TFillOrDigType, ByVal pLR As TLeftRightType) As String
            ' Picks the side-slope parameters for the project type, then returns the requested
            ' side's string for fill or dig. The opposite side's string serves as the fallback.
            Try
                Dim objSideSlope As CSideSlope
                Dim strpara As String
                ' Assigning "" here does not stop the code below. With DesPara Nothing, reading
                ' SideSlope throws, and the Catch returns Nothing. The caller's = "" test also
                ' treats Nothing as empty.
                If IsNothing(objTraPeg_A.DesPara) Then
                    strpara = ""
                End If


                ' Project types other than railroad and road leave objSideSlope Nothing, which
                ' likewise ends in the Catch.
                Select Case objTraPeg_A.ContractType
                    Case TProjectType.RAILROAD
                        objSideSlope = CType(objTraPeg_A.DesPara, CRailDesignPara).SideSlope
                    Case TProjectType.ROAD
                        objSideSlope = CType(objTraPeg_A.DesPara, CRoadDesignPara).SideSlope
                End Select
                Select Case pLR
                    Case TLeftRightType.LEFT
                        Select Case pFillOrDigType
                            Case TFillOrDigType.TYPE_FILL
                                ' Parameters given for only one side are therefore used for both
                                ' sides.
                                strpara = GetSideSlopeStr(objSideSlope.LFillSlopePara, objSideSlope.RFillSlopePara)
                            Case TFillOrDigType.TYPE_DIG
                                strpara = GetSideSlopeStr(objSideSlope.LDigSlopePara, objSideSlope.RDigSlopePara)
                        End Select
                    Case TLeftRightType.RIGHT
                        Select Case pFillOrDigType
                            Case TFillOrDigType.TYPE_FILL
                                strpara = GetSideSlopeStr(objSideSlope.RFillSlopePara, objSideSlope.LFillSlopePara)
                            Case TFillOrDigType.TYPE_DIG
                                strpara = GetSideSlopeStr(objSideSlope.RDigSlopePara, objSideSlope.LDigSlopePara)
                        End Select
                End Select
                GetSideSlopeStr = strpara
            Catch
            End Try


        End Function

#End Region

#Region "获取坡脚点"
        ''' <summary>
        ''' 获取坡脚点
        ''' </summary>
        ''' <param name="pLayerPoints"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetShoulderPoint(ByVal pLayerPoints() As CDesPoint) As CDesPoint
            ' Returns a new point copying the second-to-last point of pLayerPoints. A Nothing
            ' array returns Nothing. A one-point array throws on index -1, and the Catch then also
            ' yields Nothing.
            Dim objDesPoint As New CDesPoint
            Try
                If pLayerPoints Is Nothing Then
                    GetShoulderPoint = Nothing

                    Exit Function
                End If
                objDesPoint.WidthToZero = pLayerPoints(UBound(pLayerPoints) - 1).WidthToZero
                objDesPoint.AbHeight = pLayerPoints(UBound(pLayerPoints) - 1).AbHeight

                GetShoulderPoint = objDesPoint
            Catch

            End Try

        End Function
#End Region

#Region "获取边坡点集合"
        ''' <summary>
        ''' 获取所有放坡点集合
        ''' </summary>
        ''' <param name="pLR"></param>
        ''' <param name="pFillDigType"></param>
        ''' <param name="pBorderPoint"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetAllSideSlopePoints(ByVal pLR As TLeftRightType, ByVal pFillDigType As TFillOrDigType, ByVal pBorderPoint As CDesPoint) As CDesPoint()
            ' Parses a string holding a layer count n, followed by groups of four values per
            ' layer: a cross-fall percentage, a width, a slope scale and a height. Each even index
            ' turns into one point chained from the previous point, starting at pBorderPoint.
            ' Values are kept between groups, so a step that is skipped reuses the previous
            ' layer's value.
            Try
                Dim i As Integer
                Dim dblK, dblSlope, dblPointX, dblPointY, dblTempGrade, dblTempSmoothScales As Double
                Dim dblH As Double
                Dim strSideSlopePara As String
                Dim strSideSlopeArray() As String
                Dim objDesPoints() As CDesPoint

                strSideSlopePara = GetSideSlopeStr(pFillDigType, pLR)


                ' No parameters for this side or its fallback means no slope points are built.
                If strSideSlopePara = "" Then
                    GetAllSideSlopePoints = Nothing
                    Exit Function
                End If

                strSideSlopeArray = Split(strSideSlopePara, ",")

                '创建第一层坡形点坐标
                If pFillDigType = TFillOrDigType.TYPE_FILL Then
                    ' Fill holds 2n - 1 points and dig holds 2n, point 0 included. With n = 3,
                    ' fill has indexes 0..4 and dig has 0..5.
                    ReDim Preserve objDesPoints(2 * CDbl(strSideSlopeArray(0)) - 2)
                ElseIf pFillDigType = TFillOrDigType.TYPE_DIG Then
                    ReDim Preserve objDesPoints(2 * CDbl(strSideSlopeArray(0)) - 1)
                End If

                objDesPoints(0) = New CDesPoint
                objDesPoints(0).WidthToZero = pBorderPoint.WidthToZero
                objDesPoints(0).AbHeight = pBorderPoint.AbHeight


                ' k starts at 1 because index 0 holds the border point.
                Dim k As Integer = 1
                If pFillDigType = TFillOrDigType.TYPE_FILL Then
                    ' Fill reads nothing when n = 1, and no point passes the i > 2 test. A
                    ' one-layer fill therefore returns only the border point.
                    For i = 1 To UBound(strSideSlopeArray) - 1

                        '处理多层 赋值坡度
                        If CDbl(strSideSlopeArray(0)) > 1 Then
                            ' Positions 1 and 2 of the first group are ignored for fill (i > 1 and
                            ' i > 2). The first fill layer thus begins with its slope rather than
                            ' a berm.
                            Select Case i Mod 4
                                Case 1
                                    If i > 1 Then
                                        If pLR = TLeftRightType.LEFT Then
                                            dblK = GetSlopeByPer(CDbl(strSideSlopeArray(i)), 0)
                                        Else
                                            ' Fill uses positive percentage and scale slopes on
                                            ' the left and negative ones on the right. Dig uses
                                            ' the reverse. On both sides, a left width is negated.
                                            dblK = -GetSlopeByPer(CDbl(strSideSlopeArray(i)), 0)
                                        End If
                                    End If
                                Case 2
                                    If i > 2 Then
                                        If pLR = TLeftRightType.LEFT Then
                                            dblSlope = -CDbl(strSideSlopeArray(i))
                                        Else
                                            dblSlope = CDbl(strSideSlopeArray(i))
                                        End If
                                    End If
                                Case 3
                                    If pLR = TLeftRightType.LEFT Then
                                        dblTempSmoothScales = GetSlopeByScale(CDbl(strSideSlopeArray(i)))
                                    Else
                                        dblTempSmoothScales = -GetSlopeByScale(CDbl(strSideSlopeArray(i)))
                                    End If
                                Case 0
                                    ' The height at the last index is never read, because the loop
                                    ' stops at UBound - 1.
                                    If i < UBound(strSideSlopeArray) Then
                                        dblTempGrade = CDbl(strSideSlopeArray(i))
                                    End If
                            End Select
                        End If
                        ' Points are built only at even indexes above 2 and below UBound. If the
                        ' string holds n followed by 4n values, those indexes are 4, 6 … 4n - 2,
                        ' which gives 2n - 2 points after the border point.
                        If i Mod 2 = 0 And i > 2 And i < UBound(strSideSlopeArray) Then
                            objDesPoints(k) = New CDesPoint
                            Select Case i Mod 4
                                Case 2
                                    ' Berm point: it moves dblSlope horizontally along the line of
                                    ' gradient dblK through the previous point. For example, from
                                    ' (10, 100) with dblK 0.02 and dblSlope 2: h = 99.8, x = 12
                                    ' and y = 100.04.
                                    dblH = objDesPoints(k - 1).AbHeight - dblK * objDesPoints(k - 1).WidthToZero  '过上一点的Y轴截距

                                    dblPointX = objDesPoints(k - 1).WidthToZero + dblSlope
                                    dblPointY = dblK * dblPointX + dblH
                                    objDesPoints(k).WidthToZero = dblPointX
                                    objDesPoints(k).AbHeight = dblPointY
                                Case 0

                                    ' Fill slope point: it drops by the layer height along the
                                    ' scale slope. For example, from (12, 100.04) with slope 0.5
                                    ' and height 3: y = 97.04, h = 94.04 and x = (97.04 - 94.04) /
                                    ' 0.5 = 6.
                                    dblH = objDesPoints(k - 1).AbHeight - dblTempSmoothScales * objDesPoints(k - 1).WidthToZero  '过上一点的Y轴截距
                                    dblPointY = objDesPoints(k - 1).AbHeight - dblTempGrade
                                    ' Double.Equals treats NaN as equal to NaN, unlike =. A NaN
                                    ' slope therefore gives a vertical step that keeps x.
                                    If dblTempSmoothScales.Equals(Double.NaN) Then
                                        dblPointX = objDesPoints(k - 1).WidthToZero
                                    Else
                                        dblPointX = (dblPointY - dblH) / dblTempSmoothScales
                                    End If
                                    objDesPoints(k).WidthToZero = dblPointX
                                    objDesPoints(k).AbHeight = dblPointY
                            End Select
                            k = k + 1
                        End If
                    Next

                Else


                    For i = 1 To UBound(strSideSlopeArray) - 1

                        ' With one layer, indexes 1 to 3 are read on every pass and the height is
                        ' never read. The only point built is the berm at i = 2, giving 2 points
                        ' in total.
                        If CDbl(strSideSlopeArray(0)) = 1 Then
                            If pLR = TLeftRightType.LEFT Then
                                dblK = -GetSlopeByPer(CDbl(strSideSlopeArray(1)), 0)
                            Else
                                dblK = GetSlopeByPer(CDbl(strSideSlopeArray(1)), 0)
                            End If

                            If pLR = TLeftRightType.LEFT Then
                                dblSlope = -CDbl(strSideSlopeArray(2))
                            Else
                                dblSlope = CDbl(strSideSlopeArray(2))
                            End If

                            If pLR = TLeftRightType.LEFT Then
                                dblTempSmoothScales = -GetSlopeByScale(CDbl(strSideSlopeArray(3)))
                            Else
                                dblTempSmoothScales = GetSlopeByScale(CDbl(strSideSlopeArray(3)))
                            End If

                        Else
                            Select Case i Mod 4
                                Case 1
                                    If pLR = TLeftRightType.LEFT Then
                                        dblK = -GetSlopeByPer(CDbl(strSideSlopeArray(i)), 0)
                                    Else
                                        dblK = GetSlopeByPer(CDbl(strSideSlopeArray(i)), 0)
                                    End If
                                Case 2
                                    If pLR = TLeftRightType.LEFT Then
                                        dblSlope = -CDbl(strSideSlopeArray(i))
                                    Else
                                        dblSlope = CDbl(strSideSlopeArray(i))
                                    End If
                                Case 3
                                    If pLR = TLeftRightType.LEFT Then
                                        dblTempSmoothScales = -GetSlopeByScale(CDbl(strSideSlopeArray(i)))
                                    Else
                                        dblTempSmoothScales = GetSlopeByScale(CDbl(strSideSlopeArray(i)))
                                    End If
                                Case 0
                                    dblTempGrade = CDbl(strSideSlopeArray(i))
                            End Select
                        End If

                        ' Dig builds points at every even index below UBound. With n followed by
                        ' 4n values, that is 2n - 1 points after the border point, which fills the
                        ' array exactly.
                        If i Mod 2 = 0 And i < UBound(strSideSlopeArray) Then
                            objDesPoints(k) = New CDesPoint
                            Select Case i Mod 4
                                Case 2
                                    dblH = objDesPoints(k - 1).AbHeight - dblK * objDesPoints(k - 1).WidthToZero  '过上一点的Y轴截距

                                    dblPointX = objDesPoints(k - 1).WidthToZero + dblSlope
                                    dblPointY = dblK * dblPointX + dblH
                                    objDesPoints(k).WidthToZero = dblPointX
                                    objDesPoints(k).AbHeight = dblPointY
                                Case 0
                                    ' Dig slope points rise by the layer height, where fill points
                                    ' drop by it.
                                    dblPointY = objDesPoints(k - 1).AbHeight + dblTempGrade
                                    If dblTempSmoothScales.Equals(Double.NaN) Then
                                        dblPointX = objDesPoints(k - 1).WidthToZero
                                    Else
                                        dblH = objDesPoints(k - 1).AbHeight - dblTempSmoothScales * objDesPoints(k - 1).WidthToZero  '过上一点的Y轴截距
                                        dblPointX = (dblPointY - dblH) / dblTempSmoothScales
                                    End If
                                    objDesPoints(k).WidthToZero = dblPointX
                                    objDesPoints(k).AbHeight = dblPointY
                            End Select
                            k = k + 1
                        End If
                    Next

                End If
                ' If the string holds more values than the count in element 0 allows, or a value
                ' is not numeric, an exception occurs and the Catch makes the result Nothing.
                GetAllSideSlopePoints = objDesPoints
            Catch

            End Try


        End Function
#End Region


    End Class
End Namespace
