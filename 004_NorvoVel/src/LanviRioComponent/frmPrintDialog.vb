Namespace LanviRioComponent
''' <summary>
''' 打印设置对话框：确定时把 ucpdlgPrinter 的设置写入 Common.PrintingSet_A，
''' 关闭或取消时置 Common.PrintSettingCancel 为True。
''' </summary>
Public Class frmPrintDialog
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend WithEvents ucpdlgPrinter As UcPrintDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.ucpdlgPrinter = New UcPrintDialog
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.ucpdlgPrinter.Location = New System.Drawing.Point(4, 4)
        Me.ucpdlgPrinter.Name = "ucpdlgPrinter"
        Me.btnOK.Location = New System.Drawing.Point(160, 184)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.Text = "确定(&O)"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(244, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.Text = "取消(&C)"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(328, 216)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ucpdlgPrinter, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Name = "frmPrintDialog"
        Me.Text = "打印设置"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmPrintDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts as cancelled. Closing with Esc or the title bar therefore reports a cancel
        ' without any handler running.
        Common.PrintSettingCancel = True
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Copies the control's composed setting into shared state in Common. The caller reads it
        ' back after the dialog closes.
        Common.PrintingSet_A = ucpdlgPrinter.PrinterSet
        Common.PrintSettingCancel = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Common.PrintSettingCancel = True
    End Sub
End Class
End Namespace
