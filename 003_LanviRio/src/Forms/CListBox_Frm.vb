Option Compare Text

Namespace Forms
''' <summary>
''' 列表对话框：列出导入时未能匹配的桩号（lstPegNos 由导入过程填写）。
''' </summary>
Public Class CListBox_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' lblInfo is only a heading above the list.
    ''' </summary>
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lstPegNos As System.Windows.Forms.ListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button

    ''' <summary>
    ''' The list starts empty. OK is both the accept and the cancel button, so Enter and Esc both
    ''' close the dialog.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label
        Me.lstPegNos = New System.Windows.Forms.ListBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(200, 18)
        Me.lblInfo.Text = "以下桩号未能导入："
        '
        'lstPegNos
        '
        Me.lstPegNos.Location = New System.Drawing.Point(12, 28)
        Me.lstPegNos.Name = "lstPegNos"
        Me.lstPegNos.Size = New System.Drawing.Size(200, 160)
        Me.lstPegNos.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(74, 196)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "确定"
        '
        'CListBox_Frm
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(224, 228)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lstPegNos)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CListBox_Frm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "未导入的桩号"
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
