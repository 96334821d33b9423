' Draws one grid column's text with an optional color per row: Paint turns the cell value into
' text through GetText, then matches the row number against RowCollection entries, whose positions
' index the parallel ForeColor array.
Option Strict Off
Option Explicit On
Public Class DataGridColoredTextBoxColumn
   Inherits DataGridTextBoxColumn
   Public RowCollection As New ArrayList
   Public ForeColor() As System.Drawing.Color

   Private Function GetText(ByVal Value As Object) As String
      Dim Text As String
      Try
         ' DBNull shows as the column's NullText, while Nothing shows as an empty string.
         If TypeOf Value Is DBNull Then
            Text = Me.NullText
         ElseIf Value Is Nothing Then
            Text = ""
         Else
            Text = Value.ToString
         End If
         Return Text
      Catch ex As Exception
      End Try
   End Function
   Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
      Dim I As Integer
      Dim TextBrush As SolidBrush = Nothing
      Try
         Dim Text As String = GetText(Me.GetColumnValueAtRow(source, rowNum))
         TextBrush = New SolidBrush(Me.TextBox.ForeColor)
         foreBrush = TextBrush
         ' Preserve keeps existing colors while ForeColor follows RowCollection's length, so
         ' ForeColor(I) exists for each entry; an Empty color keeps the TextBox ForeColor.
         ReDim Preserve ForeColor(RowCollection.Count - 1)
         For I = 0 To RowCollection.Count - 1
            ' Entries pass through Val, so "3" and 3 both match row 3; when several entries match,
            ' the last one with a color wins.
            If rowNum = Val(RowCollection(I)) Then
               If Not ForeColor(I).IsEmpty Then
                  TextBrush.Color = ForeColor(I)
               End If
            End If
         Next
         MyBase.PaintText(g, bounds, Text, backBrush, foreBrush, alignToRight)
      Catch ex As Exception
      Finally
         If Not TextBrush Is Nothing Then TextBrush.Dispose()
      End Try
   End Sub
End Class
