Option Compare Text

Imports System.Data.OleDb
Imports LanviRio.Main.modMain

Namespace Forms
    ''' <summary>
    ''' 工程变更：当前合同的变更清单(prochange)，保存后报表重新读入
    ''' </summary>
    Public Class CProjectChange_Frm
        ''报表中工程变更数据需重新从数据库读入
        Public gisReInitProChangeInReport As Boolean = False
        ''' <summary>
        ''' Change list bound to the grid. It has no key column, and SaveProChange rewrites the
        ''' contract's rows as a whole.
        ''' </summary>
        Private mdtProChange As DataTable

        ''' <summary>
        ''' One fixed order is shared by the Select, the Insert column list and the parameter loop
        ''' in SaveProChange.
        ''' </summary>
        Public Shared ReadOnly PROCHANGE_COLUMNS As String() = {"rowno", "prochangeno", "prochangenum", "pegno", "prochangecontent", "proamount", "unit", "commont"}

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Public Sub Initial()
            lblContract.Text = "合同：" & gobjOperator.CurContract.ContractName
            BindTable()
        End Sub

        Public Shared Function LoadProChangeTable(ByVal pContractId As Long) As DataTable
            ' Reuses the peg form's loader; its single ? receives the contract id here.
            Return CPeg_Frm.LoadTable("Select " & Join(PROCHANGE_COLUMNS, ",") & " From prochange Where contractid=? Order by rowno", pContractId)
        End Function

        '-------------------------------------------------------------
        ''描述: 保存合同的变更清单(按表中顺序重写)
        '-------------------------------------------------------------
        Public Sub SaveProChange(ByVal pTable As DataTable, ByVal pContractId As Long)
            Dim objCmd As New OleDbCommand With {.CommandText = "Delete From prochange Where contractid=?"}
            Dim lngRowNo As Long = 0
            objCmd.Parameters.Add("@contractid", OleDbType.Integer).Value = pContractId
            ' All stored rows of the contract are removed first, then each non-deleted row is
            ' inserted again, so rows deleted in the grid are simply not written back.
            gobjDB.Delete(objCmd)
            For Each objRow As DataRow In pTable.Rows
                If objRow.RowState <> DataRowState.Deleted Then
                    lngRowNo += 1
                    ' Row numbers are reassigned in table order, e.g. rows 1, 2, 3 with 2 deleted
                    ' plus one new row become 1, 2, 3 for old 1, old 3 and the new row.
                    objRow("rowno") = lngRowNo
                    ' Nine placeholders: contractid followed by the eight columns.
                    objCmd = New OleDbCommand With {.CommandText = "Insert Into prochange(contractid," & Join(PROCHANGE_COLUMNS, ",") & ") Values(?,?,?,?,?,?,?,?,?)"}
                    objCmd.Parameters.Add("@contractid", OleDbType.Integer).Value = pContractId
                    For Each strCol As String In PROCHANGE_COLUMNS
                        Select Case strCol
                            Case "rowno" : objCmd.Parameters.Add("@" & strCol, OleDbType.Integer).Value = objRow(strCol)
                            Case "proamount" : objCmd.Parameters.Add("@" & strCol, OleDbType.Double).Value = objRow(strCol)
                            ' Every other column, pegno included, is sent as text.
                            Case Else : objCmd.Parameters.Add("@" & strCol, OleDbType.VarChar).Value = objRow(strCol)
                        End Select
                    Next
                    gobjDB.Insert(objCmd)
                End If
            Next
            pTable.AcceptChanges()
            ' Signals that the report must read the change list again.
            gisReInitProChangeInReport = True
        End Sub

        Private Sub BindTable()
            Dim strHeaders As String() = {"rowno", "序号", "prochangeno", "变更编号", "prochangenum", "变更令号", "pegno", "桩号", "prochangecontent", "变更内容", "proamount", "数量", "unit", "单位", "commont", "备注"}
            Dim i As Integer
            mdtProChange = LoadProChangeTable(gobjOperator.CurContractId)
            dgvProChange.CurrentCell = Nothing
            dgvProChange.DataSource = mdtProChange
            ' rowno is read-only because every save renumbers it.
            dgvProChange.Columns("rowno").ReadOnly = True
            For i = 0 To strHeaders.Length - 2 Step 2
                dgvProChange.Columns(strHeaders(i)).HeaderText = strHeaders(i + 1)
            Next
        End Sub

        Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
            ' Commits the edit in progress before saving.
            dgvProChange.EndEdit()
            SaveProChange(mdtProChange, gobjOperator.CurContractId)
            ' Reloads so the grid shows the renumbered rows.
            BindTable()
        End Sub

        Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
            mdtProChange.Rows.Add(mdtProChange.NewRow())
        End Sub

        Private Sub btnDelRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelRow.Click
            If dgvProChange.CurrentRow Is Nothing Then Exit Sub
            CType(dgvProChange.CurrentRow.DataBoundItem, DataRowView).Row.Delete()
        End Sub

        Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
            BindTable()
        End Sub
    End Class
End Namespace
