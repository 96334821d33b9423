' Builds and shows a road cross-section view for the current peg in objCurTraPeg, and fills the
' status bar and the point grid around that view. BindPaint turns the peg's ground line,
' construction lines, design line and auxiliary outlines into one array of transect lines for
' ucpTransect. BindHeightMode shows only the grid columns that fit the height mode in
' tbrHeightMode.Tag. BindConsInfo writes the elevations and the volume method to the status bar.
' objCurTraPeg and its CurConsLine must be set before BindPaint or BindConsInfo is called, and
' IsAutoScale is consumed by the next paint. Option Compare Text makes every string comparison
' here, such as the Tag tests, case-insensitive.
Option Compare Text
Imports System.Environment
Imports LanviRio.Common
Imports LanviRio.Dal
Imports LanviRio.Entity
Imports NorvoVel.LanviRioComponent

Namespace LanviRio.Forms
Partial Public Class CCLine_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Point-number column of the grid; BindHeightMode sets its width to 0 in every mode, so it
    ''' never shows.
    ''' </summary>
    Private dgColPointNo As System.Windows.Forms.DataGridTextBoxColumn
    ''' <summary>
    ''' Width, height and absolute-height columns: BindHeightMode gives exactly two of them a width
    ''' of RowWidth and the rest 0 to switch between modes.
    ''' </summary>
    Private dgColWidthToZero As System.Windows.Forms.DataGridTextBoxColumn
    Private dgColWidthToPre As System.Windows.Forms.DataGridTextBoxColumn
    Private dgColAbHeight As System.Windows.Forms.DataGridTextBoxColumn
    Private dgColHeightToZero As System.Windows.Forms.DataGridTextBoxColumn
    Private dgColHeightToPre As System.Windows.Forms.DataGridTextBoxColumn
    ''' <summary>
    ''' Width in pixels that BindHeightMode gives each visible grid column; a column is hidden by
    ''' setting its width to 0.
    ''' </summary>
    Private Const RowWidth As Integer = 70
    ''' <summary>
    ''' Passed to ucpTransect.Refresh by BindPaint and then reset to False, so setting it True asks
    ''' for auto scaling on the next successful paint only.
    ''' </summary>
    Private IsAutoScale As Boolean

    ''' <summary>
    ''' Status bar panels that BindConsInfo fills with the ground elevation, design elevation,
    ''' construction elevation label and volume method.
    ''' </summary>
    Friend WithEvents sbTraAbheight As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbDesAbHeight As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbCalcMethod As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbCurConsHeight As System.Windows.Forms.StatusBarPanel

#Region "Public Method Region"
    ''' <summary>
    ''' 绘制地面线与设计线组成的横断面限
    ''' </summary>
    Public Sub BindPaint()
        ' One pen is reused as a template: its colour and dash style change before each line group
        ' and every point gets a Clone, so later changes do not alter points already set; the
        ' Finally block disposes only this template.
        Dim DrawPen As New Pen(Color.White, 1)
        Try
            ' The control is cleared before the guard, so when the peg or its ground points are
            ' missing the view is left empty instead of showing the previous peg.
            Call ucpTransect.ClearTransectLines()
            If (objCurTraPeg Is Nothing OrElse objCurTraPeg.TraLine Is Nothing) OrElse objCurTraPeg.TraLine.TraPoints Is Nothing Then
            Else

                ucpTransect.TraHeight = objCurTraPeg.TraHeight

                '定义一个控件所能描绘的斜面TTransectLine(1)
                Dim TmpTransectLine(0) As CDataType.TTransectLine
                Dim ip As Integer
                '生成地面线
                TmpTransectLine(0).LineID = objCurTraPeg.TraLine.LineNo
                TmpTransectLine(0).OfPegID = objCurTraPeg.TraLine.PegID
                TmpTransectLine(0).LineName = objCurTraPeg.TraLine.LineName

                ' The ground points are converted for painting together with the peg's ground
                ' elevation, and the result sets the size of the loop below.
                TmpTransectLine(0).Points = CCommon.PointsToPaint(objCurTraPeg.TraLine.TraPoints, objCurTraPeg.TraHeight)
                ucpTransect.TraHeight = objCurTraPeg.TraHeight

                With DrawPen
                    .Color = Color.Red
                    .Width = 1
                    .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                End With
                ' Ground points are red, solid and not modifiable, so they can be shown but not
                ' edited in the control.
                For ip = 0 To UBound(TmpTransectLine(0).Points)
                    TmpTransectLine(0).Points(ip).OfLineName = TmpTransectLine(0).LineName
                    TmpTransectLine(0).Points(ip).Modifiable = False
                    TmpTransectLine(0).Points(ip).DrawPen = DrawPen.Clone
                Next

                '生成施工线
                If objCurTraPeg.CurConsLine IsNot Nothing Then
                    Dim ik As Integer
                    If objCurTraPeg.CurConsLine.LineNo > 1 AndAlso objCurTraPeg.GetPreHaveDataConsLine(objCurTraPeg.CurConsLine) IsNot Nothing Then
                        ' Grows the array by one and keeps the existing entries; ik then indexes
                        ' the new last slot.
                        ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)
                        ik = UBound(TmpTransectLine)
                        TmpTransectLine(ik).LineID = objCurTraPeg.GetPreHaveDataConsLine(objCurTraPeg.CurConsLine).LineNo
                        TmpTransectLine(ik).LineName = objCurTraPeg.GetPreHaveDataConsLine(objCurTraPeg.CurConsLine).LineName
                        TmpTransectLine(ik).OfPegID = objCurTraPeg.GetPreHaveDataConsLine(objCurTraPeg.CurConsLine).PegId
                        ' When the earlier line has no ConsPoints, its entry is still appended but
                        ' Points stays unset and the styling loop below is skipped.
                        If objCurTraPeg.GetPreHaveDataConsLine(objCurTraPeg.CurConsLine).ConsPoints IsNot Nothing Then
                            TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.GetPreHaveDataConsLine(objCurTraPeg.CurConsLine).ConsPoints, objCurTraPeg.TraHeight)
                        End If
                        ' The earlier construction line is drawn yellow and dashed but stays
                        ' modifiable, like the current construction line.
                        With DrawPen
                            .Color = Color.Yellow
                            .Width = 1
                            .DashStyle = Drawing.Drawing2D.DashStyle.Dash
                        End With
                        If objCurTraPeg.GetPreHaveDataConsLine(objCurTraPeg.CurConsLine).ConsPoints IsNot Nothing Then
                            For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                                TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                                TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                                TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = True
                            Next
                        End If
                    End If
                    ' When CurConsLine exists, it is always appended after the optional earlier
                    ' line, even when it has no points.
                    ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)
                    ik = UBound(TmpTransectLine)
                    TmpTransectLine(ik).LineID = objCurTraPeg.CurConsLine.LineNo
                    TmpTransectLine(ik).LineName = objCurTraPeg.CurConsLine.LineName
                    TmpTransectLine(ik).OfPegID = objCurTraPeg.CurConsLine.PegId
                    ' Only the current construction line carries fill and dig areas into the
                    ' control; no other entry sets them.
                    TmpTransectLine(ik).FillArea = objCurTraPeg.CurConsLine.FillArea
                    TmpTransectLine(ik).DigArea = objCurTraPeg.CurConsLine.DigArea
                    If objCurTraPeg.CurConsLine.ConsPoints IsNot Nothing Then
                        TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.CurConsLine.ConsPoints, objCurTraPeg.TraHeight)
                    End If
                    ' Current construction points are light sea green, solid and modifiable; only
                    ' the two construction lines allow edits.
                    With DrawPen
                        .Color = Color.LightSeaGreen
                        .Width = 1
                        .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                    End With
                    If objCurTraPeg.CurConsLine.ConsPoints IsNot Nothing Then
                        For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                            TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                            TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = True
                            TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                        Next
                    End If
                End If

                '生成设计路线
                If objCurTraPeg.DesLine.DesPoints IsNot Nothing Then

                    ' The design line is appended only when it has points; its points are white,
                    ' solid and read-only.
                    ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)

                    Dim ik As Integer = UBound(TmpTransectLine)
                    TmpTransectLine(ik).LineID = objCurTraPeg.DesLine.LineNo
                    TmpTransectLine(ik).LineName = objCurTraPeg.DesLine.LineName
                    TmpTransectLine(ik).OfPegID = objCurTraPeg.DesLine.PegId
                    TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.DesLine.DesPoints, objCurTraPeg.TraHeight)
                    With DrawPen
                        .Color = Color.White
                        .Width = 1
                        .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                    End With
                    For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = False
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                    Next
                End If
                ''生成路拱
                If objCurTraPeg.SurfaceLine.DesPoints IsNot Nothing Then

                    ' The surface, wall, drain and catch-water outlines follow one pattern: a
                    ' fixed CLineNo id, a fixed name, and the design line's PegId as owner, all
                    ' drawn white, solid and read-only.
                    ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)

                    Dim ik As Integer = UBound(TmpTransectLine)
                    ' The surface outline takes its id from a CLineNo constant, not from its line
                    ' object, so the control tells these outlines apart by id and name.
                    TmpTransectLine(ik).LineID = CLineNo.LINE_SURFACE
                    TmpTransectLine(ik).LineName = "路拱"
                    TmpTransectLine(ik).OfPegID = objCurTraPeg.DesLine.PegId
                    TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.SurfaceLine.DesPoints, objCurTraPeg.TraHeight)
                    With DrawPen
                        .Color = Color.White
                        .Width = 1
                        .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                    End With
                    For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = False
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                    Next
                End If
                ''生成左挡土墙
                If objCurTraPeg.LeftWallLine.DesPoints IsNot Nothing Then

                    ' Left retaining wall, appended only when its DesPoints exist; same read-only
                    ' white style as the surface outline.
                    ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)

                    Dim ik As Integer = UBound(TmpTransectLine)
                    TmpTransectLine(ik).LineID = CLineNo.LINE_LEFTWALL
                    TmpTransectLine(ik).LineName = "左挡土墙"
                    TmpTransectLine(ik).OfPegID = objCurTraPeg.DesLine.PegId
                    TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.LeftWallLine.DesPoints, objCurTraPeg.TraHeight)
                    With DrawPen
                        .Color = Color.White
                        .Width = 1
                        .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                    End With
                    For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = False
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                    Next
                End If
                ''生成右挡土墙
                If objCurTraPeg.RightWallLine.DesPoints IsNot Nothing Then

                    ' Right retaining wall, built the same way with the LINE_RIGHTWALL id.
                    ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)

                    Dim ik As Integer = UBound(TmpTransectLine)
                    TmpTransectLine(ik).LineID = CLineNo.LINE_RIGHTWALL
                    TmpTransectLine(ik).LineName = "右挡土墙"
                    TmpTransectLine(ik).OfPegID = objCurTraPeg.DesLine.PegId
                    TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.RightWallLine.DesPoints, objCurTraPeg.TraHeight)
                    With DrawPen
                        .Color = Color.White
                        .Width = 1
                        .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                    End With
                    For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = False
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                    Next
                End If
                ''生成左排水沟
                If objCurTraPeg.LeftDrainLine.DesPoints IsNot Nothing Then

                    ' Left drain, built the same way with the LINE_LEFTDRAIN id.
                    ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)

                    Dim ik As Integer = UBound(TmpTransectLine)
                    TmpTransectLine(ik).LineID = CLineNo.LINE_LEFTDRAIN
                    TmpTransectLine(ik).LineName = "左排水沟"
                    TmpTransectLine(ik).OfPegID = objCurTraPeg.DesLine.PegId
                    TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.LeftDrainLine.DesPoints, objCurTraPeg.TraHeight)
                    With DrawPen
                        .Color = Color.White
                        .Width = 1
                        .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                    End With
                    For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = False
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                    Next
                End If
                ''生成右排水沟
                If objCurTraPeg.RightDrainLine.DesPoints IsNot Nothing Then

                    ' Right drain, built the same way with the LINE_RIGHTDRAIN id.
                    ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)

                    Dim ik As Integer = UBound(TmpTransectLine)
                    TmpTransectLine(ik).LineID = CLineNo.LINE_RIGHTDRAIN
                    TmpTransectLine(ik).LineName = "右排水沟"
                    TmpTransectLine(ik).OfPegID = objCurTraPeg.DesLine.PegId
                    TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.RightDrainLine.DesPoints, objCurTraPeg.TraHeight)
                    With DrawPen
                        .Color = Color.White
                        .Width = 1
                        .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                    End With
                    For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = False
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                    Next
                End If

                ''生成左截水沟
                If objCurTraPeg.LeftCatchWaterLine.DesPoints IsNot Nothing Then

                    ' Left catch-water ditch, built the same way with the LINE_LEFTCATCHWATER id.
                    ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)

                    Dim ik As Integer = UBound(TmpTransectLine)
                    TmpTransectLine(ik).LineID = CLineNo.LINE_LEFTCATCHWATER
                    TmpTransectLine(ik).LineName = "左截水沟"
                    TmpTransectLine(ik).OfPegID = objCurTraPeg.DesLine.PegId
                    TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.LeftCatchWaterLine.DesPoints, objCurTraPeg.TraHeight)
                    With DrawPen
                        .Color = Color.White
                        .Width = 1
                        .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                    End With
                    For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = False
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                    Next
                End If
                ''生成右截水沟
                If objCurTraPeg.RightCatchWaterLine.DesPoints IsNot Nothing Then

                    ' Right catch-water ditch, the last entry appended to the array.
                    ReDim Preserve TmpTransectLine(UBound(TmpTransectLine) + 1)

                    Dim ik As Integer = UBound(TmpTransectLine)
                    TmpTransectLine(ik).LineID = CLineNo.LINE_RIGHTCATCHWATER
                    TmpTransectLine(ik).LineName = "右截水沟"
                    TmpTransectLine(ik).OfPegID = objCurTraPeg.DesLine.PegId
                    TmpTransectLine(ik).Points = CCommon.PointsToPaint(objCurTraPeg.RightCatchWaterLine.DesPoints, objCurTraPeg.TraHeight)
                    With DrawPen
                        .Color = Color.White
                        .Width = 1
                        .DashStyle = Drawing.Drawing2D.DashStyle.Solid
                    End With
                    For ip = 0 To UBound(TmpTransectLine(UBound(TmpTransectLine)).Points)
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).DrawPen = DrawPen.Clone
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).Modifiable = False
                        TmpTransectLine(UBound(TmpTransectLine)).Points(ip).OfLineName = TmpTransectLine(UBound(TmpTransectLine)).LineName
                    Next
                End If

                ' The whole array is handed over at once; Refresh uses the one-shot auto-scale
                ' flag, and Zoom then reapplies the control's current zoom value so the user's
                ' zoom survives a repaint.
                With ucpTransect
                    .DisplayCap = False
                    .TransectLines = TmpTransectLine
                    .Refresh(IsAutoScale)
                    .Zoom(ucpTransect.ZoomScaleValue)
                End With
                ' Clears the auto-scale request so later repaints keep the current scale until a
                ' caller sets it True again.
                Me.IsAutoScale = False
                ' Marks the grid data as drawn; this runs only when the guard passed and every
                ' line was built without an exception.
                isDataGridChanged = False
            End If

        Catch ex As Exception

        Finally
            ' Runs on every path, including the early guard and any exception, which the empty
            ' Catch discards without a message.
            DrawPen.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' 绑定断面模式
    ''' </summary>
    Public Sub BindHeightMode()
        Try
            ' The Tag is compared with THeightMode values. For example, HEIGHT_TO_PRE shows only
            ' the WidthToPre and HeightToPre columns at 70 pixels and sets the other four to 0.
            ' Any tag that matches neither case, Nothing included, shows WidthToZero and AbHeight.
            Select Case tbrHeightMode.Tag
                Case THeightMode.HEIGHT_TO_ZERO
                    ' In this mode the grid shows the WidthToZero and HeightToZero columns.
                    dgColWidthToZero.Width = RowWidth
                    dgColWidthToPre.Width = 0
                    dgColAbHeight.Width = 0
                    dgColHeightToZero.Width = RowWidth
                    dgColHeightToPre.Width = 0
                    dgColPointNo.Width = 0
                Case THeightMode.HEIGHT_TO_PRE
                    dgColWidthToZero.Width = 0
                    dgColWidthToPre.Width = RowWidth
                    dgColAbHeight.Width = 0
                    dgColHeightToZero.Width = 0
                    dgColHeightToPre.Width = RowWidth
                    dgColPointNo.Width = 0
                Case Else
                    ' Fallback mode: WidthToZero is shown with the absolute height column.
                    dgColWidthToZero.Width = RowWidth
                    dgColWidthToPre.Width = 0
                    dgColAbHeight.Width = RowWidth
                    dgColHeightToZero.Width = 0
                    dgColHeightToPre.Width = 0
                    dgColPointNo.Width = 0
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' 绑定施工信息
    ''' </summary>
    Public Sub BindConsInfo()
        ' Each value starts empty, so a NaN elevation shows as a bare label with no number.
        Dim TraHeight As String = ""
        Dim DesHeight As String = ""
        Dim CurConsHeight As String = ""
        Try
            ' With no current peg the method returns at once and every panel keeps its previous
            ' text.
            If objCurTraPeg Is Nothing Then
                Exit Sub
            End If
            ' With no peg selected in lstPegs, the else branch below resets all labels and the
            ' construction height box.
            If lstPegs.SelectedValue IsNot Nothing Then
                ' Single.Equals treats NaN as equal to NaN, unlike the = operator, so this test
                ' catches an unset height. Any other value is formatted to three decimals, so
                ' 12.3456 becomes 12.346.
                If objCurTraPeg.TraHeight.Equals(Single.NaN) Then
                    TraHeight = ""
                Else
                    TraHeight = Microsoft.VisualBasic.Format(objCurTraPeg.TraHeight, "0.000").ToString
                End If
                If objCurTraPeg.DesHeight.Equals(Single.NaN) Then
                    DesHeight = ""
                Else
                    DesHeight = Microsoft.VisualBasic.Format(objCurTraPeg.DesHeight, "0.000").ToString
                End If
                With sbTraAbheight
                    .Text = "地面高程:" & TraHeight
                End With
                With sbDesAbHeight
                    .Text = "设计高程:" & DesHeight
                End With

                ' The construction elevation is shown only when ConsLines exists, the selected
                ' line value is above 0 and below 220, and a current line is set. And does not
                ' short-circuit, so both sides are always evaluated.
                If Not objCurTraPeg.ConsLines Is Nothing And (lstLineList.SelectedValue > 0 And lstLineList.SelectedValue < CLineNo.LINE_DES) AndAlso objCurTraPeg.CurConsLine IsNot Nothing Then
                    ' The same NaN test as above: an unset construction height leaves the box
                    ' empty.
                    If objCurTraPeg.CurConsLine.ConsHeight.Equals(Single.NaN) Then
                        CurConsHeight = ""
                    Else
                        CurConsHeight = Microsoft.VisualBasic.Format(objCurTraPeg.CurConsLine.ConsHeight, "0.000").ToString
                    End If
                    With sbCurConsHeight
                        ' The panel shows only the label; the construction height value goes into
                        ' ucnTxtConsHeight.
                        .Text = "施工高程："
                    End With
                    With ucnTxtConsHeight
                        .Text = CurConsHeight
                    End With
                Else
                    ' No usable construction line is selected, so the construction height box is
                    ' cleared.
                    With sbCurConsHeight
                        .Text = "施工高程："
                    End With
                    With ucnTxtConsHeight
                        .Text = ""
                    End With
                End If
            Else
                With sbTraAbheight
                    .Text = "地面高程:"
                End With
                With sbDesAbHeight
                    .Text = "设计高程:"
                End With
                With sbCurConsHeight
                    .Text = "施工高程："
                End With
                With ucnTxtConsHeight
                    .Text = ""
                End With

            End If


            'sbCalcMethod
            If tbrCalc.Tag = TCalcMode.Average.ToString Then
                sbCalcMethod.Text = "方量计算方法：平均断面法"
            ElseIf tbrCalc.Tag = TCalcMode.Prism.ToString Then
                sbCalcMethod.Text = "方量计算方法：棱台法"

            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
End Namespace
