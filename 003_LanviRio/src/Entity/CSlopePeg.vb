' Extends CPeg with a slope peg's height, radius, grades, tangent and out lengths and a database
' id. SaveCalInfor writes part of these back to the SlopePeg table. Callers must set the computed
' values and SlopePegId before calling it, because it reads them straight from the instance.
Imports LanviRio.Common
Imports LanviRio.Main

Namespace Entity
    Public Class CSlopePeg
        Inherits CPeg

#Region "数据字段"
        Private dblHeight_A As Double
        Private dblRadius_A As Double
        Private dblGradeDif_A As Double
        Private dblTangentLength_A As Double
        Private dblOutLength_A As Double


        Private dblSlopeGrade_A As Double

        ''' <summary>
        ''' Matched against slopepegid in the update. At its default of 0, the statement targets
        ''' whatever row has that id, if any.
        ''' </summary>
        Private lngSlopePegId_A As Long

#End Region

#Region "属性列表"
        Public Property Height() As Double
            Get
                Return dblHeight_A
            End Get

            Set(ByVal value As Double)
                dblHeight_A = value
            End Set
        End Property
        Public Property Radius() As Double
            Get
                Return dblRadius_A
            End Get

            Set(ByVal value As Double)
                dblRadius_A = value
            End Set
        End Property
        Public Property SlopeGrade() As Double
            Get
                Return dblSlopeGrade_A
            End Get

            Set(ByVal value As Double)
                dblSlopeGrade_A = value
            End Set
        End Property
        Public Property GradeDif() As Double
            Get
                Return dblGradeDif_A
            End Get

            Set(ByVal value As Double)
                dblGradeDif_A = value
            End Set
        End Property
        Public Property TangentLength() As Double
            Get
                Return dblTangentLength_A
            End Get

            Set(ByVal value As Double)
                dblTangentLength_A = value
            End Set
        End Property
        Public Property OutLength() As Double
            Get
                Return dblOutLength_A
            End Get

            Set(ByVal value As Double)
                dblOutLength_A = value
            End Set
        End Property


        Public Property SlopePegId() As Long
            Get
                Return lngSlopePegId_A
            End Get

            Set(ByVal value As Long)
                lngSlopePegId_A = value
            End Set
        End Property

#End Region

#Region "公开方法"
        ''' <summary>
        ''' Declared without an As clause, so it returns Object. No Return runs, so the caller
        ''' always gets Nothing, and success and failure look the same.
        ''' </summary>
        Public Function SaveCalInfor()
            Try
                Dim ssql As String
                ' Builds the statement by concatenation. Mileage and PegRowNo come from CPeg,
                ' GetStr formats each column value, and True is passed only for the last column,
                ' rowno, so the separation between columns depends on GetStr's output. Height and
                ' SlopeGrade are not written.
                ssql = "Update SlopePeg Set " & _
                        "slopemile=" & GetStr(Me.Mileage, False) & _
                        "gradedif=" & GetStr(Me.GradeDif, False) & _
                        "radius=" & GetStr(Me.Radius, False) & _
                        "tangentlength=" & GetStr(Me.TangentLength, False) & _
                        "outlength=" & GetStr(Me.OutLength, False) & _
                        "rowno=" & GetStr(Me.PegRowNo, True) & _
                        " Where slopepegid=" & Me.SlopePegId.ToString
                gobjDB.Update(ssql)

            Catch
                ' Any exception from building or running the update is cleared and discarded. The
                ' object keeps its values with no sign that the row was left unchanged.
                Err.Clear()
            End Try
        End Function

#End Region


    End Class
End Namespace
