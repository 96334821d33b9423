Namespace Common
''' <summary>
''' Comparison tolerance 0.0001 is finer than the three-decimal display format "0.000".
''' </summary>
Public Class CFormat
    ''' <summary>
    ''' 精度
    ''' </summary>
    Public Const PRECISE_RANGE As Double = 0.0001
    ''' <summary>
    ''' 小数位数
    ''' </summary>
    Public Const DECIMAL_DIGITS As String = "0.000"
End Class
End Namespace
