Namespace Common
''' <summary>
''' 程序标题。无锁时启动过程在其后加"（演示版）"，主窗体显示它。
''' </summary>
Public Class CCaption
    ''' <summary>
    ''' Kept as a writable Shared field rather than a constant, so it can be changed at run time.
    ''' </summary>
    Public Shared APPLICATION_CAPTION As String = "LanviRio"
End Class
End Namespace
