' Reads peg design data from a comma separated text file. Each line becomes a peg through the
' inherited CreateTraPeg, and a progress event is raised for each line. Pegs that parse go to the
' success list, with a clone in the all list, and the success list is returned.
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Common.CFile
Imports LanviRio.Common.CCommon
Imports System.IO

Namespace ControlCls
Public Class DesDataFromFileByCSV
    Inherits AbstractDesDataFromFile

    ''' <summary>
    ''' The three lists are created once here; Parse itself only adds to them.
    ''' </summary>
    Public Sub New()
        m_AllTegs = New System.Collections.ArrayList
        m_UnSuccessTegs = New System.Collections.ArrayList
        m_SuccessTegs = New System.Collections.ArrayList
    End Sub

    Public Overrides Function Parse(ByVal FileName As String, ByVal HeightModel As Global.LanviRio.Common.THeightMode) As System.Collections.ArrayList
        Dim objSR As StreamReader
        Dim strLine As String

        ''检查文件状态
        If CFileControl.FileCheck(FileName) = TFileCheckEnum.NotExists Then
            Throw New FileNotFoundException("文件" & FileName & "没有发现，请重新选择")
        End If

        ''打开文件
        objSR = New StreamReader(FileName)

        Try
            Do
                strLine = objSR.ReadLine()

                If Not strLine Is Nothing Then
                    Dim peg As CTraPeg = Me.CreateTraPeg(strLine, HeightModel, ",")
                    If Not peg Is Nothing Then
                        ' Each parsed peg has its design line numbered as the design line before
                        ' it is stored.
                        peg.DesLine.LineNo = CLineNo.LINE_DES
                        m_SuccessTegs.Add(peg)
                        m_AllTegs.Add(peg.Clone())
                    End If
                    ' Raised for every line read, also when the line gave no peg; Position is how
                    ' far the underlying stream has been read, which moves in buffer-sized steps
                    ' rather than per line.
                    OnParseing(Me, New ParseingEventArgs(objSR.BaseStream.Position, peg))
                End If
            Loop While strLine Is Nothing = False

        Catch ex As Exception
            ' Any read or parse error is rethrown as an IOException that keeps the original as its
            ' inner exception; the reader is closed in either case.
            Throw New IOException("文件读取发生异常，只读出" & m_AllTegs.Count - m_UnSuccessTegs.Count & "个桩号数据.", ex)
        Finally
            If Not objSR Is Nothing Then objSR.Close()
        End Try

        Return m_SuccessTegs
    End Function
End Class
End Namespace
