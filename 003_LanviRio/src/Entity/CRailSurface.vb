' Holds the left and right values of one rail surface in two alternative forms, width plus grade
' or X plus Y, with InputType saying which form is in use. CRailDesignPara saves only the four
' values of the form named by InputType, though it loads all eight back.
Imports LanviRio.Common

Namespace Entity
Public Class CRailSurface
    ''' <summary>
    ''' Selects the meaningful field group: WIDTHANDGRADE uses the four width/grade fields, XANDY
    ''' the four X/Y fields; a new instance holds the zero value until set.
    ''' </summary>
    Private intInputType_A As TInputType

    ''' <summary>
    ''' Width/grade form, one pair per side, written to the database only when InputType is
    ''' WIDTHANDGRADE.
    ''' </summary>
    Private dblLSurfaceWidth_A As Double
    Private dblLSurfaceGrade_A As Double
    Private dblRSurfaceWidth_A As Double
    Private dblRSurfaceGrade_A As Double

    ''' <summary>
    ''' X/Y form, one pair per side, written to the database only when InputType is XANDY.
    ''' </summary>
    Private dblLSurfaceX_A As Double
    Private dblLSurfaceY_A As Double
    Private dblRSurfaceX_A As Double
    Private dblRSurfaceY_A As Double

    Property InputType() As TInputType
        Get
            Return intInputType_A
        End Get
        Set(ByVal value As TInputType)
            intInputType_A = value
        End Set
    End Property

    Property LSurfaceWidth() As Double
        Get
            Return dblLSurfaceWidth_A
        End Get
        Set(ByVal value As Double)
            dblLSurfaceWidth_A = value
        End Set
    End Property

    Property LSurfaceGrade() As Double
        Get
            Return dblLSurfaceGrade_A
        End Get
        Set(ByVal value As Double)
            dblLSurfaceGrade_A = value
        End Set
    End Property

    Property RSurfaceWidth() As Double
        Get
            Return dblRSurfaceWidth_A
        End Get
        Set(ByVal value As Double)
            dblRSurfaceWidth_A = value
        End Set
    End Property

    Property RSurfaceGrade() As Double
        Get
            Return dblRSurfaceGrade_A
        End Get
        Set(ByVal value As Double)
            dblRSurfaceGrade_A = value
        End Set
    End Property

    Property LSurfaceX() As Double
        Get
            Return dblLSurfaceX_A
        End Get
        Set(ByVal value As Double)
            dblLSurfaceX_A = value
        End Set
    End Property

    Property LSurfaceY() As Double
        Get
            Return dblLSurfaceY_A
        End Get
        Set(ByVal value As Double)
            dblLSurfaceY_A = value
        End Set
    End Property

    Property RSurfaceX() As Double
        Get
            Return dblRSurfaceX_A
        End Get
        Set(ByVal value As Double)
            dblRSurfaceX_A = value
        End Set
    End Property

    Property RSurfaceY() As Double
        Get
            Return dblRSurfaceY_A
        End Get
        Set(ByVal value As Double)
            dblRSurfaceY_A = value
        End Set
    End Property

End Class
End Namespace
