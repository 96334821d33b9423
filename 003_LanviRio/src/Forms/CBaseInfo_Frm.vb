Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Main.modMain

Namespace Forms
    ''' <summary>
    ''' 基本信息：合同和路段的新增、修改、删除
    ''' </summary>
    Public Class CBaseInfo_Frm
        Private mobjContract As CContract            '当前编辑的合同
        ''' <summary>
        ''' Set while BindContracts fills the list, so the selection handler does not call
        ''' ShowContract for every intermediate selection.
        ''' </summary>
        Private mblnBinding As Boolean = False

        Public Sub New()
            MyBase.New()
            InitializeComponent()
            ' Index 0 means road and 1 means railroad; ShowContract and FormToContract both rely
            ' on this order.
            cboContractType.Items.AddRange(New Object() {"公路", "铁路"})
        End Sub

        Public Sub Initial()
            BindContracts(gobjOperator.CurContractId)
        End Sub

        Private Sub BindContracts(ByVal pSelectId As Long)
            Dim i As Long
            Dim objContract As CContract
            mblnBinding = True
            lstContract.Items.Clear()
            ' The list is filled in MixContracts index order, so a list index can go straight to
            ' GetByIndex.
            For i = 0 To gobjOperator.MixContracts.Count - 1
                objContract = gobjOperator.MixContracts.GetByIndex(i)
                lstContract.Items.Add(objContract.ContractName)
                If objContract.ContractId = pSelectId Then lstContract.SelectedIndex = CInt(i)
            Next
            mblnBinding = False
            ' With no match, setting index 0 after the flag is cleared fires the handler, which
            ' shows the contract. A match was selected while events were suppressed, so it is
            ' shown explicitly. An empty list shows a blank form.
            If lstContract.SelectedIndex < 0 AndAlso lstContract.Items.Count > 0 Then
                lstContract.SelectedIndex = 0
            ElseIf lstContract.SelectedIndex >= 0 Then
                ShowContract(gobjOperator.MixContracts.GetByIndex(lstContract.SelectedIndex))
            Else
                ShowContract(Nothing)
            End If
        End Sub

#Region "合同和路段的维护"
        ''新增合同(非管理员同时获得该合同的管理权限)
        Public Shared Sub AddContract(ByVal pContract As CContract)
            ' BuildDate is stamped at the moment the contract is added.
            pContract.BuildDate = Now
            gobjOperator.MixContracts.Add(pContract, True, True)
            ' Only non-managers get the contract added to their own rights, after which their
            ' contract list is rebuilt.
            If Not gobjOperator.isSysManager Then
                gobjOperator.AddContract(pContract.ContractId)
                gobjOperator.InitialPureConList()
            End If
        End Sub

        ''保存合同
        Public Shared Sub UpdateContract(ByVal pContract As CContract)
            pContract.UpdateInfor()
            pContract.SaveDustRockType()
            gobjOperator.MixContracts.UpdateContract(pContract)
        End Sub

        ''删除合同及其路段
        Public Shared Sub DelContract(ByVal pContract As CContract)
            Dim i As Integer
            Dim lngIds As New List(Of Long)
            ' Ids are collected first, because deleting by index while counting through the same
            ' collection would skip entries.
            pContract.InitialSubContracts()
            For i = 0 To pContract.GetSubContractsCount() - 1
                lngIds.Add(pContract.GetSubContractByIndex(i).SubContractId)
            Next
            For Each lngId As Long In lngIds
                DelSubContract(pContract, lngId)
            Next
            ' The operator's link to the contract is removed before the contract itself is
            ' deleted.
            gobjOperator.DelContract(pContract.ContractId)
            gobjOperator.MixContracts.Del(pContract.ContractId, True, True)
            ' Deleting the current contract passes -1 for both ids to SetCurrent.
            If gobjOperator.CurContractId = pContract.ContractId Then
                CProjectTree_Frm.SetCurrent(-1, -1)
            End If
            gobjOperator.InitialPureConList()
        End Sub

        ''新增路段
        Public Shared Sub AddSubContract(ByVal pContract As CContract, ByVal pSubContract As CSubContract)
            ' The parent id is set before AddSubContract, so the new record is tied to its
            ' contract.
            pSubContract.ContractId = pContract.ContractId
            pSubContract.BuildDate = Now
            pContract.AddSubContract(pSubContract)
            If Not gobjOperator.isSysManager Then gobjOperator.AddSubContract(pSubContract.SubContractId)
            gobjOperator.InitialSubConList()
        End Sub

        ''保存路段
        Public Shared Sub UpdateSubContract(ByVal pContract As CContract, ByVal pSubContract As CSubContract)
            pSubContract.UpdateInfor()
            pContract.UpdateSubContract(pSubContract)
            gobjOperator.InitialSubConList()
        End Sub

        ''删除路段
        Public Shared Sub DelSubContract(ByVal pContract As CContract, ByVal pSubContractId As Long)
            gobjOperator.DelSubContract(pSubContractId)
            pContract.DelSubContract(pSubContractId)
            ' Deleting the current sub-contract keeps the contract as current and passes -1 for
            ' the sub-contract.
            If gobjOperator.CurSubContractId = pSubContractId Then
                CProjectTree_Frm.SetCurrent(pContract.ContractId, -1)
            End If
            gobjOperator.InitialSubConList()
        End Sub
#End Region

#Region "界面与对象"
        Private Sub ShowContract(ByVal pContract As CContract)
            mobjContract = pContract
            ' mobjContract stays Nothing, while a blank CContract supplies empty values for
            ' display; the save and delete handlers check mobjContract.
            If pContract Is Nothing Then pContract = New CContract
            With pContract
                txtContractName.Text = .ContractName
                txtContractNo.Text = .ContractNo
                ' Only RAILROAD maps to index 1; every other type shows as road.
                cboContractType.SelectedIndex = IIf(.ContractType = TProjectType.RAILROAD, 1, 0)
                txtCorpName.Text = .CorpName
                txtContractor.Text = .Contractor
                txtEngineer.Text = .Engineer
                txtSuperEngineer.Text = .SuperEngineer
                txtBeginPegNo.Text = .BeginPegNo
                txtEndPegNo.Text = .EndPegNo
                ' Date.MinValue counts as unset and shows today; DateTimePicker cannot show dates
                ' that early.
                dtpBeginDate.Value = IIf(.BeginDate = Date.MinValue, Today, .BeginDate)
                dtpEndDate.Value = IIf(.EndDate = Date.MinValue, Today, .EndDate)
                txtFillType1.Text = .FillType1
                txtFillType2.Text = .FillType2
                txtFillType3.Text = .FillType3
                txtFillType4.Text = .FillType4
                txtDigType1.Text = .DigType1
                txtDigType2.Text = .DigType2
                txtDigType3.Text = .DigType3
                txtDigType4.Text = .DigType4
            End With
            ' Reloads the sub-contracts of the contract now shown, with none selected.
            BindSubContracts(-1)
        End Sub

        Private Sub FormToContract(ByVal pContract As CContract)
            With pContract
                .ContractName = Trim(txtContractName.Text)
                .ContractNo = Trim(txtContractNo.Text)
                .ContractType = IIf(cboContractType.SelectedIndex = 1, TProjectType.RAILROAD, TProjectType.ROAD)
                .CorpName = Trim(txtCorpName.Text)
                .Contractor = Trim(txtContractor.Text)
                .Engineer = Trim(txtEngineer.Text)
                .SuperEngineer = Trim(txtSuperEngineer.Text)
                .BeginPegNo = Trim(txtBeginPegNo.Text)
                .EndPegNo = Trim(txtEndPegNo.Text)
                ' .Date drops the time part of the picker value.
                .BeginDate = dtpBeginDate.Value.Date
                .EndDate = dtpEndDate.Value.Date
                .FillType1 = Trim(txtFillType1.Text)
                .FillType2 = Trim(txtFillType2.Text)
                .FillType3 = Trim(txtFillType3.Text)
                .FillType4 = Trim(txtFillType4.Text)
                .DigType1 = Trim(txtDigType1.Text)
                .DigType2 = Trim(txtDigType2.Text)
                .DigType3 = Trim(txtDigType3.Text)
                .DigType4 = Trim(txtDigType4.Text)
            End With
        End Sub

        Private Sub BindSubContracts(ByVal pSelectId As Long)
            Dim i As Integer
            Dim objSub As CSubContract
            ' The sub-contract fields are cleared before the list is reloaded.
            lstSubContract.Items.Clear()
            ShowSubContract(Nothing)
            If mobjContract Is Nothing Then Exit Sub
            mobjContract.InitialSubContracts()
            For i = 0 To mobjContract.GetSubContractsCount() - 1
                objSub = mobjContract.GetSubContractByIndex(i)
                lstSubContract.Items.Add(objSub.SubContractName)
                ' Setting the index fires lstSubContract_SelectedIndexChanged, which shows that
                ' sub-contract.
                If objSub.SubContractId = pSelectId Then lstSubContract.SelectedIndex = i
            Next
        End Sub

        Private Sub ShowSubContract(ByVal pSub As CSubContract)
            If pSub Is Nothing Then pSub = New CSubContract
            txtSubContractName.Text = pSub.SubContractName
            txtSubBeginPegNo.Text = pSub.BeginPegNo
            txtSubEndPegNo.Text = pSub.EndPegNo
            ' NaN, meaning no thickness, is shown as an empty box.
            txtGrassHeight.Text = IIf(Double.IsNaN(pSub.GrassHeight), "", CStr(pSub.GrassHeight))
        End Sub

        Private Function FormToSubContract(ByVal pSub As CSubContract) As Boolean
            ' Checked before any field is written, so pSub is left unchanged when the value is
            ' rejected; an empty box is allowed.
            If Trim(txtGrassHeight.Text) <> "" AndAlso Not IsNumeric(txtGrassHeight.Text) Then
                MessageBox.Show("草皮厚度必须为数值！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            pSub.SubContractName = Trim(txtSubContractName.Text)
            pSub.BeginPegNo = Trim(txtSubBeginPegNo.Text)
            pSub.EndPegNo = Trim(txtSubEndPegNo.Text)
            ' An empty box becomes NaN, which ShowSubContract shows as empty again.
            pSub.GrassHeight = IIf(Trim(txtGrassHeight.Text) = "", Double.NaN, Val(txtGrassHeight.Text))
            Return True
        End Function

        Private Sub AfterChange()
            ' The project tree is rebuilt after every add, save or delete.
            gobjProjectTree_Frm.Initial()
        End Sub
#End Region

        Private Sub lstContract_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstContract.SelectedIndexChanged
            ' Ignores the selection changes that BindContracts makes while filling the list.
            If mblnBinding OrElse lstContract.SelectedIndex < 0 Then Exit Sub
            ShowContract(gobjOperator.MixContracts.GetByIndex(lstContract.SelectedIndex))
        End Sub

        Private Sub lstSubContract_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSubContract.SelectedIndexChanged
            If lstSubContract.SelectedIndex < 0 OrElse mobjContract Is Nothing Then Exit Sub
            ShowSubContract(mobjContract.GetSubContractByIndex(lstSubContract.SelectedIndex))
        End Sub

        Private Sub btnAddContract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddContract.Click
            Dim objContract As New CContract
            ' Only the contract name is required; the other fields may be empty.
            If Trim(txtContractName.Text) = "" Then
                MessageBox.Show("请输入合同名称！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            FormToContract(objContract)
            AddContract(objContract)
            ' Rebinding with the new id selects the contract that was just added.
            BindContracts(objContract.ContractId)
            AfterChange()
        End Sub

        Private Sub btnSaveContract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveContract.Click
            If mobjContract Is Nothing Then Exit Sub
            FormToContract(mobjContract)
            UpdateContract(mobjContract)
            BindContracts(mobjContract.ContractId)
            AfterChange()
        End Sub

        Private Sub btnDelContract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelContract.Click
            If mobjContract Is Nothing Then Exit Sub
            If MessageBox.Show("删除合同[" & mobjContract.ContractName & "]及其全部路段？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            DelContract(mobjContract)
            ' Rebinds with the current contract id, which DelContract may have reset.
            BindContracts(gobjOperator.CurContractId)
            AfterChange()
        End Sub

        Private Sub btnAddSubContract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddSubContract.Click
            Dim objSub As New CSubContract
            If mobjContract Is Nothing Then Exit Sub
            If Trim(txtSubContractName.Text) = "" Then
                MessageBox.Show("请输入路段名称！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If Not FormToSubContract(objSub) Then Exit Sub
            AddSubContract(mobjContract, objSub)
            ' Rebinding with the new id selects the sub-contract that was just added.
            BindSubContracts(objSub.SubContractId)
            AfterChange()
        End Sub

        Private Sub btnSaveSubContract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveSubContract.Click
            Dim objSub As CSubContract
            If mobjContract Is Nothing OrElse lstSubContract.SelectedIndex < 0 Then Exit Sub
            ' The cached object is edited in place; if validation fails, nothing is saved.
            objSub = mobjContract.GetSubContractByIndex(lstSubContract.SelectedIndex)
            If Not FormToSubContract(objSub) Then Exit Sub
            UpdateSubContract(mobjContract, objSub)
            BindSubContracts(objSub.SubContractId)
            AfterChange()
        End Sub

        Private Sub btnDelSubContract_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelSubContract.Click
            Dim objSub As CSubContract
            If mobjContract Is Nothing OrElse lstSubContract.SelectedIndex < 0 Then Exit Sub
            objSub = mobjContract.GetSubContractByIndex(lstSubContract.SelectedIndex)
            If MessageBox.Show("删除路段[" & objSub.SubContractName & "]？", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            DelSubContract(mobjContract, objSub.SubContractId)
            ' Nothing is selected after a delete, so the sub-contract fields are cleared.
            BindSubContracts(-1)
            AfterChange()
        End Sub
    End Class
End Namespace
