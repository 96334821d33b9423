' Computes a cross-section's design line from its survey points and design points. It sorts the
' survey points, marks the first left and right crossings, and collects the intersection points.
' It then drops duplicate design points, clears their compensation flags and applies the design
' line. Last, it records whether the section is mainly fill or cut, and its grass width. Missing
' data, too few points, fewer than two intersections or any exception all give False.
Option Compare Text
Imports LanviRio.Common
Imports LanviRio.Entity

Namespace ControlCls
Partial Public Class CDesLineCalControl
    ''' <summary>
    ''' 高程计算 （从轮廓和中桩计算设计高程，不含填绘的判断。）
    ''' </summary>
    ''' <param name="pType">计算方法：中桩还是轮廓</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RaiseDesLineByData(ByVal pType As TDesCrossTraType) As Boolean
        Try
            ' Both point arrays must exist, and at least two survey points are needed to form a
            ' profile segment.
            If objTraPeg_A.TraLine.TraPoints Is Nothing OrElse objTraPeg_A.DesLine.DesPoints Is Nothing Then Return False
            If objTraPeg_A.TraLine.TraPoints.Length < 2 Then Return False


            '首先，排序所有点，从起标高处按照高高程到低高程排序，如果两点高程相同，那么先放距离坐标大的点。
            CCommon.RefreshLinePoints(objTraPeg_A.TraLine.TraPoints, objTraPeg_A.TraHeight, THeightMode.HEIGHT_AB)
            Dim pIndex As Integer = GetZeroPointIndex(objTraPeg_A.TraLine.TraPoints)
            If pIndex = -1 Then
            End If    '必须！
            '首先，搜索两侧第一个与原断面轮廓线相交的点。这个点将作为后面计算的起点。
            SetDesPointCrossTra(objTraPeg_A.DesLine.DesPoints, objTraPeg_A.TraLine.TraPoints, TLeftRightType.LEFT, pType)
            SetDesPointCrossTra(objTraPeg_A.DesLine.DesPoints, objTraPeg_A.TraLine.TraPoints, TLeftRightType.RIGHT, pType)

            '调用高程计算函数计算此交点的高程
            Dim pLayerNum() As Integer
            Dim pTopOrUnder() As Integer
            Dim pInterPoint() As CSurveyPoint = GetInterPoint(objTraPeg_A.TraLine.TraPoints, objTraPeg_A.DesLine.DesPoints, pLayerNum, pTopOrUnder)
            If pInterPoint Is Nothing Then Return False
            ' A lone intersection cannot bound a section, so at least two are required to go on.
            If pInterPoint.Length = 1 Then
                Return False
            End If

            '删除设计点中的所有与断面点的同一个坐标的多余点
            CutRepeatPoints(objTraPeg_A.DesLine.DesPoints)
            '设置所有的设计点的补偿点为false;
            SetCompartIsFalse(objTraPeg_A.DesLine.DesPoints)
            SetDesLine(objTraPeg_A.DesLine.DesPoints, CLineNo.LINE_DES, False)
            '判断该断面是填方为主，还是挖方为主
            '每一个断面都判断一次。
            objTraPeg_A.DesLine.FillDigType = JudgeFillDigType(objTraPeg_A.TraLine.TraPoints, objTraPeg_A.DesLine.DesPoints)
            objTraPeg_A.DesLine.GrassWidth = GetGrassWidth(objTraPeg_A.TraLine.TraPoints, objTraPeg_A.DesLine.DesPoints)
            Return True
        Catch
        End Try
    End Function
    ''' <summary>
    ''' The explicit values let these members be compared directly with plain Integer values.
    ''' </summary>
    Private Enum TLayerNum
        ZERO_LAYER = 0
        ONE_LAYER = 1
        TWO_LAYER = 2
    End Enum
    Private Enum TTopAndUnder
        TOP = 1
        UNDER = 2
    End Enum
End Class
End Namespace
