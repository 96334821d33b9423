Option Compare Text

Namespace Forms
''' <summary>
''' 手绘地面线的宽度范围对话框：txtWidth 为绘图区的横向范围（米）。
''' </summary>
Public Class CGLineRange_Frm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The width is entered as text and checked in btnOK_Click.
    ''' </summary>
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' The width box starts at "30".
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblWidth = New System.Windows.Forms.Label
        Me.txtWidth = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblWidth
        '
        Me.lblWidth.Location = New System.Drawing.Point(12, 18)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(90, 18)
        Me.lblWidth.Text = "宽度范围(米)："
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(104, 15)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(100, 21)
        Me.txtWidth.TabIndex = 0
        Me.txtWidth.Text = "30"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(32, 52)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "确定"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(120, 52)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "取消"
        '
        'CGLineRange_Frm
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(224, 86)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.txtWidth)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CGLineRange_Frm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "手绘地面线范围"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    '宽度须为正数，否则不关闭对话框
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Because of OrElse, CDbl runs only on numeric text. So "abc" fails the first test, "0" or
        ' "-5" fail the second, and "30" passes.
        If Not IsNumeric(txtWidth.Text) OrElse CDbl(txtWidth.Text) <= 0 Then
            MessageBox.Show("请输入大于0的宽度！")
            ' The OK button sets the form's DialogResult to OK before Click runs. Setting it back
            ' to None here keeps the dialog open.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
        End If
    End Sub
End Class
End Namespace
