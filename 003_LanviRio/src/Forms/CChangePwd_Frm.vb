Option Compare Text

Imports LanviRio.Main.modMain

Namespace Forms
    ''' <summary>
    ''' 修改当前操作员的密码
    ''' </summary>
    Public Class CChangePwd_Frm

        ''' <summary>
        ''' Each show resets the three text boxes in the Load handler below.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        '-------------------------------------------------------------
        ''描述: 原密码正确时保存新密码
        ''返回: 原密码错误返回 False
        '-------------------------------------------------------------
        Public Shared Function ChangePassWord(ByVal pOldPassWord As String, ByVal pNewPassWord As String) As Boolean
            ' The old password is checked first, so a wrong one returns False before the stored
            ' password changes.
            If Not gobjOperator.JudgePassWord(pOldPassWord) Then Return False
            ' The new password is set on the operator first, then UpdateInfor saves it, so both
            ' steps are needed for the change to last.
            gobjOperator.PassWord = pNewPassWord
            gobjOperator.UpdateInfor()
            Return True
        End Function

        ''' <summary>
        ''' Clears all three boxes on every load, so a reused dialog never shows the last entries,
        ''' and puts focus on the old password.
        ''' </summary>
        Private Sub CChangePwd_Frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            txtOldPwd.Text = ""
            txtNewPwd.Text = ""
            txtConfirmPwd.Text = ""
            txtOldPwd.Select()
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            ' A binary compare makes the match case-sensitive, even though Option Compare Text is
            ' on. Because it runs before ChangePassWord, a mismatch never touches the stored
            ' password.
            If StrComp(txtNewPwd.Text, txtConfirmPwd.Text, CompareMethod.Binary) <> 0 Then
                MessageBox.Show("两次输入的新密码不一致！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtConfirmPwd.Select()
                Exit Sub
            End If
            If Not ChangePassWord(txtOldPwd.Text, txtNewPwd.Text) Then
                MessageBox.Show("原密码错误！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Selects the wrong old password so the user can type over it.
                txtOldPwd.SelectAll()
                txtOldPwd.Select()
                Exit Sub
            End If
            MessageBox.Show("密码已修改！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Setting DialogResult closes the modal dialog.
            Me.DialogResult = DialogResult.OK
        End Sub
    End Class
End Namespace
