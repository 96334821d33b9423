Imports System.Drawing.Printing
Namespace LanviRioComponent
''' <summary>
''' 打印机设置面板：打印机、纸张、方向、页边距（毫米）和份数，读写一个 CDataType.TPrintSet。
''' </summary>
Public Class UcPrintDialog
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' DefaultOrient holds one of these values. LoadDefault only tests for LandScape.
    ''' </summary>
    Public Enum TDefaultOrient
        Portrait = 0
        LandScape = 1
    End Enum

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents lblPaper As System.Windows.Forms.Label
    Friend WithEvents cboPaper As System.Windows.Forms.ComboBox
    Friend WithEvents grpOrient As System.Windows.Forms.GroupBox
    Friend WithEvents rbPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents rbLandScape As System.Windows.Forms.RadioButton
    Friend WithEvents grpMargin As System.Windows.Forms.GroupBox
    Friend WithEvents udLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents udRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents udTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents udBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCopies As System.Windows.Forms.Label
    Friend WithEvents udCopies As System.Windows.Forms.NumericUpDown

    Private Sub InitializeComponent()
        Me.lblPrinter = New System.Windows.Forms.Label
        Me.cboPrinter = New System.Windows.Forms.ComboBox
        Me.lblPaper = New System.Windows.Forms.Label
        Me.cboPaper = New System.Windows.Forms.ComboBox
        Me.grpOrient = New System.Windows.Forms.GroupBox
        Me.rbPortrait = New System.Windows.Forms.RadioButton
        Me.rbLandScape = New System.Windows.Forms.RadioButton
        Me.grpMargin = New System.Windows.Forms.GroupBox
        Me.udLeft = New System.Windows.Forms.NumericUpDown
        Me.udRight = New System.Windows.Forms.NumericUpDown
        Me.udTop = New System.Windows.Forms.NumericUpDown
        Me.udBottom = New System.Windows.Forms.NumericUpDown
        Me.lblCopies = New System.Windows.Forms.Label
        Me.udCopies = New System.Windows.Forms.NumericUpDown
        Me.SuspendLayout()
        Me.lblPrinter.Location = New System.Drawing.Point(8, 12)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(60, 16)
        Me.lblPrinter.Text = "打印机"
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.Location = New System.Drawing.Point(72, 8)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(240, 20)
        Me.lblPaper.Location = New System.Drawing.Point(8, 40)
        Me.lblPaper.Name = "lblPaper"
        Me.lblPaper.Size = New System.Drawing.Size(60, 16)
        Me.lblPaper.Text = "纸张"
        Me.cboPaper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPaper.Location = New System.Drawing.Point(72, 36)
        Me.cboPaper.Name = "cboPaper"
        Me.cboPaper.Size = New System.Drawing.Size(240, 20)
        Me.grpOrient.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbPortrait, Me.rbLandScape})
        Me.grpOrient.Location = New System.Drawing.Point(8, 64)
        Me.grpOrient.Name = "grpOrient"
        Me.grpOrient.Size = New System.Drawing.Size(100, 72)
        Me.grpOrient.Text = "方向"
        Me.rbPortrait.Location = New System.Drawing.Point(10, 18)
        Me.rbPortrait.Name = "rbPortrait"
        Me.rbPortrait.Size = New System.Drawing.Size(80, 22)
        Me.rbPortrait.Text = "纵向"
        Me.rbLandScape.Location = New System.Drawing.Point(10, 42)
        Me.rbLandScape.Name = "rbLandScape"
        Me.rbLandScape.Size = New System.Drawing.Size(80, 22)
        Me.rbLandScape.Text = "横向"
        Me.grpMargin.Controls.AddRange(New System.Windows.Forms.Control() {Me.udLeft, Me.udRight, Me.udTop, Me.udBottom})
        Me.grpMargin.Location = New System.Drawing.Point(116, 64)
        Me.grpMargin.Name = "grpMargin"
        Me.grpMargin.Size = New System.Drawing.Size(196, 72)
        Me.grpMargin.Text = "页边距(毫米) 左/右/上/下"
        Me.udLeft.Location = New System.Drawing.Point(8, 20)
        Me.udLeft.Name = "udLeft"
        Me.udRight.Location = New System.Drawing.Point(100, 20)
        Me.udRight.Name = "udRight"
        Me.udTop.Location = New System.Drawing.Point(8, 44)
        Me.udTop.Name = "udTop"
        Me.udBottom.Location = New System.Drawing.Point(100, 44)
        Me.udBottom.Name = "udBottom"
        For Each ud As System.Windows.Forms.NumericUpDown In New System.Windows.Forms.NumericUpDown() {Me.udLeft, Me.udRight, Me.udTop, Me.udBottom}
            ud.Size = New System.Drawing.Size(84, 21)
            ud.DecimalPlaces = 1
            ud.Maximum = 100
        Next
        Me.lblCopies.Location = New System.Drawing.Point(8, 148)
        Me.lblCopies.Name = "lblCopies"
        Me.lblCopies.Size = New System.Drawing.Size(60, 16)
        Me.lblCopies.Text = "份数"
        Me.udCopies.Location = New System.Drawing.Point(72, 144)
        Me.udCopies.Name = "udCopies"
        Me.udCopies.Size = New System.Drawing.Size(60, 21)
        Me.udCopies.Minimum = 1
        Me.udCopies.Maximum = 999
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblPrinter, Me.cboPrinter, Me.lblPaper, Me.cboPaper, Me.grpOrient, Me.grpMargin, Me.lblCopies, Me.udCopies})
        Me.Name = "UcPrintDialog"
        Me.Size = New System.Drawing.Size(320, 174)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Passed to the TPrintSet constructor in LoadDefault when defaults are built.
    ''' </summary>
    Private isReportForText_A As Boolean = True
    Private DefaultOrient_A As TDefaultOrient = TDefaultOrient.LandScape
    ''' <summary>
    ''' Runs parallel to cboPaper.Items: combo index i and list index i describe the same paper.
    ''' Both are cleared and filled together when the printer changes, and both are appended
    ''' together in SelectPaper. The PrinterSet getter depends on this alignment.
    ''' </summary>
    Private PaperSizes_A As New ArrayList
    ''' <summary>
    ''' Turns True once PrinterSet is assigned. While it is False, changing isReportForTextSet or
    ''' DefaultOrient reloads the defaults into the controls.
    ''' </summary>
    Private Loaded_A As Boolean = False

    ''' <summary>
    ''' 打印设置：设置时填入各控件，读取时由各控件组成
    ''' </summary>
    Public Property PrinterSet() As CDataType.TPrintSet
        Get
            ' Each read builds a new TPrintSet from the current control values. PaperSize stays at
            ' its default when no paper is selected.
            Dim ps As CDataType.TPrintSet
            ps.PrinterName = cboPrinter.Text
            If cboPaper.SelectedIndex >= 0 Then ps.PaperSize = CType(PaperSizes_A(cboPaper.SelectedIndex), PaperSize)
            ps.LandScape = rbLandScape.Checked
            ' Converts millimetres to hundredths of an inch. Example: 10.0 mm → 10 × 100 / 25.4 =
            ' 39.37 → 39.
            ps.PaperMargins = New Margins(MmToInch(udLeft.Value), MmToInch(udRight.Value), MmToInch(udTop.Value), MmToInch(udBottom.Value))
            ps.Copies = CInt(udCopies.Value)
            Return ps
        End Get
        Set(ByVal Value As CDataType.TPrintSet)
            Loaded_A = True
            ' Selecting a printer here fires cboPrinter_SelectedIndexChanged, which refills the
            ' paper list. SelectPaper must therefore run after this call, not before.
            LoadPrinters(Value.PrinterName)
            ' Matches by paper name. A paper the printer does not list is appended to both lists
            ' and selected.
            SelectPaper(Value.PaperSize)
            rbLandScape.Checked = Value.LandScape
            rbPortrait.Checked = Not Value.LandScape
            ' If no margins are given, the spinners keep their current values.
            If Not Value.PaperMargins Is Nothing Then
                ' Inverse conversion. Example: 39 → 39 × 25.4 / 100 = 9.906 → 9.9 mm, so 10.0 mm
                ' comes back as 9.9. The result is capped at 100, the spinners' Maximum.
                udLeft.Value = InchToMm(Value.PaperMargins.Left)
                udRight.Value = InchToMm(Value.PaperMargins.Right)
                udTop.Value = InchToMm(Value.PaperMargins.Top)
                udBottom.Value = InchToMm(Value.PaperMargins.Bottom)
            End If
            ' Clamped to the spinner range 1..999. A stored 0 shows as 1, and 5000 shows as 999.
            udCopies.Value = Math.Max(1, Math.Min(999, Value.Copies))
        End Set
    End Property

    ''' <summary>
    ''' True为表格打印，False为图形打印；尚未给出设置时按此取默认页边距
    ''' </summary>
    Public Property isReportForTextSet() As Boolean
        Get
            Return isReportForText_A
        End Get
        Set(ByVal Value As Boolean)
            isReportForText_A = Value
            If Not Loaded_A Then LoadDefault()
        End Set
    End Property

    ''' <summary>
    ''' 尚未给出设置时的默认纸张方向
    ''' </summary>
    Public Property DefaultOrient() As TDefaultOrient
        Get
            Return DefaultOrient_A
        End Get
        Set(ByVal Value As TDefaultOrient)
            DefaultOrient_A = Value
            If Not Loaded_A Then LoadDefault()
        End Set
    End Property

    ''' <summary>
    ''' Only enables or disables the orientation group. PrinterSet still reads and writes
    ''' rbLandScape either way.
    ''' </summary>
    Public Property PaperOrientEnable() As Boolean
        Get
            Return grpOrient.Enabled
        End Get
        Set(ByVal Value As Boolean)
            grpOrient.Enabled = Value
        End Set
    End Property

    Private Sub LoadDefault()
        ' Builds a default set from the report/graphics flag and the default orientation, then
        ' pushes it through the PrinterSet setter so every control is refilled.
        Dim ps As New CDataType.TPrintSet(isReportForText_A)
        ps.LandScape = (DefaultOrient_A = TDefaultOrient.LandScape)
        PrinterSet = ps
        ' The setter has just turned Loaded_A on. Resetting it keeps the defaults replaceable
        ' until a caller assigns PrinterSet itself.
        Loaded_A = False
    End Sub

    Private Sub LoadPrinters(ByVal pName As String)
        cboPrinter.Items.Clear()
        Try
            ' Any exception while listing installed printers is swallowed, which can leave the
            ' list empty.
            For Each strName As String In PrinterSettings.InstalledPrinters
                cboPrinter.Items.Add(strName)
            Next
        Catch ex As Exception
        End Try
        ' A saved printer that is no longer installed is still added, so it can be shown and
        ' returned unchanged.
        If pName <> "" AndAlso Not cboPrinter.Items.Contains(pName) Then cboPrinter.Items.Add(pName)
        ' A named printer is selected. With an empty name, the first listed printer is selected
        ' instead.
        If pName <> "" Then
            cboPrinter.SelectedItem = pName
        ElseIf cboPrinter.Items.Count > 0 Then
            cboPrinter.SelectedIndex = 0
        End If
    End Sub

    Private Sub SelectPaper(ByVal pPaper As PaperSize)
        If pPaper Is Nothing Then Exit Sub
        For i As Integer = 0 To PaperSizes_A.Count - 1
            If CType(PaperSizes_A(i), PaperSize).PaperName = pPaper.PaperName Then
                cboPaper.SelectedIndex = i
                Exit Sub
            End If
        Next
        PaperSizes_A.Add(pPaper)
        cboPaper.Items.Add(pPaper.PaperName)
        cboPaper.SelectedIndex = cboPaper.Items.Count - 1
    End Sub

    Private Sub cboPrinter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPrinter.SelectedIndexChanged
        ' Remembers the current paper name. After switching printers, the same paper stays
        ' selected if the new printer offers it.
        Dim strOld As String = cboPaper.Text
        PaperSizes_A.Clear()
        cboPaper.Items.Clear()
        Try
            ' Asks the newly selected printer for its paper sizes. A failure leaves both paper
            ' lists empty and nothing selected.
            Dim prs As New PrinterSettings
            prs.PrinterName = cboPrinter.Text
            For Each ps As PaperSize In prs.PaperSizes
                PaperSizes_A.Add(ps)
                cboPaper.Items.Add(ps.PaperName)
            Next
        Catch ex As Exception
        End Try
        If cboPaper.Items.Contains(strOld) Then
            cboPaper.SelectedItem = strOld
        ElseIf cboPaper.Items.Count > 0 Then
            cboPaper.SelectedIndex = 0
        End If
    End Sub

    Private Shared Function MmToInch(ByVal pMm As Decimal) As Integer
        ' CInt rounds the Decimal to the nearest integer. Example: 25.4 mm → 100.
        Return CInt(pMm * 100D / 25.4D)
    End Function

    Private Shared Function InchToMm(ByVal pInch As Integer) As Decimal
        ' Rounds to one decimal place to match the spinners' DecimalPlaces of 1.
        Return Math.Min(100D, Math.Round(CDec(pInch) * 25.4D / 100D, 1))
    End Function
End Class
End Namespace
