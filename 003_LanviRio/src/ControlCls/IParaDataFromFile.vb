' Declares file-check result codes and a contract for parsing a file under a height mode into an
' ArrayList. It also exposes AllTegs, SuccessTegs and UnSuccessTegs lists and a ParseingEvent.
Namespace ControlCls
Public Enum TFileCheckEnum
    NotExists = 0
    NotWrite = 1
    Exists = 2
End Enum
''' <summary>
''' 定义一个类接口，需要实现 从文件中解析出数据，并填充到表格的任务
''' </summary>
''' <remarks></remarks>
Public Interface IParaDataFromFile
    ''' <summary>
    ''' HeightModel passes the caller's THeightMode to each implementation.
    ''' </summary>
    Function Parse(ByVal FileName As String, ByVal HeightModel As Global.LanviRio.Common.THeightMode) As ArrayList
    ReadOnly Property AllTegs() As ArrayList
    ReadOnly Property SuccessTegs() As ArrayList
    ReadOnly Property UnSuccessTegs() As ArrayList
    Event ParseingEvent As ParseingEventHandler
End Interface

''' <summary>
''' Handler signature used by ParseingEvent.
''' </summary>
Public Delegate Sub ParseingEventHandler(ByVal sender As Object, ByVal pe As ParseingEventArgs)
End Namespace
