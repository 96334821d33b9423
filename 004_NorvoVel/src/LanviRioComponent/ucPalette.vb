Namespace LanviRioComponent
   ''' <summary>
   ''' 调色板：4×4 的颜色格子，单击选中一种颜色（触发 ColorSelected）。
   ''' BeCustomColor 为真时最后一格打开颜色对话框自定义颜色；SelectedHide 为真时选中后自动隐藏。
   ''' </summary>
   Public Class ucPalette
      Inherits UserControl

      ''' <summary>
      ''' CellRect divides the client area by CELLS in both directions, so the 16 colours fill a 4×4
      ''' grid row by row.
      ''' </summary>
      Private Const CELLS As Integer = 4
      Private ReadOnly arrColors() As Color = {Color.Black, Color.White, Color.Red, Color.Green, _
         Color.Blue, Color.Yellow, Color.Cyan, Color.Magenta, Color.Gray, Color.Maroon, Color.Olive, _
         Color.Navy, Color.Purple, Color.Teal, Color.Orange, Color.Silver}
      Private blnBeCustomColor As Boolean
      Private blnSelectedHide As Boolean = True
      Private clrSelected As Color = Color.Black

      Public Event ColorSelected(ByVal pColor As Color)

      Public Sub New()
         MyBase.New()
         ' Double buffering with all painting in WM_PAINT avoids flicker. ResizeRedraw repaints
         ' the whole control on a resize, which is needed because every cell's size comes from the
         ' client size.
         Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
         Me.Size = New Size(70, 70)
      End Sub

      '最后一格是否为"自定义颜色"
      Public Property BeCustomColor() As Boolean
         Get
            Return blnBeCustomColor
         End Get
         Set(ByVal Value As Boolean)
            blnBeCustomColor = Value
            ' Repaint because the last cell switches between a colour swatch and the "…" button
            ' drawn in OnPaint.
            Me.Invalidate()
         End Set
      End Property

      '选中颜色后是否隐藏
      Public Property SelectedHide() As Boolean
         Get
            Return blnSelectedHide
         End Get
         Set(ByVal Value As Boolean)
            blnSelectedHide = Value
         End Set
      End Property

      Private Function CellRect(ByVal pIndex As Integer) As Rectangle
         ' Integer division leaves the remainder unused. For example, a 70×70 client gives
         ' 17-pixel cells and leaves a 2-pixel strip at the right and bottom that no cell covers.
         Dim w As Integer = Me.ClientSize.Width \ CELLS, h As Integer = Me.ClientSize.Height \ CELLS
         ' Cells run row by row. With 17-pixel cells, index 6 is column 6 Mod 4 = 2 and row 6 \ 4
         ' = 1, which gives the rectangle (34, 17, 17, 17).
         Return New Rectangle((pIndex Mod CELLS) * w, (pIndex \ CELLS) * h, w, h)
      End Function

      Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
         MyBase.OnPaint(e)
         Dim i As Integer
         For i = 0 To arrColors.Length - 1
            Dim rc As Rectangle = CellRect(i)
            ' Shrinking each cell by 2 pixels on every side leaves a visible gap between
            ' neighbouring swatches.
            rc.Inflate(-2, -2)
            If blnBeCustomColor AndAlso i = arrColors.Length - 1 Then
               e.Graphics.DrawRectangle(Pens.Black, rc)
               TextRenderer.DrawText(e.Graphics, "…", Me.Font, rc, Color.Black)
            Else
               Using br As New SolidBrush(arrColors(i))
                  e.Graphics.FillRectangle(br, rc)
               End Using
               ' The comparison uses ToArgb because Color equality also looks at whether a colour
               ' is named. A dialog colour with the same value as a palette colour still gets the
               ' red border.
               e.Graphics.DrawRectangle(If(arrColors(i).ToArgb = clrSelected.ToArgb, Pens.Red, Pens.DimGray), rc)
            End If
         Next
      End Sub

      Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
         MyBase.OnMouseClick(e)
         Dim i As Integer
         For i = 0 To arrColors.Length - 1
            ' Cells never overlap, so the first hit is the only one. A click in the leftover
            ' margin matches no cell and changes nothing.
            If CellRect(i).Contains(e.Location) Then
               If blnBeCustomColor AndAlso i = arrColors.Length - 1 Then
                  Using dlg As New ColorDialog
                     dlg.Color = clrSelected
                     ' Cancelling the dialog leaves the selection as it was, raises no event and
                     ' keeps the control visible.
                     If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                     clrSelected = dlg.Color
                  End Using
               Else
                  clrSelected = arrColors(i)
               End If
               Me.Invalidate()
               RaiseEvent ColorSelected(clrSelected)
               ' The control hides only after the event has been raised, so ColorSelected handlers
               ' run while it is still visible.
               If blnSelectedHide Then Me.Visible = False
               Exit Sub
            End If
         Next
      End Sub
   End Class
End Namespace
