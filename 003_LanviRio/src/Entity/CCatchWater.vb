' Pure data holder for one set of catch-water figures, split into left and right sides. For each
' side it keeps the grade and distance from slope top to catch, the inner and outer grade, the
' bottom width and the inner height. Each value is a Double behind a plain read/write property,
' with no checks, no derived values and no links between fields. A caller creates it with the
' empty constructor and sets the fields it needs.
Option Compare Text

Namespace Entity
Public Class CCatchWater
    ''' <summary>
    ''' Every field is a Double that starts at 0, so a side that was never filled in reads as 0
    ''' rather than as missing. Fields prefixed L belong to the left side and R to the right side.
    ''' </summary>
    Private dblLSlopeGradeTopToCatch_A, dblRSlopeGradeTopToCatch_A, dblLSlopeTopToCatch_A, dblLInnerGrade_A, dblLOuterGrade_A, dblLBottomWidth_A, dblLInnerHeight_A As Double
    Private dblRSlopeTopToCatch_A, dblRInnerGrade_A, dblROuterGrade_A, dblRBottomWidth_A, dblRInnerHeight_A As Double

#Region "属性定义"
    ''' <summary>
    ''' Setters store any value unchecked, including negatives or NaN.
    ''' </summary>
    Public Property LSlopeGradeTopToCatch() As Double
        Get
            Return dblLSlopeGradeTopToCatch_A
        End Get
        Set(ByVal Value As Double)
            dblLSlopeGradeTopToCatch_A = Value
        End Set
    End Property
    Public Property RSlopeGradeTopToCatch() As Double
        Get
            Return dblRSlopeGradeTopToCatch_A
        End Get
        Set(ByVal Value As Double)
            dblRSlopeGradeTopToCatch_A = Value
        End Set
    End Property
    Public Property LSlopeTopToCatch() As Double
        Get
            Return dblLSlopeTopToCatch_A
        End Get
        Set(ByVal Value As Double)
            dblLSlopeTopToCatch_A = Value
        End Set
    End Property
    Public Property LInnerGrade() As Double
        Get
            Return dblLInnerGrade_A
        End Get
        Set(ByVal Value As Double)
            dblLInnerGrade_A = Value
        End Set
    End Property
    Public Property LOuterGrade() As Double
        Get
            Return dblLOuterGrade_A
        End Get
        Set(ByVal Value As Double)
            dblLOuterGrade_A = Value
        End Set
    End Property
    Public Property LBottomWidth() As Double
        Get
            Return dblLBottomWidth_A
        End Get
        Set(ByVal Value As Double)
            dblLBottomWidth_A = Value
        End Set
    End Property
    Public Property LInnerHeight() As Double
        Get
            Return dblLInnerHeight_A
        End Get
        Set(ByVal Value As Double)
            dblLInnerHeight_A = Value
        End Set
    End Property

    Public Property RSlopeTopToCatch() As Double
        Get
            Return dblRSlopeTopToCatch_A
        End Get
        Set(ByVal Value As Double)
            dblRSlopeTopToCatch_A = Value
        End Set
    End Property
    Public Property RInnerGrade() As Double
        Get
            Return dblRInnerGrade_A
        End Get
        Set(ByVal Value As Double)
            dblRInnerGrade_A = Value
        End Set
    End Property
    Public Property ROuterGrade() As Double
        Get
            Return dblROuterGrade_A
        End Get
        Set(ByVal Value As Double)
            dblROuterGrade_A = Value
        End Set
    End Property
    Public Property RBottomWidth() As Double
        Get
            Return dblRBottomWidth_A
        End Get
        Set(ByVal Value As Double)
            dblRBottomWidth_A = Value
        End Set
    End Property
    Public Property RInnerHeight() As Double
        Get
            Return dblRInnerHeight_A
        End Get
        Set(ByVal Value As Double)
            dblRInnerHeight_A = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Does no work, so every value keeps its default of 0 until a caller assigns it.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
End Namespace
