' Reads peg design data from a text file line by line and returns the pegs that parsed. Like the
' CSV reader, it splits each line on commas and raises a progress event per line.
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Common.CFile
Imports LanviRio.Common.CCommon
Imports System.IO


Namespace ControlCls
Public Class DesDataFromFileByTxt
    Inherits AbstractDesDataFromFile

    ''' <summary>
    ''' The lists are created once per instance; Parse only adds to them.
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
                        ' Parsed pegs get the design line number before being stored, and a clone
                        ' goes to the all list.
                        peg.DesLine.LineNo = CLineNo.LINE_DES
                        m_SuccessTegs.Add(peg)
                        m_AllTegs.Add(peg.Clone())
                    End If
                    ' Raised for every line read, including lines that gave no peg; the position
                    ' moves in stream buffer steps.
                    OnParseing(Me, New ParseingEventArgs(objSR.BaseStream.Position, peg))
                End If
            Loop While strLine Is Nothing = False

        Catch ex As Exception
            ' Errors are rethrown as an IOException wrapping the original, and the Finally closes
            ' the reader either way.
            Throw New IOException("文件读取发生异常，只读出" & m_AllTegs.Count - m_UnSuccessTegs.Count & "个桩号数据.", ex)
        Finally
            If Not objSR Is Nothing Then objSR.Close()
        End Try

        Return m_SuccessTegs
    End Function


End Class
End Namespace
