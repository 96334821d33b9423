' Holds one surveyed point of a cross-section line: a peg number, a line number, a point number,
' two widths, two heights and an absolute height. Each value sits in a private field behind a
' read/write property. EqualCoordinate treats two points as coincident when their absolute heights
' and their widths to zero agree to three decimals. Clone produces a new object carrying the same
' eight values.
Option Compare Text

Namespace Entity
Public Class CSurveyPoint
    ''' <summary>
    ''' Clone copies these backing fields directly rather than through the properties, so any field
    ''' added here also needs a line in Clone.
    ''' </summary>
    Private lngPegId_A As Long
    Private lngPointNo_A As Integer
    Private lngLineNo_A As Integer
    Private dblWidthToZero_A As Double
    Private dblWidthToPre_A As Double
    Private dblHeightToZero_A As Double
    Private dblHeightToPre_A As Double
    Private dblAbHeight_A As Double

    Property Pegid() As Long
        Get
            Return lngPegId_A
        End Get
        Set(ByVal Value As Long)
            lngPegId_A = Value
        End Set
    End Property

    Property PointNo() As Integer
        Get
            Return lngPointNo_A
        End Get
        Set(ByVal Value As Integer)
            lngPointNo_A = Value
        End Set
    End Property

    Property LineNo() As Integer
        Get
            Return lngLineNo_A
        End Get

        Set(ByVal Value As Integer)
            lngLineNo_A = Value
        End Set
    End Property

    Property WidthToZero() As Double
        Get
            Return dblWidthToZero_A
        End Get
        Set(ByVal Value As Double)
            dblWidthToZero_A = Value
        End Set
    End Property

    Property WidthToPre() As Double
        Get
            Return dblWidthToPre_A
        End Get
        Set(ByVal Value As Double)
            dblWidthToPre_A = Value
        End Set
    End Property

    Property HeightToZero() As Double
        Get
            Return dblHeightToZero_A
        End Get
        Set(ByVal Value As Double)
            dblHeightToZero_A = Value
        End Set
    End Property

    Property HeightToPre() As Double
        Get
            Return dblHeightToPre_A
        End Get

        Set(ByVal Value As Double)
            dblHeightToPre_A = Value
        End Set
    End Property

    Property AbHeight() As Double
        Get
            Return dblAbHeight_A
        End Get
        Set(ByVal Value As Double)
            dblAbHeight_A = Value
        End Set
    End Property

    '判断与另一点的坐标是否相同
    Public Function EqualCoordinate(ByVal pSurveyPoint As CSurveyPoint) As Boolean
        ' A Nothing argument gives False, and any exception is swallowed, which leaves the
        ' function's default result of False.
        Try
            If pSurveyPoint Is Nothing Then
                EqualCoordinate = False
                Exit Function
            End If

            '宽度，高程(m)小数点后三位
            If pSurveyPoint.AbHeight.ToString("0.000") <> AbHeight.ToString("0.000") _
            OrElse pSurveyPoint.WidthToZero.ToString("0.000") <> WidthToZero.ToString("0.000") Then
                ' Values are compared as text rounded to three decimals, so 1.0004 and 1.0001
                ' match (both "1.000") while 1.0004 and 1.0006 do not ("1.000" against "1.001");
                ' the point, line and peg numbers and the other two heights are ignored.
                EqualCoordinate = False
                Exit Function
            End If

            EqualCoordinate = True

        Catch ex As Exception
        End Try
    End Function

    Public Function Clone() As CSurveyPoint
        ' If an exception occurs, the function returns Nothing, its default result.
        Dim objRet As New CSurveyPoint
        Try

            With objRet
                .dblAbHeight_A = dblAbHeight_A
                .dblHeightToPre_A = dblHeightToPre_A
                .dblHeightToZero_A = dblHeightToZero_A
                .dblWidthToPre_A = dblWidthToPre_A
                .dblWidthToZero_A = dblWidthToZero_A
                .lngLineNo_A = lngLineNo_A
                .lngPegId_A = lngPegId_A
                .lngPointNo_A = lngPointNo_A
            End With

            Return objRet

        Catch ex As Exception
        End Try
    End Function

End Class
End Namespace
