Namespace Common
''' <summary>
''' Feature line numbers 201–230 and corridor 0 lie outside the cross-section line range 1–200, so
''' they cannot collide with numbered section lines. The two design-line constants share a label but
''' are distinct values, 220 and 230.
''' </summary>
Public Class CLineNo

    ''' <summary>
    ''' 走廊带
    ''' </summary>
    Public Const LINE_TRA As Integer = 0

    ''' <summary>
    ''' 左侧车行道
    ''' </summary>
    Public Const LINE_LEFTWALL As Integer = 201

    ''' <summary>
    ''' 右侧车行道
    ''' </summary>
    Public Const LINE_RIGHTWALL As Integer = 202

    ''' <summary>
    ''' 左侧排水沟
    ''' </summary>
    Public Const LINE_LEFTDRAIN As Integer = 203

    ''' <summary>
    ''' 右侧排水沟
    ''' </summary>
    Public Const LINE_RIGHTDRAIN As Integer = 204

    ''' <summary>
    ''' 左侧截水沟
    ''' </summary>
    Public Const LINE_LEFTCATCHWATER As Integer = 205

    ''' <summary>
    ''' 右侧截水沟
    ''' </summary>
    Public Const LINE_RIGHTCATCHWATER As Integer = 206

    ''' <summary>
    ''' 路基边缘线
    ''' </summary>
    Public Const LINE_SURFACE As Integer = 207

    ''' <summary>
    ''' 设计线
    ''' </summary>
    Public Const LINE_DES As Integer = 220

    ''' <summary>
    ''' 设计线
    ''' </summary>
    Public Const LINE_DES_SHOULDER As Integer = 230

    ''' <summary>
    ''' 纬断面线数目最大值
    ''' </summary>
    Public Const LINE_MAX_CONSLINE As Integer = 200

    ''' <summary>
    ''' 纬断面线数目最小值
    ''' </summary>
    Public Const LINE_MIN_CONSLINE As Integer = 1
End Class
End Namespace
