' Lays out change-quantity records on paged sheets of an Excel template whose workbook name the
' constructor sets. InitCellData copies each record of Change2Records into the shared grid
' gudtInterface.udtBodyCells, with one grid row per record and one grid column per field. FillData
' asks the base class for the page count and writes the header and footer blocks from
' gudtInterface on every page. It then blanks the body slots of the last page and hands the body
' layout to the base WriteBodyCells. Every position on page n is its page-one row plus (n - 1)
' times TOTALCELLROW.
Option Compare Text
Option Explicit On
Public Class CExcelChange2
    Inherits CExcelBase

    ''' <summary>
    ''' Backing array for Change2Records; InitCellData walks it by index from 0 to its upper bound.
    ''' </summary>
    Private objChange2Records_A() As Entity.CProChange2
    Public Property Change2Records() As Entity.CProChange2()
        Get
            Return objChange2Records_A
        End Get
        Set(ByVal value As Entity.CProChange2())
            objChange2Records_A = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed layout of one template page. A page spans TOTALCELLROW (35) sheet rows. Record slots
    ''' start at row CELLBEGINROW (6) and take ADDROWNUM (1) row each, so the MAXCELLROW (26) slots
    ''' fill rows 6 to 31 on page one. The ID constants index the grid's columns, not sheet columns.
    ''' </summary>
    Private Class CChangeProject2
        Public Const CELLBEGINROW As Integer = 6
        Public Const MAXCELLROW As Integer = 26
        Public Const MAXCELLCOL As Integer = 7
        Public Const TOTALCELLROW As Integer = 35
        Public Const ADDROWNUM As Integer = 1

        ''' <summary>
        ''' Footer block repeated on each page: the three signature units on row 33 and the page
        ''' label on row 35, the page's last row.
        ''' </summary>
        Public Const CONTRACTUNITROW As Integer = 33
        Public Const CONTRACTUNITCOL As Integer = 1
        Public Const AUDITUNITROW As Integer = 33
        Public Const AUDITUNITCOL As Integer = 4
        Public Const ENGINEERROW As Integer = 33
        Public Const ENGINEERCOL As Integer = 6

        Public Const PAGENUMROW As Integer = 35
        Public Const PAGENUMCOL As Integer = 7

        ''' <summary>
        ''' Header block: project and contract number on row 3, sub-contract and date on row 4.
        ''' </summary>
        Public Const PROJECTROW As Integer = 3
        Public Const PROJECTCOL As Integer = 1
        Public Const CONTRACTNOROW As Integer = 3
        Public Const CONTRACTNOCOL As Integer = 6

        Public Const SUBCONTRACTROW As Integer = 4
        Public Const SUBCONTRACTCOL As Integer = 1
        Public Const DATEROW As Integer = 4
        Public Const DATECOL As Integer = 6

        Public Const IDNO As Integer = 0
        Public Const IDNUM As Integer = 1
        Public Const IDPEGNO As Integer = 2
        Public Const IDCONTENT As Integer = 3
        Public Const IDAMOUNT As Integer = 4
        Public Const IDUNIT As Integer = 5
        Public Const IDCOMMONT As Integer = 6
    End Class

    ''' <summary>
    ''' Instance used only to reach the constants; FillData reads the same constants through the
    ''' class name instead.
    ''' </summary>
    Private mobjChangeU As New CChangeProject2

#Region "Public Methods"
    Public Sub New()
        Try
            mstrFileName = "变更工程量表2.xls"
        Catch excp As Exception
            MsgBox("CExcelChange:WriteTableTitle" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

#End Region

#Region "write excel"
    
    '写入标题
    Private Sub WriteTableTitle(ByVal pPageNum As Long)
        Try
            ' The caller numbers pages from 1, and shifting to zero puts page 1 on the template's
            ' own rows. Example: page 3 puts the project name on row 3 + 2 * 35 = 73.
            pPageNum = pPageNum - 1

            Dim strTemp As String

            strTemp = gudtInterface.udtTitle.strProjectName
            SetCellValue(mobjChangeU.PROJECTROW + pPageNum * mobjChangeU.TOTALCELLROW, mobjChangeU.PROJECTCOL, strTemp)

            strTemp = gudtInterface.udtTitle.strContractNo
            SetCellValue(mobjChangeU.CONTRACTNOROW + pPageNum * mobjChangeU.TOTALCELLROW, mobjChangeU.CONTRACTNOCOL, strTemp)

            strTemp = gudtInterface.udtTitle.strSubContractName
            SetCellValue(mobjChangeU.SUBCONTRACTROW + pPageNum * mobjChangeU.TOTALCELLROW, mobjChangeU.SUBCONTRACTCOL, strTemp)

            strTemp = gudtInterface.udtTitle.strDate
            SetCellValue(mobjChangeU.DATEROW + pPageNum * mobjChangeU.TOTALCELLROW, mobjChangeU.DATECOL, strTemp)

        Catch excp As Exception
            MsgBox("CExcelChange:WriteTableTitle" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub

    '写入简介
    Private Sub WriteTableBrief(ByVal pCurPageNum As Long, _
                                ByVal pTotalPageCount As Long)
        Dim strTemp As String

        Try
            strTemp = gudtInterface.udtBrief.strContractUnit
            ' Same page offset as the header, computed inline; with two pages the contract unit of
            ' page 2 goes on row 33 + 35 = 68.
            SetCellValue(mobjChangeU.CONTRACTUNITROW + (pCurPageNum - 1) * mobjChangeU.TOTALCELLROW, _
                mobjChangeU.CONTRACTUNITCOL, strTemp)

            strTemp = gudtInterface.udtBrief.strAuditUnit
            SetCellValue(mobjChangeU.AUDITUNITROW + (pCurPageNum - 1) * mobjChangeU.TOTALCELLROW, _
                mobjChangeU.AUDITUNITCOL, strTemp)

            strTemp = gudtInterface.udtBrief.strBuildUnit
            SetCellValue(mobjChangeU.ENGINEERROW + (pCurPageNum - 1) * mobjChangeU.TOTALCELLROW, _
                mobjChangeU.ENGINEERCOL, strTemp)

            ' Page label of the form page x of y; y is the count FillData passes in, so every page
            ' shows the same total.
            strTemp = "第" & pCurPageNum & "页，共" & pTotalPageCount & "页"
            SetCellValue(mobjChangeU.PAGENUMROW + (pCurPageNum - 1) * mobjChangeU.TOTALCELLROW, _
                mobjChangeU.PAGENUMCOL, strTemp)

        Catch excp As Exception
            ' A failure is only reported, and the rest of this page's footer is skipped; FillData
            ' still goes on to the next page.
            MsgBox("CExcelChange:WriteTableBrief" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")

        End Try
    End Sub
#End Region

#Region "clear Excel:"
    Private Sub ClearLastPage(ByVal pPageCount As Long)
        Dim lngRowIndex As Long, _
            lngColIndex As Long, _
            lngCount As Long

        Try
            pPageCount = pPageCount - 1

            ' Blanks all 26 record slots of the last page in columns 1 to 7, so unused slots show
            ' nothing. With two pages the cleared rows are 6 + 35 = 41 through 66.
            For lngCount = 0 To mobjChangeU.MAXCELLROW - 1
                lngRowIndex = mobjChangeU.CELLBEGINROW + pPageCount * mobjChangeU.TOTALCELLROW
                lngRowIndex = lngRowIndex + lngCount * mobjChangeU.ADDROWNUM
                For lngColIndex = 1 To mobjChangeU.MAXCELLCOL
                    SetCellValue(lngRowIndex, lngColIndex, "")
                Next
            Next
        Catch excp As Exception
            MsgBox("CExcelChange:ClearLastPage" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
#End Region

#Region " Override Methods"

    Protected Overrides Sub InitCellData()
        Dim lngRowIndex As Long


        Try
            ' With no records the grid is not redimensioned and keeps whatever it held before.
            If Not Change2Records Is Nothing Then

                '声明UDT
                ReDim gudtInterface.udtBodyCells(UBound(Change2Records), mobjChangeU.MAXCELLCOL - 1)
                ' The grid was just sized to one row per record and MAXCELLCOL (7) columns,
                ' indexes 0 to 6, matching the ID constants.
                For lngRowIndex = 0 To UBound(Change2Records)

                    ' Null text fields are skipped, leaving that grid cell as the ReDim created
                    ' it.
                    If Change2Records(CInt(lngRowIndex)).ProChangeNo IsNot Nothing Then
                        gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjChangeU.IDNO).strValue = Change2Records(CInt(lngRowIndex)).ProChangeNo
                    End If

                    If Change2Records(CInt(lngRowIndex)).ProChangeNum IsNot Nothing Then
                        gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjChangeU.IDNUM).strValue = Change2Records(CInt(lngRowIndex)).ProChangeNum
                    End If

                    If Change2Records(CInt(lngRowIndex)).PegNo IsNot Nothing Then
                        gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjChangeU.IDPEGNO).strValue = Change2Records(CInt(lngRowIndex)).PegNo

                    End If

                    If Change2Records(CInt(lngRowIndex)).ProChangeContent IsNot Nothing Then
                        gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjChangeU.IDCONTENT).strValue = Change2Records(CInt(lngRowIndex)).ProChangeContent
                    End If

                    ' Double.Equals treats NaN as equal to NaN, unlike the = operator, so a NaN
                    ' amount leaves the cell empty. Any other value, zero included, is stored as
                    ' text via CStr.
                    If Not Change2Records(CInt(lngRowIndex)).ProAmount.Equals(System.Double.NaN) Then
                        gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjChangeU.IDAMOUNT).strValue = CStr(Change2Records(CInt(lngRowIndex)).ProAmount)
                    End If

                    If Change2Records(CInt(lngRowIndex)).Unit IsNot Nothing Then
                        gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjChangeU.IDUNIT).strValue = Change2Records(CInt(lngRowIndex)).Unit
                    End If

                    If Change2Records(CInt(lngRowIndex)).Commont IsNot Nothing Then
                        gudtInterface.udtBodyCells(CInt(lngRowIndex), mobjChangeU.IDCOMMONT).strValue = Change2Records(CInt(lngRowIndex)).Commont
                    End If

                Next

            End If

        Catch excp As Exception
            ' A failure part way through keeps the rows already copied and leaves the rest as the
            ' ReDim created them.
            MsgBox("CExcelChange:InitCellData" & excp.Message, MsgBoxStyle.Exclamation, "错误提示！")
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Writes every page of the opened template: title and signature rows, the body cells, and
    ''' the totals. The last page's record slots are blanked first, since it may be partly filled.
    ''' </summary>
    Protected Overrides Sub FillData()
        ' The records-per-page figure passed here is 26. Header and footer go on every page before
        ' the body is touched.
        Dim lngPageCount As Long = GetPageCount(CChangeProject2.MAXCELLROW)
        For lngPage As Long = 1 To lngPageCount
            WriteTableTitle(lngPage)
            WriteTableBrief(lngPage, lngPageCount)
        Next
        ' Blanking has to precede WriteBodyCells, otherwise it would erase the last page's freshly
        ' written records.
        ClearLastPage(lngPageCount)
        WriteBodyCells(CChangeProject2.CELLBEGINROW, CChangeProject2.MAXCELLROW, CChangeProject2.TOTALCELLROW, CChangeProject2.ADDROWNUM)
    End Sub

End Class
