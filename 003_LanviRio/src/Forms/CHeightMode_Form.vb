Option Compare Text

Namespace Forms
''' <summary>
''' 高度模式选择对话框：导入/导出地面线、导入设计线时选择数据的高度表达方式
''' （平距－高程、平距－高差、相对平距－相对高差）。
''' </summary>
Public Class CHeightMode_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The three radio buttons share gbMode, so only one mode can be chosen at a time.
    ''' </summary>
    Friend WithEvents rdoHeight As System.Windows.Forms.RadioButton
    Friend WithEvents rdoZero As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPre As System.Windows.Forms.RadioButton
    Friend WithEvents gbMode As System.Windows.Forms.GroupBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' No radio button starts checked, and the caller reads the checked one after ShowDialog.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.gbMode = New System.Windows.Forms.GroupBox
        Me.rdoHeight = New System.Windows.Forms.RadioButton
        Me.rdoZero = New System.Windows.Forms.RadioButton
        Me.rdoPre = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.gbMode.SuspendLayout()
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
        'gbMode
        '
        Me.gbMode.Controls.Add(Me.rdoHeight)
        Me.gbMode.Controls.Add(Me.rdoZero)
        Me.gbMode.Controls.Add(Me.rdoPre)
        Me.gbMode.Location = New System.Drawing.Point(12, 8)
        Me.gbMode.Name = "gbMode"
        Me.gbMode.Size = New System.Drawing.Size(252, 106)
        Me.gbMode.TabIndex = 2
        Me.gbMode.TabStop = False
        Me.gbMode.Text = "高度模式"
        '
        'rdoHeight
        '
        Me.rdoHeight.Location = New System.Drawing.Point(16, 20)
        Me.rdoHeight.Name = "rdoHeight"
        Me.rdoHeight.Size = New System.Drawing.Size(220, 24)
        Me.rdoHeight.Text = "平距－高程"
        '
        'rdoZero
        '
        Me.rdoZero.Location = New System.Drawing.Point(16, 46)
        Me.rdoZero.Name = "rdoZero"
        Me.rdoZero.Size = New System.Drawing.Size(220, 24)
        Me.rdoZero.Text = "平距－高差"
        '
        'rdoPre
        '
        Me.rdoPre.Location = New System.Drawing.Point(16, 72)
        Me.rdoPre.Name = "rdoPre"
        Me.rdoPre.Size = New System.Drawing.Size(220, 24)
        Me.rdoPre.Text = "相对平距－相对高差"
        '
        'CHeightMode_Form
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(276, 158)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.gbMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CHeightMode_Form"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "高度模式"
        Me.gbMode.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
