Namespace LanviRioComponent
Public Enum TMouseOnCoordinate
    X = 1
    Y = 2
    None = 0
End Enum

Public Enum TShape
    SQUARE = 0
    CIRCLE = 1
    tsquare = SQUARE
    Ellipse = CIRCLE
End Enum

Public Enum THMode
    AbHeight = 0
    HeightToZero = 1
    TH_ABH = AbHeight
    hmAbH = AbHeight
    HMAutoFit = HeightToZero
End Enum

Public Class UDNumTextBox
    Inherits NumericUpDown

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Dim m As Message = msg
        ' WParam carries the virtual-key code; 48-57 are top-row digits and 96-105 numpad digits.
        Dim cmdId As Int32 = m.WParam.ToInt32

        '' numbers
        If (cmdId >= 48 AndAlso cmdId <= 57 OrElse cmdId >= 96 AndAlso cmdId <= 105) Then
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
        If (keyData And System.Windows.Forms.Keys.Alt) = System.Windows.Forms.Keys.Alt Then
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
        Select Case cmdId
            ' Allowed keys are backspace, tab, enter, escape, left, right, end, home, delete, up and down;
            ' returning True marks any other key handled, so it is dropped.
            Case 8, 9, 13, 27, 37, 39, 35, 36, 46, 38, 40
                Return MyBase.ProcessCmdKey(msg, keyData)
            Case Else
                '' block all other keys
                Return True
        End Select

    End Function
End Class
End Namespace
