Option Compare Text

Namespace Forms
''' <summary>
''' 地面线过短时的延伸方式对话框（水平延伸、按端部坡度延伸、手工编辑），
''' 对应 TDesCrossTraType 的 HORIZONTAL、RIGHTABOUT、HANDEDIT。
''' </summary>
Public Class CExtendType_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The group box holds the three radio buttons, so only one can be checked at a time.
    ''' </summary>
    Friend WithEvents gbType As System.Windows.Forms.GroupBox
    Friend WithEvents rdoHorizon As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRightAbout As System.Windows.Forms.RadioButton
    Friend WithEvents rdoHandEdit As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' None of the radio buttons starts checked. The caller reads the checked one after ShowDialog.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.gbType = New System.Windows.Forms.GroupBox
        Me.rdoHorizon = New System.Windows.Forms.RadioButton
        Me.rdoRightAbout = New System.Windows.Forms.RadioButton
        Me.rdoHandEdit = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.gbType.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(56, 124)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "确定"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(144, 124)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "取消"
        '
        'gbType
        '
        Me.gbType.Controls.Add(Me.rdoHorizon)
        Me.gbType.Controls.Add(Me.rdoRightAbout)
        Me.gbType.Controls.Add(Me.rdoHandEdit)
        Me.gbType.Location = New System.Drawing.Point(12, 8)
        Me.gbType.Name = "gbType"
        Me.gbType.Size = New System.Drawing.Size(252, 106)
        Me.gbType.TabIndex = 2
        Me.gbType.TabStop = False
        Me.gbType.Text = "地面线延伸方式"
        '
        'rdoHorizon
        '
        Me.rdoHorizon.Location = New System.Drawing.Point(16, 20)
        Me.rdoHorizon.Name = "rdoHorizon"
        Me.rdoHorizon.Size = New System.Drawing.Size(220, 24)
        Me.rdoHorizon.Text = "水平延伸"
        '
        'rdoRightAbout
        '
        Me.rdoRightAbout.Location = New System.Drawing.Point(16, 46)
        Me.rdoRightAbout.Name = "rdoRightAbout"
        Me.rdoRightAbout.Size = New System.Drawing.Size(220, 24)
        Me.rdoRightAbout.Text = "按端部坡度延伸"
        '
        'rdoHandEdit
        '
        Me.rdoHandEdit.Location = New System.Drawing.Point(16, 72)
        Me.rdoHandEdit.Name = "rdoHandEdit"
        Me.rdoHandEdit.Size = New System.Drawing.Size(220, 24)
        Me.rdoHandEdit.Text = "手工编辑"
        '
        'CExtendType_Frm
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(276, 158)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.gbType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CExtendType_Frm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "异常处理"
        Me.gbType.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
