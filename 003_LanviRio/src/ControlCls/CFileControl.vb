' Reads and writes settings in an INI file through the Win32 private-profile calls, always on the
' path stored in FileName. String reads use a 256-character buffer, which is trimmed and cut at
' the first null character. An empty result writes the caller's default back into the file. Error
' handling differs by method: string writes swallow exceptions, number writes rethrow them, and
' both getters fall back to the default. FileCheck is shared and needs no file name set.
Option Compare Text

Namespace ControlCls
Public Class CFileControl
    ''' <summary>
    ''' Every read and write targets this path, so FileName must be set before any profile call.
    ''' </summary>
    Private strFileName_A As String

    Public Property FileName() As String
        Get
            FileName = strFileName_A
        End Get
        Set(ByVal Value As String)
            strFileName_A = Value
        End Set
    End Property

    ''' <summary>
    ''' The ANSI entry points are used, so section, key and value strings are marshalled as
    ''' single-byte text.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer

    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Windows returns nDefault itself when the key or section is absent.
    ''' </summary>
    Private Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    '写字符串参数到ini文件
    '如果没找到key，则新加入一行，如果段不存在，则新加入段

    Public Sub SetIniString(ByVal pSectionName As String, ByVal pKeyWord As String, ByVal pValue As String)
        '先防止发生意外
        Try
            ' If FileName was never set, Clone on Nothing throws, and this Catch silently discards
            ' the write.
            Dim pFileName As String = strFileName_A.Clone
            WritePrivateProfileString(pSectionName, pKeyWord, pValue.Clone, pFileName)
        Catch ex As Exception
        End Try
    End Sub
    '将整数值写到INI文件
    Public Sub SetIniNumber(ByVal pSectionName As String, ByVal pKeyWord As String, ByVal pValue As Integer)
        Try
            Dim pFileName As String = strFileName_A.Clone
            WritePrivateProfileString(pSectionName, pKeyWord, CStr(pValue).Clone, pFileName)
        Catch ex As Exception
            ' This method rethrows, unlike SetIniString, so callers of SetIniNumber see failures.
            Throw
        End Try
    End Sub
    '获取对应的字符串参数，如果没有获得，使用默认的值，并将默认的值写入ini.
    Public Function GetIniString(ByVal pSectionName As String, ByVal pKeyWord As String, Optional ByVal pDefString As String = "") As String
        Try
            ' The buffer holds 256 spaces to match nSize, so longer values come back truncated.
            Dim pTempString As String = New String(" "c, 256)
            Dim pReturnLength As String

            Dim pFileName As String = strFileName_A.Clone
            pReturnLength = GetPrivateProfileString(pSectionName, pKeyWord, "", pTempString, 256, pFileName)
            ' Example: a value "abc" fills the buffer as "abc", a null and trailing spaces. Trim
            ' leaves "abc" plus the null, InStr finds it at 4, and Left keeps "abc". Leading
            ' spaces of a stored value are trimmed too.
            pTempString = pTempString.Trim
            If InStr(pTempString, vbNullChar) > 0 Then pTempString = Left(pTempString, InStr(pTempString, vbNullChar) - 1)
            ' A missing key and a key with an empty value look the same here, and both get the
            ' default written over them.
            If pTempString.CompareTo(String.Empty) <> 0 Then
                '获取的结果
                Return pTempString
            Else
                '读取的结果为Empty,则使用默认参数。
                WritePrivateProfileString(pSectionName, pKeyWord, pDefString.Clone, pFileName)
                '默认的参数
                Return pDefString
            End If
        Catch ex As Exception
            ' On an exception the default is returned without being written to the file.
            Return pDefString
        End Try
    End Function
    '获取对应的数字参数。
    Public Function GetIniNumber(ByVal pSectionName As String, ByVal pKeyWord As String, ByVal pDefValue As Integer)
        Try
            '获得结果
            Dim pFileName As String = strFileName_A.Clone
            Return GetPrivateProfileInt(pSectionName, pKeyWord, pDefValue, pFileName)
        Catch ex As Exception
            Return pDefValue
        End Try
    End Function
    ''' <summary>
    ''' 检查指定的文件是否存在
    ''' </summary>
    ''' <param name="FileName">要检测的文件</param>
    ''' <returns>检测的结果</returns>
    ''' <remarks></remarks>
    Public Shared Function FileCheck(ByVal FileName As String) As TFileCheckEnum
        ' File.Exists also gives False for a null or invalid path, or one the caller cannot
        ' access, so those report NotExists.
        If IO.File.Exists(FileName) = False Then Return TFileCheckEnum.NotExists
        Return TFileCheckEnum.Exists
    End Function
End Class
End Namespace
