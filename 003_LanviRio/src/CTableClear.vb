' Builds one clearing-layer record for each peg from the peg array held by the base class. Each
' record gets the peg number, the design-line width, the mileage gap to the next peg, a trapezoid
' area, a depth taken from the sub-contract list, and a quantity. InitList is the entry point.
' SubContracts must be assigned before it runs: GetWidth looks depths up in that array, and an
' unset array makes every depth NaN and every quantity 0. CClearRecord only stores the results and
' rounds them when they are read.
Imports System.Data.OleDb
Imports LanviRio.Entity

'标准层

Public Class CTableClear
    Inherits ControlCls.CTableBase
#Region "Field & Property"
    Private objClearRecordList_A() As CClearRecord
    Public Property ClearRecordList() As CClearRecord()
        Get
            Return objClearRecordList_A
        End Get
        Set(ByVal Value() As CClearRecord)
            objClearRecordList_A = Value
        End Set
    End Property
    '---------------------------------
    Private objSubContracts_A() As CSubContract
    Public WriteOnly Property SubContracts() As CSubContract()
        Set(ByVal Value As CSubContract())
            objSubContracts_A = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Pairs peg i with peg i+1, so every record but the last describes the segment that starts at
    ''' its peg. The last record gets its peg number and the width written while it was the
    ''' right-hand peg, and keeps Distance, Area, Deep and Measure at 0.
    ''' </summary>
    Public Sub InitList()
        ' Runtime errors skip to the next statement, so a failing peg leaves its fields at earlier
        ' or default values and the loop carries on.
        On Error Resume Next
        If mobjTotalPegs Is Nothing Then
            Exit Sub
        End If
        Dim lngTotalNumber As Integer
        Dim i As Integer
        Dim dblLeftWidth, dblRightWidth As Double
        Dim dblLeftSideWidth As Double
        Dim dblRightSideWidth As Double
        Dim dblTempSideWidth As Double

        ' UBound gives the highest index, so lngTotalNumber is the peg count minus one; 0 means a
        ' single peg.
        lngTotalNumber = UBound(mobjTotalPegs)
        ReDim ClearRecordList(lngTotalNumber)
        For i = 0 To lngTotalNumber
            ClearRecordList(i) = New CClearRecord
        Next
        ' Runs before any DesLine is read, so the widths below depend on the state this base call
        ' leaves on the pegs.
        Call InitLines(False, True, False)
        ' A single peg has no next peg, so only its number and width are filled; a peg without
        ' design points gets width 0.
        If lngTotalNumber = 0 Then
            ClearRecordList(0).PegNo = mobjTotalPegs(0).PegNo
            If Not mobjTotalPegs(0).DesLine.DesPoints Is Nothing Then
                ClearRecordList(0).Width = mobjTotalPegs(0).DesLine.GrassWidth
            Else
                ClearRecordList(0).Width = 0
            End If
        ElseIf lngTotalNumber > 0 Then
            For i = 0 To lngTotalNumber - 1
                ClearRecordList(i).PegNo = mobjTotalPegs(i).PegNo
                If Not mobjTotalPegs(i).DesLine.DesPoints Is Nothing Then
                    ClearRecordList(i).Width = mobjTotalPegs(i).DesLine.GrassWidth
                    dblLeftWidth = mobjTotalPegs(i).DesLine.GrassWidth
                Else
                    ClearRecordList(i).Width = System.Double.NaN
                End If
                If Not mobjTotalPegs(i + 1).DesLine.DesPoints Is Nothing Then
                    ClearRecordList(i + 1).Width = mobjTotalPegs(i + 1).DesLine.GrassWidth
                    dblRightWidth = mobjTotalPegs(i + 1).DesLine.GrassWidth
                Else
                    ClearRecordList(i + 1).Width = System.Double.NaN
                End If
                If ClearRecordList(i).Width.Equals(System.Double.NaN) Then
                    ClearRecordList(i).Width = 0
                    dblLeftWidth = 0
                End If
                If ClearRecordList(i + 1).Width.Equals(System.Double.NaN) Then
                    ClearRecordList(i + 1).Width = 0
                    dblRightWidth = 0
                End If
                ' Example: mileages 100 and 120 with widths 2 and 4 give Distance 20 and Area (2 +
                ' 4) * 20 / 2 = 60.
                ClearRecordList(i).Distance = mobjTotalPegs(i + 1).Mileage - mobjTotalPegs(i).Mileage
                ClearRecordList(i).Area = (dblLeftWidth + dblRightWidth) * _
                                               ClearRecordList(i).Distance / 2
                Dim dblArea As Double = (dblLeftWidth + dblRightWidth) * _
                                              ClearRecordList(i).Distance / 2
                If mobjTotalPegs(i).SubContractId <> mobjTotalPegs(i + 1).SubContractId Then
                    dblLeftSideWidth = GetWidth(mobjTotalPegs(i).SubContractId)
                    dblRightSideWidth = GetWidth(mobjTotalPegs(i + 1).SubContractId)
                    ' When the segment spans two sub-contracts, the larger depth is used. A NaN on
                    ' the right keeps the left value, and a NaN on the left yields the right value
                    ' because the comparison is False.
                    ClearRecordList(i).Deep = IIf(dblLeftSideWidth > dblRightSideWidth OrElse System.Double.IsNaN(dblRightSideWidth), _
                                                       dblLeftSideWidth, _
                                                       dblRightSideWidth)
                    dblTempSideWidth = IIf(dblLeftSideWidth > dblRightSideWidth OrElse System.Double.IsNaN(dblRightSideWidth), _
                                                       dblLeftSideWidth, _
                                                       dblRightSideWidth)
                Else
                    ClearRecordList(i).Deep = GetWidth(mobjTotalPegs(i).SubContractId)
                    dblTempSideWidth = GetWidth(mobjTotalPegs(i).SubContractId)
                End If
                ' A depth with no matching sub-contract counts as 0 for the quantity, while Deep
                ' itself keeps the NaN.
                If dblTempSideWidth.Equals(System.Double.NaN) Then
                    dblTempSideWidth = 0
                End If
                ' Only a segment whose next peg has Bed set gets a quantity; example: area 60 and
                ' depth 0.5 give Measure 30.
                If mobjTotalPegs(i + 1).Bed Then
                    ClearRecordList(i).Measure = dblArea * _
                                                      dblTempSideWidth
                Else
                    ClearRecordList(i).Measure = 0
                End If
            Next i
            ClearRecordList(lngTotalNumber).PegNo = mobjTotalPegs(lngTotalNumber).PegNo
        End If
    End Sub
    ''' <summary>
    ''' Linear search over the sub-contract array that returns the GrassHeight of the first entry
    ''' with the given id. It returns NaN when the array is unset or nothing matches. On an
    ''' exception it shows a message box and returns 0, the default Double.
    ''' </summary>
    Private Function GetWidth(ByVal pSubContractId As Integer) As Double
        Try
            If Not objSubContracts_A Is Nothing Then
                Dim i As Integer
                For i = 0 To UBound(objSubContracts_A)
                    If objSubContracts_A(i).SubContractId = pSubContractId Then
                        Return objSubContracts_A(i).GrassHeight
                    End If
                Next i
            End If
            Return System.Double.NaN
        Catch ex As Exception
            MsgBox("CTableClear:GetWidth" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try

    End Function
End Class

''' <summary>
''' 标准层记录
''' </summary>
Public Class CClearRecord
#Region "Field & Property"
    Private strPegNo_A As String
    Public Property PegNo() As String
        Get
            Return strPegNo_A
        End Get
        Set(ByVal Value As String)
            strPegNo_A = Value
        End Set
    End Property

    '标准层宽度
    Private dblWidth_A As Double
    ''' <summary>
    ''' Each getter passes the stored value through Format with two decimals and converts the text
    ''' back to Double, so reads are rounded (1.236 reads as 1.24) while the field keeps full
    ''' precision.
    ''' </summary>
    Public Property Width() As Double
        Set(ByVal Value As Double)
            dblWidth_A = Value
        End Set
        Get
            Return Format(dblWidth_A, "0.00")
        End Get
    End Property
    '下一点距离
    Private dblDistance_A As Double
    Public Property Distance() As Double
        Set(ByVal Value As Double)
            dblDistance_A = Value
        End Set
        Get
            Return Format(dblDistance_A, "0.00")
        End Get
    End Property
    '标准层面积
    Private dblArea_A As Double
    Public Property Area() As Double
        Set(ByVal Value As Double)
            dblArea_A = Value
        End Set
        Get
            Return Format(dblArea_A, "0.00")
        End Get
    End Property
    '标准层深度
    Private dblDeep_A As Double
    Public Property Deep() As Double
        Set(ByVal Value As Double)
            dblDeep_A = Value
        End Set
        Get
            Return Format(dblDeep_A, "0.00")
        End Get
    End Property
    '标准层数量
    Private dblMeasure_A As Double
    Public Property Measure() As Double
        Set(ByVal Value As Double)
            dblMeasure_A = Value
        End Set
        Get
            Return Format(dblMeasure_A, "0.00")
        End Get
    End Property
#End Region
End Class
