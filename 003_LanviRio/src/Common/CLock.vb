' Stand-in for the SENSE3 licence-file check, which can't be had here: it always answers "not registered".
Namespace Common
''' <summary>
''' 软件锁(SENSE3)的注册文件检查。
''' </summary>
Public Class CLock
    ''' <summary>
    ''' 注册文件表明已注册时返回 1，否则返回 0。注册文件的格式无从得知，
    ''' 不能确认已注册的文件一律按未注册(0)处理；文件不存在也是 0。
    ''' </summary>
    Public Function ReadReg(ByVal pFileName As String) As Integer
        Return 0
    End Function
End Class
End Namespace
