' Holds the dimensions of the retaining walls on the left and right of a cross-section. For each
' side it stores the top height and width, back and face grades, stage width, the two heights H1
' and H2, the toe height and width, and the bottom grade. It is a plain data holder with no
' computation, and each property reads and writes its own private Double. No value is validated,
' so zero, negative or NaN entries are kept exactly as set, and every field reads 0.0 until a
' caller assigns it.
Option Compare Text
Option Strict Off
Option Explicit On
Namespace Entity
''' <summary>
''' There is no explicit constructor, so the default one leaves all twenty dimensions, ten per side,
''' at 0.0.
''' </summary>
Public Class CKeepOutDustWall
    ''' <summary>
    ''' 左侧挡土墙顶高
    ''' </summary>
    ''' <value>Left Wall Top Height.</value>
    ''' <returns>Return Left Wall Top Height.</returns>
    ''' <remarks></remarks>
    Private dblLWallTopHeight_A As Double
    ''' <summary>
    ''' The left-wall properties run from here to LWallBottomGrade. The right-wall block below
    ''' repeats them one for one in the same order, with R in place of L.
    ''' </summary>
    Public Property LWallTopHeight() As Double
        Get
            LWallTopHeight = dblLWallTopHeight_A
        End Get
        Set(ByVal Value As Double)
            dblLWallTopHeight_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 左侧挡土墙顶宽
    ''' </summary>
    ''' <value>Left Wall Top Width.</value>
    ''' <returns>Return Left Wall Top Width.</returns>
    ''' <remarks></remarks>
    Private dblLWallTopWidth_A As Double
    Public Property LWallTopWidth() As Double
        Get
            LWallTopWidth = dblLWallTopWidth_A
        End Get
        Set(ByVal Value As Double)
            dblLWallTopWidth_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 左侧挡土墙背坡
    ''' </summary>
    ''' <value>Left Wall Back Grade</value>
    ''' <returns>Return Left Wall Back Grade</returns>
    ''' <remarks></remarks>
    Private dblLWallBackGrade_A As Double
    Public Property LWallBackGrade() As Double
        Get
            LWallBackGrade = dblLWallBackGrade_A
        End Get
        Set(ByVal Value As Double)
            dblLWallBackGrade_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 左侧挡土墙衡重台宽
    ''' </summary>
    ''' <value>Left Poise Weight Stage Width</value>
    ''' <returns>Return Left Poise Weight Stage Width</returns>
    ''' <remarks></remarks>
    Private dblLPoiseWeightStageWidth_A As Double
    ''' <summary>
    ''' Stage width is a value separate from the top width; neither is derived from the other or
    ''' from any height.
    ''' </summary>
    Public Property LPoiseWeightStageWidth() As Double
        Get
            LPoiseWeightStageWidth = dblLPoiseWeightStageWidth_A
        End Get
        Set(ByVal Value As Double)
            dblLPoiseWeightStageWidth_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 左侧挡土墙墙面边坡
    ''' </summary>
    ''' <value>Left Wall Chest Grade</value>
    ''' <returns>Return Left Wall Chest Grade</returns>
    ''' <remarks></remarks>
    Private dblLWallChestGrade_A As Double
    Public Property LWallChestGrade() As Double
        Get
            LWallChestGrade = dblLWallChestGrade_A
        End Get
        Set(ByVal Value As Double)
            dblLWallChestGrade_A = Value
        End Set
    End Property

    ''' <summary>
    ''' H1 and H2 are stored independently. Nothing here adds them or compares them with
    ''' LWallTopHeight, so any relation between the heights is left to the code that fills this
    ''' object.
    ''' </summary>
    Private dblLWallHeightH1_A As Double
    Public Property LWallHeightH1() As Double
        Get
            LWallHeightH1 = dblLWallHeightH1_A
        End Get
        Set(ByVal value As Double)
            dblLWallHeightH1_A = value
        End Set
    End Property

    Private dblLWallHeightH2_A As Double
    Public Property LWallHeightH2() As Double
        Get
            LWallHeightH2 = dblLWallHeightH2_A
        End Get
        Set(ByVal value As Double)
            dblLWallHeightH2_A = value
        End Set
    End Property

    ''' <summary>
    ''' The toe has its own height and width pair, held apart from the top height and width above.
    ''' </summary>
    Private dblLWallToeHeight_A As Double
    Public Property LWallToeHeight() As Double
        Get
            LWallToeHeight = dblLWallToeHeight_A
        End Get
        Set(ByVal value As Double)
            dblLWallToeHeight_A = value
        End Set
    End Property

    Private dblLWallToeWidth_A As Double
    Public Property LWallToeWidth() As Double
        Get
            LWallToeWidth = dblLWallToeWidth_A
        End Get
        Set(ByVal value As Double)
            dblLWallToeWidth_A = value
        End Set
    End Property

    ''' <summary>
    ''' The bottom grade closes the left block. Like every grade here, it is a raw Double with no
    ''' range or sign check.
    ''' </summary>
    Private dblLWallBottomGrade_A As Double
    Public Property LWallBottomGrade() As Double
        Get
            LWallBottomGrade = dblLWallBottomGrade_A
        End Get
        Set(ByVal value As Double)
            dblLWallBottomGrade_A = value
        End Set
    End Property

    ''' <summary>
    ''' 右侧挡土墙顶高
    ''' </summary>
    ''' <value>Right Top Height.</value>
    ''' <returns>Return Right Top Height</returns>
    ''' <remarks></remarks>
    Private dblRWallTopHeight_A As Double
    ''' <summary>
    ''' The right-wall block starts here and mirrors the left one field for field, with no shared
    ''' storage between the sides.
    ''' </summary>
    Public Property RWallTopHeight() As Double
        Get
            RWallTopHeight = dblRWallTopHeight_A
        End Get
        Set(ByVal Value As Double)
            dblRWallTopHeight_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 右侧挡土墙顶宽
    ''' </summary>
    ''' <value>Right Wall Top Width.</value>
    ''' <returns>Return Right Wall Top Width</returns>
    ''' <remarks></remarks>
    Private dblRWallTopWidth_A As Double
    Public Property RWallTopWidth() As Double
        Get
            RWallTopWidth = dblRWallTopWidth_A
        End Get
        Set(ByVal Value As Double)
            dblRWallTopWidth_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 右侧挡土墙背坡
    ''' </summary>
    ''' <value>Right Wall Back Grade.</value>
    ''' <returns>Return Right Wall Back Grade</returns>
    ''' <remarks></remarks>
    Private dblRWallBackGrade_A As Double
    Public Property RWallBackGrade() As Double
        Get
            RWallBackGrade = dblRWallBackGrade_A
        End Get
        Set(ByVal Value As Double)
            dblRWallBackGrade_A = Value
        End Set
    End Property
    ''' <summary>
    ''' 右侧挡土墙衡重台宽
    ''' </summary>
    ''' <value>Right Poise Weight Stage Width</value>
    ''' <returns>Return Right Poise Weight Stage Width</returns>
    ''' <remarks></remarks>
    Private dblRPoiseWeightStageWidth_A As Double
    Public Property RPoiseWeightStageWidth() As Double
        Get
            RPoiseWeightStageWidth = dblRPoiseWeightStageWidth_A
        End Get
        Set(ByVal Value As Double)
            dblRPoiseWeightStageWidth_A = Value
        End Set
    End Property

    Private dblRWallChestGrade_A As Double
    Public Property RWallChestGrade() As Double
        Get
            RWallChestGrade = dblRWallChestGrade_A
        End Get
        Set(ByVal value As Double)
            dblRWallChestGrade_A = value
        End Set
    End Property

    ''' <summary>
    ''' As on the left, H1 and H2 for the right wall are two independent Doubles.
    ''' </summary>
    Private dblRWallHeightH1_A As Double
    Public Property RWallHeightH1() As Double
        Get
            RWallHeightH1 = dblRWallHeightH1_A
        End Get
        Set(ByVal value As Double)
            dblRWallHeightH1_A = value
        End Set
    End Property

    Private dblRWallHeightH2_A As Double
    Public Property RWallHeightH2() As Double
        Get
            RWallHeightH2 = dblRWallHeightH2_A
        End Get
        Set(ByVal value As Double)
            dblRWallHeightH2_A = value
        End Set
    End Property

    Private dblRWallToeHeight_A As Double
    Public Property RWallToeHeight() As Double
        Get
            RWallToeHeight = dblRWallToeHeight_A
        End Get
        Set(ByVal value As Double)
            dblRWallToeHeight_A = value
        End Set
    End Property

    Private dblRWallToeWidth_A As Double
    Public Property RWallToeWidth() As Double
        Get
            RWallToeWidth = dblRWallToeWidth_A
        End Get
        Set(ByVal value As Double)
            dblRWallToeWidth_A = value
        End Set
    End Property

    ''' <summary>
    ''' This is the last right-wall value. The two sides can hold different numbers, so an
    ''' asymmetric section is stored as given.
    ''' </summary>
    Private dblRWallBottomGrade_A As Double
    Public Property RWallBottomGrade() As Double
        Get
            RWallBottomGrade = dblRWallBottomGrade_A
        End Get
        Set(ByVal value As Double)
            dblRWallBottomGrade_A = value
        End Set
    End Property
End Class
End Namespace
