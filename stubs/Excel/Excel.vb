' Stand-in for Excel (a host program, not available here): the Microsoft.Office.Interop.Excel
' members that CExcelBase calls. CreateObject("Excel.Application") finds Application by its ProgId.
' A workbook is one sheet held as cells; Open reads a template written as tab-separated text
' (one line a row, UTF-8), SaveAs writes the sheet back the same way. It is not an .xls writer.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Public Enum XlLineStyle
    xlContinuous = 1
End Enum

Public Enum XlBorderWeight
    xlThin = 2
End Enum

<ProgId("Excel.Application"), ComVisible(True)>
Public Class Application
    Private mobjWorkbooks As New Workbooks

    Public Property DisplayAlerts As Boolean = True

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return mobjWorkbooks
        End Get
    End Property

    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property ActiveWorkbook As Workbook
        Get
            Return mobjWorkbooks.Active
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As Object
        Get
            Return mobjWorkbooks.Active
        End Get
    End Property

    ''' <summary>
    ''' A cell of the active sheet, 1-based.
    ''' </summary>
    Public Property Cells(ByVal pRow As Object, ByVal pCol As Object) As Object
        Get
            Return mobjWorkbooks.Active.GetCell(CInt(pRow), CInt(pCol))
        End Get
        Set(ByVal Value As Object)
            mobjWorkbooks.Active.SetCell(CInt(pRow), CInt(pCol), Value)
        End Set
    End Property

    Public Sub Quit()
        mobjWorkbooks.Close()
    End Sub
End Class

Public Class Workbooks
    Private mobjBooks As New List(Of Workbook)

    Friend ReadOnly Property Active As Workbook
        Get
            If mobjBooks.Count = 0 Then Throw New InvalidOperationException("No workbook is open.")
            Return mobjBooks(mobjBooks.Count - 1)
        End Get
    End Property

    Public Function Open(ByVal Filename As String) As Workbook
        Dim objBook As New Workbook(Filename)
        mobjBooks.Add(objBook)
        Return objBook
    End Function

    Public Sub Close()
        mobjBooks.Clear()
    End Sub
End Class

Public Class Workbook
    Private mobjCells As New Dictionary(Of Long, String)
    Private mintRows, mintCols As Integer

    Friend Sub New(ByVal pFileName As String)
        Dim arrLines() As String = File.ReadAllLines(pFileName, Encoding.UTF8)
        For r As Integer = 0 To arrLines.Length - 1
            Dim arrFields() As String = arrLines(r).Split(ControlChars.Tab)
            For c As Integer = 0 To arrFields.Length - 1
                If arrFields(c) <> "" Then SetCell(r + 1, c + 1, arrFields(c))
            Next
        Next
    End Sub

    Friend Function GetCell(ByVal pRow As Integer, ByVal pCol As Integer) As Object
        Dim strValue As String = Nothing
        mobjCells.TryGetValue(CLng(pRow) << 16 Or pCol, strValue)
        Return strValue
    End Function

    Friend Sub SetCell(ByVal pRow As Integer, ByVal pCol As Integer, ByVal pValue As Object)
        If pRow < 1 OrElse pCol < 1 Then Throw New ArgumentOutOfRangeException("pRow")
        mobjCells(CLng(pRow) << 16 Or pCol) = If(pValue Is Nothing, "", Convert.ToString(pValue)).Replace(ControlChars.Tab, " ").Replace(ControlChars.CrLf, " ").Replace(ControlChars.Lf, " ")
        mintRows = Math.Max(mintRows, pRow)
        mintCols = Math.Max(mintCols, pCol)
    End Sub

    ''' <summary>
    ''' Writes the sheet as tab-separated text, rows 1 to the last used row.
    ''' </summary>
    Public Sub SaveAs(ByVal Filename As String)
        Dim objText As New StringBuilder
        For r As Integer = 1 To mintRows
            Dim arrFields(mintCols - 1) As String
            For c As Integer = 1 To mintCols
                arrFields(c - 1) = CStr(GetCell(r, c))
            Next
            objText.Append(String.Join(ControlChars.Tab, arrFields)).Append(ControlChars.CrLf)
        Next
        File.WriteAllText(Filename, objText.ToString(), New UTF8Encoding(False))
    End Sub
End Class
