' Holds the cross-section parameters of a road layout as one mutable bag of values: bike surfaces,
' compartments and engine surfaces, each on an L side and an R side. Every property is a plain
' get/set over its own private field, with no checks, no derived values and no events, so readers
' get back exactly what a caller stored. Widths, grades, heights and X/Y positions sit side by
' side but are never linked. Computing and syncing them is left to callers.
Imports LanviRio.Common

Namespace Entity
    Public Class CRoadThreeSurface

#Region "数据成员"

        ''' <summary>
        ''' Selects how the other values were supplied. Until it is assigned it holds the TInputType
        ''' value 0, whichever member that enum maps to zero.
        ''' </summary>
        Private intInputType_A As TInputType

        ''' <summary>
        ''' L-side group: a width and a grade for each surface, plus the compartment's width and
        ''' height. Each is 0.0 until set, and zero, negative or NaN values are stored as given.
        ''' </summary>
        Private dblLBikeSurWidth_A As Double
        Private dblLBikeSurGrade_A As Double
        Private dblLCompartWidth_A As Double
        Private dblLCompartHeight_A As Double
        Private dblLEngineSurWidth_A As Double
        Private dblLEngineSurGrade_A As Double


        ''' <summary>
        ''' The R-side group mirrors the L-side one field for field, so the two sides can have
        ''' different dimensions. Nothing here copies one side to the other.
        ''' </summary>
        Private dblRBikeSurWidth_A As Double
        Private dblRBikeSurGrade_A As Double
        Private dblRCompartWidth_A As Double
        Private dblRCompartHeight_A As Double
        Private dblREngineSurWidth_A As Double
        Private dblREngineSurGrade_A As Double

        ''' <summary>
        ''' Only the bike and engine surfaces have X/Y pairs; the compartments have none. These are
        ''' separate inputs, so changing a width or grade above leaves them unchanged until the
        ''' caller recomputes and assigns them.
        ''' </summary>
        Private dblLBikeSurX_A As Double
        Private dblLBikeSurY_A As Double
        Private dblLEngineSurX_A As Double
        Private dblLEngineSurY_A As Double
        Private dblREngineSurX_A As Double
        Private dblREngineSurY_A As Double

        ''' <summary>
        ''' RBikeSur's X/Y pair is declared apart from the other positions but behaves the same way:
        ''' set and read as-is, never derived.
        ''' </summary>
        Private dblRBikeSurX_A As Double
        Private dblRBikeSurY_A As Double

#End Region

#Region "属性成员"
        ''' <summary>
        ''' The getter and setter pass the value straight through, as every property in this class
        ''' does. None of them raises a change notification or rejects a value.
        ''' </summary>
        Public Property InputType() As TInputType
            Get
                Return intInputType_A
            End Get

            Set(ByVal value As TInputType)
                intInputType_A = value
            End Set
        End Property
        Public Property LBikeSurWidth() As Double
            Get
                Return dblLBikeSurWidth_A
            End Get

            Set(ByVal value As Double)
                dblLBikeSurWidth_A = value
            End Set
        End Property
        ''' <summary>
        ''' Grades are stored as raw Doubles and the class fixes no unit or sign convention. The
        ''' code that reads LBikeSurGrade must use the same convention as the code that wrote it.
        ''' </summary>
        Public Property LBikeSurGrade() As Double
            Get
                Return dblLBikeSurGrade_A
            End Get

            Set(ByVal value As Double)
                dblLBikeSurGrade_A = value
            End Set
        End Property
        Public Property LCompartWidth() As Double
            Get
                Return dblLCompartWidth_A
            End Get

            Set(ByVal value As Double)
                dblLCompartWidth_A = value
            End Set
        End Property
        Public Property LCompartHeight() As Double
            Get
                Return dblLCompartHeight_A
            End Get

            Set(ByVal value As Double)
                dblLCompartHeight_A = value
            End Set
        End Property
        Public Property LEngineSurWidth() As Double
            Get
                Return dblLEngineSurWidth_A
            End Get

            Set(ByVal value As Double)
                dblLEngineSurWidth_A = value
            End Set
        End Property
        Public Property LEngineSurGrade() As Double
            Get
                Return dblLEngineSurGrade_A
            End Get

            Set(ByVal value As Double)
                dblLEngineSurGrade_A = value
            End Set
        End Property
        Public Property RBikeSurWidth() As Double
            Get
                Return dblRBikeSurWidth_A
            End Get

            Set(ByVal value As Double)
                dblRBikeSurWidth_A = value
            End Set
        End Property
        Public Property RBikeSurGrade() As Double
            Get
                Return dblRBikeSurGrade_A
            End Get

            Set(ByVal value As Double)
                dblRBikeSurGrade_A = value
            End Set
        End Property
        Public Property RCompartWidth() As Double
            Get
                Return dblRCompartWidth_A
            End Get

            Set(ByVal value As Double)
                dblRCompartWidth_A = value
            End Set
        End Property
        Public Property RCompartHeight() As Double
            Get
                Return dblRCompartHeight_A
            End Get

            Set(ByVal value As Double)
                dblRCompartHeight_A = value
            End Set
        End Property
        Public Property REngineSurWidth() As Double
            Get
                Return dblREngineSurWidth_A
            End Get

            Set(ByVal value As Double)
                dblREngineSurWidth_A = value
            End Set
        End Property
        Public Property REngineSurGrade() As Double
            Get
                Return dblREngineSurGrade_A
            End Get

            Set(ByVal value As Double)
                dblREngineSurGrade_A = value
            End Set
        End Property

        ''' <summary>
        ''' The coordinate properties follow the same pattern. Because the class is a reference
        ''' type, all code holding the same instance sees each assignment at once.
        ''' </summary>
        Public Property LBikeSurX() As Double
            Get
                Return dblLBikeSurX_A
            End Get

            Set(ByVal value As Double)
                dblLBikeSurX_A = value
            End Set
        End Property

        Public Property LBikeSurY() As Double
            Get
                Return dblLBikeSurY_A
            End Get

            Set(ByVal value As Double)
                dblLBikeSurY_A = value
            End Set
        End Property

        Public Property LEngineSurX() As Double
            Get
                Return dblLEngineSurX_A
            End Get

            Set(ByVal value As Double)
                dblLEngineSurX_A = value
            End Set
        End Property

        Public Property LEngineSurY() As Double
            Get
                Return dblLEngineSurY_A
            End Get

            Set(ByVal value As Double)
                dblLEngineSurY_A = value
            End Set
        End Property

        Public Property REngineSurX() As Double
            Get
                Return dblREngineSurX_A
            End Get

            Set(ByVal value As Double)
                dblREngineSurX_A = value
            End Set
        End Property

        Public Property REngineSurY() As Double
            Get
                Return dblREngineSurY_A
            End Get

            Set(ByVal value As Double)
                dblREngineSurY_A = value
            End Set
        End Property

        Public Property RBikeSurX() As Double
            Get
                Return dblRBikeSurX_A
            End Get

            Set(ByVal value As Double)
                dblRBikeSurX_A = value
            End Set
        End Property

        Public Property RBikeSurY() As Double
            Get
                Return dblRBikeSurY_A
            End Get

            Set(ByVal value As Double)
                dblRBikeSurY_A = value
            End Set
        End Property
#End Region


    End Class
End Namespace
