' Holds ten Double parameters for a CSideChimb element: five for the L side and five mirrored for
' the R side (inner grade and height, bottom width, outer grade and height). Each property reads
' or writes its own field with no checks and no derived values, so any profile built from them is
' computed by callers.
Namespace Entity
    Public Class CSideChimb

#Region "数据成员"

        ''' <summary>
        ''' L-side values. Each is 0.0 until assigned, and negative or NaN numbers are kept as
        ''' given.
        ''' </summary>
        Private dblLInnerGrade_A As Double
        Private dblLInnerHeight_A As Double
        Private dblLBottomWidth_A As Double
        Private dblLOuterGrade_A As Double
        Private dblLOuterHeight_A As Double


        ''' <summary>
        ''' The R side is stored separately, so the two sides may differ. Nothing copies one side to
        ''' the other.
        ''' </summary>
        Private dblRInnerGrade_A As Double
        Private dblRInnerHeight_A As Double
        Private dblRBottomWidth_A As Double
        Private dblROuterGrade_A As Double
        Private dblROuterHeight_A As Double
#End Region

#Region "属性成员"

        ''' <summary>
        ''' A straight pass-through, as every property here is. Inner and outer heights are not
        ''' checked against each other, so any combination is accepted.
        ''' </summary>
        Public Property LInnerGrade() As Double
            Get
                Return dblLInnerGrade_A
            End Get

            Set(ByVal value As Double)
                dblLInnerGrade_A = value
            End Set
        End Property

        Public Property LInnerHeight() As Double
            Get
                Return dblLInnerHeight_A
            End Get

            Set(ByVal value As Double)
                dblLInnerHeight_A = value
            End Set
        End Property

        Public Property LBottomWidth() As Double
            Get
                Return dblLBottomWidth_A
            End Get

            Set(ByVal value As Double)
                dblLBottomWidth_A = value
            End Set
        End Property

        Public Property LOuterGrade() As Double
            Get
                Return dblLOuterGrade_A
            End Get

            Set(ByVal value As Double)
                dblLOuterGrade_A = value
            End Set
        End Property

        Public Property LOuterHeight() As Double
            Get
                Return dblLOuterHeight_A
            End Get

            Set(ByVal value As Double)
                dblLOuterHeight_A = value
            End Set
        End Property

        ''' <summary>
        ''' The R-side accessors match the L-side ones one for one. A caller building both sides
        ''' must set all five on each.
        ''' </summary>
        Public Property RInnerGrade() As Double
            Get
                Return dblRInnerGrade_A
            End Get

            Set(ByVal value As Double)
                dblRInnerGrade_A = value
            End Set
        End Property

        Public Property RInnerHeight() As Double
            Get
                Return dblRInnerHeight_A
            End Get

            Set(ByVal value As Double)
                dblRInnerHeight_A = value
            End Set
        End Property

        Public Property RBottomWidth() As Double
            Get
                Return dblRBottomWidth_A
            End Get

            Set(ByVal value As Double)
                dblRBottomWidth_A = value
            End Set
        End Property

        Public Property ROuterGrade() As Double
            Get
                Return dblROuterGrade_A
            End Get

            Set(ByVal value As Double)
                dblROuterGrade_A = value
            End Set
        End Property

        Public Property ROuterHeight() As Double
            Get
                Return dblROuterHeight_A
            End Get

            Set(ByVal value As Double)
                dblROuterHeight_A = value
            End Set
        End Property
#End Region


    End Class
End Namespace
