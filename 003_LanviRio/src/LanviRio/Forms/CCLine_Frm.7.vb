' Handles two user actions on this control. Selecting several pegs in a list fills a second list
' with their construction lines. Double-clicking the transect plot adds a survey point to the
' current construction line of objCurTraPeg. A click left of zero inserts the point at the front
' of the line, and a click right of zero appends it at the end. After either edit, the point list,
' drawing, bookmark and buttons are rebound from that shared current line.
Imports LanviRio.Common

Namespace LanviRio.Forms

Partial Public Class CCLine_Frm
    Inherits UserControl

#Region "Ű Ƿ  "

    ''' <summary>
    ''' Zero-based column positions, one for each survey point field, so code can address a column
    ''' by name rather than by a bare index.
    ''' </summary>
    Public Enum TGridCol
        PointId = 0
        WidthToZero = 1
        WidthToPre = 2
        AbHeight = 3
        HeightToZero = 4
        HeightToPre = 5
    End Enum

#End Region

#Region "  ڼ d"

    Private Sub lstPegs_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim objTraPegs() As Entity.CTraPeg
        Try
            Dim i As Integer
            ' Acts only when two or more pegs are selected; a single selection or none returns at
            ' once.
            If lstPegs.SelectedItems Is Nothing OrElse lstPegs.SelectedItems.Count <= 1 Then
                Exit Sub
            End If
            If tabCLine.SelectedIndex = 1 Then
                objTraPegs = New Entity.CTraPeg(lstPegs.SelectedItems.Count - 1) {}
                For i = 0 To lstPegs.SelectedItems.Count - 1
                    ' Construction lines are built on demand, so any peg that has not built them
                    ' yet does so before binding.
                    If DirectCast(lstPegs.SelectedItems(i), Entity.CTraPeg).ConsLines Is Nothing Then
                        DirectCast(lstPegs.SelectedItems(i), Entity.CTraPeg).InitialAllConsLine()
                    End If
                    objTraPegs(i) = DirectCast(lstPegs.SelectedItems(i), Entity.CTraPeg)
                Next
                CCommon.BindLineList(lstConsLines, objTraPegs)
                ' Selecting the first line makes a line current whenever the bound list has any
                ' entries.
                If lstConsLines.Items.Count > 0 Then
                    lstConsLines.SelectedIndex = 0
                End If
            End If

        Catch ex As Exception
        Finally
            ' Any error in binding is swallowed, and the local array is released either way.
            objTraPegs = Nothing
        End Try
    End Sub
#End Region

#Region "ƽ d"


    ''' <summary>
    ''' The sign of the clicked width picks the branch: negative inserts at the front, positive
    ''' appends, and exactly zero does nothing.
    ''' </summary>
    Private Sub ucpTransect_MouseDoubleClick(ByVal dblWidthToZero As Double, ByVal dblAbHeight As Double)
        Dim objLastPoint As Entity.CSurveyPoint
        Dim objNewPoint As Entity.CSurveyPoint
        objNewPoint = New Entity.CSurveyPoint

        Try
            If objCurTraPeg.CurConsLine Is Nothing Then
                Exit Sub
            End If
            objLastPoint = objCurTraPeg.CurConsLine.GetLast()
            If dblWidthToZero < 0 Then
                ' On an empty line the first point always sits at width 0 whatever the click, and
                ' its height is measured from ConsHeight. For example, AbHeight 12.5 with
                ' ConsHeight 10 gives HeightToZero 2.5.
                If objLastPoint Is Nothing Then
                    objNewPoint.AbHeight = dblAbHeight
                    objNewPoint.HeightToPre = 0
                    objNewPoint.HeightToZero = dblAbHeight - objCurTraPeg.CurConsLine.ConsHeight
                    objNewPoint.LineNo = objCurTraPeg.CurConsLine.LineNo
                    objNewPoint.Pegid = objCurTraPeg.CurConsLine.PegId
                    objNewPoint.PointNo = 0
                    objNewPoint.WidthToPre = 0
                    objNewPoint.WidthToZero = 0
                    objCurTraPeg.CurConsLine.AddNewPoint(objNewPoint)
                    Call BindPoints()
                    Call BindPaint()
                    Call BindPointBookMark(0)
                    Call BindButtonState()

                Else
                    ' The cloned first point supplies the remaining fields, and the new point's
                    ' differences are taken against that first point. For example, a first point
                    ' at width 0 and a click at -3 give WidthToPre -3.
                    objLastPoint = objCurTraPeg.CurConsLine.ConsPoints(0)
                    objNewPoint = objLastPoint.Clone
                    objNewPoint.AbHeight = dblAbHeight
                    objNewPoint.WidthToZero = dblWidthToZero
                    objNewPoint.HeightToPre = dblAbHeight - objLastPoint.AbHeight
                    objNewPoint.HeightToZero = dblAbHeight - objCurTraPeg.CurConsLine.ConsHeight
                    objNewPoint.WidthToPre = dblWidthToZero - objLastPoint.WidthToZero
                    objCurTraPeg.CurConsLine.InsertNewPointBefore(objNewPoint, objLastPoint)
                    Call BindPoints()
                    Call BindPaint()
                    Call BindPointBookMark(1)
                End If
            ElseIf dblWidthToZero > 0 Then

                objNewPoint.LineNo = objCurTraPeg.CurConsLine.LineNo
                objNewPoint.Pegid = objCurTraPeg.CurConsLine.PegId
                If objLastPoint Is Nothing Then
                    objNewPoint.AbHeight = dblAbHeight
                    objNewPoint.HeightToPre = 0
                    objNewPoint.HeightToZero = dblAbHeight - objCurTraPeg.CurConsLine.ConsHeight
                    objNewPoint.PointNo = 0
                    objNewPoint.WidthToPre = 0
                    objNewPoint.WidthToZero = 0
                Else
                    objNewPoint.AbHeight = dblAbHeight
                    objNewPoint.HeightToPre = dblAbHeight - objLastPoint.AbHeight
                    objNewPoint.HeightToZero = dblAbHeight - objCurTraPeg.CurConsLine.ConsHeight
                    ' Appending continues the numbering. For example, a last point with PointNo 4
                    ' at width 8 and a click at 11 give PointNo 5 and WidthToPre 3.
                    objNewPoint.PointNo = objLastPoint.PointNo + 1
                    objNewPoint.WidthToPre = dblWidthToZero - objLastPoint.WidthToZero
                    objNewPoint.WidthToZero = dblWidthToZero
                End If
                objCurTraPeg.CurConsLine.AddNewPoint(objNewPoint)
                Call BindPoints()
                Call BindPaint()
                Call BindPointBookMark(0)
                Call BindButtonState()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class

End Namespace
