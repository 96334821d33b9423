Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Main.modMain

Namespace LanviRio.Forms
    ''' <summary>
    ''' 施工线日期对话框：按 AddNewConsLineMode（0 增加，1 插入，2 修改）为所选桩号
    ''' 增加、插入施工线或修改当前施工线的施工日期，并写入数据库。
    ''' </summary>
    Public Class frmiCLineDate
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' 0 adds, 1 inserts, 2 modifies. Any other value gets the modify title, but btnOK_Click
        ''' then changes nothing.
        ''' </summary>
        Public AddNewConsLineMode As Integer

        Friend WithEvents lblDate As System.Windows.Forms.Label
        Friend WithEvents dtpConsDate As System.Windows.Forms.DateTimePicker
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.lblDate = New System.Windows.Forms.Label
            Me.dtpConsDate = New System.Windows.Forms.DateTimePicker
            Me.btnOK = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.SuspendLayout()
            Me.lblDate.Location = New System.Drawing.Point(8, 14)
            Me.lblDate.Size = New System.Drawing.Size(60, 18)
            Me.lblDate.Text = "施工日期"
            Me.dtpConsDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
            Me.dtpConsDate.Location = New System.Drawing.Point(72, 10)
            Me.dtpConsDate.Size = New System.Drawing.Size(120, 21)
            Me.btnOK.Location = New System.Drawing.Point(36, 42)
            Me.btnOK.Size = New System.Drawing.Size(70, 23)
            Me.btnOK.Text = "确定"
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.Location = New System.Drawing.Point(116, 42)
            Me.btnCancel.Size = New System.Drawing.Size(70, 23)
            Me.btnCancel.Text = "取消"
            Me.AcceptButton = Me.btnOK
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(204, 74)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDate, Me.dtpConsDate, Me.btnOK, Me.btnCancel})
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            Me.ResumeLayout(False)
        End Sub

        ''' <summary>
        ''' Runs each time the form becomes visible, not only on first load, so a reused instance
        ''' refreshes its title and date.
        ''' </summary>
        Private Sub frmiCLineDate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
            Dim objLine As CConstructLine
            If Not Me.Visible Then Exit Sub
            If gobjCLine_Frm.objCurTraPeg IsNot Nothing Then objLine = gobjCLine_Frm.objCurTraPeg.CurConsLine
            Select Case AddNewConsLineMode
                Case 0
                    Me.Text = "增加施工线"
                Case 1
                    Me.Text = "插入施工线"
                Case Else
                    Me.Text = "修改施工线"
            End Select
            ' The date is prefilled only in modify mode, when a current line exists and its date
            ' is later than the picker's MinDate. Otherwise it defaults to today.
            If AddNewConsLineMode = 2 AndAlso objLine IsNot Nothing AndAlso objLine.ConstructData > dtpConsDate.MinDate Then
                dtpConsDate.Value = objLine.ConstructData
            Else
                dtpConsDate.Value = Today
            End If
        End Sub

        ''' <summary>
        ''' 对每个所选桩号：增加在最后一条之后，插入在所选施工线之前，修改所选施工线的日期。
        ''' </summary>
        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Dim objFrm As CCLine_Frm = gobjCLine_Frm
            Dim intLineNo As Integer = -1
            Dim intIndex As Integer = objFrm.lstConsLines.SelectedIndex
            Dim objLine As CConstructLine
            ' Stays -1 when CCLine_Frm has no selected line. That blocks insert mode, and modify
            ' finds no line.
            If objFrm.lstConsLines.SelectedValue IsNot Nothing Then intLineNo = CInt(objFrm.lstConsLines.SelectedValue)
            For Each objItem As CTraPeg In objFrm.lstPegs.SelectedItems
                ' Each selected peg is re-fetched by id from gobjSubContract, and its lines are
                ' loaded on first use.
                Dim objPeg As CTraPeg = gobjSubContract.TraPegs.GetById(objItem.PegID)
                If objPeg.ConsLines Is Nothing Then objPeg.InitialAllConsLine()
                Select Case AddNewConsLineMode
                    Case 0, 1
                        objLine = New CConstructLine
                        objLine.PegId = objPeg.PegID
                        ' NaN marks a line that has no construction height yet.
                        objLine.ConsHeight = Single.NaN
                        objLine.ConstructData = dtpConsDate.Value.Date
                        ' Inserts at the selected line number only if this peg has that line.
                        ' Otherwise the line is appended, for example as LineNo 4 named "施工线4" on
                        ' a peg with three lines.
                        If AddNewConsLineMode = 1 AndAlso intLineNo > 0 AndAlso objPeg.GetConsLine(intLineNo) IsNot Nothing Then
                            objLine.LineNo = intLineNo
                            objLine.LineName = "施工线" & intLineNo
                            objPeg.InsertConsLine(objLine)
                        Else
                            If objPeg.ConsLines Is Nothing Then objLine.LineNo = 1 Else objLine.LineNo = objPeg.ConsLines.Length + 1
                            objLine.LineName = "施工线" & objLine.LineNo
                            objPeg.AddConsLine(objLine)
                        End If
                    Case 2
                        ' Pegs without the selected line number are skipped silently.
                        objLine = objPeg.GetConsLine(intLineNo)
                        If objLine IsNot Nothing Then
                            objLine.ConstructData = dtpConsDate.Value.Date
                            objPeg.UpdateConsLine(objLine)
                        End If
                End Select
            Next
            ' The dialog closes after the handler returns, so the list rebinding below still runs.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' 增加后选中最后一条施工线，插入和修改后保持原来的选择
            If AddNewConsLineMode = 0 OrElse intIndex < 0 Then
                objFrm.BindLines(True)
            Else
                objFrm.BindLines(False)
                ' The old index is restored only if it still exists after rebinding.
                If intIndex < objFrm.lstConsLines.Items.Count Then objFrm.lstConsLines.SelectedIndex = intIndex
            End If
            ' Refreshes CCLine_Frm's button states to match the rebuilt line list.
            objFrm.BindButtonState()
        End Sub
    End Class
End Namespace
