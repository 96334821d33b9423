' Holds the cross-section inputs for a road layout: soft shoulders, rigid shoulders and a surface
' on the L and R sides, a mid pair with no side, and input, contract and half-surface settings.
' Each property simply reads or writes its own private field, so widths, grades and X/Y positions
' stay exactly as callers set them. Callers fill the width and grade groups, compute positions
' elsewhere and store them in the X/Y group. The class keeps no link between the two.
Imports LanviRio.Common

Namespace Entity
    Public Class CRoadTwoSurface

#Region "数据成员"

        ''' <summary>
        ''' Both enum settings start at their zero value until assigned. The class never reads them
        ''' itself, so any meaning they give to the other fields is applied by callers.
        ''' </summary>
        Private intInputType_A As TInputType
        Private intContractType_A As TProjectType

        ''' <summary>
        ''' L-side width and grade pairs for each band. Every Double starts at 0.0, and zero,
        ''' negative or NaN entries are stored without complaint.
        ''' </summary>
        Private dblLSoftShWidth_A As Double
        Private dblLSoftShGrade_A As Double
        Private dblLRigShWidth_A As Double
        Private dblLRigShGrade_A As Double
        Private dblLSurfaceWidth_A As Double
        Private dblLSurfaceGrade_A As Double

        ''' <summary>
        ''' These are the only dimensions with no L/R counterpart; one pair serves the whole
        ''' section.
        ''' </summary>
        Private dblMidWidth_A As Double
        Private dblMidHeight_A As Double

        ''' <summary>
        ''' The R-side values mirror the L-side ones field for field. Nothing copies or balances one
        ''' side from the other, so an asymmetric section is simply two different sets of numbers.
        ''' </summary>
        Private dblRSoftShWidth_A As Double
        Private dblRSoftShGrade_A As Double
        Private dblRRigShWidth_A As Double
        Private dblRRigShGrade_A As Double
        Private dblRSurfaceWidth_A As Double
        Private dblRSurfaceGrade_A As Double

        ''' <summary>
        ''' X/Y pairs for each L-side band. Assigning a width or grade above does not refresh them,
        ''' so code that edits dimensions must also recompute and reassign these.
        ''' </summary>
        Private dblLSoftShX_A As Double
        Private dblLSoftShY_A As Double
        Private dblLRigShX_A As Double
        Private dblLRigShY_A As Double
        Private dblLSurfaceX_A As Double
        Private dblLSurfaceY_A As Double

        ''' <summary>
        ''' The R-side positions follow the same rule and are independent of the L-side ones.
        ''' </summary>
        Private dblRSoftShX_A As Double
        Private dblRSoftShY_A As Double
        Private dblRRigShX_A As Double
        Private dblRRigShY_A As Double
        Private dblRSurfaceX_A As Double
        Private dblRSurfaceY_A As Double

        ''' <summary>
        ''' Stored as a THalfNum and never consulted inside this class. Until set it holds that
        ''' enum's zero value.
        ''' </summary>
        Private intHalfSurface_A As THalfNum
#End Region

#Region "属性成员"
        Public Property InputType() As TInputType
            Get
                Return intInputType_A
            End Get

            Set(ByVal value As TInputType)
                intInputType_A = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes a TProjectType even though the property is named ContractType. The setter
        ''' accepts any value of that type, including numbers cast to it that match no declared
        ''' member.
        ''' </summary>
        Public Property ContractType() As TProjectType
            Get
                Return intContractType_A
            End Get

            Set(ByVal value As TProjectType)
                intContractType_A = value
            End Set
        End Property

        ''' <summary>
        ''' Like every property here, this is a direct pass-through with no validation or change
        ''' notification. Because the class is a reference type, every holder of one instance sees a
        ''' new value immediately.
        ''' </summary>
        Public Property LSoftShWidth() As Double
            Get
                Return dblLSoftShWidth_A
            End Get

            Set(ByVal value As Double)
                dblLSoftShWidth_A = value
            End Set
        End Property
        Public Property LSoftShGrade() As Double
            Get
                Return dblLSoftShGrade_A
            End Get

            Set(ByVal value As Double)
                dblLSoftShGrade_A = value
            End Set
        End Property
        Public Property LRigShWidth() As Double
            Get
                Return dblLRigShWidth_A
            End Get

            Set(ByVal value As Double)
                dblLRigShWidth_A = value
            End Set
        End Property
        Public Property LRigShGrade() As Double
            Get
                Return dblLRigShGrade_A
            End Get

            Set(ByVal value As Double)
                dblLRigShGrade_A = value
            End Set
        End Property
        Public Property LSurfaceWidth() As Double
            Get
                Return dblLSurfaceWidth_A
            End Get

            Set(ByVal value As Double)
                dblLSurfaceWidth_A = value
            End Set
        End Property
        ''' <summary>
        ''' Grades are plain Doubles with no unit or sign fixed here, so the reader and the writer
        ''' of LSurfaceGrade must agree on the convention.
        ''' </summary>
        Public Property LSurfaceGrade() As Double
            Get
                Return dblLSurfaceGrade_A
            End Get

            Set(ByVal value As Double)
                dblLSurfaceGrade_A = value
            End Set
        End Property
        Public Property MidWidth() As Double
            Get
                Return dblMidWidth_A
            End Get

            Set(ByVal value As Double)
                dblMidWidth_A = value
            End Set
        End Property
        Public Property MidHeight() As Double
            Get
                Return dblMidHeight_A
            End Get

            Set(ByVal value As Double)
                dblMidHeight_A = value
            End Set
        End Property

        Public Property RSoftShWidth() As Double
            Get
                Return dblRSoftShWidth_A
            End Get

            Set(ByVal value As Double)
                dblRSoftShWidth_A = value
            End Set
        End Property
        Public Property RSoftShGrade() As Double
            Get
                Return dblRSoftShGrade_A
            End Get

            Set(ByVal value As Double)
                dblRSoftShGrade_A = value
            End Set
        End Property
        Public Property RRigShWidth() As Double
            Get
                Return dblRRigShWidth_A
            End Get

            Set(ByVal value As Double)
                dblRRigShWidth_A = value
            End Set
        End Property
        Public Property RRigShGrade() As Double
            Get
                Return dblRRigShGrade_A
            End Get

            Set(ByVal value As Double)
                dblRRigShGrade_A = value
            End Set
        End Property
        Public Property RSurfaceWidth() As Double
            Get
                Return dblRSurfaceWidth_A
            End Get

            Set(ByVal value As Double)
                dblRSurfaceWidth_A = value
            End Set
        End Property
        Public Property RSurfaceGrade() As Double
            Get
                Return dblRSurfaceGrade_A
            End Get

            Set(ByVal value As Double)
                dblRSurfaceGrade_A = value
            End Set
        End Property

        Public Property LSoftShX() As Double
            Get
                Return dblLSoftShX_A
            End Get

            Set(ByVal value As Double)
                dblLSoftShX_A = value
            End Set
        End Property
        Public Property LSoftShY() As Double
            Get
                Return dblLSoftShY_A
            End Get

            Set(ByVal value As Double)
                dblLSoftShY_A = value
            End Set
        End Property
        Public Property LRigShX() As Double
            Get
                Return dblLRigShX_A
            End Get

            Set(ByVal value As Double)
                dblLRigShX_A = value
            End Set
        End Property
        Public Property LRigShY() As Double
            Get
                Return dblLRigShY_A
            End Get

            Set(ByVal value As Double)
                dblLRigShY_A = value
            End Set
        End Property
        Public Property LSurfaceX() As Double
            Get
                Return dblLSurfaceX_A
            End Get

            Set(ByVal value As Double)
                dblLSurfaceX_A = value
            End Set
        End Property
        Public Property LSurfaceY() As Double
            Get
                Return dblLSurfaceY_A
            End Get

            Set(ByVal value As Double)
                dblLSurfaceY_A = value
            End Set
        End Property

        Public Property RSoftShX() As Double
            Get
                Return dblRSoftShX_A
            End Get

            Set(ByVal value As Double)
                dblRSoftShX_A = value
            End Set
        End Property
        Public Property RSoftShY() As Double
            Get
                Return dblRSoftShY_A
            End Get

            Set(ByVal value As Double)
                dblRSoftShY_A = value
            End Set
        End Property
        Public Property RRigShX() As Double
            Get
                Return dblRRigShX_A
            End Get

            Set(ByVal value As Double)
                dblRRigShX_A = value
            End Set
        End Property
        Public Property RRigShY() As Double
            Get
                Return dblRRigShY_A
            End Get

            Set(ByVal value As Double)
                dblRRigShY_A = value
            End Set
        End Property
        Public Property RSurfaceX() As Double
            Get
                Return dblRSurfaceX_A
            End Get

            Set(ByVal value As Double)
                dblRSurfaceX_A = value
            End Set
        End Property
        Public Property RSurfaceY() As Double
            Get
                Return dblRSurfaceY_A
            End Get

            Set(ByVal value As Double)
                dblRSurfaceY_A = value
            End Set
        End Property

        ''' <summary>
        ''' HalfSurface is a read/write pass-through. Changing it does not clear or reset the L or R
        ''' values, so values for a side that goes unused stay in the object.
        ''' </summary>
        Public Property HalfSurface() As THalfNum
            Get
                Return intHalfSurface_A
            End Get

            Set(ByVal value As THalfNum)
                intHalfSurface_A = value
            End Set
        End Property
#End Region


    End Class
End Namespace
