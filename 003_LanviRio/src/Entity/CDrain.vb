' Holds the cross-section geometry of the drains on both sides of a line: the distance and grade
' from the slope foot, inner and outer grades, inner and outer heights, bottom widths, and further
' widths and grades. It carries no logic, and each property reads and writes one private field.
' Left and right values sit in separate, mirrored fields that never share storage. Nothing is
' checked on set, so zero, negative or NaN values are stored as given, and every Double reads 0.0
' until assigned.
Option Compare Text
Option Strict Off
Option Explicit On
Namespace Entity
Public Class CDrain
    ''' <summary>
    ''' The constructor only runs the base Object constructor, so every dimension starts at 0.0.
    ''' </summary>
    Public Sub New()
        MyBase.New()

    End Sub
    ''' <summary>
    ''' 左侧坡脚到水沟距离
    ''' </summary>
    ''' <value>Left Slope Foot To Drain Width.</value>
    ''' <returns>Return Left Slope Foot To Drain Width.</returns>
    ''' <remarks></remarks>
    Private dblLSlopeFootToDrainWidth_A As Double
    ''' <summary>
    ''' Each left-side property has a right-side twin of the same shape further down, so a change to
    ''' one side's layout has a counterpart to keep in step.
    ''' </summary>
    Public Property LSlopeFootToDrainWidth() As Double
        Get
            LSlopeFootToDrainWidth = dblLSlopeFootToDrainWidth_A
        End Get
        Set(ByVal Value As Double)
            dblLSlopeFootToDrainWidth_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 左侧水沟内口边坡
    ''' </summary>
    ''' <value>Left Inner Grade.</value>
    ''' <returns>Return Left Inner Grade</returns>
    ''' <remarks></remarks>
    Private dblLInnerGrade_A As Double
    Public Property LInnerGrade() As Double
        Get
            LInnerGrade = dblLInnerGrade_A
        End Get
        Set(ByVal Value As Double)
            dblLInnerGrade_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 左侧水沟内侧高
    ''' </summary>
    ''' <value>Left InnerHeight</value>
    ''' <returns>Return Left Inner Height</returns>
    ''' <remarks></remarks>
    Private dblLInnerHeight_A As Double
    Public Property LInnerHeight() As Double
        Get
            LInnerHeight = dblLInnerHeight_A
        End Get
        Set(ByVal Value As Double)
            dblLInnerHeight_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 左侧水沟底宽
    ''' </summary>
    ''' <value>Left Bottom Width</value>
    ''' <returns>Return Left Bottom Width</returns>
    ''' <remarks></remarks>
    Private dblLBottomWidth_A As Double
    Public Property LBottomWidth() As Double
        Get
            LBottomWidth = dblLBottomWidth_A
        End Get
        Set(ByVal Value As Double)
            dblLBottomWidth_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 左侧水沟外侧边坡
    ''' </summary>
    ''' <value>Left Outer Grade</value>
    ''' <returns>Return Left Outer Grade</returns>
    ''' <remarks></remarks>
    Private dblLOuterGrade_A As Double
    ''' <summary>
    ''' Inner and outer grades are stored separately, and neither is derived from the heights or
    ''' widths.
    ''' </summary>
    Public Property LOuterGrade() As Double
        Get
            LOuterGrade = dblLOuterGrade_A
        End Get
        Set(ByVal Value As Double)
            dblLOuterGrade_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 右侧坡脚到水沟距离
    ''' </summary>
    ''' <value>Right Slope Foot To Drain Width.</value>
    ''' <returns>Return Right Slope Foot To Drain Width.</returns>
    ''' <remarks></remarks>
    Private dblRSlopeFootToDrainWidth_A As Double
    Public Property RSlopeFootToDrainWidth() As Double
        Get
            RSlopeFootToDrainWidth = dblRSlopeFootToDrainWidth_A
        End Get
        Set(ByVal Value As Double)
            dblRSlopeFootToDrainWidth_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 右侧水沟内侧边坡
    ''' </summary>
    ''' <value>Right Inner Grade.</value>
    ''' <returns>Return Right Inner Grade</returns>
    ''' <remarks></remarks>
    Private dblRInnerGrade_A As Double
    Public Property RInnerGrade() As Double
        Get
            RInnerGrade = dblRInnerGrade_A
        End Get
        Set(ByVal Value As Double)
            dblRInnerGrade_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 右侧水沟内侧高
    ''' </summary>
    ''' <value>Right Inner Height.</value>
    ''' <returns>Return Right Inner Height</returns>
    ''' <remarks></remarks>
    Private dblRInnerHeight_A As Double
    Public Property RInnerHeight() As Double
        Get
            RInnerHeight = dblRInnerHeight_A
        End Get
        Set(ByVal Value As Double)
            dblRInnerHeight_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 右侧水沟底宽
    ''' </summary>
    ''' <value>Right Bottom Width.</value>
    ''' <returns>Return Right Bottom Width</returns>
    ''' <remarks></remarks>
    Private dblRBottomWidth_A As Double
    Public Property RBottomWidth() As Double
        Get
            RBottomWidth = dblRBottomWidth_A
        End Get
        Set(ByVal Value As Double)
            dblRBottomWidth_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 右侧水沟外侧边坡
    ''' </summary>
    ''' <value>Right Outer Grade.</value>
    ''' <returns>Return Right Outer Grade</returns>
    ''' <remarks></remarks>
    Private dblROuterGrade_A As Double
    Public Property ROuterGrade() As Double
        Get
            ROuterGrade = dblROuterGrade_A
        End Get
        Set(ByVal Value As Double)
            dblROuterGrade_A = Value
        End Set
    End Property

    Private dblLSlopeFootToDrainGrade_A As Double
    ''' <summary>
    ''' This property is declared without As, so under Option Strict Off it is Object. The getter
    ''' returns the stored Double boxed as Object. The setter converts whatever it receives to
    ''' Double and throws InvalidCastException at run time for a value that cannot convert, such as
    ''' a non-numeric string.
    ''' </summary>
    Public Property LSlopeFootToDrainGrade()
        Get
            LSlopeFootToDrainGrade = dblLSlopeFootToDrainGrade_A
        End Get
        Set(ByVal Value)
            dblLSlopeFootToDrainGrade_A = Value
        End Set
    End Property

    Private dblRSlopeFootToDrainGrade_A As Double
    ''' <summary>
    ''' This uses the same untyped Object pattern as LSlopeFootToDrainGrade, so both sides accept
    ''' any convertible value and hand it back as Object.
    ''' </summary>
    Public Property RSlopeFootToDrainGrade()
        Get
            RSlopeFootToDrainGrade = dblRSlopeFootToDrainGrade_A
        End Get
        Set(ByVal Value)
            dblRSlopeFootToDrainGrade_A = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the two grade properties above, the inner point heights are typed Double, so reading
    ''' them needs no conversion from Object.
    ''' </summary>
    Private dblLInnerPointHeight_A As Double
    Public Property LInnerPointHeight() As Double
        Get
            LInnerPointHeight = dblLInnerPointHeight_A
        End Get
        Set(ByVal value As Double)
            dblLInnerPointHeight_A = value
        End Set
    End Property

    Private dblRInnerPointHeight_A As Double
    Public Property RInnerPointHeight() As Double
        Get
            RInnerPointHeight = dblRInnerPointHeight_A
        End Get
        Set(ByVal value As Double)
            dblRInnerPointHeight_A = value
        End Set
    End Property

    ''' <summary>
    ''' The later fields use underscore names instead of the dbl..._A pattern, but they behave the
    ''' same way: each is a plain stored Double with no validation.
    ''' </summary>
    Private _leftOuterHeight As Double
    Public Property LeftOuterHeight() As Double
        Get
            LeftOuterHeight = _leftOuterHeight
        End Get
        Set(ByVal value As Double)
            _leftOuterHeight = value
        End Set
    End Property

    Private _rightOuterHeight As Double
    Public Property RightOuterHeight() As Double
        Get
            RightOuterHeight = _rightOuterHeight
        End Get
        Set(ByVal value As Double)
            _rightOuterHeight = value
        End Set
    End Property

    ''' <summary>
    ''' LeftDtnInnerWidth and RightDtnInnerWidth are stored independently of LBottomWidth and
    ''' RBottomWidth. Nothing here keeps these widths consistent with one another.
    ''' </summary>
    Private _leftDtnInnerWidth As Double
    Public Property LeftDtnInnerWidth() As Double
        Get
            LeftDtnInnerWidth = _leftDtnInnerWidth
        End Get
        Set(ByVal value As Double)
            _leftDtnInnerWidth = value
        End Set
    End Property

    Private _rightDtnInnerWidth As Double
    Public Property RightDtnInnerWidth() As Double
        Get
            RightDtnInnerWidth = _rightDtnInnerWidth
        End Get
        Set(ByVal value As Double)
            _rightDtnInnerWidth = value
        End Set
    End Property

    ''' <summary>
    ''' The Dtn grades are likewise separate from the inner and outer grades above, so setting one
    ''' never changes another.
    ''' </summary>
    Private _leftDtnGrade As Double
    Public Property LeftDtnGrade() As Double
        Get
            LeftDtnGrade = _leftDtnGrade
        End Get
        Set(ByVal value As Double)
            _leftDtnGrade = value
        End Set
    End Property

    Private _rightDtnGrade As Double
    Public Property RightDtnGrade() As Double
        Get
            RightDtnGrade = _rightDtnGrade
        End Get
        Set(ByVal value As Double)
            _rightDtnGrade = value
        End Set
    End Property
End Class
End Namespace
