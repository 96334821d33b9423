Namespace LanviRioComponent
''' <summary>
''' 打印（保存）前选择页面范围和份数的对话框：全部页面、当前页面或页码范围（页码从1开始）。
''' </summary>
Public Class frmBeforePrintSet
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend WithEvents rbAllPage As System.Windows.Forms.RadioButton
    Friend WithEvents rbCurPage As System.Windows.Forms.RadioButton
    Friend WithEvents rbRangePage As System.Windows.Forms.RadioButton
    Friend WithEvents udBegin As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents udEnd As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents udAmount As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.rbAllPage = New System.Windows.Forms.RadioButton
        Me.rbCurPage = New System.Windows.Forms.RadioButton
        Me.rbRangePage = New System.Windows.Forms.RadioButton
        Me.udBegin = New System.Windows.Forms.NumericUpDown
        Me.lblTo = New System.Windows.Forms.Label
        Me.udEnd = New System.Windows.Forms.NumericUpDown
        Me.lblAmount = New System.Windows.Forms.Label
        Me.udAmount = New System.Windows.Forms.NumericUpDown
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.rbAllPage.Checked = True
        Me.rbAllPage.Location = New System.Drawing.Point(16, 12)
        Me.rbAllPage.Name = "rbAllPage"
        Me.rbAllPage.Size = New System.Drawing.Size(120, 22)
        Me.rbAllPage.Text = "全部页面(&A)"
        Me.rbCurPage.Location = New System.Drawing.Point(16, 38)
        Me.rbCurPage.Name = "rbCurPage"
        Me.rbCurPage.Size = New System.Drawing.Size(120, 22)
        Me.rbCurPage.Text = "当前页面(&C)"
        Me.rbRangePage.Location = New System.Drawing.Point(16, 64)
        Me.rbRangePage.Name = "rbRangePage"
        Me.rbRangePage.Size = New System.Drawing.Size(70, 22)
        Me.rbRangePage.Text = "页码(&R)"
        Me.udBegin.Location = New System.Drawing.Point(90, 64)
        Me.udBegin.Name = "udBegin"
        Me.udBegin.Size = New System.Drawing.Size(56, 21)
        Me.udBegin.Minimum = 1
        Me.lblTo.Location = New System.Drawing.Point(150, 67)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(20, 16)
        Me.lblTo.Text = "至"
        Me.udEnd.Location = New System.Drawing.Point(172, 64)
        Me.udEnd.Name = "udEnd"
        Me.udEnd.Size = New System.Drawing.Size(56, 21)
        Me.udEnd.Minimum = 1
        Me.lblAmount.Location = New System.Drawing.Point(16, 98)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(70, 16)
        Me.lblAmount.Text = "打印份数"
        Me.udAmount.Location = New System.Drawing.Point(90, 95)
        Me.udAmount.Name = "udAmount"
        Me.udAmount.Size = New System.Drawing.Size(56, 21)
        Me.udAmount.Minimum = 1
        Me.udAmount.Maximum = 999
        Me.udAmount.Value = 1
        Me.btnOK.Location = New System.Drawing.Point(70, 130)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.Text = "确定(&O)"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(156, 130)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.Text = "取消(&C)"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(244, 166)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbAllPage, Me.rbCurPage, Me.rbRangePage, Me.udBegin, Me.lblTo, Me.udEnd, Me.lblAmount, Me.udAmount, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmBeforePrintSet"
        Me.Text = "选择打印页面"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Upper bound for both page spinners. It is never below 1.
    ''' </summary>
    Private MaxPage_A As Integer = 1
    ''' <summary>
    ''' Stays True until OK is clicked. Load resets it, so a reused form starts out as cancelled.
    ''' </summary>
    Private PrintingCancel_A As Boolean = True

    ''' <summary>
    ''' 总页数，页码范围的上限
    ''' </summary>
    Public Property MaxPage() As Integer
        Get
            Return MaxPage_A
        End Get
        Set(ByVal Value As Integer)
            ' Values below 1 become 1. Maximum is set before Value so that assigning MaxPage_A to
            ' udEnd stays inside the spinner's range. Each assignment resets the range to the
            ' whole document, 1..MaxPage.
            MaxPage_A = Math.Max(Value, 1)
            udBegin.Maximum = MaxPage_A
            udEnd.Maximum = MaxPage_A
            udBegin.Value = 1
            udEnd.Value = MaxPage_A
        End Set
    End Property

    ''' <summary>
    ''' 对话框被取消（或关闭）时为True
    ''' </summary>
    Public ReadOnly Property PrintingCancel() As Boolean
        Get
            Return PrintingCancel_A
        End Get
    End Property

    Public ReadOnly Property PrintAllPage() As Boolean
        Get
            Return rbAllPage.Checked
        End Get
    End Property

    Public ReadOnly Property PrintCurPage() As Boolean
        Get
            Return rbCurPage.Checked
        End Get
    End Property

    Public ReadOnly Property PrintRangePage() As Boolean
        Get
            Return rbRangePage.Checked
        End Get
    End Property

    ''' <summary>
    ''' 范围的起始页码（从1开始）
    ''' </summary>
    Public ReadOnly Property PrintBegin() As Integer
        Get
            ' Taking the smaller of the two values tolerates a reversed range. Entering 5 to 2
            ' gives begin 2 and end 5, and PrintEnd gives 5.
            Return CInt(Math.Min(udBegin.Value, udEnd.Value))
        End Get
    End Property

    ''' <summary>
    ''' 范围的结束页码（从1开始，含该页）
    ''' </summary>
    Public ReadOnly Property PrintEnd() As Integer
        Get
            Return CInt(Math.Max(udBegin.Value, udEnd.Value))
        End Get
    End Property

    Public ReadOnly Property PrintAmount() As Integer
        Get
            Return CInt(udAmount.Value)
        End Get
    End Property

    Private Sub frmBeforePrintSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PrintingCancel_A = True
        ' The page spinners are enabled only while range mode is checked. Load applies the initial
        ' state, and the CheckedChanged handler follows later changes.
        udBegin.Enabled = rbRangePage.Checked
        udEnd.Enabled = rbRangePage.Checked
    End Sub

    Private Sub rbRangePage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRangePage.CheckedChanged
        udBegin.Enabled = rbRangePage.Checked
        udEnd.Enabled = rbRangePage.Checked
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Assigning DialogResult closes a modal form. The flag is cleared first, so callers read
        ' False.
        PrintingCancel_A = False
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' btnCancel already has DialogResult Cancel, which closes the form. Closing with the title
        ' bar leaves the True value set in Load.
        PrintingCancel_A = True
    End Sub
End Class
End Namespace
