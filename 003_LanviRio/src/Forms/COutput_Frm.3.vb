' Builds and shows a graph report window from the settings on this output control.
' ReportForGraphOutput sets whether printing and saving are allowed from the lock check, then
' copies the frame style, line widths, table fields, scale and options into the report's graph
' control and loads the transects. It then hands over the main window's progress bar, initialises
' the control, fills the bar and shows the window. FindCenterHeight reads the height at zero
' offset from a row of survey points.
Imports System.Math
Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.Main
Imports NorvoVel.LanviRioComponent

Namespace Forms
Partial Public Class COutput_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Print line widths that are copied unchanged into the report graph's matching print widths.
    ''' </summary>
    Private PrintTraLineWidth As Single
    Private PrintPreLineWidth As Single
    Private PrintCurLineWidth As Single
    Private PrintDesLineWidth As Single

    Friend WithEvents mudDrawScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboGraphTheme As System.Windows.Forms.ComboBox
    Friend WithEvents txtProName As System.Windows.Forms.TextBox
    Friend WithEvents chkGraphGrid As System.Windows.Forms.CheckBox
    Friend WithEvents txtGraphName As System.Windows.Forms.TextBox
    Friend WithEvents txtUnitHead As System.Windows.Forms.TextBox
    Friend WithEvents txtChecker As System.Windows.Forms.TextBox
    Friend WithEvents txtDrawer As System.Windows.Forms.TextBox
    Friend WithEvents txtReview As System.Windows.Forms.TextBox
    Friend WithEvents chkDrawHeightTriangle As System.Windows.Forms.CheckBox

    Private Sub ReportForGraphOutput()

        Dim PrintSet As New CDataType.TPrintSet(False)
        Dim tblinfo As CDataType.TTableInfo
        Dim reportOfGraph As New frmReportForGraph
        Dim Trans() As CDataType.TTransectOut
        Try
            '由于已经初始化为None，因此只注册后才能使用软件。
            If gLockType = Common.TLockType.SENSE3 Then
                If IsRegistered() Then
                    reportOfGraph.ucoutGraph.PrintEnable = True
                    reportOfGraph.ucoutGraph.SaveEnable = True
                Else
                    reportOfGraph.ucoutGraph.PrintEnable = False
                    reportOfGraph.ucoutGraph.SaveEnable = False
                End If

            ElseIf gLockType = Common.TLockType.SENSE4 Then
                ' For SENSE4, the CheckSense4Lock result sets both flags. For any lock type other
                ' than SENSE3 or SENSE4, neither flag is set here.
                Dim lockRes As Boolean = ControlCls.Sense4Common.CheckSense4Lock(True)
                If lockRes Then
                    reportOfGraph.ucoutGraph.PrintEnable = True
                    reportOfGraph.ucoutGraph.SaveEnable = True
                Else
                    reportOfGraph.ucoutGraph.PrintEnable = False
                    reportOfGraph.ucoutGraph.SaveEnable = False
                End If
            End If


            '页边框线条样式
            Select Case cboGraphTheme.SelectedIndex '获取成图边框索引类型
                ' Theme index 0, 1 or 2 maps to frame style 1, 2 or 3. With no selection (index
                ' -1), the control keeps its existing frame style.
                Case 0
                    reportOfGraph.ucoutGraph.CurPageFrameStyle = 1
                Case 1
                    reportOfGraph.ucoutGraph.CurPageFrameStyle = 2
                Case 2
                    reportOfGraph.ucoutGraph.CurPageFrameStyle = 3
            End Select
            With reportOfGraph.ucoutGraph
                .TraPrintWidth = PrintTraLineWidth
                .PrePrintWidth = PrintPreLineWidth
                .CurPrintWidth = PrintCurLineWidth
                .DesPrintWidth = PrintDesLineWidth
            End With


            '填制表格信息
            tblinfo.Reporter = txtDrawer.Text
            tblinfo.Reviewer = txtReview.Text
            tblinfo.Checker = txtChecker.Text
            tblinfo.ReportName = txtGraphName.Text
            ' For example, a spinner value of 500 gives "1:500". The same value is later passed as
            ' the integer DrawingScale.
            tblinfo.ReportScale = "1:" & mudDrawScale.Value
            tblinfo.ReportDate = Date.Now.Date
            tblinfo.ProjectName = txtProName.Text
            tblinfo.UnitPrincipal = txtUnitHead.Text
            tblinfo.UnitName = gobjOperator.CurContract.Contractor.ToString

            '初始化横断面数据
            If cboGraphType.SelectedIndex = 0 Then
                ' Graph type 0 loads transects with False and turns the table off. Type 2 turns
                ' the table on. Type 1 leaves HaveTransectTable untouched but still loads
                ' transects with True.
                reportOfGraph.ucoutGraph.HaveTransectTable = False
                Trans = InitReportTransect(False)
            Else
                If cboGraphType.SelectedIndex = 2 Then
                    reportOfGraph.ucoutGraph.HaveTransectTable = True
                End If
                Trans = InitReportTransect(True)
            End If

            With reportOfGraph.ucoutGraph
                .PrintingSet = PrintSet
                .DrawingScale = CInt(mudDrawScale.Value)
                .Transect = Trans
                .TableInfo = tblinfo
                .DrawH1Text = chkConsHeight.Checked		 '文字是设计高还是地面高
                .DrawTWAreaText = chkConsArea.Checked
                .CutSpillLine = chkCutSpillLine.Checked
                .DrawTriangle = chkDrawHeightTriangle.Checked
                .DrawingGrid = chkGraphGrid.Checked
            End With


            ' Initial gets the main progress bar so it can advance it while building. The bar is
            ' then forced to full in case Initial stopped short.
            reportOfGraph.ucoutGraph.objProcess = gobjMain_Frm.ucProcess
            reportOfGraph.ucoutGraph.Initial()
            If gobjMain_Frm.ucProcess.Value < gobjMain_Frm.ucProcess.Maximum Then gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Maximum
            reportOfGraph.Show()

        Catch ex As Exception
            ' Any failure above ends here, so the report window is never shown.
            MsgBox("frmoOutput:ReportForGraphOutput:" & ex.Message)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Steps the shared progress bar by one but never past Maximum.
    ''' </summary>
    Private Sub ProcessAddOne()
        If gobjMain_Frm.ucProcess.Value < gobjMain_Frm.ucProcess.Maximum Then
            gobjMain_Frm.ucProcess.Value += 1
        End If
    End Sub


    ''' <summary>
    ''' Scans adjacent pairs in order and stops at the first pair that holds a zero-width point or
    ''' straddles zero. Fewer than two points, or no such pair, returns NaN.
    ''' </summary>
    Private Function FindCenterHeight(ByVal pts() As CSurveyPoint) As Single
        Dim f As Single = Single.NaN
        Dim P1, P2 As CSurveyPoint
        Dim i As Integer
        For i = 0 To UBound(pts) - 1
            P1 = pts(i)
            P2 = pts(i + 1)
            If P1.WidthToZero = 0 Then
                f = P1.AbHeight
                Exit For
            ElseIf P2.WidthToZero = 0 Then
                f = P2.AbHeight
                Exit For
                '如果没有为0的点，则插值
            ElseIf P1.WidthToZero > 0 And P2.WidthToZero < 0 Or P1.WidthToZero < 0 And P2.WidthToZero > 0 Then
                ' The test above is true when the widths have opposite signs, because And binds
                ' before Or. For example, width -2 at height 10 and width 2 at height 14 give 10 -
                ' (4/4)*(-2) = 12.
                f = P1.AbHeight - (P2.AbHeight - P1.AbHeight) / (P2.WidthToZero - P1.WidthToZero) * P1.WidthToZero
                Exit For
            End If
        Next
        Return f
    End Function
End Class
End Namespace
