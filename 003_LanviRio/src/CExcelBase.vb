' Builds a filled Excel report from a template through COM automation, leaving the sheet layout to
' derived classes. SaveAsExcelFile runs the steps in order. The derived InitCellData fills
' gudtInterface. The template named by mstrFileName is then found in the Template folder beside
' the executable and opened in a new Excel instance. The derived FillData writes into that
' instance through SetCellValue and WriteBodyCells, and the active workbook is saved under the
' requested name before Excel is closed. mobjExcel is the one Excel instance shared by all these
' steps.
Option Compare Text

Imports Microsoft.Office.Interop


Public MustInherit Class CExcelBase
    ''' <summary>
    ''' Created in OpenReportFile and reset to Nothing by CloseExcel; every cell write goes through
    ''' it, so FillData only works while it is set.
    ''' </summary>
    Protected mobjExcel As Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' Hand-off between the two derived steps: InitCellData fills it from the caller's data and
    ''' FillData reads it back while writing the sheet.
    ''' </summary>
    Public gudtInterface As udtInterface
    ''' <summary>
    ''' Bare template file name without a folder; derived constructors set it and OpenReportTemplate
    ''' adds the Template folder in front.
    ''' </summary>
    Protected mstrFileName As String

    Protected Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Long
    Protected Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Long, ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As Long) As Long

    Protected mobjTableNameU As New CTableName
    Protected mobjTableBriefU As New CTableBrief

    Public Structure udtCell
        Dim strValue As String   '单元格值
    End Structure

    Public Structure udtTableTitle
        Public strProjectName As String
        Public strSubContractName As String
        Public strContractNo As String
        Public strDate As String
        Public strChangeNum As String
        Public strType1 As String
        Public strType2 As String
        Public strType3 As String
        Public strType4 As String
    End Structure

    Public Structure udtTableBrief
        Public strCalc As String
        Public strAudit As String
        Public strEngineer As String
        Public strContractUnit As String
        Public strAuditUnit As String
        Public strBuildUnit As String
        Public strTable As String
        Public strCheck As String
    End Structure

    Public Structure udtInterface
        Public udtBodyCells(,) As udtCell   '表体
        Public udtTitle As udtTableTitle    '表题
        Public udtBrief As udtTableBrief    '表尾
    End Structure

    Protected MustOverride Sub FillData()

    Protected Class CTableName
        Public Const DIG As String = "挖方工程量表.xls"
        Public Const FILL As String = "填方工程量表.xls"
        Public Const AGAINMEASURE As String = "复测工程量表.xls"
        Public Const CONSTRUCT As String = "施工工程量表.xls"
        Public Const CHANGE2 As String = "变更工程量表2.xls"
        Public Const CHANGE1 As String = "变更工程量表1.xls"
        Public Const CLEARPROJECT As String = "清表工程量表.xls"
        Public Const OLDDATA As String = "原始数据记录表1.xls"
        Public Const OLDDATA1 As String = "原始数据记录表2.xls"
        Public Const OLDDATA2 As String = "原始数据记录表3.xls"
    End Class

    Protected Class CTableBrief
        Public Const SUBTOTAL As String = "小记："
        Public Const TOTAL As String = "合计："
    End Class

    Private Function OpenReportFile(ByVal pFileName As String) As Boolean
        Try
            ' Late-bound COM creation starts a separate Excel instance; alerts are turned off so
            ' closing workbooks and saving over an existing file do not stop on a prompt.
            mobjExcel = CreateObject("Excel.Application")
            mobjExcel.DisplayAlerts = False
            mobjExcel.Workbooks.Open(pFileName)
            Return True
        Catch ex As Exception
            MsgBox("CExcelBase:OpenExcelSheet" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
            MessageBox.Show("系统未安装Excel，请安装后重试！", "错误提示！", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Quits any instance already started before the failure, for example when Excel came
            ' up but Open threw, before returning False.
            CloseExcel()
            Return False
        End Try
    End Function

    Private Function OpenReportTemplate() As Boolean
        Dim strPath As String

        Try
            strPath = Application.StartupPath
            ' The startup path may or may not end in a backslash; one is added only when missing
            ' so the folder parts join correctly.
            If Right(strPath, 1) <> "\" Then
                strPath += "\"
            End If

            strPath += "Template\"
            strPath += mstrFileName

            ' Dir returns an empty string when the file is absent, so a missing template is
            ' reported before Excel is started at all.
            If Dir(strPath) = vbNullString Then
                MsgBox("未找到报表模板，请咨询技术支持或重新安装本软件！", vbExclamation, "错误提示！")
                Return False
            End If

            If OpenReportFile(strPath) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            MsgBox("CExcelBase:OpenReportTemplate" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Function

    Private Sub CloseExcel()
        Try
            If Not (mobjExcel Is Nothing) Then
                If Not (mobjExcel.Workbooks Is Nothing) Then
                    mobjExcel.Workbooks.Close()
                End If
                mobjExcel.Application.Quit()
                mobjExcel.Quit()
                mobjExcel = Nothing
            End If
            ' Runs even when no Excel was open; it asks for a collection right after the reference
            ' is dropped so the released COM wrapper is not held until a later one.
            GC.Collect()
        Catch ex As Exception
            MsgBox("CExcleBase:CloseExcel" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    Public Function SaveAsExcelFile(ByVal pExcelFile As String) As Boolean
        Try
            ' The order matters. Cell data is built before Excel starts, FillData needs the opened
            ' template, and SaveAs needs the filled active workbook. An exception closes Excel
            ' and returns False.
            InitCellData()

            If OpenReportTemplate() = False Then
                Return False
            End If

            FillData()

            ' ActiveWorkbook is the template opened above; saving it under pExcelFile leaves the
            ' template file itself unchanged.
            mobjExcel.ActiveWorkbook.SaveAs(pExcelFile)

            CloseExcel()
            Return True
        Catch ex As Exception
            CloseExcel()
            Return False
        End Try
    End Function


    Protected MustOverride Sub InitCellData()

    ''' <summary>
    ''' Pages needed for the body rows, pMaxCellRow rows a page; at least one.
    ''' </summary>
    Protected Function GetPageCount(ByVal pMaxCellRow As Integer) As Long
        If gudtInterface.udtBodyCells Is Nothing Then Return 1
        ' Example: 46 records give upper bound 45, and 45 \ 23 + 1 = 2 pages, while 47 records
        ' give 46 \ 23 + 1 = 3; an empty array (upper bound -1) still gives 1. pMaxCellRow must be
        ' positive.
        Return gudtInterface.udtBodyCells.GetUpperBound(0) \ pMaxCellRow + 1
    End Function

    ''' <summary>
    ''' Writes udtBodyCells into the sheet: buffer row i goes to slot i Mod pMaxCellRow of page
    ''' i \ pMaxCellRow, buffer column c to sheet column c + 1. Sheet columns listed in
    ''' pSecondRowCols go on the slot's second row. Cells left Nothing are not written.
    ''' </summary>
    Protected Sub WriteBodyCells(ByVal pBeginRow As Integer, ByVal pMaxCellRow As Integer, ByVal pTotalCellRow As Integer, _
                                 ByVal pAddRowNum As Integer, ByVal ParamArray pSecondRowCols() As Integer)
        Dim lngRow As Long
        If gudtInterface.udtBodyCells Is Nothing Then Exit Sub
        For i As Long = 0 To gudtInterface.udtBodyCells.GetUpperBound(0)
            ' Example with 23 slots a page, 58-row pages, 2 rows a slot and begin row 8: record 25
            ' is slot 2 of page 1, so it starts on row 8 + 58 + 4 = 70, and a second-row column
            ' goes to row 71.
            lngRow = pBeginRow + (i \ pMaxCellRow) * pTotalCellRow + (i Mod pMaxCellRow) * pAddRowNum
            For j As Integer = 0 To gudtInterface.udtBodyCells.GetUpperBound(1)
                If gudtInterface.udtBodyCells(i, j).strValue IsNot Nothing Then
                    If Array.IndexOf(pSecondRowCols, j + 1) >= 0 Then
                        SetCellValue(lngRow + 1, j + 1, gudtInterface.udtBodyCells(i, j).strValue)
                    Else
                        SetCellValue(lngRow, j + 1, gudtInterface.udtBodyCells(i, j).strValue)
                    End If
                End If
            Next
        Next
    End Sub

    Protected Sub SetCellValue(ByVal pintRow As Integer, ByVal pintCol As Integer, ByVal pstrValue As String)
        Try
            ' Cells is taken from the application, so values go to whichever sheet is active; a
            ' failed write only shows a message and the caller carries on.
            mobjExcel.Cells(pintRow, pintCol) = pstrValue
        Catch ex As Exception
            MsgBox("CExcelBase:SetCellValue" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    '画单元格的边框
    Protected Sub DrawCellBorder(ByVal pRow As Integer, ByVal pCol As Integer)
        Dim lBorderIndex As Object
        Try
            ' A range from the cell to itself is that single cell; setting LineStyle and Weight on
            ' its whole Borders collection styles its edges together.
            lBorderIndex = mobjExcel.ActiveSheet.Cells(pRow, pCol)

            With mobjExcel.ActiveSheet.Range(lBorderIndex, lBorderIndex).Borders
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin       ' 边框宽度
            End With
        Catch ex As Exception
            MsgBox("CExcelBase:DrawCellBorder" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

End Class
