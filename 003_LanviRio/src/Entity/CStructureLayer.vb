Namespace Entity
''' <summary>
''' Plain holder for left and right step dimensions plus one Boolean flag. It has no logic or
''' validation: every value defaults to 0 or False until set, so an unset dimension cannot be told
''' apart from a real zero.
''' </summary>
Public Class CStructureLayer
    ''' <summary>
    ''' The left-side group: distance from the step to the base edge, and first-step width and
    ''' height. Each property below reads and writes its own field directly, with no other field
    ''' affected.
    ''' </summary>
    Private dblLSlotToLBaseEdge_A As Double
    Private dblLFirstSlotWidth_A As Double
    Private dblLFirstSlotHeight_A As Double
    Private dblLSecondSlotHeight_A As Double
    ''' <summary>
    ''' Right-side fields mirror the left-side ones one for one. Any calculation that treats both
    ''' sides alike must read the matching pair.
    ''' </summary>
    Private dblRSlotToRBaseEdge_A As Double
    Private dblRFirstSlotWidth_A As Double
    Private dblRFirstSlotHeight_A As Double
    Private dblRSecondSlotHeight_A As Double
    ''' <summary>
    ''' The left third-level height and second-level width fields have no suffix. Their properties
    ''' have the same names without the prefix.
    ''' </summary>
    Private dblLThirdSlotHeight As Double           '左三级台阶和第二级台阶的高度
    Private dblRThirdSlotHeight As Double           '右三级台阶和第二级台阶的高度
    Private dblLSecondSlotWidth As Double           '左三级台阶和第二级台阶的宽度
    Private dblRSecondSlotWidth As Double           '右三级台阶和第二级台阶的宽度
    Private isIfCalDustShoulder_A As Boolean        '是否计算路肩土方
    Public Property LSecondSlotWidth() As Double    '左二级台阶宽度
        Get
            Return dblLSecondSlotWidth
        End Get
        Set(ByVal Value As Double)
            dblLSecondSlotWidth = Value
        End Set
    End Property
    Public Property RSecondSlotWidth() As Double    '右二级台阶宽度
        Get
            Return dblRSecondSlotWidth
        End Get
        Set(ByVal Value As Double)
            dblRSecondSlotWidth = Value
        End Set
    End Property
    Public Property LThirdSlotHeight() As Double    '左三级台阶的高度
        Get
            Return dblLThirdSlotHeight
        End Get
        Set(ByVal Value As Double)
            dblLThirdSlotHeight = Value
        End Set
    End Property
    Public Property RThirdSlotHeight() As Double    '右三级台阶的高度
        Get
            Return dblRThirdSlotHeight
        End Get
        Set(ByVal Value As Double)
            dblRThirdSlotHeight = Value
        End Set
    End Property
    Public Property LSlotToLBaseEdge() As Double
        Get
            Return dblLSlotToLBaseEdge_A
        End Get
        Set(ByVal Value As Double)
            dblLSlotToLBaseEdge_A = Value
        End Set
    End Property
    Public Property LFirstSlotWidth() As Double
        Get
            Return dblLFirstSlotWidth_A
        End Get
        Set(ByVal Value As Double)
            dblLFirstSlotWidth_A = Value
        End Set
    End Property
    Public Property LFirstSlotHeight() As Double
        Get
            Return dblLFirstSlotHeight_A
        End Get
        Set(ByVal Value As Double)
            dblLFirstSlotHeight_A = Value
        End Set
    End Property
    Public Property LSecondSlotHeight() As Double
        Get
            Return dblLSecondSlotHeight_A
        End Get
        Set(ByVal Value As Double)
            dblLSecondSlotHeight_A = Value
        End Set
    End Property
    Public Property RSlotToRBaseEdge() As Double
        Get
            Return dblRSlotToRBaseEdge_A
        End Get
        Set(ByVal Value As Double)
            dblRSlotToRBaseEdge_A = Value
        End Set
    End Property
    Public Property RFirstSlotWidth() As Double
        Get
            Return dblRFirstSlotWidth_A
        End Get
        Set(ByVal Value As Double)
            dblRFirstSlotWidth_A = Value
        End Set
    End Property
    Public Property RFirstSlotHeight() As Double
        Get
            Return dblRFirstSlotHeight_A
        End Get
        Set(ByVal Value As Double)
            dblRFirstSlotHeight_A = Value
        End Set
    End Property
    Public Property RSecondSlotHeight() As Double
        Get
            Return dblRSecondSlotHeight_A
        End Get
        Set(ByVal Value As Double)
            dblRSecondSlotHeight_A = Value
        End Set
    End Property
    ''' <summary>
    ''' The flag is only stored here; nothing in this class reads it or changes other values because
    ''' of it.
    ''' </summary>
    Public Property IfCalDustShoulder() As Boolean
        Get
            Return isIfCalDustShoulder_A
        End Get
        Set(ByVal Value As Boolean)
            isIfCalDustShoulder_A = Value
        End Set
    End Property
End Class
End Namespace
