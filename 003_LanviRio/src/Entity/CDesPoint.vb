' Describes one design point of a cross-section by extending the survey point with four design
' flags and settings. Callers read and write these through the properties. Clone makes an
' independent CDesPoint by copying the four private fields and eight inherited survey values into
' a new instance.
Option Compare Text
Option Strict Off
Option Explicit On
Namespace Entity
    Public Class CDesPoint
        Inherits CSurveyPoint

        Public Sub New()
            MyBase.New()

        End Sub

        ''' <summary>
        ''' Like every Boolean field here it starts as False, so a new point reports False for
        ''' UsedCalArea until a caller sets it.
        ''' </summary>
        Private isUsedCalArea_A As Boolean
        ''' <summary>
        ''' 是否参与土石方计算
        ''' </summary>
        ''' <value>Used Cal Area by True or False.</value>
        ''' <returns>Return Is Used Cal Area.</returns>
        ''' <remarks></remarks>
        Public Property UsedCalArea() As Boolean
            Get
                UsedCalArea = isUsedCalArea_A
            End Get
            Set(ByVal Value As Boolean)
                isUsedCalArea_A = Value
            End Set
        End Property

        Private DesParaType_A As Common.TDesParaType
        ''' <summary>
        ''' 设计点类型参数(道路，坡比路肩等)
        ''' </summary>
        ''' <value>Design Type Parameter</value>
        ''' <returns>Return Design Type.</returns>
        ''' <remarks></remarks>
        Public Property DesParaType() As Common.TDesParaType
            Get
                DesParaType = DesParaType_A
            End Get
            Set(ByVal Value As Common.TDesParaType)
                DesParaType_A = Value
            End Set
        End Property

        Private isEdge_A As Boolean
        ''' <summary>
        ''' 是否边坡线
        ''' </summary>
        ''' <value>Is Edge Line.</value>
        ''' <returns>Return Is Edge Line.</returns>
        ''' <remarks></remarks>
        Public Property Edge() As Boolean
            Get
                Edge = isEdge_A
            End Get
            Set(ByVal Value As Boolean)
                isEdge_A = Value
            End Set
        End Property

        Private isIsCompart_A As Boolean
        ''' <summary>
        ''' 两点是否在同一坡面上【是否相邻】
        ''' </summary>
        ''' <value>IsCompart</value>
        ''' <returns>Return Is Compart.</returns>
        ''' <remarks></remarks>
        Public Property IsCompart() As Boolean
            Get
                IsCompart = isIsCompart_A
            End Get
            Set(ByVal Value As Boolean)
                isIsCompart_A = Value
            End Set
        End Property
        ''' <summary>
        ''' 生成一个设计点实例
        ''' </summary>
        ''' <returns>Return a New Design Point.</returns>
        ''' <remarks></remarks>
        Public Function Clone() As CDesPoint
            ' Clone starts from a fresh CDesPoint and fills it field by field. If any assignment
            ' throws, the exception is swallowed, Clone is never assigned, and the function
            ' returns Nothing.
            Dim objTempPoint As New CDesPoint

            Try
                With objTempPoint
                    ' The design fields are private, but code inside CDesPoint can write them
                    ' directly on another instance, so the copy bypasses the property setters.
                    .isUsedCalArea_A = isUsedCalArea_A
                    .DesParaType_A = DesParaType_A
                    .isEdge_A = isEdge_A
                    .isIsCompart_A = isIsCompart_A
                    ' Only these eight inherited survey values are carried over. Any other base
                    ' state keeps whatever the constructor gives the new instance.
                    .AbHeight = AbHeight
                    .HeightToPre = HeightToPre
                    .HeightToZero = HeightToZero
                    .WidthToPre = WidthToPre
                    .WidthToZero = WidthToZero
                    .LineNo = LineNo
                    .Pegid = Pegid
                    .PointNo = PointNo
                End With
                Clone = objTempPoint
            Catch ex As Exception

            End Try
        End Function
    End Class
End Namespace
