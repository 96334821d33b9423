Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Main.modMain

Namespace Forms
    ''' <summary>
    ''' 操作员管理(仅系统管理员)：新增、修改、删除操作员，分配合同和路段权限
    ''' </summary>
    Public Class CSystem_Frm
        ''' <summary>
        ''' Every contract, loaded with isSysManager set to True. Its index order matches the rows
        ''' of clbContract, so checklist row i is always mobjAllContracts.GetByIndex(i).
        ''' </summary>
        Private mobjAllContracts As CContractList
        ''' <summary>
        ''' Sub-contracts of all contracts, flattened in the order they were added to
        ''' clbSubContract, so an ItemCheck e.Index indexes this list directly.
        ''' </summary>
        Private mobjAllSubContracts As New List(Of CSubContract)
        ''' <summary>
        ''' True while ShowOperator writes check states. It makes the ItemCheck handlers ignore
        ''' those changes, so displaying an operator never grants or revokes rights.
        ''' </summary>
        Private mblnBinding As Boolean = False

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

#Region "操作员及权限"
        ''新增操作员
        Public Shared Function AddOperator(ByVal pName As String, ByVal pPassWord As String, ByVal pIsSysManager As Boolean) As COperator
            ' The new operator gets the current time as LogDate and -1 for its current contract,
            ' sub-contract and peg ids. It is then appended to gobjOperatorList. btnAdd uses the
            ' returned OperatorId to reselect it.
            Dim objOperator As New COperator
            With objOperator
                .OperatorName = pName
                .PassWord = pPassWord
                .isSysManager = pIsSysManager
                .LogDate = Now
                .CurContractId = -1
                .CurSubContractId = -1
                .CurPegId = -1
            End With
            gobjOperatorList.Add(objOperator)
            Return objOperator
        End Function

        ''删除操作员及其权限
        Public Shared Sub DelOperator(ByVal pOperator As COperator)
            ' Removes contract rights first. For non-system-managers it then removes sub-contract
            ' rights, and finally removes the operator from gobjOperatorList.
            Dim i As Long
            pOperator.InitialPureConList()
            ' Counts down from the end, so that if DelContract shrinks PureContracts, the lower
            ' indexes still to be visited stay valid.
            For i = pOperator.PureContracts.Count - 1 To 0 Step -1
                pOperator.DelContract(pOperator.PureContracts.GetByIndex(i).ContractId)
            Next
            ' Sub-contract rights are only loaded and cleared when the operator is not a system
            ' manager.
            If Not pOperator.isSysManager Then
                pOperator.InitialSubConList()
                If Not pOperator.SubContracts Is Nothing Then
                    For Each objSub As CSubContract In pOperator.SubContracts
                        pOperator.DelSubContract(objSub.SubContractId)
                    Next
                End If
            End If
            gobjOperatorList.Del(pOperator.OperatorId)
        End Sub

        ''设置合同权限
        Public Shared Sub SetContractRight(ByVal pOperator As COperator, ByVal pContractId As Long, ByVal pGranted As Boolean)
            ' Maps a checklist tick to AddContract and an untick to DelContract. It is called with
            ' the pending check state from clbContract_ItemCheck.
            If pGranted Then
                pOperator.AddContract(pContractId)
            Else
                pOperator.DelContract(pContractId)
            End If
        End Sub

        ''设置路段权限
        Public Shared Sub SetSubContractRight(ByVal pOperator As COperator, ByVal pSubContractId As Long, ByVal pGranted As Boolean)
            If pGranted Then
                pOperator.AddSubContract(pSubContractId)
            Else
                pOperator.DelSubContract(pSubContractId)
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Resolves the selected row by position in gobjOperatorList. This depends on BindOperators
        ''' filling lstOperator in that same order. It returns Nothing when no row is selected
        ''' (index -1).
        ''' </summary>
        Private Function CurOperator() As COperator
            If lstOperator.SelectedIndex < 0 Then Return Nothing
            Return gobjOperatorList.GetByIndex(lstOperator.SelectedIndex)
        End Function

        Private Sub CSystem_Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim i As Long
            Dim objContract As CContract
            ' Rebuilds both checklists from scratch. Each contract's sub-contracts are loaded
            ' before they are counted and listed.
            mobjAllContracts = New CContractList
            mobjAllContracts.isSysManager = True
            mobjAllContracts.InitialList()
            mobjAllSubContracts.Clear()
            clbContract.Items.Clear()
            clbSubContract.Items.Clear()
            For i = 0 To mobjAllContracts.Count - 1
                objContract = mobjAllContracts.GetByIndex(i)
                clbContract.Items.Add(objContract.ContractName)
                objContract.InitialSubContracts()
                For j As Integer = 0 To objContract.GetSubContractsCount() - 1
                    mobjAllSubContracts.Add(objContract.GetSubContractByIndex(j))
                    ' Rows read "contract / sub-contract", and their order matches
                    ' mobjAllSubContracts.
                    clbSubContract.Items.Add(objContract.ContractName & " / " & objContract.GetSubContractByIndex(j).SubContractName)
                Next
            Next
            ' Selects the logged-in operator. Setting SelectedIndex raises SelectedIndexChanged,
            ' which fills the detail fields through ShowOperator.
            BindOperators(gobjOperator.OperatorId)
        End Sub

        ''' <summary>
        ''' Clearing the items removes the selection. If no operator has pSelectId, the list stays
        ''' unselected and the detail fields keep their previous contents.
        ''' </summary>
        Private Sub BindOperators(ByVal pSelectId As Long)
            Dim i As Long
            lstOperator.Items.Clear()
            For i = 0 To gobjOperatorList.Count - 1
                lstOperator.Items.Add(gobjOperatorList.GetByIndex(i).OperatorName)
                If gobjOperatorList.GetByIndex(i).OperatorId = pSelectId Then lstOperator.SelectedIndex = CInt(i)
            Next
        End Sub

        Private Sub ShowOperator(ByVal pOperator As COperator)
            Dim i As Integer
            ' Set before any SetItemChecked call and cleared at the end, so ItemCheck events
            ' raised here do not write rights.
            mblnBinding = True
            txtOperatorName.Text = pOperator.OperatorName
            txtPassWord.Text = pOperator.PassWord
            chkSysManager.Checked = pOperator.isSysManager
            pOperator.InitialPureConList()
            For i = 0 To clbContract.Items.Count - 1
                ' A system manager shows every contract as checked. Otherwise row i is checked
                ' when PureContracts holds the id of mobjAllContracts item i.
                clbContract.SetItemChecked(i, pOperator.isSysManager OrElse Not pOperator.PureContracts.GetById(mobjAllContracts.GetByIndex(i).ContractId) Is Nothing)
            Next
            ' A fresh COperator carrying only the id loads the sub-contract rights, so they are
            ' read into a separate object rather than into pOperator.
            Dim objRights As New COperator
            objRights.OperatorId = pOperator.OperatorId
            objRights.InitialSubConList()
            For i = 0 To clbSubContract.Items.Count - 1
                ' Starts as True for system managers. For example, if the loaded rights contain
                ' sub-contract id 7, the row whose mobjAllSubContracts entry has id 7 is checked.
                Dim blnHas As Boolean = pOperator.isSysManager
                If Not objRights.SubContracts Is Nothing Then
                    For Each objSub As CSubContract In objRights.SubContracts
                        If objSub.SubContractId = mobjAllSubContracts(i).SubContractId Then blnHas = True
                    Next
                End If
                clbSubContract.SetItemChecked(i, blnHas)
            Next
            ' System managers' rights are implicit, so both checklists are locked for them.
            clbContract.Enabled = Not pOperator.isSysManager
            clbSubContract.Enabled = Not pOperator.isSysManager
            mblnBinding = False
        End Sub

        Private Sub lstOperator_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOperator.SelectedIndexChanged
            If Not CurOperator() Is Nothing Then ShowOperator(CurOperator())
        End Sub

        Private Sub clbContract_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles clbContract.ItemCheck
            ' ItemCheck fires before the box changes, so e.NewValue is the state that gets stored.
            If mblnBinding OrElse CurOperator() Is Nothing Then Exit Sub
            SetContractRight(CurOperator(), mobjAllContracts.GetByIndex(e.Index).ContractId, e.NewValue = CheckState.Checked)
        End Sub

        Private Sub clbSubContract_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles clbSubContract.ItemCheck
            If mblnBinding OrElse CurOperator() Is Nothing Then Exit Sub
            SetSubContractRight(CurOperator(), mobjAllSubContracts(e.Index).SubContractId, e.NewValue = CheckState.Checked)
        End Sub

        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
            Dim i As Long
            ' The name is trimmed before the empty check, the duplicate check and storage. Under
            ' Option Compare Text, "Admin" and "admin" count as the same name.
            If Trim(txtOperatorName.Text) = "" Then
                MessageBox.Show("请输入操作员姓名！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            For i = 0 To gobjOperatorList.Count - 1
                If gobjOperatorList.GetByIndex(i).OperatorName = Trim(txtOperatorName.Text) Then
                    MessageBox.Show("操作员已存在！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            Next
            ' The password is stored untrimmed.
            BindOperators(AddOperator(Trim(txtOperatorName.Text), txtPassWord.Text, chkSysManager.Checked).OperatorId)
        End Sub

        Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
            Dim objOperator As COperator = CurOperator()
            If objOperator Is Nothing Then Exit Sub
            With objOperator
                .OperatorName = Trim(txtOperatorName.Text)
                .PassWord = txtPassWord.Text
                .isSysManager = chkSysManager.Checked
                ' The name, password and manager flag are written to the object before
                ' UpdateInfor. Rebinding then refreshes the list text.
                .UpdateInfor()
            End With
            BindOperators(objOperator.OperatorId)
        End Sub

        Private Sub btnDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDel.Click
            Dim objOperator As COperator = CurOperator()
            If objOperator Is Nothing Then Exit Sub
            ' The logged-in operator cannot be deleted, which keeps gobjOperator present in the
            ' list.
            If objOperator.OperatorId = gobjOperator.OperatorId Then
                MessageBox.Show("不能删除当前登录的操作员！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If MessageBox.Show("删除操作员[" & objOperator.OperatorName & "]？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            DelOperator(objOperator)
            ' After deletion the logged-in operator is reselected.
            BindOperators(gobjOperator.OperatorId)
        End Sub
    End Class
End Namespace
