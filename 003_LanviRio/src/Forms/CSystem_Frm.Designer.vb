Namespace Forms
Partial Class CSystem_Frm
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''注意:  以下过程是 Windows 窗体设计器所必需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblOperatorList = New System.Windows.Forms.Label
        Me.lstOperator = New System.Windows.Forms.ListBox
        Me.lblOperatorName = New System.Windows.Forms.Label
        Me.txtOperatorName = New System.Windows.Forms.TextBox
        Me.lblPassWord = New System.Windows.Forms.Label
        Me.txtPassWord = New System.Windows.Forms.TextBox
        Me.chkSysManager = New System.Windows.Forms.CheckBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.lblContract = New System.Windows.Forms.Label
        Me.clbContract = New System.Windows.Forms.CheckedListBox
        Me.lblSubContract = New System.Windows.Forms.Label
        Me.clbSubContract = New System.Windows.Forms.CheckedListBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblOperatorList
        '
        Me.lblOperatorList.Location = New System.Drawing.Point(10, 8)
        Me.lblOperatorList.Size = New System.Drawing.Size(150, 18)
        Me.lblOperatorList.Text = "操作员"
        Me.lblOperatorList.Name = "lblOperatorList"
        '
        'lstOperator
        '
        Me.lstOperator.Location = New System.Drawing.Point(10, 28)
        Me.lstOperator.Size = New System.Drawing.Size(150, 300)
        Me.lstOperator.IntegralHeight = False
        Me.lstOperator.TabIndex = 0
        Me.lstOperator.Name = "lstOperator"
        '
        'lblOperatorName
        '
        Me.lblOperatorName.Location = New System.Drawing.Point(172, 30)
        Me.lblOperatorName.Size = New System.Drawing.Size(50, 18)
        Me.lblOperatorName.Text = "姓名："
        Me.lblOperatorName.Name = "lblOperatorName"
        '
        'txtOperatorName
        '
        Me.txtOperatorName.Location = New System.Drawing.Point(224, 26)
        Me.txtOperatorName.Size = New System.Drawing.Size(140, 21)
        Me.txtOperatorName.TabIndex = 1
        Me.txtOperatorName.Name = "txtOperatorName"
        '
        'lblPassWord
        '
        Me.lblPassWord.Location = New System.Drawing.Point(172, 60)
        Me.lblPassWord.Size = New System.Drawing.Size(50, 18)
        Me.lblPassWord.Text = "密码："
        Me.lblPassWord.Name = "lblPassWord"
        '
        'txtPassWord
        '
        Me.txtPassWord.Location = New System.Drawing.Point(224, 56)
        Me.txtPassWord.Size = New System.Drawing.Size(140, 21)
        Me.txtPassWord.TabIndex = 2
        Me.txtPassWord.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassWord.Name = "txtPassWord"
        '
        'chkSysManager
        '
        Me.chkSysManager.Location = New System.Drawing.Point(224, 86)
        Me.chkSysManager.Size = New System.Drawing.Size(140, 20)
        Me.chkSysManager.Text = "系统管理员"
        Me.chkSysManager.TabIndex = 3
        Me.chkSysManager.Name = "chkSysManager"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(172, 116)
        Me.btnAdd.Size = New System.Drawing.Size(60, 26)
        Me.btnAdd.Text = "新增"
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Name = "btnAdd"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(238, 116)
        Me.btnSave.Size = New System.Drawing.Size(60, 26)
        Me.btnSave.Text = "保存"
        Me.btnSave.TabIndex = 5
        Me.btnSave.Name = "btnSave"
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(304, 116)
        Me.btnDel.Size = New System.Drawing.Size(60, 26)
        Me.btnDel.Text = "删除"
        Me.btnDel.TabIndex = 6
        Me.btnDel.Name = "btnDel"
        '
        'lblContract
        '
        Me.lblContract.Location = New System.Drawing.Point(380, 8)
        Me.lblContract.Size = New System.Drawing.Size(200, 18)
        Me.lblContract.Text = "合同权限"
        Me.lblContract.Name = "lblContract"
        '
        'clbContract
        '
        Me.clbContract.Location = New System.Drawing.Point(380, 28)
        Me.clbContract.Size = New System.Drawing.Size(200, 300)
        Me.clbContract.CheckOnClick = True
        Me.clbContract.IntegralHeight = False
        Me.clbContract.TabIndex = 7
        Me.clbContract.Name = "clbContract"
        '
        'lblSubContract
        '
        Me.lblSubContract.Location = New System.Drawing.Point(590, 8)
        Me.lblSubContract.Size = New System.Drawing.Size(200, 18)
        Me.lblSubContract.Text = "路段权限"
        Me.lblSubContract.Name = "lblSubContract"
        '
        'clbSubContract
        '
        Me.clbSubContract.Location = New System.Drawing.Point(590, 28)
        Me.clbSubContract.Size = New System.Drawing.Size(200, 300)
        Me.clbSubContract.CheckOnClick = True
        Me.clbSubContract.IntegralHeight = False
        Me.clbSubContract.TabIndex = 8
        Me.clbSubContract.Name = "clbSubContract"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(715, 338)
        Me.btnClose.Size = New System.Drawing.Size(75, 26)
        Me.btnClose.Text = "关闭(&C)"
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.TabIndex = 9
        Me.btnClose.Name = "btnClose"
        '
        'CSystem_Frm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(800, 374)
        Me.Controls.Add(Me.lblOperatorList)
        Me.Controls.Add(Me.lstOperator)
        Me.Controls.Add(Me.lblOperatorName)
        Me.Controls.Add(Me.txtOperatorName)
        Me.Controls.Add(Me.lblPassWord)
        Me.Controls.Add(Me.txtPassWord)
        Me.Controls.Add(Me.chkSysManager)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnDel)
        Me.Controls.Add(Me.lblContract)
        Me.Controls.Add(Me.clbContract)
        Me.Controls.Add(Me.lblSubContract)
        Me.Controls.Add(Me.clbSubContract)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CSystem_Frm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "操作员管理"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOperatorList As System.Windows.Forms.Label
    Friend WithEvents lstOperator As System.Windows.Forms.ListBox
    Friend WithEvents lblOperatorName As System.Windows.Forms.Label
    Friend WithEvents txtOperatorName As System.Windows.Forms.TextBox
    Friend WithEvents lblPassWord As System.Windows.Forms.Label
    Friend WithEvents txtPassWord As System.Windows.Forms.TextBox
    Friend WithEvents chkSysManager As System.Windows.Forms.CheckBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents lblContract As System.Windows.Forms.Label
    Friend WithEvents clbContract As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblSubContract As System.Windows.Forms.Label
    Friend WithEvents clbSubContract As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
End Namespace
