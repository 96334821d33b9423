' Builds and inspects cross-section point lists: design lines (CDesPoint arrays) and ground lines
' (CTraPoint arrays), with widths measured from zero and absolute heights. The SetDesPoints
' overloads append copies to a growing array through a ByRef write cursor, pAddVar, that the
' caller owns; it must equal the current element count before each call. SetShoulderPoints uses
' the grade from GetSurfaceGrade to cast a line from the shoulder point. It appends where that
' line meets the side slope or the retaining wall, or else an interpolated point.
' JudgeFillDigType, GetGrassWidth and GetGrassWidthByFillDigType use the crossings between ground
' and design lines to classify fill or dig and to sum grass width.
Option Compare Text
Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
Partial Public Class CDesLineCalControl

#Region "加载参数5 横断面设计线（非框架求填挖）"

    '1获取路面渐变率
    ''' <summary>
    ''' 获取路面渐变率
    ''' </summary>
    ''' <param name="pLR">指定左右幅
    ''' </param>
    ''' <returns>渐变率</returns>
    ''' <remarks></remarks>
    Private Function GetSurfaceGrade(ByVal pLR As TLeftRightType) As Double
        ' Stays 0 when the project is not ROAD, when the surface type is none of the three handled
        ' cases, or when an exception is swallowed. A Double function that falls out of its Catch
        ' also returns 0.
        Dim douRP As Double
        Try
            ' The cast to CRoadDesignPara is only attempted for road projects, where DesPara is
            ' expected to hold that type.
            If objTraPeg_A.ContractType = TProjectType.ROAD Then
                '如果是分=幅先获取渐变率，为速算提供初始渐变率
                Dim objDP As CRoadDesignPara = CType(objTraPeg_A.DesPara, CRoadDesignPara)

                ' In every case the left side returns the converted grade as is, and the right
                ' side returns it negated. For equal percentage grades, the two sides therefore
                ' differ only in sign. The three- and four-surface cases read the LEngineSurGrade
                ' and REngineSurGrade fields.
                Select Case objDP.SurfaceType
                    Case TSurfaceType.TWO_SURFACE
                        '两坡面
                        If pLR = TLeftRightType.LEFT Then
                            douRP = GetSlopeByPer(objDP.RoadSurface.TwoSurface.LSurfaceGrade, 0)
                        Else
                            douRP = -GetSlopeByPer(objDP.RoadSurface.TwoSurface.RSurfaceGrade, 0)
                        End If
                    Case TSurfaceType.THREE_SURFACE
                        '三坡面
                        If pLR = TLeftRightType.LEFT Then
                            douRP = GetSlopeByPer(objDP.RoadSurface.ThreeSurface.LEngineSurGrade, 0)
                        Else
                            douRP = -GetSlopeByPer(objDP.RoadSurface.ThreeSurface.REngineSurGrade, 0)
                        End If
                    Case TSurfaceType.FOUR_SURFACE
                        '四坡面
                        If pLR = TLeftRightType.LEFT Then
                            douRP = GetSlopeByPer(objDP.RoadSurface.FourSurface.LEngineSurGrade, 0)
                        Else
                            douRP = -GetSlopeByPer(objDP.RoadSurface.FourSurface.REngineSurGrade, 0)
                        End If
                    Case Else
                        '其他
                End Select

            End If
            Return douRP
        Catch
        End Try
    End Function

    '2判断原始点是否在数组中，并刷入到新数组中
    ''' <summary>
    ''' 判断原始点是否在数组中，并刷入到新数组中
    ''' </summary>
    ''' <param name="pStartIndex">起始索引</param>
    ''' <param name="pEndIndex">终止索引</param>
    ''' <param name="pAddVar">增加的变量</param>
    ''' <param name="pPoints">目标道路桩</param>
    ''' <param name="pInPoints">源文件</param>
    ''' <remarks></remarks>
    Private Sub SetDesPoints(ByVal pStartIndex As Integer, ByVal pEndIndex As Integer, ByRef pAddVar As Integer, ByRef pPoints() As CDesPoint, ByVal pInPoints() As CDesPoint)
        ' Copies pInPoints(pStartIndex) through pInPoints(pEndIndex), both ends included, into
        ' fresh CDesPoint objects. Only WidthToZero, AbHeight and IsCompart are copied. For
        ' example, pAddVar = 3 with the range 0 to 1 fills slots 3 and 4 and leaves pAddVar at 5.
        Try
            For I As Integer = pStartIndex To pEndIndex
                ' ReDim Preserve sets the upper bound to pAddVar, so the array grows by one per
                ' point. If pAddVar is smaller than the current length, the elements above it are
                ' dropped.
                ReDim Preserve pPoints(pAddVar)
                pPoints(pAddVar) = New CDesPoint
                '刷新相应的点
                pPoints(pAddVar).WidthToZero = pInPoints(I).WidthToZero
                pPoints(pAddVar).AbHeight = pInPoints(I).AbHeight
                pPoints(pAddVar).IsCompart = pInPoints(I).IsCompart
                pAddVar += 1
            Next
        Catch ex As Exception
            ' An out-of-range index stops the copy here. Points already appended stay, and pAddVar
            ' counts only those.
            MessageBox.Show("CDesLineCalControl:SetDesPoints " & Err.Description)
        End Try
    End Sub

    '4判断地面线是否横坡计算以后设置入参数入原始点
    ''' <summary>
    ''' 判断地面线是否横坡计算以后设置入参数入原始点
    ''' </summary>
    ''' <param name="pAddVar">增加的变量</param>
    ''' <param name="pPoints">目标道路桩</param>
    ''' <param name="pInSideSlopePoints">边坡坡口数组</param>
    ''' <param name="pInWallPoints">挡土墙坡口数组</param>
    ''' <param name="pShoulderPoint">仰路肩点</param>
    ''' <param name="pLR">左右幅</param>
    ''' <param name="pSideSlopeCrossPoint">地面线与边坡的交点</param>
    ''' <param name="pWallI">地面线与挡土墙的索引</param>
    ''' <param name="pWallCrossPoint">地面线与挡土墙的交点</param>
    ''' <remarks>无</remarks>
    Private Sub SetShoulderPoints(ByRef pAddVar As Integer, ByRef pPoints() As CDesPoint, ByVal pInSideSlopePoints() As CDesPoint, ByVal pInWallPoints() As CDesPoint, ByVal pShoulderPoint As CDesPoint, ByVal pLR As TLeftRightType, Optional ByRef pSideSlopeCrossPoint As CDesPoint = Nothing, Optional ByRef pWallI As Integer = -1, Optional ByRef pWallCrossPoint As CDesPoint = Nothing)
        ' This initial instance is replaced by the result of GetInterPoint before it is ever read.
        Dim objNewPoint As New CSurveyPoint
        Try
            ' Without a shoulder point, nothing is appended and the ByRef outputs keep their
            ' incoming values.
            If pShoulderPoint Is Nothing Then Exit Sub
            Dim douRP As Double
            ' The surface grade of the chosen side is the slope of the line cast from the shoulder
            ' point.
            douRP = GetSurfaceGrade(pLR)
            ' There are three outcomes. If the side slope is crossed, its crossings are appended,
            ' followed by the wall points from index 1 on. If only the wall is crossed, the wall
            ' crossings are appended. If neither is crossed, one interpolated point is appended
            ' when one exists. Here the index argument is a literal -1, whereas the wall search
            ' passes pWallI by reference.
            Dim objSideSlopeCrossPoints() As CDesPoint = GetPointCrossDesPoints(pShoulderPoint, douRP, pInSideSlopePoints, pLR, -1)
            '如果边坡与仰路肩点的斜率线有交点
            If objSideSlopeCrossPoints Is Nothing Then
                '如果有挡土墙
                If pInWallPoints IsNot Nothing Then
                    '然后求仰路肩点的斜率线与挡土墙的交点
                    Dim objWallCrossPoints() As CDesPoint = GetPointCrossDesPoints(pShoulderPoint, douRP, pInWallPoints, pLR, pWallI)
                    ' In this branch pWallI keeps whatever GetPointCrossDesPoints wrote into it.
                    ' It is the only branch that does not reset pWallI to -1.
                    If objWallCrossPoints IsNot Nothing Then
                        pSideSlopeCrossPoint = New CDesPoint
                        ' With no side-slope crossing, the recorded side-slope point is the wall's
                        ' first point, not a computed intersection.
                        pSideSlopeCrossPoint.WidthToZero = pInWallPoints(0).WidthToZero
                        pSideSlopeCrossPoint.AbHeight = pInWallPoints(0).AbHeight
                        pWallCrossPoint = New CDesPoint
                        ' Only the first wall crossing is reported back to the caller. All of the
                        ' crossings are appended on the next line.
                        pWallCrossPoint.WidthToZero = objWallCrossPoints(0).WidthToZero
                        pWallCrossPoint.AbHeight = objWallCrossPoints(0).AbHeight
                        ' Start index 0 with the open-ended overload appends every crossing point
                        ' and advances pAddVar by their count.
                        SetDesPoints(0, pAddVar, pPoints, objWallCrossPoints)
                    Else
                        ' -1 tells the caller that no wall crossing was used.
                        pWallI = -1
                        '如果挡土墙与仰路肩不相交则按正常的插值逻辑插到新数组当中（这有一个隐含的判断，仰路肩一定大于1，如果仰路肩不大于1则不可能插点）
                        objNewPoint = GetInterPoint(pShoulderPoint, douRP, pLR)
                        ' When GetInterPoint finds no point, nothing is appended and pAddVar is
                        ' unchanged.
                        If objNewPoint IsNot Nothing Then
                            SetDesPoints(pAddVar, pPoints, objNewPoint)
                        End If
                    End If
                Else
                    pWallI = -1
                    '如果没有挡土墙则按常规插值
                    objNewPoint = GetInterPoint(pShoulderPoint, douRP, pLR)
                    If objNewPoint IsNot Nothing Then
                        SetDesPoints(pAddVar, pPoints, objNewPoint)
                    End If
                End If
            Else
                ' The side slope was crossed, so any wall index is discarded.
                pWallI = -1
                '边坡与仰路肩求出来了

                '记录边坡与地面线的底脚交点
                pSideSlopeCrossPoint = New CDesPoint
                ' Only the first side-slope crossing is recorded as the toe point. All of the
                ' crossings are appended on the following call.
                pSideSlopeCrossPoint.WidthToZero = objSideSlopeCrossPoints(0).WidthToZero
                pSideSlopeCrossPoint.AbHeight = objSideSlopeCrossPoints(0).AbHeight
                '把边坡脚插入到新数组当中
                SetDesPoints(0, pAddVar, pPoints, objSideSlopeCrossPoints)
                '记录了墙坡脚之后要把墙坡脚之后的点全部循环出来考虑到一般是两个点可以不循环
                '清除道路桩中所有翻页以下的点插到地面线当中
                If pInWallPoints IsNot Nothing Then
                    ' Starting at index 1 leaves out the wall's first point. Every remaining wall
                    ' point follows the slope crossings.
                    SetDesPoints(1, pAddVar, pPoints, pInWallPoints)
                End If
            End If
        Catch ex As Exception
            ' The message is shown and the method returns. Anything appended before the failure
            ' stays, and pAddVar counts it.
            MessageBox.Show("CDesLineCalControl:SetShoulderPoints" & Err.Description)
        End Try
    End Sub

    '14 横断面设计线转弯时，计算传入
    ''' <summary>
    ''' 根据交点横坐标、以及左右幅判断传入计算
    ''' </summary>
    ''' <param name="pCrossTraPointX">传入交点</param>
    ''' <param name="pLR">左右幅</param>
    ''' <returns> true:计算传入 false:不计算传入</returns>
    ''' <remarks>无</remarks>
    Private Function JudgeIsCalcTra(ByVal pCrossTraPointX As Double, ByVal pCrossOtherPointX As Double, ByVal pLR As TLeftRightType) As Boolean
        ' On the left side the result is True when pCrossTraPointX is at least pCrossOtherPointX;
        ' on the right side, when it is at most. Equal values give True on both sides. For
        ' example, on the left 3.0 against 5.0 gives False. Any other pLR value falls through to
        ' the Boolean default, False.
        Try
            If pLR = TLeftRightType.LEFT Then '左幅
                If pCrossTraPointX < pCrossOtherPointX Then  '不计算传入
                    Return False
                Else  '计算传入
                    Return True
                End If
            ElseIf pLR = TLeftRightType.RIGHT Then '右幅
                If pCrossTraPointX > pCrossOtherPointX Then  '不计算传入
                    Return False
                Else  '计算传入
                    Return True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("CDesLineCalControl:JudgeCalcTra " & Err.Description)
        End Try
    End Function

    '21 根据入餐的原始点表添加新的原始点，ex:传入一个包括两个点的数组，添加到道路点中
    ''' <summary>
    ''' 根据入餐的原始点表添加新的原始点
    ''' </summary>
    ''' <param name="pStartIndex">开始插入的原始点索引号</param>
    ''' <param name="pAddVar">增加的变量</param>
    ''' <param name="pPoints">目标道路桩点</param>
    ''' <param name="pInPoints">添加的道路桩点</param>
    ''' <remarks>无</remarks>
    Private Sub SetDesPoints(ByVal pStartIndex As Integer, ByRef pAddVar As Integer, ByRef pPoints() As CDesPoint, ByVal pInPoints() As CDesPoint)
        ' Appends everything from pStartIndex to the end of pInPoints. For example, with four
        ' input points, start 1 and pAddVar = 2, slots 2 to 4 are filled and pAddVar ends at 5. A
        ' Nothing pInPoints makes UBound throw, which shows the message and appends nothing.
        Try
            For I As Integer = pStartIndex To UBound(pInPoints)
                '把当前的索引号增加1
                ReDim Preserve pPoints(pAddVar)
                pPoints(pAddVar) = New CDesPoint
                '刷入传入的该索引的值
                pPoints(pAddVar).WidthToZero = pInPoints(I).WidthToZero
                pPoints(pAddVar).AbHeight = pInPoints(I).AbHeight
                pPoints(pAddVar).IsCompart = pInPoints(I).IsCompart
                '索引号增加
                pAddVar += 1
            Next
        Catch ex As Exception
            MessageBox.Show("CDesLineCalControl:SetDesPoints " & Err.Description)
        End Try
    End Sub

    '24根据入餐的原始点表添加新的原始点，ex:传入点，添加到道路点中
    ''' <summary>
    ''' 添加一个点到道路桩点
    ''' </summary>
    ''' <param name="pAddVar">增加的变量</param>
    ''' <param name="pPoints">目标道路桩点</param>
    ''' <param name="pPoint">添加的道路桩点</param>
    ''' <remarks>无</remarks>
    Private Sub SetDesPoints(ByRef pAddVar As Integer, ByRef pPoints() As CDesPoint, ByVal pPoint As CSurveyPoint)
        ' Appends one point. IsCompart is not copied from a CSurveyPoint, so the new point keeps
        ' whatever a fresh CDesPoint holds.
        Try
            ReDim Preserve pPoints(pAddVar)
            pPoints(pAddVar) = New CDesPoint
            pPoints(pAddVar).WidthToZero = pPoint.WidthToZero
            pPoints(pAddVar).AbHeight = pPoint.AbHeight
            pAddVar += 1
        Catch ex As Exception
            MessageBox.Show("CDesLineCalControl:SetDesPoints " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Same single-point append as the CSurveyPoint overload, except that IsCompart is copied as
    ''' well.
    ''' </summary>
    Private Sub SetDesPoints(ByRef pAddVar As Integer, ByRef pPoints() As CDesPoint, ByVal pPoint As CDesPoint)
        Try
            ReDim Preserve pPoints(pAddVar)
            pPoints(pAddVar) = New CDesPoint
            pPoints(pAddVar).WidthToZero = pPoint.WidthToZero
            pPoints(pAddVar).AbHeight = pPoint.AbHeight
            pPoints(pAddVar).IsCompart = pPoint.IsCompart
            pAddVar += 1
        Catch ex As Exception
            MessageBox.Show("CDesLineCalControl:SetDesPoints " & Err.Description)
        End Try
    End Sub

    '25数组实例化
    ''' <summary>
    ''' 数组实例化
    ''' </summary>
    ''' <param name="pPoints">数组实例化点</param>
    ''' <param name="pLength">数组长度</param>
    ''' <param name="pLLength">实例化的起始位置</param>
    ''' <remarks></remarks>
    Private Sub InstanceArray(ByRef pPoints() As CDesPoint, ByVal pLength As Integer, Optional ByVal pLLength As Integer = -1)
        Try
            ' Resizes to exactly pLength elements. pLength = 0 yields an empty array with upper
            ' bound -1.
            ReDim Preserve pPoints(pLength - 1)
            ' With the default -1, every slot is replaced by a new CDesPoint, so the values kept
            ' by Preserve are discarded. Otherwise only slots from pLLength upward are replaced.
            ' For example, three points with pLength 5 and pLLength 3 keep slots 0 to 2 and create
            ' 3 and 4. Errors are swallowed silently.
            If pLLength = -1 Then
                For I As Integer = 0 To UBound(pPoints)
                    pPoints(I) = New CDesPoint
                Next
            Else
                For I As Integer = pLLength To UBound(pPoints)
                    pPoints(I) = New CDesPoint
                Next
            End If
        Catch
        End Try
    End Sub

    '28判断多点填挖类型
    ''' <summary>
    ''' 多点布设情况填挖方
    ''' </summary>
    ''' <param name="pTraPoints">线路桩点数据</param>
    ''' <param name="pDesPoints">道路桩点数据</param>
    ''' <returns>填挖方类型</returns>
    ''' <remarks></remarks>
    Private Function JudgeFillDigType(ByVal pTraPoints() As CTraPoint, ByVal pDesPoints() As CDesPoint) As TFillDigType
        ' Only two or three distinct crossings between ground and design lines get a slope
        ' comparison. A missing line, no crossings, one crossing or more than three all return
        ' MULTI_FULL_DIG. Here intDigInRoads(I) is used as an index into pTraPoints, and
        ' intTraInRoads(I) as an index into pDesPoints. An exception returns the enum's default
        ' value.
        Try
            Dim douTraRP, douDesRP As Double
            Dim dledType1, dledType2 As TFillOrDigType
            Dim intTraInRoads(), intDigInRoads() As Integer
            '入口判断
            If pTraPoints Is Nothing Then Return TFillDigType.MULTI_FULL_DIG
            If pDesPoints Is Nothing Then Return TFillDigType.MULTI_FULL_DIG
            '设计点或地面点没有分幅
            Dim objInterPoints() As CSurveyPoint = GetInterPoint(pTraPoints, pDesPoints, intDigInRoads, intTraInRoads)
            '排除重复点
            CutRepeatPoints(objInterPoints)
            '整个断面都是填方或者挖方则填挖为全填全挖
            If objInterPoints Is Nothing Then Return TFillDigType.MULTI_FULL_DIG
            '恩 不包括头道路桩点而且一般是一对或者两对
            If objInterPoints.Length = 1 Or objInterPoints.Length > 3 Then Return TFillDigType.MULTI_FULL_DIG
            '求斜率判断是填方还是挖方
            For I As Integer = 0 To UBound(objInterPoints) - 1
                '第一段--填方还是挖方
                '获取线路渐变率
                If Format(pTraPoints(intDigInRoads(I) + 1).WidthToZero, "0.000").ToString.Equals(Format(objInterPoints(I).WidthToZero, "0.000")) _
                    And Format(pTraPoints(intDigInRoads(I) + 1).AbHeight, "0.000").ToString.Equals(Format(objInterPoints(I).AbHeight, "0.000")) Then
                    ' The neighbouring ground point is compared with the crossing as strings
                    ' rounded to three decimals. If it coincides, the slope is taken to the point
                    ' after it, which avoids a zero-width divisor. For example, crossing (4, 10)
                    ' with points (4, 10) and (6, 9) gives (9 - 10) / (6 - 4) = -0.5.
                    douTraRP = (pTraPoints(intDigInRoads(I) + 2).AbHeight - objInterPoints(I).AbHeight) / (pTraPoints(intDigInRoads(I) + 2).WidthToZero - objInterPoints(I).WidthToZero)
                Else
                    douTraRP = (pTraPoints(intDigInRoads(I) + 1).AbHeight - objInterPoints(I).AbHeight) / (pTraPoints(intDigInRoads(I) + 1).WidthToZero - objInterPoints(I).WidthToZero)
                End If
                '获取设计线坡度
                If Format(pDesPoints(intTraInRoads(I) + 1).WidthToZero, "0.000").ToString.Equals(Format(objInterPoints(I).WidthToZero, "0.000")) _
                    And Format(pDesPoints(intTraInRoads(I) + 1).AbHeight, "0.000").ToString.Equals(Format(objInterPoints(I).AbHeight, "0.000")) Then
                    ' The design slope uses the same three-decimal coincidence test to skip a
                    ' design point lying on the crossing.
                    douDesRP = (pDesPoints(intTraInRoads(I) + 2).AbHeight - objInterPoints(I).AbHeight) / (pDesPoints(intTraInRoads(I) + 2).WidthToZero - objInterPoints(I).WidthToZero)
                Else
                    douDesRP = (pDesPoints(intTraInRoads(I) + 1).AbHeight - objInterPoints(I).AbHeight) / (pDesPoints(intTraInRoads(I) + 1).WidthToZero - objInterPoints(I).WidthToZero)
                End If
                ' The segment after the first crossing sets dledType1, and any later one sets
                ' dledType2. With only two crossings, dledType2 keeps its default value. A design
                ' slope above the ground slope means fill; equal or below means dig. For example,
                ' design 0.02 against ground -0.5 gives TYPE_FILL.
                If I = 0 Then
                    If douDesRP > douTraRP Then
                        dledType1 = TFillOrDigType.TYPE_FILL
                    Else
                        dledType1 = TFillOrDigType.TYPE_DIG
                    End If
                Else
                    If douDesRP > douTraRP Then
                        dledType2 = TFillOrDigType.TYPE_FILL
                    Else
                        dledType2 = TFillOrDigType.TYPE_DIG
                    End If
                End If
            Next
            '返回填挖类型
            Return JudgeFillDigType(pDesPoints, dledType1, dledType2)
        Catch
        End Try
    End Function

    '29获取草宽
    ''' <summary>
    ''' 获取草宽
    ''' </summary>
    ''' <param name="pTraPoints">线路桩点</param>
    ''' <param name="pDesPoints">道路桩点</param>
    ''' <returns>草宽</returns>
    ''' <remarks></remarks>
    Private Function GetGrassWidth(ByVal pTraPoints() As CTraPoint, ByVal pDesPoints() As CDesPoint) As Double
        '入口判断
        If pTraPoints Is Nothing Then Return 0
        ' Missing lines give zero width.
        If pDesPoints Is Nothing Then Return 0
        ' This delegation runs outside the Try. An exception from GetGrassWidthByFillDigType,
        ' which has no handler of its own, therefore reaches the caller of GetGrassWidth.
        If JudgeFillDigType(pTraPoints, pDesPoints) = TFillDigType.MULTI_FULL_DIG Then Return GetGrassWidthByFillDigType(pTraPoints, pDesPoints)
        Try
            Dim douGrassWidth, douTraRP As Double
            If pTraPoints Is Nothing Then Return 0
            If pDesPoints Is Nothing Then Return 0
            Dim intTraInRoadsIndex() As Integer
            Dim intDesInRoadsIndex() As Integer
            Dim dlgGrassWidth As Boolean
            Dim douDesRP As Double
            Dim dlgHaveFill As Boolean
            '地面线和线路桩点的交点
            Dim objInterPoints() As CSurveyPoint = GetInterPoint(pTraPoints, pDesPoints, intTraInRoadsIndex, intDesInRoadsIndex)
            ' Zero or one crossing bounds no stretch, so the width is 0.
            If objInterPoints Is Nothing Then Return 0
            If objInterPoints.Length = 1 Then Return 0
            '遍历所有交点
            Dim I As Integer = 0
            ' Each pair of consecutive crossings bounds one stretch. dlgHaveFill marks that the
            ' stretch was already decided by a step in the ground or design line. When it stays
            ' False, the slope comparison further down decides. The slopes compared there are
            ' always freshly computed for the current stretch.
            While I <= UBound(objInterPoints) - 1
                '左右幅标示为假
                dlgHaveFill = False
                '求两个交点之间的设计线坡度
                '地面线由一个点构成的坡角与与设计线的比较
                If Format(pTraPoints(intTraInRoadsIndex(I) + 1).WidthToZero, "0.000").ToString.Equals(Format(objInterPoints(I).WidthToZero, "0.000")) _
                    And Format(pTraPoints(intTraInRoadsIndex(I) + 1).AbHeight, "0.000").ToString.Equals(Format(objInterPoints(I).AbHeight, "0.000")) Then
                    '越界
                    If intTraInRoadsIndex(I) + 2 > UBound(pTraPoints) Then
                        ' The ground line ends at the crossing, so the stretch gets no grass and
                        ' counts as decided.
                        dlgGrassWidth = False
                        dlgHaveFill = True
                    Else
                        ' A ground point at or behind the crossing's width cannot give a slope.
                        ' The stretch is decided by height instead: ground rising above the
                        ' crossing means no grass, otherwise grass.
                        If pTraPoints(intTraInRoadsIndex(I) + 2).WidthToZero <= objInterPoints(I).WidthToZero Then
                            dlgHaveFill = True
                            If (pTraPoints(intTraInRoadsIndex(I) + 2).AbHeight > objInterPoints(I).AbHeight) Then dlgGrassWidth = False Else dlgGrassWidth = True
                        Else
                            ' Ground slope from the crossing to the point after the coincident
                            ' one.
                            douTraRP = (pTraPoints(intTraInRoadsIndex(I) + 2).AbHeight - objInterPoints(I).AbHeight) / (pTraPoints(intTraInRoadsIndex(I) + 2).WidthToZero - objInterPoints(I).WidthToZero)
                        End If
                    End If
                Else
                    '地面线由两个点构成
                    If pTraPoints(intTraInRoadsIndex(I) + 1).WidthToZero <= objInterPoints(I).WidthToZero Then
                        ' A vertical or backward ground step is decided by height, as above.
                        dlgHaveFill = True
                        If (pTraPoints(intTraInRoadsIndex(I) + 1).AbHeight > objInterPoints(I).AbHeight) Then dlgGrassWidth = False Else dlgGrassWidth = True
                    Else
                        ' Ground slope from the crossing to the next ground point.
                        douTraRP = (pTraPoints(intTraInRoadsIndex(I) + 1).AbHeight - objInterPoints(I).AbHeight) / (pTraPoints(intTraInRoadsIndex(I) + 1).WidthToZero - objInterPoints(I).WidthToZero)
                    End If
                End If
                '坡角渐变率的获取两种情况
                If Format(pDesPoints(intDesInRoadsIndex(I) + 1).WidthToZero, "0.000").ToString.Equals(Format(objInterPoints(I).WidthToZero, "0.000")) _
                    And Format(pDesPoints(intDesInRoadsIndex(I) + 1).AbHeight, "0.000").ToString.Equals(Format(objInterPoints(I).AbHeight, "0.000")) Then
                    ' The design line ends at the coincident point, so there is no grass.
                    If intDesInRoadsIndex(I) + 2 > UBound(pDesPoints) Then
                        dlgGrassWidth = False
                        dlgHaveFill = True
                    ElseIf pDesPoints(intDesInRoadsIndex(I) + 2).WidthToZero = objInterPoints(I).WidthToZero Then
                        If pDesPoints(intDesInRoadsIndex(I) + 2).AbHeight = objInterPoints(I).AbHeight Then
                            If dlgHaveFill Then dlgGrassWidth = False Else dlgGrassWidth = True
                        Else
                            If dlgHaveFill Then dlgGrassWidth = True Else dlgGrassWidth = False
                        End If
                        dlgHaveFill = True
                    Else
                        ' Design slope from the crossing to the point after the coincident one.
                        douDesRP = (pDesPoints(intDesInRoadsIndex(I) + 2).AbHeight - objInterPoints(I).AbHeight) / (pDesPoints(intDesInRoadsIndex(I) + 2).WidthToZero - objInterPoints(I).WidthToZero)
                    End If
                Else
                    ' The next design point sits directly above or below the crossing. If it is
                    ' above, grass only when the ground had not decided; otherwise grass only when
                    ' it had.
                    If pDesPoints(intDesInRoadsIndex(I) + 1).WidthToZero = objInterPoints(I).WidthToZero Then
                        If (pDesPoints(intDesInRoadsIndex(I) + 1).AbHeight > objInterPoints(I).AbHeight) Then
                            If dlgHaveFill Then dlgGrassWidth = False Else dlgGrassWidth = True
                        Else
                            If dlgHaveFill Then dlgGrassWidth = True Else dlgGrassWidth = False
                        End If
                        '标识作用
                        dlgHaveFill = True
                    Else
                        douDesRP = (pDesPoints(intDesInRoadsIndex(I) + 1).AbHeight - objInterPoints(I).AbHeight) / (pDesPoints(intDesInRoadsIndex(I) + 1).WidthToZero - objInterPoints(I).WidthToZero)
                    End If
                End If
                ' Neither line decided the stretch, so grass is present when the design slope
                ' exceeds the ground slope. For example, design 0.02 against ground -0.3 gives
                ' grass.
                If Not dlgHaveFill Then
                    If douDesRP > douTraRP Then
                        dlgGrassWidth = True
                    Else
                        dlgGrassWidth = False
                    End If
                End If
                '如果有草，计算草宽
                If dlgGrassWidth Then
                    ' The grass length follows the ground polyline. It runs from the crossing to
                    ' the next ground point, then along each ground vertex up to
                    ' intTraInRoadsIndex(I + 1), then to the next crossing. For example, crossings
                    ' at widths 2 and 6 with flat ground points at 3 and 5 add 1 + 2 + 1 = 4.
                    douGrassWidth += Math.Sqrt(Math.Pow(pTraPoints(intTraInRoadsIndex(I) + 1).WidthToZero - objInterPoints(I).WidthToZero, 2) + Math.Pow(pTraPoints(intTraInRoadsIndex(I) + 1).AbHeight - objInterPoints(I).AbHeight, 2))
                    For j As Integer = intTraInRoadsIndex(I) + 1 To intTraInRoadsIndex(I + 1) - 1
                        douGrassWidth += Math.Sqrt(Math.Pow(pTraPoints(j).WidthToZero - pTraPoints(j + 1).WidthToZero, 2) + Math.Pow(pTraPoints(j).AbHeight - pTraPoints(j + 1).AbHeight, 2))
                    Next
                    douGrassWidth += Math.Sqrt(Math.Pow(pTraPoints(intTraInRoadsIndex(I + 1)).WidthToZero - objInterPoints(I + 1).WidthToZero, 2) + Math.Pow(pTraPoints(intTraInRoadsIndex(I + 1)).AbHeight - objInterPoints(I + 1).AbHeight, 2))
                End If
                I += 1
            End While
            ' Total over all grass stretches. An exception inside the Try returns 0.
            Return douGrassWidth
        Catch
        End Try
    End Function

    '30获取多点布设情况草宽
    ''' <summary>
    ''' 获取草宽
    ''' </summary>
    ''' <param name="pTraPoints">线路桩点</param>
    ''' <param name="pDesPoints">道路桩点</param>
    ''' <returns>草宽</returns>
    ''' <remarks></remarks>
    Private Function GetGrassWidthByFillDigType(ByVal pTraPoints() As CTraPoint, ByVal pDesPoints() As CDesPoint) As Double
        ' There is no exception handling here, so index errors reach the caller.
        Dim douGrassWidth, douDesRP, douTraRP As Double
        Dim intTraInRoadsIndex() As Integer
        Dim intDesInRoadsIndex() As Integer
        '地面线和线路桩点的交点
        Dim objInterPoints() As CSurveyPoint = GetInterPoint(pTraPoints, pDesPoints, intTraInRoadsIndex, intDesInRoadsIndex)
        ' No crossings give 0. A single crossing leaves the loop empty and also returns 0.
        If objInterPoints Is Nothing Then Return 0
        For I As Integer = 0 To UBound(objInterPoints) - 1
            ' The ground is taken as the straight chord between consecutive crossings, not the
            ' ground vertices between them.
            douTraRP = (objInterPoints(I + 1).AbHeight - objInterPoints(I).AbHeight) / (objInterPoints(I + 1).WidthToZero - objInterPoints(I).WidthToZero)
            If Format(pDesPoints(intDesInRoadsIndex(I) + 1).WidthToZero, "0.000").ToString.Equals(Format(objInterPoints(I).WidthToZero, "0.000")) _
                And Format(pDesPoints(intDesInRoadsIndex(I) + 1).AbHeight, "0.000").ToString.Equals(Format(objInterPoints(I).AbHeight, "0.000")) Then
                ' Same coincidence skip as in GetGrassWidth, but with no bounds check on the +2
                ' index.
                douDesRP = (pDesPoints(intDesInRoadsIndex(I) + 2).AbHeight - objInterPoints(I).AbHeight) / (pDesPoints(intDesInRoadsIndex(I) + 2).WidthToZero - objInterPoints(I).WidthToZero)
            Else
                douDesRP = (pDesPoints(intDesInRoadsIndex(I) + 1).AbHeight - objInterPoints(I).AbHeight) / (pDesPoints(intDesInRoadsIndex(I) + 1).WidthToZero - objInterPoints(I).WidthToZero)
            End If
            ' Where the design slope exceeds the chord slope, the chord length is added. For
            ' example, crossings (2, 10) and (6, 9) give slope -0.25 and add sqrt(16 + 1), about
            ' 4.123, when the design slope is 0.02.
            If douDesRP > douTraRP Then  '有草
                douGrassWidth += Math.Sqrt(Math.Pow(objInterPoints(I + 1).WidthToZero - objInterPoints(I).WidthToZero, 2) + Math.Pow(objInterPoints(I + 1).AbHeight - objInterPoints(I).AbHeight, 2))
            End If
        Next
        Return douGrassWidth
    End Function

    '获取道路桩点中路肩点的索引
    ''' <summary>
    ''' 获取道路桩点中中心的位置
    ''' </summary>
    ''' <param name="pDesPoints">中断面设计线数组</param>
    ''' <returns>中心位置</returns>
    ''' <remarks></remarks>
    Private Function GetZeroPointIndex(ByVal pDesPoints() As CDesPoint) As Integer
        ' Returns the first index whose WidthToZero is exactly 0.0, with no tolerance, or -1 when
        ' none matches. A Nothing array or element throws inside the Try, so the result is 0, not
        ' -1.
        Try
            For I As Integer = 0 To UBound(pDesPoints)
                If pDesPoints(I).WidthToZero.Equals(0.0) Then
                    Return I
                End If
            Next
            Return -1
        Catch
        End Try
    End Function

    '获取路线桩点中路肩点的索引
    ''' <summary>
    ''' 获取路线桩点中中心的位置
    ''' </summary>
    ''' <param name="pTraPoints">线路桩点数组</param>
    ''' <returns>中心位置</returns>
    ''' <remarks></remarks>
    Private Function GetZeroPointIndex(ByVal pTraPoints() As CTraPoint) As Integer
        ' Same search over ground points. It has the same exact-zero match, the same -1 for no
        ' match, and the same 0 on an exception.
        Try
            For I As Integer = 0 To UBound(pTraPoints)
                If pTraPoints(I).WidthToZero.Equals(0.0) Then
                    Return I
                End If
            Next
            Return -1
        Catch
        End Try
    End Function

#End Region

    '31 获得一个点数组与另外一个点数组的交点，求出交点
    ''' <summary>
    ''' 获得一个数据层与另外一个数据层的交点
    ''' </summary>
    ''' <param name="pLayerPoints">数据层坐标</param>
    ''' <param name="pWallPoints">挡土墙坐标</param>
    ''' <param name="pOutLayerPoints">新产生的数据层坐标</param>
    ''' <param name="pLayerI">数据层的索引</param>
    ''' <param name="pWallI">挡土墙的索引</param>
    ''' <returns>交点</returns>
    ''' <remarks>无</remarks>
    Private Function GetLayerCrossWallPoint(ByVal pLayerPoints() As CDesPoint, ByVal pWallPoints() As CDesPoint, ByRef pOutLayerPoints() As CDesPoint, ByRef pLayerI As Integer, ByRef pWallI As Integer) As CSurveyPoint
        Try
            ' If either line is missing, it returns Nothing and leaves every ByRef output
            ' untouched.
            If pLayerPoints Is Nothing Or pWallPoints Is Nothing Then Return Nothing
            Dim objInterPoint As CSurveyPoint
            Dim intLayerJ As Integer
            Dim intWallJ As Integer
            Dim intOutI As Integer
            '获取数据层基层的交点
            objInterPoint = GetInterPoint(pLayerPoints, pWallPoints, intLayerJ, intWallJ)
            ' Without a crossing the outputs are untouched as well. They are only rewritten once a
            ' crossing exists.
            If objInterPoint Is Nothing Then Return Nothing
            '考虑一种数据层基层点与挡土墙交点填在最后一个数据层点之后的情况
            For I As Integer = 0 To intLayerJ
                '增加一个点
                ReDim Preserve pOutLayerPoints(intOutI)
                ' Because intOutI starts at 0, the output array is rebuilt from scratch. Old
                ' contents beyond the rebuilt length are dropped. Only width and height are
                ' copied.
                pOutLayerPoints(intOutI) = New CDesPoint
                '填入点
                pOutLayerPoints(intOutI).WidthToZero = pLayerPoints(I).WidthToZero
                pOutLayerPoints(intOutI).AbHeight = pLayerPoints(I).AbHeight
                '出口数组索引增加
                intOutI += 1
            Next
            '增加一个点
            ReDim Preserve pOutLayerPoints(intOutI)
            ' The crossing goes directly after layer point intLayerJ. For example, intLayerJ = 2
            ' yields four output points: layer points 0 to 2, then the crossing.
            pOutLayerPoints(intOutI) = New CDesPoint
            '填入数据层基层与挡土墙交点
            pOutLayerPoints(intOutI).WidthToZero = objInterPoint.WidthToZero
            pOutLayerPoints(intOutI).AbHeight = objInterPoint.AbHeight
            '通过地址方法输出新产生的数组坐标
            pLayerI = intLayerJ
            pWallI = intWallJ
            Return objInterPoint
        Catch
        End Try
    End Function

End Class
End Namespace
