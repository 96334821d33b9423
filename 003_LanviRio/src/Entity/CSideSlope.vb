' Holds four slope parameter strings, fill and dig for the L and R sides, as plain get/set
' properties. The class stores the text without parsing or checking its format.
Namespace Entity
    Public Class CSideSlope

#Region "数据成员"

        Private strLFillSlopePara_A As String '路堤边坡
        Private strLDigSlopePara_A As String '路堑边坡
        ''' <summary>
        ''' The R-side strings mirror the commented L-side ones. Like them, they are Nothing until
        ''' set, so readers must handle a missing value.
        ''' </summary>
        Private strRFillSlopePara_A As String
        Private strRDigSlopePara_A As String

#End Region

#Region "属性成员"
        Public Property LFillSlopePara() As String
            Get
                Return strLFillSlopePara_A
            End Get

            Set(ByVal value As String)
                strLFillSlopePara_A = value
            End Set
        End Property
        Public Property LDigSlopePara() As String
            Get
                Return strLDigSlopePara_A
            End Get

            Set(ByVal value As String)
                strLDigSlopePara_A = value
            End Set
        End Property
        Public Property RFillSlopePara() As String
            Get
                Return strRFillSlopePara_A
            End Get

            Set(ByVal value As String)
                strRFillSlopePara_A = value
            End Set
        End Property
        Public Property RDigSlopePara() As String
            Get
                Return strRDigSlopePara_A
            End Get

            Set(ByVal value As String)
                strRDigSlopePara_A = value
            End Set
        End Property

#End Region


    End Class
End Namespace
