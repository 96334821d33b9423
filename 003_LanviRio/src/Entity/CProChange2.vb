' Holds one contract-linked record (ProChangeNo, ProChangeNum, peg name, content, amount, unit and
' Commont), with no logic beyond rounding the amount when it is read.
Namespace Entity
Public Class CProChange2
    Private lngContractId_A As Long
    Private strProChangeNo_A As String
    Private strProChangeNum_A As String
    Private strPegNo_A As String
    Private strProChangeContent_A As String
    Private dblProAmount_A As Double
    Private strUnit_A As String
    Private strCommont_A As String

    Property ContractId() As Long
        Get
            Return lngContractId_A
        End Get
        Set(ByVal value As Long)
            lngContractId_A = value
        End Set
    End Property

    Property ProChangeNo() As String
        Get
            Return strProChangeNo_A
        End Get
        Set(ByVal value As String)
            strProChangeNo_A = value
        End Set
    End Property
    Property ProChangeNum() As String
        Get
            Return strProChangeNum_A
        End Get
        Set(ByVal value As String)
            strProChangeNum_A = value
        End Set
    End Property
    Property PegNo() As String
        Get
            Return strPegNo_A
        End Get
        Set(ByVal value As String)
            strPegNo_A = value
        End Set
    End Property
    Property ProChangeContent() As String
        Get
            Return strProChangeContent_A
        End Get
        Set(ByVal value As String)
            strProChangeContent_A = value
        End Set
    End Property
    ''' <summary>
    ''' The setter keeps the full value and only the getter rounds, so reading the amount and
    ''' writing it back can change what is stored.
    ''' </summary>
    Property ProAmount() As Double
        Get
            ' Rounds by formatting to two decimals and parsing back, e.g. 3.14159 becomes "3.14"
            ' and then 3.14; both steps use the current culture, so the text round-trips.
            Return CDbl(Format(dblProAmount_A, "0.00"))
        End Get
        Set(ByVal value As Double)
            dblProAmount_A = value
        End Set
    End Property
    Property Unit() As String
        Get
            Return strUnit_A
        End Get
        Set(ByVal value As String)
            strUnit_A = value
        End Set
    End Property
    Property Commont() As String
        Get
            Return strCommont_A
        End Get
        Set(ByVal value As String)
            strCommont_A = value
        End Set
    End Property

End Class
End Namespace
