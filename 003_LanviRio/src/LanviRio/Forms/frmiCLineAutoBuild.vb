Option Compare Text

Imports LanviRio.Entity

Namespace LanviRio.Forms
    ''' <summary>
    ''' 施工线自动生成参数对话框：左右填筑高程、左右坡度（%）以及全部/左侧/右侧完成。
    ''' 调用者先设 objCurTraPeg 并调用 Initial，显示后读取 I* 属性；取消时 ICancleBuild 为 True。
    ''' </summary>
    Public Class frmiCLineAutoBuild
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Must be set before Initial runs, because Initial reads its CurConsLine without a null
        ''' check.
        ''' </summary>
        Public objCurTraPeg As CTraPeg
        ''' <summary>
        ''' Starts as True, so closing the dialog any way other than a validated OK reads as
        ''' cancelled.
        ''' </summary>
        Private mblnCancle As Boolean = True

        Friend WithEvents lblLeftHeight As System.Windows.Forms.Label
        Friend WithEvents lblRightHeight As System.Windows.Forms.Label
        Friend WithEvents lblLeftSlope As System.Windows.Forms.Label
        Friend WithEvents lblRightSlope As System.Windows.Forms.Label
        Friend WithEvents txtLeftHeight As System.Windows.Forms.TextBox
        Friend WithEvents txtRightHeight As System.Windows.Forms.TextBox
        Friend WithEvents txtLeftSlope As System.Windows.Forms.TextBox
        Friend WithEvents txtRightSlope As System.Windows.Forms.TextBox
        Friend WithEvents chkFinish As System.Windows.Forms.CheckBox
        Friend WithEvents chkFinishLeft As System.Windows.Forms.CheckBox
        Friend WithEvents chkFinishRight As System.Windows.Forms.CheckBox
        Friend WithEvents btnOK As System.Windows.Forms.Button
        Friend WithEvents btnCancel As System.Windows.Forms.Button

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.lblLeftHeight = New System.Windows.Forms.Label
            Me.lblRightHeight = New System.Windows.Forms.Label
            Me.lblLeftSlope = New System.Windows.Forms.Label
            Me.lblRightSlope = New System.Windows.Forms.Label
            Me.txtLeftHeight = New System.Windows.Forms.TextBox
            Me.txtRightHeight = New System.Windows.Forms.TextBox
            Me.txtLeftSlope = New System.Windows.Forms.TextBox
            Me.txtRightSlope = New System.Windows.Forms.TextBox
            Me.chkFinish = New System.Windows.Forms.CheckBox
            Me.chkFinishLeft = New System.Windows.Forms.CheckBox
            Me.chkFinishRight = New System.Windows.Forms.CheckBox
            Me.btnOK = New System.Windows.Forms.Button
            Me.btnCancel = New System.Windows.Forms.Button
            Me.SuspendLayout()
            Me.lblLeftHeight.Location = New System.Drawing.Point(8, 12)
            Me.lblLeftHeight.Size = New System.Drawing.Size(84, 18)
            Me.lblLeftHeight.Text = "左侧填筑高程"
            Me.txtLeftHeight.Location = New System.Drawing.Point(96, 10)
            Me.txtLeftHeight.Size = New System.Drawing.Size(80, 21)
            Me.lblRightHeight.Location = New System.Drawing.Point(8, 40)
            Me.lblRightHeight.Size = New System.Drawing.Size(84, 18)
            Me.lblRightHeight.Text = "右侧填筑高程"
            Me.txtRightHeight.Location = New System.Drawing.Point(96, 38)
            Me.txtRightHeight.Size = New System.Drawing.Size(80, 21)
            Me.lblLeftSlope.Location = New System.Drawing.Point(8, 68)
            Me.lblLeftSlope.Size = New System.Drawing.Size(84, 18)
            Me.lblLeftSlope.Text = "左侧坡度(%)"
            Me.txtLeftSlope.Location = New System.Drawing.Point(96, 66)
            Me.txtLeftSlope.Size = New System.Drawing.Size(80, 21)
            Me.lblRightSlope.Location = New System.Drawing.Point(8, 96)
            Me.lblRightSlope.Size = New System.Drawing.Size(84, 18)
            Me.lblRightSlope.Text = "右侧坡度(%)"
            Me.txtRightSlope.Location = New System.Drawing.Point(96, 94)
            Me.txtRightSlope.Size = New System.Drawing.Size(80, 21)
            Me.chkFinish.Location = New System.Drawing.Point(8, 124)
            Me.chkFinish.Size = New System.Drawing.Size(52, 20)
            Me.chkFinish.Text = "完成"
            Me.chkFinishLeft.Location = New System.Drawing.Point(60, 124)
            Me.chkFinishLeft.Size = New System.Drawing.Size(64, 20)
            Me.chkFinishLeft.Text = "左完成"
            Me.chkFinishRight.Location = New System.Drawing.Point(124, 124)
            Me.chkFinishRight.Size = New System.Drawing.Size(64, 20)
            Me.chkFinishRight.Text = "右完成"
            Me.btnOK.Location = New System.Drawing.Point(16, 152)
            Me.btnOK.Size = New System.Drawing.Size(70, 23)
            Me.btnOK.Text = "生成"
            Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.btnCancel.Location = New System.Drawing.Point(100, 152)
            Me.btnCancel.Size = New System.Drawing.Size(70, 23)
            Me.btnCancel.Text = "取消"
            Me.AcceptButton = Me.btnOK
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New System.Drawing.Size(192, 184)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblLeftHeight, Me.txtLeftHeight, Me.lblRightHeight, Me.txtRightHeight, Me.lblLeftSlope, Me.txtLeftSlope, Me.lblRightSlope, Me.txtRightSlope, Me.chkFinish, Me.chkFinishLeft, Me.chkFinishRight, Me.btnOK, Me.btnCancel})
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            Me.Text = "自动生成施工线"
            Me.ResumeLayout(False)
        End Sub

        ''' <summary>
        ''' 用当前施工线上次保存的参数填写输入框；未设高程的一侧取施工高程。
        ''' </summary>
        Public Sub Initial()
            ' Initial also resets the cancel flag, so a reused dialog instance does not report an
            ' earlier OK.
            Dim objLine As CConstructLine = objCurTraPeg.CurConsLine
            mblnCancle = True
            txtLeftHeight.Text = DefaultHeight(objLine.LeftFillHeight, objLine.ConsHeight)
            txtRightHeight.Text = DefaultHeight(objLine.RightFillHeight, objLine.ConsHeight)
            txtLeftSlope.Text = objLine.LeftFillGrade
            txtRightSlope.Text = objLine.RightFillGrade
            chkFinish.Checked = objLine.Finish
            chkFinishLeft.Checked = objLine.LeftFinish
            chkFinishRight.Checked = objLine.RightFinish
        End Sub

        ''' <summary>
        ''' Falls back to the construction height when the stored height is Nothing, blank or "0"
        ''' and the construction height is not NaN. For example, "0" with 12.3456 returns "12.346".
        ''' Any other input is returned unchanged, which can include Nothing.
        ''' </summary>
        Private Function DefaultHeight(ByVal pHeight As String, ByVal pConsHeight As Single) As String
            If (pHeight Is Nothing OrElse pHeight.Trim = "" OrElse pHeight.Trim = "0") AndAlso Not Single.IsNaN(pConsHeight) Then
                Return Format(pConsHeight, "0.000")
            End If
            Return pHeight
        End Function

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            ' Empty boxes are accepted. A non-empty box must pass IsNumeric. The first failing box
            ' gets focus, and the dialog stays open with the flag still True.
            For Each txt As System.Windows.Forms.TextBox In New System.Windows.Forms.TextBox() {txtLeftHeight, txtRightHeight, txtLeftSlope, txtRightSlope}
                If txt.Text.Trim <> "" AndAlso Not IsNumeric(txt.Text) Then
                    MessageBox.Show("请输入数字！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txt.Focus()
                    Exit Sub
                End If
            Next
            mblnCancle = False
            ' Setting DialogResult on a modal form closes it, so callers then read the I*
            ' properties.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            ' Cancel closes the dialog through its DialogResult. This only re-marks the result as
            ' cancelled.
            mblnCancle = True
        End Sub

        Public ReadOnly Property ICancleBuild() As Boolean
            Get
                Return mblnCancle
            End Get
        End Property

        ''' <summary>
        ''' The height and slope properties return trimmed text and can be empty. Callers must
        ''' convert them to numbers themselves.
        ''' </summary>
        Public ReadOnly Property ILeftConsHeight() As String
            Get
                Return txtLeftHeight.Text.Trim
            End Get
        End Property

        Public ReadOnly Property IRightConsHeight() As String
            Get
                Return txtRightHeight.Text.Trim
            End Get
        End Property

        Public ReadOnly Property ILeftConsSlope() As String
            Get
                Return txtLeftSlope.Text.Trim
            End Get
        End Property

        Public ReadOnly Property IRightConsSlope() As String
            Get
                Return txtRightSlope.Text.Trim
            End Get
        End Property

        ''' <summary>
        ''' The finish flags are read straight from the check boxes and are not validated.
        ''' </summary>
        Public ReadOnly Property IFinish() As Boolean
            Get
                Return chkFinish.Checked
            End Get
        End Property

        Public ReadOnly Property IFinishLeft() As Boolean
            Get
                Return chkFinishLeft.Checked
            End Get
        End Property

        Public ReadOnly Property IFinishRight() As Boolean
            Get
                Return chkFinishRight.Checked
            End Get
        End Property
    End Class
End Namespace
