' A survey point that adds left and right extension flags to the inherited survey values and can
' copy itself.
Option Compare Text

Imports LanviRio.Base

Namespace Entity
    Public Class CTraPoint
        Inherits CSurveyPoint
        ''' <summary>
        ''' Backing fields for LExtended and RExtended, which are False until they are set.
        ''' </summary>
        Private IsLExtended_A As Boolean
        Private IsRExtended_A As Boolean

        '该点是否左延伸.
        Public Property LExtended As Boolean
            Get
                Return IsLExtended_A
            End Get
            Set(ByVal value As Boolean)
                IsLExtended_A = value
            End Set
        End Property

        '该点是否右延伸
        Public Property RExtended As Boolean
            Get
                Return IsRExtended_A
            End Get
            Set(ByVal value As Boolean)
                IsRExtended_A = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a new point and copies the two flags and eight inherited values into it, one at a
        ''' time.
        ''' </summary>
        Public Function Clone() As CTraPoint
            Dim newP As New CTraPoint
            Try
                With newP
                    ' The private flags are set directly because the new instance is the same
                    ' class.
                    .IsLExtended_A = Me.IsLExtended_A
                    .IsRExtended_A = Me.IsRExtended_A
                    .AbHeight = Me.AbHeight
                    .HeightToPre = Me.HeightToPre
                    .HeightToZero = Me.HeightToZero
                    .WidthToPre = Me.WidthToPre
                    .WidthToZero = Me.WidthToZero
                    .LineNo = Me.LineNo
                    .Pegid = Me.Pegid
                    .PointNo = Me.PointNo
                End With
                Return newP
            Catch ex As Exception

            End Try
            ' Reached only when an assignment throws, so callers get Nothing instead of a partly
            ' filled copy.
            Return Nothing
        End Function
    End Class
End Namespace
