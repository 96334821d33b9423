' Keeps a peg's name, mileage and contract, sub-contract and row identifiers, and converts between
' a peg name of the form "K<thousands>+<remainder>" and a mileage number. FromNameToMile and
' FromMileToName reverse each other on well-formed input: "K12+345.5" gives 12*1000+345.5 =
' 12345.5, and 12345.5 gives back "K12+345.50". Neither method reads or writes the stored fields,
' so callers pass the value in and assign the result themselves.
Option Compare Text
Imports LanviRio.Common


Namespace Entity
Public MustInherit Class CPeg
    Private strPegNo_A As String
    Private dblMileage_A As Double
    Private lngSubContractId_A As Long 'ID of structure(PegID, CountID, ContractId, SubContractId) range
    Private lngContractId_A As Long
    Private lngPegRowNo_A As Long


    Property PegNo() As String
        Get
            Return strPegNo_A
        End Get
        Set(ByVal value As String)
            strPegNo_A = value
        End Set
    End Property

    Property Mileage() As Double
        Get
            Return dblMileage_A
        End Get
        Set(ByVal value As Double)
            dblMileage_A = value
        End Set
    End Property

    Property SubContractId() As Long
        Get
            Return lngSubContractId_A
        End Get
        Set(ByVal value As Long)
            lngSubContractId_A = value
        End Set
    End Property

    Property ContractId() As Long
        Get
            Return lngContractId_A
        End Get
        Set(ByVal value As Long)
            lngContractId_A = value
        End Set
    End Property
    Property PegRowNo() As Long
        Get
            Return lngPegRowNo_A
        End Get
        Set(ByVal value As Long)
            lngPegRowNo_A = value
        End Set
    End Property
    Public Function FromNameToMile(ByVal pPegNo As String) As Double
        Try
            ' An empty name, or Nothing (which VB compares equal to ""), gives NaN, the same
            ' result as a name that fails to parse.
            If pPegNo = "" Then
                FromNameToMile = Double.NaN
                Exit Function
            End If
            Dim dblMileage As Double
            Dim lngIndex, lngLen As Integer
            Dim strK As String
            Dim strCM As String
            pPegNo = pPegNo.Trim
            pPegNo = pPegNo.ToUpper
            ' Upper-casing first lets a lower-case "k" be found; only the text after the last K is
            ' kept, and with no K at all LastIndexOf gives -1, so the whole string is kept.
            lngIndex = pPegNo.LastIndexOf("K")
            pPegNo = pPegNo.Substring(lngIndex + 1)
            ' A name with no "+" or with non-numeric parts ends in the Catch, and the function
            ' then returns NaN.
            lngLen = pPegNo.IndexOf("+")
            strK = pPegNo.Substring(0, lngLen)
            strCM = pPegNo.Substring(lngLen + 1)
            dblMileage = (CDbl(strK) * 1000) + CDbl(strCM)
            Return dblMileage
        Catch ex As Exception
            Return Double.NaN
        End Try
    End Function
    Public Function FromMileToName(ByVal pMileage As Double) As String
        Dim dblCM, dblK As Double
        Dim strK, strCM As String
        Dim strPegNo As String
        ' If anything throws, the empty Catch lets the function end and return Nothing instead of
        ' a name.
        Try

            ' Rounding to two decimals first keeps the split consistent with the two-decimal
            ' remainder printed below.
            pMileage = Math.Round(pMileage, 2)
            dblK = Math.Floor(pMileage / 1000)
            strK = CStr(CLng(dblK))
            ' IEEERemainder rounds the quotient to the nearest integer, so the remainder can be
            ' negative: 12600 gives 12600-13*1000 = -400, which the next step turns into 600 to
            ' match the floored 12, giving "K12+600.00".
            dblCM = Math.IEEERemainder(pMileage, 1000)
            If dblCM < 0 Then
                dblCM = 1000 + dblCM
            End If
            strCM = Format(dblCM, "000.00")

            strPegNo = "K" & strK & "+" & strCM
            Return strPegNo
        Catch ex As Exception
        End Try
    End Function

End Class
End Namespace
