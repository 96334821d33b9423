Imports NorvoVel.LanviRioComponent
Imports Xunit

''' <summary>The cross-section canvas ucPaint, set up like CDLineDesign_Frm's ucPaint and driven by mouse input.</summary>
Public Class PaintTests

    ''' <summary>Exposes the mouse handlers so the test can press, move and release like a user.</summary>
    Private Class DrivenPaint
        Inherits ucPaint
        Public Sub Mouse(ByVal kind As String, ByVal x As Integer, ByVal y As Integer)
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
            Select Case kind
                Case "down" : OnMouseDown(e)
                Case "move" : OnMouseMove(e)
                Case "up" : OnMouseUp(e)
            End Select
        End Sub
    End Class

    ''' <summary>3780 px/m at 1:378 gives 10 px per metre; (0, TraHeight 100) sits at pixel (200, 150).</summary>
    Private Shared Function MakePaint(ByVal host As Form) As DrivenPaint
        Dim p As New DrivenPaint
        p.Size = New Size(400, 300)
        host.Controls.Add(p)
        p.DrawingUnit = CDataType.TDrawingUnits.m
        p.HeightMode = THMode.TH_ABH
        p.DefaultDrawScale = 378
        p.ZoomScale = 1
        p.HotDotPrecise = 5
        p.Zero = New Point(200, 150)
        p.TraHeight = 100
        Dim lines(0) As CDataType.TTransectLine
        ' Built like BindPointToPalette's design line: no PointID or OfLineID on the points.
        lines(0).LineID = 220
        lines(0).LineName = "设计线"
        ReDim lines(0).Points(2)
        Dim xs() As Single = {-5, 0, 5}
        Dim ys() As Single = {101, 100, 99}
        For i As Integer = 0 To 2
            lines(0).Points(i).X = xs(i) : lines(0).Points(i).Y = ys(i)
            lines(0).Points(i).DrawPen = New Pen(Color.Red)
            lines(0).Points(i).Modifiable = (i <> 2)
        Next
        p.TransectLines = lines
        p.CurLineNo = 220
        Return p
    End Function

    <Fact>
    Public Sub DraggingAPointRaisesPointMovedWithItsNewCoordinates()
        Using host As New Form
            Dim p As DrivenPaint = MakePaint(host)
            host.Show()
            Dim selected As New List(Of CDataType.TTransectPoint)
            Dim moved As New List(Of CDataType.TTransectPoint)
            AddHandler p.PointSelected, Sub(pt) selected.Add(pt)
            AddHandler p.PointMoved, Sub(pt) moved.Add(pt)

            ' Point 1 (0, 100) is at (200, 150); drag it 50 px right and 20 px up.
            p.Mouse("down", 202, 149)
            p.Mouse("move", 230, 140)
            p.Mouse("move", 250, 130)
            p.Mouse("up", 250, 130)

            Assert.Equal(1, selected.Count)
            Assert.Equal(1, selected(0).PointID)
            Assert.Single(moved)
            Assert.Equal(1, moved(0).PointID)
            Assert.Equal(220, moved(0).OfLineID)
            Assert.Equal(5.0!, moved(0).X, 3)
            Assert.Equal(102.0!, moved(0).Y, 3)
            Assert.Equal(5.0!, p.TransectLines(0).Points(1).X, 3)

            ' A click without movement selects but does not move.
            p.Mouse("down", 250, 130)
            p.Mouse("up", 250, 130)
            Assert.Single(moved)

            ' Point 2 (5, 99) at (250, 160) is not Modifiable: selected, never moved.
            p.Mouse("down", 250, 160)
            p.Mouse("move", 280, 100)
            p.Mouse("up", 280, 100)
            Assert.Equal(3, selected.Count)
            Assert.Single(moved)
            Assert.Equal(99.0!, p.TransectLines(0).Points(2).Y, 3)
        End Using
    End Sub

    <Fact>
    Public Sub UserDrawingRaisesClickedPointsUntilEnded()
        Using host As New Form
            Dim p As DrivenPaint = MakePaint(host)
            host.Show()
            Dim drawn As New List(Of CDataType.TTransectPoint)
            AddHandler p.UserPointsDrawed, Sub(pt) drawn.Add(pt)
            p.ClearTransectLines()
            p.UserDrawAble = True
            p.Mouse("down", 120, 170)
            p.Mouse("up", 120, 170)
            Assert.Single(drawn)
            Assert.Equal(-8.0!, drawn(0).X, 3)
            Assert.Equal(98.0!, drawn(0).Y, 3)

            p.EndUserDrawPoint()
            Assert.False(p.UserDrawAble)
            p.Mouse("down", 300, 100)
            Assert.Single(drawn)
        End Using
    End Sub

    ''' <summary>Sends a key down the way the focused spin box receives it.</summary>
    Private Class KeyedSpinBox
        Inherits UDNumTextBox
        Public Function Press(ByVal key As Keys) As Boolean
            Dim m As Message = Message.Create(IntPtr.Zero, &H100, New IntPtr(key And Keys.KeyCode), IntPtr.Zero)
            Return ProcessCmdKey(m, key)
        End Function
    End Class

    <Fact>
    Public Sub SpinBoxLetsTabEscapeAndAltKeysThrough()
        ' As CDLineDesign_Frm's slope level boxes: letters are eaten, focus and form keys are not.
        Using box As New KeyedSpinBox
            Assert.True(box.Press(Keys.A))
            Assert.False(box.Press(Keys.Tab))
            Assert.False(box.Press(Keys.Tab Or Keys.Shift))
            Assert.False(box.Press(Keys.Escape))
            Assert.False(box.Press(Keys.F4 Or Keys.Alt))
        End Using
    End Sub

    ''' <summary>Types one character at the caret the way a key press does; True when the box takes it.</summary>
    Private Class TypedNumBox
        Inherits NumTextBox
        Public Function Type(ByVal c As Char) As Boolean
            Dim e As New KeyPressEventArgs(c)
            OnKeyPress(e)
            If Not e.Handled Then Me.SelectedText = c
            Return Not e.Handled
        End Function
    End Class

    <Fact>
    Public Sub NumTextBoxTakesOnlyNumbersItsSwitchesAllow()
        ' As CDLineDesign_Frm's slope boxes: OnlyNum with the full Long range, OnlyPlus toggled at run time.
        Using box As New TypedNumBox With {.OnlyNum = True, .MaxNum = 9223372036854775800L, .MinNum = -9223372036854775800L}
            Assert.True(box.Type("-"c))
            Assert.True(box.Type("1"c))
            Assert.True(box.Type("."c))
            Assert.False(box.Type("."c))
            Assert.False(box.Type("a"c))
            Assert.True(box.Type("5"c))
            Assert.Equal("-1.5", box.Text)

            box.Text = "" : box.OnlyPlus = True
            Assert.False(box.Type("-"c))
            box.OnlyPlus = False : box.OnlyPlusInt = True
            Assert.True(box.Type("2"c))
            Assert.False(box.Type("."c))
            box.Text = "" : box.OnlyPlusInt = False : box.MaxNum = 100
            Assert.True(box.Type("9"c))
            Assert.True(box.Type("9"c))
            Assert.False(box.Type("9"c))
        End Using
    End Sub
End Class
