' Extends the WinForms DataGrid to number rows in the row header, hand navigation keys to the host
' through an event, and optionally block row and column resizing. CreateNewColumns must run first:
' it builds the private table that CreateNewRows fills and that HaveSelected scans when Delete is
' pressed. The mouse overrides check the resize flags before passing control to the base grid.
Option Strict On
Imports System.Windows.Forms.DataGrid

Namespace LanviRioComponent
Public Class MyDataGrid
   Inherits DataGrid
   Private isPaintRowHeader_A As Boolean = False
   ''' <summary>
   ''' True blocks resizing: over a resize border the mouse handlers reset the cursor and skip the
   ''' base handler.
   ''' </summary>
   Private isRowResize_A As Boolean = False
   Private isColumnResize_A As Boolean = False
   Private isMultiSelect_A As Boolean = False
   Dim dtb As System.Data.DataTable
   Event EnterPress(ByVal keyData As System.Windows.Forms.Keys)
   Event ClickRowHeader(ByVal e As System.Windows.Forms.MouseEventArgs)
   Public Property PaintRowHeader() As Boolean
      Get
         Return isPaintRowHeader_A
      End Get
      Set(ByVal Value As Boolean)
         isPaintRowHeader_A = Value
      End Set
   End Property
   Public Property MultiSelect() As Boolean
      Get
         Return isMultiSelect_A
      End Get
      Set(ByVal Value As Boolean)
         isMultiSelect_A = Value
      End Set
   End Property
   Public Property RowResize() As Boolean
      Get
         Return isRowResize_A
      End Get
      Set(ByVal Value As Boolean)
         isRowResize_A = Value
      End Set
   End Property
   Public Property ColumnResize() As Boolean
      Get
         Return isColumnResize_A
      End Get
      Set(ByVal Value As Boolean)
         isColumnResize_A = Value
      End Set
   End Property

   Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
      Dim hth As DataGrid.HitTestInfo
      hth = Me.HitTest(New System.Drawing.Point(e.X, e.Y))
      Try
         Select Case hth.Type
            Case HitTestType.RowResize
               If isRowResize_A Then
                  System.Windows.Forms.Cursor.Current = Cursors.Default
                  Exit Sub
               End If
            Case HitTestType.ColumnResize
               If isColumnResize_A Then
                  System.Windows.Forms.Cursor.Current = Cursors.Default
                  Exit Sub
               End If
            ' The event fires and the base handler still runs, so the grid's own row selection
            ' also happens.
            Case HitTestType.RowHeader
               RaiseEvent ClickRowHeader(e)
         End Select
         MyBase.OnMouseDown(e)
      Catch ex As Exception
      End Try
   End Sub

   Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
      Dim hth As DataGrid.HitTestInfo
      Try
         hth = Me.HitTest(New System.Drawing.Point(e.X, e.Y))
         Select Case hth.Type
            Case HitTestType.RowResize
               If isRowResize_A Then
                  System.Windows.Forms.Cursor.Current = Cursors.Default
                  Exit Sub
               End If
            Case HitTestType.ColumnResize
               If isColumnResize_A Then
                  System.Windows.Forms.Cursor.Current = Cursors.Default
                  Exit Sub
               End If
         End Select
         MyBase.OnMouseMove(e)
      Catch ex As Exception
      End Try
   End Sub

   ''' <summary>
   ''' The empty body returns False without calling the base method, bypassing the base grid's
   ''' dialog-key handling.
   ''' </summary>
   Protected Overrides Function ProcessDialogKey(ByVal keydata As System.Windows.Forms.Keys) As Boolean
   End Function

   Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
      Dim D2N As Boolean
      Try
         ' WParam holds the bare key code, so Shift+Tab matches Tab while keyData keeps the
         ' modifiers; returning True stops the grid moving itself, leaving navigation to
         ' EnterPress handlers.
         Select Case msg.WParam.ToInt32
            Case Keys.Tab, Keys.Enter, Keys.Left, Keys.Right, Keys.Up, Keys.Down
               RaiseEvent EnterPress(keyData)
               ProcessCmdKey = True
               Exit Function
            Case Keys.Delete
               ' Delete is swallowed while any row is selected, so the base grid cannot remove it;
               ' with no selection the key passes through.
               D2N = HaveSelected()
               If D2N Then
                  ProcessCmdKey = True
                  Exit Function
               End If
            Case Else
         End Select
         Return MyBase.ProcessCmdKey(msg, keyData)
      Catch ex As Exception
      End Try
   End Function

   Private Function HaveSelected() As Boolean
      Dim i As Integer
      Try
         ' dtb is set only by CreateNewColumns, so a grid bound another way reports no selection.
         If dtb Is Nothing Then Return False
         If dtb.Rows.Count = 0 Then Return False
         For i = 0 To dtb.Rows.Count - 1
            If IsSelected(i) Then Return True
         Next
         Return False
      Catch ex As Exception
      End Try
   End Function


   Private Sub MyDataGrid_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
      Dim y As Integer, Cm As CurrencyManager
      Dim s As String
      Dim rows As Integer
      Dim row As Integer
      Dim rowHeight As Integer
      Try
         If isPaintRowHeader_A = False Then Exit Sub
         If Me.DataSource Is Nothing Then Exit Sub
         If CType(Me.DataSource, DataTable).Rows.Count = 0 Then Exit Sub
         ' Numbering starts at the top visible row and assumes each row is as tall as that one;
         ' with row 4 at the top the labels read 5, 6, 7 down to the edge or last row.
         row = HitTest(Me.RowHeaderWidth + 4, 26).Row '最上面的行号
         rowHeight = GetCellBounds(row, 0).Height + 1
         y = GetCellBounds(row, 0).Top + 2
         Cm = CType(BindingContext(DataSource, DataMember), CurrencyManager)
         rows = Me.Height

         While (y < rows - rowHeight) And (row < Cm.Count)
            s = String.Format("{0}", row + 1)
            e.Graphics.DrawString(s, Me.Font, Brushes.Black, 12, y)

            y += rowHeight
            row += 1

         End While
      Catch ex As Exception
      End Try
   End Sub

   Sub CreateNewColumns(ByVal pColumns() As String)
      Dim c As Integer
      dtb = New DataTable
      Try

         For c = 0 To UBound(pColumns)
            dtb.Columns.Add(pColumns(c))
         Next
         ' Hides the grid's append row so users cannot add rows.
         dtb.DefaultView.AllowNew = False
         Me.DataSource = dtb
      Catch ex As Exception
         MessageBox.Show("MyDataGrid:CreateColumns " + Err.Description)
      End Try
   End Sub

   Sub CreateNewRows(ByVal pRows As Integer)
      Dim drwTmp As DataRow
      Dim drwTmp1() As Object
      Dim row As Integer
      Dim M As Integer
      Try
         ' The grid stays unbound while rows are rebuilt; with pRows 0 it is left unbound after
         ' clearing.
         Me.DataSource = Nothing
         If pRows = 0 Then
            dtb.Rows.Clear()
            Exit Sub
         End If
         dtb.Rows.Clear()
         ReDim drwTmp1(dtb.Columns.Count - 1)
         For M = 0 To UBound(drwTmp1)
            drwTmp1(M) = ""
         Next
         dtb.DefaultView.AllowNew = True

         ' Each row gets an empty string per column and is accepted at once, so 3 columns and
         ' pRows 2 give two Unchanged rows of three empty strings.
         For row = 1 To pRows
            ReDim Preserve drwTmp1(dtb.Columns.Count - 1)
            dtb.LoadDataRow(drwTmp1, True)
            drwTmp = dtb.NewRow
         Next
         dtb.DefaultView.AllowNew = False
         dtb.AcceptChanges()
         Me.DataSource = dtb
      Catch ex As Exception
      End Try
   End Sub
End Class
End Namespace
