Namespace LanviRioComponent
   ''' <summary>
   ''' 数字输入框：只接受数字、小数点和负号，可限定只输正数、只输负数、只输整数，
   ''' 以及输入值的范围 [MinNum, MaxNum]。
   ''' </summary>
   Public Class NumTextBox
      Inherits TextBox

      ''' <summary>
      ''' Both bounds are compared against the parsed value in IsValidText. The defaults span the
      ''' whole Long range, so no range limit applies until the caller narrows them.
      ''' </summary>
      Private lngMaxNum As Long = Long.MaxValue
      Private lngMinNum As Long = Long.MinValue
      ''' <summary>
      ''' Filtering is on as soon as the control is created. When all five mode flags are False,
      ''' OnKeyPress lets every key through unchecked.
      ''' </summary>
      Private blnOnlyNum As Boolean = True
      Private blnOnlyPlus As Boolean
      Private blnOnlyMinus As Boolean
      Private blnOnlyPlusInt As Boolean
      Private blnOnlyMinusInt As Boolean

      '最大值
      Public Property MaxNum() As Long
         Get
            Return lngMaxNum
         End Get
         Set(ByVal Value As Long)
            lngMaxNum = Value
         End Set
      End Property

      '最小值
      Public Property MinNum() As Long
         Get
            Return lngMinNum
         End Get
         Set(ByVal Value As Long)
            lngMinNum = Value
         End Set
      End Property

      '只能输入数字
      Public Property OnlyNum() As Boolean
         Get
            Return blnOnlyNum
         End Get
         Set(ByVal Value As Boolean)
            blnOnlyNum = Value
         End Set
      End Property

      '只能输入正数（不能输入负号）
      Public Property OnlyPlus() As Boolean
         Get
            Return blnOnlyPlus
         End Get
         Set(ByVal Value As Boolean)
            blnOnlyPlus = Value
         End Set
      End Property

      '只能输入负数（第一个字符必须是负号）
      Public Property OnlyMinus() As Boolean
         Get
            Return blnOnlyMinus
         End Get
         Set(ByVal Value As Boolean)
            blnOnlyMinus = Value
         End Set
      End Property

      '只能输入正整数
      Public Property OnlyPlusInt() As Boolean
         Get
            Return blnOnlyPlusInt
         End Get
         Set(ByVal Value As Boolean)
            blnOnlyPlusInt = Value
         End Set
      End Property

      '只能输入负整数
      Public Property OnlyMinusInt() As Boolean
         Get
            Return blnOnlyMinusInt
         End Get
         Set(ByVal Value As Boolean)
            blnOnlyMinusInt = Value
         End Set
      End Property

      ''' <summary>
      ''' 按键过滤：控制键照常通过；其余字符只有在插入后的文本仍是合法的（部分）数字时才接受。
      ''' </summary>
      Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
         MyBase.OnKeyPress(e)
         ' The base call runs first, so KeyPress subscribers can already reject the key. Control
         ' characters such as Backspace always pass without validation.
         If e.Handled OrElse Char.IsControl(e.KeyChar) Then Exit Sub
         If Not (blnOnlyNum Or blnOnlyPlus Or blnOnlyMinus Or blnOnlyPlusInt Or blnOnlyMinusInt) Then Exit Sub
         ' Builds the text as it would read after the key replaces the current selection. Example:
         ' with text "12.5", selection start 1 and length 2, the key "3" gives Remove → "15", then
         ' Insert → "135".
         Dim strNew As String = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength).Insert(Me.SelectionStart, e.KeyChar)
         If Not IsValidText(strNew) Then e.Handled = True
      End Sub

      ''' <summary>
      ''' 判断输入中的文本是否可以接受：允许只有负号、以小数点结尾等未输完的形式。
      ''' </summary>
      Private Function IsValidText(ByVal pText As String) As Boolean
         ' Integer modes forbid the dot. Positive modes forbid the minus sign. Negative modes
         ' require the minus sign as the first character.
         Dim blnInt As Boolean = blnOnlyPlusInt Or blnOnlyMinusInt
         Dim blnNoMinus As Boolean = blnOnlyPlus Or blnOnlyPlusInt
         Dim blnMinus As Boolean = blnOnlyMinus Or blnOnlyMinusInt
         Dim i As Integer, blnDot As Boolean
         For i = 0 To pText.Length - 1
            Dim c As Char = pText.Chars(i)
            If c = "-"c Then
               ' A minus sign is legal only at index 0, so "-5" passes and "5-" fails.
               If i <> 0 OrElse blnNoMinus Then Return False
            ElseIf c = "."c Then
               If blnDot OrElse blnInt Then Return False
               blnDot = True
            ElseIf Not Char.IsDigit(c) Then
               Return False
            End If
         Next
         ' Empty text passes this test, so the box can be cleared. In a negative mode, a plain "5"
         ' fails until "-" has been typed first.
         If blnMinus AndAlso pText.Length > 0 AndAlso pText.Chars(0) <> "-"c Then Return False
         Dim dblValue As Double
         ' Unfinished text that does not parse, such as a lone "-", skips the range test and is
         ' accepted.
         If Double.TryParse(pText, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblValue) Then
            ' Example: with MaxNum 100, typing 1, 0, 0, 0 rejects the last key, because "1000"
            ' parses to 1000, which is above 100.
            If dblValue > lngMaxNum OrElse dblValue < lngMinNum Then Return False
         End If
         Return True
      End Function
   End Class
End Namespace
