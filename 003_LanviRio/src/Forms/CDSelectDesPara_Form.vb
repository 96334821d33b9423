Option Compare Text

Namespace Forms
''' <summary>
''' 设计参数种类选择对话框：多桩号保存或删除设计参数时，勾选要处理的参数种类。
''' 选项文字与 CDLineDesign_Frm.GetDesParaStr 中的名称一致。
''' </summary>
Public Class CDSelectDesPara_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The seven options are added in InitializeComponent, and CheckOnClick toggles an option with
    ''' a single click.
    ''' </summary>
    Friend WithEvents lstCheck As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' Any options checked in the list box are read by the caller after ShowDialog.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lstCheck = New System.Windows.Forms.CheckedListBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstCheck
        '
        Me.lstCheck.CheckOnClick = True
        Me.lstCheck.Items.AddRange(New Object() {"路拱", "边坡", "结构层", "排水沟", "截水沟", "边沟", "挡土墙"})
        Me.lstCheck.Location = New System.Drawing.Point(12, 12)
        Me.lstCheck.Name = "lstCheck"
        Me.lstCheck.Size = New System.Drawing.Size(200, 140)
        Me.lstCheck.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(32, 162)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "确定"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(120, 162)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "取消"
        '
        'CDSelectDesPara_Form
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(224, 196)
        Me.Controls.Add(Me.lstCheck)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CDSelectDesPara_Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "选择设计参数"
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
