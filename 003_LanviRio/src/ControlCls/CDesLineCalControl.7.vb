' Copies the WidthToZero and AbHeight values of CDesPoint entries from one array into another,
' starting at chosen positions in each array.
Option Compare Text
Imports LanviRio.Entity
Imports System.Windows.Forms
Imports System.Math
Imports LanviRio.Area
Imports LanviRio.Presentation
Imports LanviRio.Virtualization
Imports LanviRio.General
Namespace ControlCls
Partial Public Class CDesLineCalControl
    Private Sub CopyArray(ByVal pSourArray() As CDesPoint, ByRef pDestArray() As CDesPoint, Optional ByVal pSourIndex As Integer = 0, Optional ByVal pDestIndex As Integer = 0)
        ' Any exception, such as the destination running out of room, ends the copy quietly and
        ' keeps the elements already written.
        Try
            Dim intCount As Integer
            intCount = pDestIndex
            ' For example, a source of length 5 with pSourIndex 2 and pDestIndex 0 copies source
            ' items 2 to 4 into destination items 0 to 2.
            For i As Integer = pSourIndex To pSourArray.Length - 1
                pDestArray(intCount).WidthToZero = pSourArray(i).WidthToZero
                pDestArray(intCount).AbHeight = pSourArray(i).AbHeight
                intCount += 1
            Next
        Catch

        End Try
    End Sub

End Class
End Namespace
