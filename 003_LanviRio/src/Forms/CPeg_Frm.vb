Option Compare Text

Imports System.Data.OleDb
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Main.modMain

Namespace Forms
    ''' <summary>
    ''' 中桩管理：当前路段的中桩表(含断链)和变坡点表，里程及设计高程计算
    ''' </summary>
    Public Class CPeg_Frm
        ''' <summary>
        ''' Peg table bound to the peg grid; every BindTables call replaces it, and SaveGrids hands
        ''' it to SavePegs, so it holds the last reload plus any unsaved grid edits.
        ''' </summary>
        Private mdtPeg As DataTable
        ''' <summary>
        ''' Slope-point table bound to the slope grid; it is loaded and saved alongside mdtPeg.
        ''' </summary>
        Private mdtSlopePeg As DataTable

        ''中桩表、变坡点表的可编辑列
        Public Shared ReadOnly PEG_COLUMNS As String() = {"rowno", "pegno", "isbreakpeg", "breakpegno", "pegmile", "traheight", "desheight", "isbed", "isvary"}
        ''' <summary>
        ''' These lists set both the Select column order and the positional parameter order of the
        ''' Insert and Update in SaveTable. A column added here is loaded, shown and written with no
        ''' other change. The key columns pegid and slopepegid are not in the lists, so they are
        ''' never written.
        ''' </summary>
        Public Shared ReadOnly SLOPEPEG_COLUMNS As String() = {"rowno", "slopepegno", "height", "radius"}
        ''删除中桩时一并删除的按 pegid 存放的数据
        Private Shared ReadOnly PEG_DATA_TABLES As String() = {"line", "point", "structurelayer", "catchwater", "drain", "twosurface", "mutisurface", "sideslope", "keepoutwall", "sidechimb"}

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Must be called after gobjSubContract is set, because both the label and the loaded rows
        ''' come from it.
        ''' </summary>
        Public Sub Initial()
            lblSubContract.Text = "路段：" & gobjSubContract.SubContractName
            BindTables()
        End Sub

#Region "数据表读写"
        Private Shared Sub CheckConnection()
            If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
        End Sub

        ''按路段读入表
        Public Shared Function LoadTable(ByVal pSql As String, ByVal pSubContractId As Long) As DataTable
            ' The query text must hold exactly one ? placeholder; OleDb binds by position, so the
            ' single @id parameter fills it whatever its name.
            Dim objCmd As New OleDbCommand With {.CommandText = pSql}
            Dim objDA As New OleDbDataAdapter
            Dim dtResult As New DataTable
            CheckConnection()
            objCmd.Connection = gobjDB.cnnEM
            objCmd.Parameters.Add("@id", OleDbType.Integer).Value = pSubContractId
            objDA.SelectCommand = objCmd
            objDA.Fill(dtResult)
            Return dtResult
        End Function

        Public Shared Function LoadPegTable(ByVal pSubContractId As Long) As DataTable
            Dim dtPeg As DataTable = LoadTable("Select pegid," & Join(PEG_COLUMNS, ",") & " From peg Where subcontractid=? Order by rowno", pSubContractId)
            ' Rows added from the grid get False rather than DBNull in these flag columns, so
            ' SaveTable always has a Boolean value to write.
            For Each strCol As String In New String() {"isbreakpeg", "isbed", "isvary"}
                dtPeg.Columns(strCol).DefaultValue = False
            Next
            Return dtPeg
        End Function

        Public Shared Function LoadSlopePegTable(ByVal pSubContractId As Long) As DataTable
            ' slopemile, gradedif, tangentlength and outlength are loaded for display only;
            ' SLOPEPEG_COLUMNS leaves them out, so SaveTable never writes them, and FormatGrid
            ' makes them read-only.
            Return LoadTable("Select slopepegid," & Join(SLOPEPEG_COLUMNS, ",") & ",slopemile,gradedif,tangentlength,outlength From slopepeg Where subcontractid=? Order by rowno", pSubContractId)
        End Function

        Private Shared Function GetParaType(ByVal pType As Type) As OleDbType
            If pType Is GetType(Boolean) Then Return OleDbType.Boolean
            If pType Is GetType(String) Then Return OleDbType.VarChar
            If pType Is GetType(Double) Or pType Is GetType(Single) Or pType Is GetType(Decimal) Then Return OleDbType.Double
            ' Any other column type, such as Int32 or Int64 ids and row numbers, is sent as
            ' Integer.
            Return OleDbType.Integer
        End Function

        Private Shared Sub AddParas(ByVal pCmd As OleDbCommand, ByVal pRow As DataRow, ByVal pColumns As String())
            For Each strCol As String In pColumns
                ' Parameters are added in pColumns order, which must match the column list of the
                ' Insert and the Set list of the Update.
                pCmd.Parameters.Add("@" & strCol, GetParaType(pRow.Table.Columns(strCol).DataType)).Value = pRow(strCol)
            Next
        End Sub

        ''行号按顺序重排(未填行号的排在最后)
        Private Shared Sub RenumberRows(ByVal pTable As DataTable)
            Dim objView As DataView
            Dim lngMax As Long = 0
            Dim i As Integer
            For Each objRow As DataRow In pTable.Rows
                ' The first pass finds the largest row number already present. Deleted rows are
                ' skipped because their current values cannot be read.
                If objRow.RowState <> DataRowState.Deleted AndAlso Not IsDBNull(objRow("rowno")) Then lngMax = Math.Max(lngMax, CLng(objRow("rowno")))
            Next
            For Each objRow As DataRow In pTable.Rows
                ' Rows without a number are appended after that maximum in table order, e.g.
                ' numbers 2, 5 and two blanks become 2, 5, 6, 7.
                If objRow.RowState <> DataRowState.Deleted AndAlso IsDBNull(objRow("rowno")) Then
                    lngMax += 1
                    objRow("rowno") = lngMax
                End If
            Next
            ' CurrentRows leaves out deleted rows, so they get no new number.
            objView = New DataView(pTable, "", "rowno", DataViewRowState.CurrentRows)
            ' The rows are copied out first because changing rowno would re-sort the view while it
            ' is being walked.
            Dim objRows(objView.Count - 1) As DataRow
            For i = 0 To objView.Count - 1
                objRows(i) = objView(i).Row
            Next
            For i = 0 To objRows.Length - 1
                ' Continuing the example, 2, 5, 6, 7 become 1, 2, 3, 4. Only rows whose number
                ' really changes are written, so rows already in place stay Unchanged and need no
                ' Update.
                If CLng(objRows(i)("rowno")) <> i + 1 Then objRows(i)("rowno") = i + 1
            Next
        End Sub

        '-------------------------------------------------------------
        ''描述: 保存表中新增、修改、删除的行
        ''参数: pTable 表  pTableName 数据库表名  pKey 主键列  pColumns 保存的列
        '-------------------------------------------------------------
        Public Shared Sub SaveTable(ByVal pTable As DataTable, ByVal pTableName As String, ByVal pKey As String, ByVal pColumns As String(), ByVal pSubContractId As Long)
            Dim objCmd As OleDbCommand
            ' For three columns a, b, c this gives "a=?,b=?,c=?".
            Dim strSets As String = Join(pColumns, "=?,") & "=?"
            ' Replacing each blank of Space(n) gives ",?" n times. After the leading ? for
            ' subcontractid the Insert has n+1 placeholders, e.g. ten for the nine peg columns.
            Dim strMarks As String = Replace(Space(pColumns.Length), " ", ",?")

            ' Renumbering runs first so that rows whose position changed become Modified and are
            ' written in the loop below.
            RenumberRows(pTable)
            CheckConnection()
            For Each objRow As DataRow In pTable.Rows
                objCmd = New OleDbCommand
                Select Case objRow.RowState
                    Case DataRowState.Deleted
                        objCmd.CommandText = "Delete From " & pTableName & " Where " & pKey & "=?"
                        ' A deleted row's current values can't be read, so the key is taken from
                        ' the Original version.
                        objCmd.Parameters.Add("@" & pKey, OleDbType.Integer).Value = objRow(pKey, DataRowVersion.Original)
                        gobjDB.Delete(objCmd)
                        ' Deleting a peg also removes the rows stored under its pegid in each
                        ' table of PEG_DATA_TABLES; slope points have no such dependent rows.
                        If pTableName = "peg" Then
                            For Each strTable As String In PEG_DATA_TABLES
                                objCmd = New OleDbCommand With {.CommandText = "Delete From " & strTable & " Where pegid=?"}
                                objCmd.Parameters.Add("@pegid", OleDbType.Integer).Value = objRow(pKey, DataRowVersion.Original)
                                gobjDB.Delete(objCmd)
                            Next
                        End If
                    Case DataRowState.Added
                        ' subcontractid is written only on insert; an update keeps the stored
                        ' value.
                        objCmd.CommandText = "Insert Into " & pTableName & "(subcontractid," & Join(pColumns, ",") & ") Values(?" & strMarks & ")"
                        objCmd.Parameters.Add("@subcontractid", OleDbType.Integer).Value = pSubContractId
                        AddParas(objCmd, objRow, pColumns)
                        gobjDB.Insert(objCmd)
                    Case DataRowState.Modified
                        objCmd.CommandText = "Update " & pTableName & " Set " & strSets & " Where " & pKey & "=?"
                        AddParas(objCmd, objRow, pColumns)
                        ' The key parameter goes last to match the ? in the Where clause, which
                        ' follows the Set list.
                        objCmd.Parameters.Add("@" & pKey, OleDbType.Integer).Value = objRow(pKey)
                        gobjDB.Update(objCmd)
                End Select
            Next
            ' Accepting changes drops deleted rows and marks the rest Unchanged, so a second save
            ' does not repeat these commands. Newly inserted rows still carry no key until the
            ' table is reloaded.
            pTable.AcceptChanges()
        End Sub

        ''保存中桩和变坡点，重新载入当前路段的中桩
        ''未填桩号的新行不保存
        Private Shared Sub RemoveBlankRows(ByVal pTable As DataTable, ByVal pNameColumn As String)
            Dim i As Integer
            ' The loop walks backwards so that RemoveAt does not shift rows it has not yet
            ' visited.
            For i = pTable.Rows.Count - 1 To 0 Step -1
                ' Only rows added since the last load are dropped; an existing row whose number
                ' was cleared is still saved. A DBNull name converts to an empty string and counts
                ' as blank.
                If pTable.Rows(i).RowState = DataRowState.Added AndAlso Trim(Convert.ToString(pTable.Rows(i)(pNameColumn))) = "" Then pTable.Rows.RemoveAt(i)
            Next
        End Sub

        Public Shared Sub SavePegs(ByVal pPegTable As DataTable, ByVal pSlopePegTable As DataTable)
            ' Blank rows are removed before SaveTable so that RenumberRows does not give them
            ' numbers.
            If Not pPegTable Is Nothing Then RemoveBlankRows(pPegTable, "pegno")
            If Not pSlopePegTable Is Nothing Then RemoveBlankRows(pSlopePegTable, "slopepegno")
            If Not pPegTable Is Nothing Then SaveTable(pPegTable, "peg", "pegid", PEG_COLUMNS, gobjSubContract.SubContractId)
            If Not pSlopePegTable Is Nothing Then SaveTable(pSlopePegTable, "slopepeg", "slopepegid", SLOPEPEG_COLUMNS, gobjSubContract.SubContractId)
            ' The in-memory peg list is rebuilt from the saved rows, and gisPegChanged signals
            ' that pegs have changed.
            gobjSubContract.InitialTraPegList()
            gisPegChanged = True
        End Sub

        '-------------------------------------------------------------
        ''描述: 计算当前路段中桩里程并保存
        ''返回: -1 成功，否则为出错的行号(0 为断链有误)
        '-------------------------------------------------------------
        Public Shared Function CalculateMile() As Long
            Dim lngResult As Long
            With gobjSubContract.TraPegs
                .SubContractId = gobjSubContract.SubContractId
                ' The list is read again from the database, so SavePegs must run first for grid
                ' edits to be included.
                .InitialList()
                lngResult = .CalTraPegMile()
                ' Results are written back only when every mile was computed. On an error row
                ' nothing is stored, but gisPegChanged is still set.
                If lngResult = -1 Then .UpdateListInfor()
            End With
            gisPegChanged = True
            Return lngResult
        End Function

        ''计算里程后按变坡点计算设计高程并保存
        Public Shared Function CalculateHeight() As Long
            Dim lngResult As Long = CalculateMile()
            ' Heights are computed only after a successful mile calculation; otherwise the failing
            ' row number is returned unchanged.
            If lngResult <> -1 Then Return lngResult
            With gobjSubContract.TraPegs
                .CalTraPegHeight()
                .UpdateListInfor()
            End With
            Return lngResult
        End Function
#End Region

#Region "界面"
        Private Sub BindTables()
            mdtPeg = LoadPegTable(gobjSubContract.SubContractId)
            mdtSlopePeg = LoadSlopePegTable(gobjSubContract.SubContractId)
            BindGrid(dgvPeg, mdtPeg)
            BindGrid(dgvSlopePeg, mdtSlopePeg)
        End Sub

        Private Sub BindGrid(ByVal pGrid As DataGridView, ByVal pTable As DataTable)
            ' The current cell is cleared before the source is replaced, so no cell of the old
            ' table stays current.
            pGrid.CurrentCell = Nothing
            pGrid.DataSource = pTable
            ' Also runs through DataBindingComplete, because regenerated columns lose their header
            ' text, visibility and read-only flags.
            FormatGrid(pGrid)
        End Sub

        ''列标题、隐藏列和只读列(表格重新生成列时再次设置)
        Private Sub FormatGrid(ByVal pGrid As DataGridView)
            Dim strHide, strReadOnly, strHeaders As String()
            Dim i As Integer
            ' Each header array pairs a column name with its display text.
            If pGrid Is dgvPeg Then
                strHide = New String() {"pegid"}
                strReadOnly = New String() {"pegmile"}
                strHeaders = New String() {"rowno", "行号", "pegno", "桩号", "isbreakpeg", "断链", "breakpegno", "断链桩号", "pegmile", "里程", "traheight", "地面高程", "desheight", "设计高程", "isbed", "桥", "isvary", "变更"}
            Else
                strHide = New String() {"slopepegid"}
                strReadOnly = New String() {"slopemile", "gradedif", "tangentlength", "outlength"}
                strHeaders = New String() {"rowno", "行号", "slopepegno", "变坡点桩号", "height", "高程", "radius", "竖曲线半径", "slopemile", "里程", "gradedif", "坡度差", "tangentlength", "切线长", "outlength", "外距"}
            End If
            ' Before binding has generated columns there is nothing to format; DataBindingComplete
            ' calls this again once they exist.
            If pGrid.Columns.Count = 0 Then Exit Sub
            For Each strCol As String In strHide
                pGrid.Columns(strCol).Visible = False
            Next
            For Each strCol As String In strReadOnly
                pGrid.Columns(strCol).ReadOnly = True
            Next
            ' Steps by two over the name/header pairs, e.g. index 0 names rowno and index 1 gives
            ' its header.
            For i = 0 To strHeaders.Length - 2 Step 2
                pGrid.Columns(strHeaders(i)).HeaderText = strHeaders(i + 1)
            Next
        End Sub

        Private Sub dgv_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles dgvPeg.DataBindingComplete, dgvSlopePeg.DataBindingComplete
            FormatGrid(CType(sender, DataGridView))
        End Sub

        Private Sub SaveGrids()
            ' EndEdit commits the cell still being edited into its table; without it the last
            ' typed value would be missing from the save.
            dgvPeg.EndEdit()
            dgvSlopePeg.EndEdit()
            SavePegs(mdtPeg, mdtSlopePeg)
        End Sub

        Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
            SaveGrids()
            ' A reload follows every save so that inserted rows get their database keys and later
            ' edits update the right rows.
            BindTables()
        End Sub

        Private Sub btnCalMile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCalMile.Click
            SaveGrids()
            ' Only success is reported here; on an error code no message is shown and the grids
            ' are simply reloaded.
            If CalculateMile() = -1 Then
                MessageBox.Show("里程计算完成！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' The reload shows the computed miles, which are read-only in the grid.
            BindTables()
        End Sub

        Private Sub btnCalHeight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCalHeight.Click
            SaveGrids()
            If CalculateHeight() = -1 Then
                MessageBox.Show("设计高程计算完成！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            BindTables()
        End Sub

        Private Function CurGrid() As DataGridView
            ' The slope tab selects the slope grid; any other tab selects the peg grid.
            If tabPeg.SelectedTab Is tpgSlopePeg Then Return dgvSlopePeg
            Return dgvPeg
        End Function

        Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
            Dim dtTable As DataTable = CType(CurGrid().DataSource, DataTable)
            ' The new row has no rowno and gets the next free number at save; its flag columns
            ' start as False from LoadPegTable.
            dtTable.Rows.Add(dtTable.NewRow())
        End Sub

        Private Sub btnDelRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelRow.Click
            If CurGrid().CurrentRow Is Nothing Then Exit Sub
            ' Delete marks a loaded row for deletion on the next save, while a row added since the
            ' last load is removed at once.
            CType(CurGrid().CurrentRow.DataBoundItem, DataRowView).Row.Delete()
        End Sub

        Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
            ' Reloading discards every unsaved edit in both grids.
            BindTables()
        End Sub
#End Region
    End Class
End Namespace
