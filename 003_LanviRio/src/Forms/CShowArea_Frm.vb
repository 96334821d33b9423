Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Main.modMain

Namespace Forms
''' <summary>
''' 面积查看对话框：列出当前标段各桩号的设计面积（导入的设计数据）与计算面积（设计线），
''' 确定时 PegIndex 为所选桩号在 gobjSubContract.TraPegs 中的序号，未选为 -1。
''' </summary>
Public Class CShowArea_Frm
    Inherits System.Windows.Forms.Form

    Friend WithEvents lvwArea As System.Windows.Forms.ListView
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ''' <summary>
    ''' Result of the dialog; it stays -1 until the user confirms a selection.
    ''' </summary>
    Private intPegIndex As Integer = -1

    Public ReadOnly Property PegIndex() As Integer
        Get
            Return intPegIndex
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lvwArea = New System.Windows.Forms.ListView
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvwArea
        '
        Me.lvwArea.Columns.Add("桩号", 90)
        Me.lvwArea.Columns.Add("设计填方面积", 90)
        Me.lvwArea.Columns.Add("设计挖方面积", 90)
        Me.lvwArea.Columns.Add("计算填方面积", 90)
        Me.lvwArea.Columns.Add("计算挖方面积", 90)
        Me.lvwArea.FullRowSelect = True
        Me.lvwArea.GridLines = True
        Me.lvwArea.HideSelection = False
        Me.lvwArea.Location = New System.Drawing.Point(8, 8)
        Me.lvwArea.MultiSelect = False
        Me.lvwArea.Name = "lvwArea"
        Me.lvwArea.Size = New System.Drawing.Size(470, 300)
        Me.lvwArea.TabIndex = 0
        Me.lvwArea.View = System.Windows.Forms.View.Details
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(316, 316)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "确定"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(403, 316)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "取消"
        '
        'CShowArea_Frm
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(486, 348)
        Me.Controls.Add(Me.lvwArea)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CShowArea_Frm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "查看面积"
        Me.ResumeLayout(False)
    End Sub

    '每次显示时按当前标段的桩号重新列出面积
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        ' The list is rebuilt each time the form is shown. Hiding changes nothing, so PegIndex can
        ' still be read after the dialog closes.
        If Me.Visible Then
            intPegIndex = -1
            lvwArea.Items.Clear()
            ' With no subcontract or no peg list, the list stays empty.
            If Not gobjSubContract Is Nothing AndAlso Not gobjSubContract.TraPegs.TraPegs Is Nothing Then
                Dim objPeg As CTraPeg
                For Each objPeg In gobjSubContract.TraPegs.TraPegs
                    ' Design information and the design line are set up before their areas are
                    ' read.
                    objPeg.InitialPegDesInfor()
                    objPeg.InitialDesLine()
                    ' Items are added in TraPegs order, so a list index equals the peg's index in
                    ' TraPegs.
                    Dim objItem As New ListViewItem(objPeg.PegNo)
                    objItem.SubItems.Add(AreaText(objPeg.DesFillArea))
                    objItem.SubItems.Add(AreaText(objPeg.DesDigArea))
                    objItem.SubItems.Add(AreaText(objPeg.DesLine.FillAreaBeforeVary))
                    objItem.SubItems.Add(AreaText(objPeg.DesLine.DigAreaBeforeVary))
                    lvwArea.Items.Add(objItem)
                Next
            End If
        End If
        MyBase.OnVisibleChanged(e)
    End Sub

    Private Function AreaText(ByVal pValue As Double) As String
        ' NaN shows as an empty cell; other values get two decimals, e.g. 3.5 shows as "3.50".
        If Double.IsNaN(pValue) Then Return ""
        Return pValue.ToString("0.00")
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With no selection, PegIndex stays -1 even though the dialog returns OK.
        If lvwArea.SelectedIndices.Count > 0 Then intPegIndex = lvwArea.SelectedIndices(0)
    End Sub

    Private Sub lvwArea_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwArea.DoubleClick
        btnOK_Click(sender, e)
        ' Setting DialogResult closes the modal dialog just as the OK button does.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
