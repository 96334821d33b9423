Imports System.Drawing.Drawing2D
Namespace LanviRioComponent
   ''' <summary>
   ''' 线型选择框：下拉列表中画出各种线型（实线、虚线、点线……），SelectedIndex 即线型序号
   ''' （与 DashStyle 的 Solid..DashDotDot 顺序相同）。
   ''' </summary>
   Public Class ucLinesCombox
      Inherits ComboBox

      ''' <summary>
      ''' Pen width used for the sample lines. The setter keeps it at least 1.
      ''' </summary>
      Private intLineWidth As Integer = 1

      Public Sub New()
         MyBase.New()
         Me.DropDownStyle = ComboBoxStyle.DropDownList
         Me.DrawMode = DrawMode.OwnerDrawFixed
         ' The items are DashStyle values themselves, so SelectedLineStyle casts the selected item
         ' back. Item order fixes the index → style mapping.
         Me.Items.AddRange(New Object() {DashStyle.Solid, DashStyle.Dash, DashStyle.Dot, DashStyle.DashDot, DashStyle.DashDotDot})
      End Sub

      '画线宽度（像素）
      Public Property LineWidth() As Integer
         Get
            Return intLineWidth
         End Get
         Set(ByVal Value As Integer)
            If Value < 1 Then Value = 1
            intLineWidth = Value
            Me.Invalidate()
         End Set
      End Property

      '当前线型
      Public ReadOnly Property SelectedLineStyle() As DashStyle
         Get
            ' With no selection, Solid is reported.
            If Me.SelectedIndex < 0 Then Return DashStyle.Solid
            Return CType(Me.Items(Me.SelectedIndex), DashStyle)
         End Get
      End Property

      Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
         e.DrawBackground()
         If e.Index >= 0 Then
            ' The pen uses the row's ForeColor, so the line in the highlighted row contrasts with
            ' the selection background.
            Dim penLine As New Pen(e.ForeColor, intLineWidth)
            penLine.DashStyle = CType(Me.Items(e.Index), DashStyle)
            ' Draws a horizontal sample through the row's vertical centre, with 2-pixel margins on
            ' the left and right.
            Dim y As Integer = e.Bounds.Top + e.Bounds.Height \ 2
            e.Graphics.DrawLine(penLine, e.Bounds.Left + 2, y, e.Bounds.Right - 2, y)
            penLine.Dispose()
         End If
         e.DrawFocusRectangle()
         ' The base call comes last, so DrawItem subscribers draw on top of the sample.
         MyBase.OnDrawItem(e)
      End Sub
   End Class
End Namespace
