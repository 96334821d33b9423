' Copies and pastes traverse and design lines between pegs, switches which height columns the
' point grids show, chooses the scope of saving or deleting design parameters, reacts to the
' road-surface and railway input selectors, and formats numbers that may be NaN.
' mnuCopyDesLineClick deep-copies each design line of objCurrPeg into objCopyTraPeg through
' CopyDesLine and CopyArray. PasteTraLine and PasteDesLine copy a stored line onto a target peg,
' hand that peg's height to CCommon.RefreshLinePoints and put its PegID on every point. The Load
' handler must create the grid columns before mnuAbHeightClick runs, because the height-mode
' handlers look up columns by the keys that CreateAllDgdColumn registers. Option Compare Text
' makes string comparisons in this file case-insensitive.
Option Compare Text

Imports LanviRio.Common
Imports NorvoVel
Imports NorvoVel.LanviRioComponent
Imports LanviRio.Entity

Imports Microsoft.Office.Interop
Imports LanviRio.Common.CXMLConfigRW
Imports LanviRio.Common.CReport

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

#Region "全局变量定义"

    '复制方式

    '按钮点击

    Private WithEvents dtbTra, dtbDes As DataTable

#End Region

#Region "复制粘贴"
    ''' <summary>
    ''' Copies nine design-side lines of objCurrPeg into the matching members of objCopyTraPeg and
    ''' marks the copy style as design lines only. CopyDesLine has no handler of its own, so an
    ''' exception on one line (for example a Nothing objCurrPeg) skips the remaining lines and is
    ''' swallowed here.
    ''' </summary>
    Private Sub mnuCopyDesLineClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            CopyStyle = TCopyStyle.COPY_DESLINE
            ' The destination is passed ByRef, so the fresh line that CopyDesLine builds is what
            ' objCopyTraPeg ends up holding.
            CopyDesLine((objCurrPeg.DesLine), objCopyTraPeg.DesLine)
            CopyDesLine((objCurrPeg.DesShoulderLine), objCopyTraPeg.DesShoulderLine)
            CopyDesLine((objCurrPeg.SurfaceLine), objCopyTraPeg.SurfaceLine)
            CopyDesLine((objCurrPeg.LeftDrainLine), objCopyTraPeg.LeftDrainLine)
            CopyDesLine((objCurrPeg.RightDrainLine), objCopyTraPeg.RightDrainLine)
            CopyDesLine((objCurrPeg.LeftWallLine), objCopyTraPeg.LeftWallLine)
            CopyDesLine((objCurrPeg.RightWallLine), objCopyTraPeg.RightWallLine)
            CopyDesLine((objCurrPeg.LeftCatchWaterLine), objCopyTraPeg.LeftCatchWaterLine)
            CopyDesLine((objCurrPeg.RightCatchWaterLine), objCopyTraPeg.RightCatchWaterLine)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' CopyStyle is set last because mnuCopyDesLineClick sets COPY_DESLINE, which would otherwise
    ''' be left as the final style. If the traverse copy throws, the design copy and the
    ''' COPY_ALLLINE assignment are both skipped.
    ''' </summary>
    Private Sub mnuCopyAllLineClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            mnuCopyTraLineClick(sender, e)
            mnuCopyDesLineClick(sender, e)
            CopyStyle = TCopyStyle.COPY_ALLLINE
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Deep-copies traverse points into new CTraPoint objects, so later edits to the pasted points
    ''' leave the source untouched. A Nothing source leaves the destination as it was. An empty
    ''' array gives UBound -1, so the destination becomes empty and the loop never runs. A Nothing
    ''' element throws after the ReDim, and the swallowed error leaves a partly filled array.
    ''' </summary>
    Private Sub CopyArray(ByVal pSourPoints() As CTraPoint, ByRef pDestPoints() As CTraPoint)
        Try

            If pSourPoints Is Nothing Then
                Exit Sub
            End If
            ReDim pDestPoints(UBound(pSourPoints))
            Dim i As Integer
            For i = 0 To UBound(pSourPoints)
                pDestPoints(i) = New CTraPoint
                pDestPoints(i).Pegid = pSourPoints(i).Pegid
                pDestPoints(i).PointNo = pSourPoints(i).PointNo
                pDestPoints(i).LineNo = pSourPoints(i).LineNo
                pDestPoints(i).WidthToZero = pSourPoints(i).WidthToZero
                pDestPoints(i).AbHeight = pSourPoints(i).AbHeight
                pDestPoints(i).WidthToPre = pSourPoints(i).WidthToPre
                pDestPoints(i).HeightToPre = pSourPoints(i).HeightToPre
                pDestPoints(i).HeightToZero = pSourPoints(i).HeightToZero
                pDestPoints(i).LExtended = pSourPoints(i).LExtended
                pDestPoints(i).RExtended = pSourPoints(i).RExtended
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same deep copy for design points, which carry IsCompart in place of the two extension flags
    ''' of traverse points. The same rules for Nothing, empty and failing input apply.
    ''' </summary>
    Private Sub CopyArray(ByVal pSourPoints() As CDesPoint, ByRef pDestPoints() As CDesPoint)
        Try

            If pSourPoints Is Nothing Then
                Exit Sub
            End If
            ReDim pDestPoints(UBound(pSourPoints))
            Dim i As Integer
            For i = 0 To UBound(pSourPoints)
                pDestPoints(i) = New CDesPoint
                pDestPoints(i).Pegid = pSourPoints(i).Pegid
                pDestPoints(i).PointNo = pSourPoints(i).PointNo
                pDestPoints(i).LineNo = pSourPoints(i).LineNo
                pDestPoints(i).WidthToZero = pSourPoints(i).WidthToZero
                pDestPoints(i).AbHeight = pSourPoints(i).AbHeight
                pDestPoints(i).WidthToPre = pSourPoints(i).WidthToPre
                pDestPoints(i).HeightToPre = pSourPoints(i).HeightToPre
                pDestPoints(i).HeightToZero = pSourPoints(i).HeightToZero
                pDestPoints(i).IsCompart = pSourPoints(i).IsCompart
            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new clipboard line only when the source has points. Otherwise the previous
    ''' destination stays in place. LineNo is reset to 0 and PegID is left unset; PasteTraLine
    ''' assigns both on paste. A Nothing source line throws, and the error is swallowed.
    ''' </summary>
    Private Sub CopyTraLine(ByVal pSouTraLine As CTraLine, ByRef pDesTraLine As CTraLine)
        Try
            If pSouTraLine.TraPoints Is Nothing Then
                Exit Sub
            Else
                pDesTraLine = New CTraLine
                CopyArray(pSouTraLine.TraPoints, pDesTraLine.TraPoints)
                pDesTraLine.LineNo = 0
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Reuses the destination line object when one exists and creates one only if it is Nothing.
    ''' The ByRef then hands the new object back to the caller.
    ''' </summary>
    Private Sub PasteTraLine(ByRef pSurTraLine As CTraLine, ByRef pDesTraLine As CTraLine, ByVal pTraPeg As CTraPeg)
        Try
            If pSurTraLine.TraPoints Is Nothing Then Exit Sub
            If pDesTraLine Is Nothing Then pDesTraLine = New CTraLine
            pDesTraLine.TraPoints = Nothing
            CopyArray(pSurTraLine.TraPoints, pDesTraLine.TraPoints)
            ' Refreshes the copied points in HEIGHT_TO_ZERO mode using the target peg's TraHeight,
            ' not the height of the peg they were copied from.
            CCommon.RefreshLinePoints(pDesTraLine.TraPoints, pTraPeg.TraHeight, THeightMode.HEIGHT_TO_ZERO)
            Dim i As Integer
            ' Every pasted point takes the target peg's ID. With an empty point array, UBound is
            ' -1 and the loop does nothing.
            For i = 0 To UBound(pDesTraLine.TraPoints)
                pDesTraLine.TraPoints(i).Pegid = pTraPeg.PegID
            Next
            pDesTraLine.PegID = pTraPeg.PegID
            pDesTraLine.LineNo = 0
        Catch
        End Try
    End Sub
    Private Sub CopyDesLine(ByVal pSurDesLine As CDesLine, ByRef pDesDesLine As CDesLine)

        ' A line that is missing or has no points leaves the destination untouched, so the earlier
        ' clipboard content stays, and the caller goes on to the remaining lines.
        If pSurDesLine Is Nothing OrElse pSurDesLine.DesPoints Is Nothing Then Exit Sub
        ' A fresh object replaces the clipboard line rather than being filled in place, so any
        ' other reference to the old line keeps its points. Unlike CopyTraLine, the source LineNo
        ' is kept.
        pDesDesLine = New CDesLine
        CopyArray(pSurDesLine.DesPoints, pDesDesLine.DesPoints)
        pDesDesLine.LineNo = pSurDesLine.LineNo
    End Sub
    ''' <summary>
    ''' Design-line counterpart of PasteTraLine. It refreshes in HEIGHT_AB mode against the target
    ''' peg's DesHeight, passes an extra True flag and keeps the source LineNo instead of resetting
    ''' it to 0.
    ''' </summary>
    Private Sub PasteDesLine(ByRef pSouDesLine As CDesLine, ByRef pDesDesLine As CDesLine, ByVal pTraPeg As CTraPeg)
        Try
            If pSouDesLine Is Nothing Then Exit Sub
            If pSouDesLine.DesPoints Is Nothing Then Exit Sub
            If pDesDesLine Is Nothing Then pDesDesLine = New CDesLine
            pDesDesLine.DesPoints = Nothing
            CopyArray(pSouDesLine.DesPoints, pDesDesLine.DesPoints)
            CCommon.RefreshLinePoints(pDesDesLine.DesPoints, pTraPeg.DesHeight, THeightMode.HEIGHT_AB, True)
            Dim i As Integer
            For i = 0 To UBound(pDesDesLine.DesPoints)
                pDesDesLine.DesPoints(i).Pegid = pTraPeg.PegID
            Next
            pDesDesLine.PegId = pTraPeg.PegID
            pDesDesLine.LineNo = pSouDesLine.LineNo
        Catch
        End Try
    End Sub
#End Region

#Region "修改坡度菜单事件"
    ''' <summary>
    ''' Switches to absolute elevation display. Both point grids show only the offset and elevation
    ''' columns at 70 pixels and hide the rest with a width of 0. Unlike the other two mode
    ''' handlers, this one does not check ucPaint.UserDrawAble, which lets Load use it to set the
    ''' starting mode.
    ''' </summary>
    Private Sub mnuAbHeightClick(ByVal sender As Object, ByVal e As System.EventArgs)
        HeightMode = THeightMode.HEIGHT_AB
        tbbAbHeight.ToolTipText = "高程"
        With dgGLinePoints.TableStyles.Item(0).GridColumnStyles
            tbbAbHeight.Text = "  "
            Dim s As SizeF = New SizeF(20, 20)
            Size.Ceiling(s)
            tbbAbHeight.Text = ""
            ' Column keys must match those created in CreateAllDgdColumn. TableStyles.Item(0)
            ' assumes the grid already has a table style.
            .Item("pointno").Width = 0
            .Item("widthtozero").Width = 70
            .Item("abheight").Width = 70
            .Item("heighttozero").Width = 0
            .Item("widthtopre").Width = 0
            .Item("heighttopre").Width = 0
        End With
        With dgDLinePoints.TableStyles.Item(0).GridColumnStyles
            .Item("pointno").Width = 0
            .Item("widthtozero").Width = 70
            .Item("abheight").Width = 70
            .Item("heighttozero").Width = 0
            .Item("widthtopre").Width = 0
            .Item("heighttopre").Width = 0
        End With
    End Sub
    ''' <summary>
    ''' Does nothing while ucPaint.UserDrawAble is set. Otherwise it shows offset and height-to-zero
    ''' columns in both grids.
    ''' </summary>
    Private Sub mnuZeroClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.ucPaint.UserDrawAble Then Exit Sub
        HeightMode = THeightMode.HEIGHT_TO_ZERO
        tbbAbHeight.ToolTipText = "高差"
        With dgGLinePoints.TableStyles.Item(0).GridColumnStyles
            tbbAbHeight.Text = ""
            .Item("pointno").Width = 0
            .Item("widthtozero").Width = 70
            .Item("abheight").Width = 0
            .Item("heighttozero").Width = 70
            .Item("widthtopre").Width = 0
            .Item("heighttopre").Width = 0
        End With
        With dgDLinePoints.TableStyles.Item(0).GridColumnStyles
            .Item("pointno").Width = 0
            .Item("widthtozero").Width = 70
            .Item("abheight").Width = 0
            .Item("heighttozero").Width = 70
            .Item("widthtopre").Width = 0
            .Item("heighttopre").Width = 0
        End With
    End Sub
    ''' <summary>
    ''' Also blocked while ucPaint.UserDrawAble is set. It shows only the width-to-previous and
    ''' height-to-previous columns, so even the offset column is hidden.
    ''' </summary>
    Private Sub mnuPreClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.ucPaint.UserDrawAble Then Exit Sub
        HeightMode = THeightMode.HEIGHT_TO_PRE
        tbbAbHeight.ToolTipText = "相对高差"
        With dgGLinePoints.TableStyles.Item(0).GridColumnStyles
            tbbAbHeight.Text = ""
            .Item("pointno").Width = 0
            .Item("widthtozero").Width = 0
            .Item("heighttozero").Width = 0
            .Item("abheight").Width = 0
            .Item("widthtopre").Width = 70
            .Item("heighttopre").Width = 70
        End With
        With dgDLinePoints.TableStyles.Item(0).GridColumnStyles
            .Item("pointno").Width = 0
            .Item("widthtozero").Width = 0
            .Item("heighttozero").Width = 0
            .Item("abheight").Width = 0
            .Item("widthtopre").Width = 70
            .Item("heighttopre").Width = 70
        End With
    End Sub

    ''' <summary>
    ''' intClickButton records which button opened this menu. Save runs at once, while delete runs
    ''' only after the user answers Yes. Any other value does nothing. The current parameter type is
    ''' turned into a string so it takes the same form as one entry of the list in mnuAllClick.
    ''' </summary>
    Private Sub mnuCurrentClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Select Case intClickButton
            Case ClickButton.SaveButton
                Me.SaveDesPara(CType(intCurrDesParaType, String))
            Case ClickButton.DeleteButton
                If MessageBox.Show("确实要删除所选桩号的设计参数？", "警告", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Me.DeleteDesPara(CType(intCurrDesParaType, String))
                End If
        End Select
    End Sub
    Private Sub mnuAllClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Builds the comma-separated list "1,2,3,6,4,5,7" so that one call saves or deletes all
        ' seven parameter types, in this order.
        Dim strDesPara As String = CStr(1) & "," & _
                                CStr(2) & "," & _
                                CStr(3) & "," & _
                                CStr(6) & "," & _
                                CStr(4) & "," & _
                                CStr(5) & "," & _
                                CStr(7)
        Select Case intClickButton
            Case ClickButton.SaveButton
                Me.SaveDesPara(strDesPara)
            Case ClickButton.DeleteButton
                If MessageBox.Show("确实要删除所选桩号的设计参数？", "警告", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Me.DeleteDesPara(strDesPara)
                End If
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Splits the fill and cut grids into four equal columns. For example, a 400-pixel grid with a
    ''' 40-pixel row header gives (400 - 40 - 12) \ 4 = 87 pixels per column, using integer
    ''' division.
    ''' </summary>
    Private Sub CreateAllDgdColumn()
        Try
            Dim intColWidth As Integer = (dgdLeftFill.Width - dgdLeftFill.RowHeaderWidth - 12) \ 4
            Dim strs() As String = {"0", "1", "2", "3"}
            Dim arrSurfColText() As String
            arrSurfColText = {"平台坡度(X%)", "平台宽度", "边坡坡度(1:X)", _
                              "边坡高度"}
            dgdLeftFill.CreateNewColumns(strs)
            Me.SetDgdStyle(Me.dgdLeftFill, arrSurfColText, intColWidth)
            dgdRightFill.CreateNewColumns(strs)
            Me.SetDgdStyle(dgdRightFill, arrSurfColText, intColWidth)

            ' The fill grids are styled before the first two captions are overwritten for the cut
            ' grids, which share the last two captions.
            arrSurfColText(0) = "碎落台坡度(X%)"
            arrSurfColText(1) = "碎落台宽度"
            dgdLeftDig.CreateNewColumns(strs)
            Me.SetDgdStyle(dgdLeftDig, arrSurfColText, intColWidth)
            dgdRightDig.CreateNewColumns(strs)
            Me.SetDgdStyle(dgdRightDig, arrSurfColText, intColWidth)

            ' These six keys are the ones the height-mode handlers resize. The grids' DataSource
            ' tables are kept in the WithEvents fields dtbTra and dtbDes.
            strs = {"pointno", "widthtozero", "abheight", _
                                 "heighttozero", "widthtopre", "heighttopre"}
            dgGLinePoints.CreateNewColumns(strs)
            dtbTra = dgGLinePoints.DataSource
            dgDLinePoints.CreateNewColumns(strs)
            dtbDes = dgDLinePoints.DataSource
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here: the columns are created and styled before mnuAbHeightClick sizes them by
    ''' key. Any exception skips the remaining steps without a message.
    ''' </summary>
    Private Sub frmDLineDesign_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            System.Windows.Forms.Application.DoEvents()
            Me.ucWall.Dock = DockStyle.Fill
            Me.picWallTemplate.Dock = DockStyle.Fill
            Me.ucWall.Visible = False
            Me.picWallTemplate.Visible = True
            lstPegs.Items.Clear()
            Me.ucPaint.ToolbarVisible = True
            Me.ucPaint.ZoomVisible = False
            Me.ucPaint.ScaleVisible = True
            Me.ucPaint.DisplayCap = False
            InitialMenu()
            CreateAllDgdColumn()
            InitialDgdStyle()
            mnuAbHeightClick(sender, e)
            ' Detaches the peg-list selection handler, so changing the list selection raises no
            ' SelectedIndexChanged work in this handler.
            RemoveHandler lstPegs.SelectedIndexChanged, AddressOf Me.lstPegs_SelectedIndexChanged
            isSingleSelect = True
        Catch
        End Try
    End Sub

#Region "路面选择单元"
    ''' <summary>
    ''' When checked, this rebinds the road template, records the two-surface type, lays the
    ''' controls out and calls SetLastText with the updated type values. When unchecked, it calls
    ''' GetLastText with the values as they stand at that moment.
    ''' </summary>
    Private Sub rdoR2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoR2.CheckedChanged
        If Me.rdoR2.Checked = True Then
            BindRoadTemplate()
            intCurrSurfaceType = TSurfaceType.TWO_SURFACE
            Call RoadsufaceLayout(TSurfaceType.TWO_SURFACE)
            Me.SetOnlyPlus(intCurrContractType, intCurrSurfaceType, intInputType)
            SetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        Else
            GetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as rdoR2_CheckedChanged, for the three-surface layout.
    ''' </summary>
    Private Sub rdoR3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoR3.CheckedChanged
        If Me.rdoR3.Checked = True Then
            BindRoadTemplate()
            intCurrSurfaceType = TSurfaceType.THREE_SURFACE
            Call RoadsufaceLayout(TSurfaceType.THREE_SURFACE)
            Me.SetOnlyPlus(intCurrContractType, intCurrSurfaceType, intInputType)
            SetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        Else
            GetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as rdoR2_CheckedChanged, for the four-surface layout.
    ''' </summary>
    Private Sub rdoR4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoR4.CheckedChanged
        If Me.rdoR4.Checked = True Then
            BindRoadTemplate()
            intCurrSurfaceType = TSurfaceType.FOUR_SURFACE
            Call RoadsufaceLayout(TSurfaceType.FOUR_SURFACE)
            Me.SetOnlyPlus(intCurrContractType, intCurrSurfaceType, intInputType)
            SetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        Else
            GetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        End If
    End Sub
    ''' <summary>
    ''' Changes only the input type. The surface type is read from whichever surface button is
    ''' checked, and the template is not rebound. If no surface button is checked, only SetLastText
    ''' runs.
    ''' </summary>
    Private Sub rdoXY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoXY.CheckedChanged
        If Me.rdoXY.Checked Then
            intInputType = TInputType.XANDY
            If Me.rdoR2.Checked Then
                Call RoadsufaceLayout(TSurfaceType.TWO_SURFACE)
                Me.SetOnlyPlus(intCurrContractType, TSurfaceType.TWO_SURFACE, TInputType.XANDY)
            ElseIf Me.rdoR3.Checked Then
                Call RoadsufaceLayout(TSurfaceType.THREE_SURFACE)
                Me.SetOnlyPlus(intCurrContractType, TSurfaceType.THREE_SURFACE, TInputType.XANDY)
            ElseIf rdoR4.Checked Then
                Call RoadsufaceLayout(TSurfaceType.FOUR_SURFACE)
                Me.SetOnlyPlus(intCurrContractType, TSurfaceType.FOUR_SURFACE, TInputType.XANDY)
            End If
            SetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        Else
            GetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        End If
    End Sub
    ''' <summary>
    ''' Width-and-grade counterpart of rdoXY_CheckedChanged, with the same surface selection and the
    ''' same GetLastText call on uncheck.
    ''' </summary>
    Private Sub rdoWH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoWH.CheckedChanged
        If Me.rdoWH.Checked Then
            intInputType = TInputType.WIDTHANDGRADE
            If Me.rdoR2.Checked Then
                Call RoadsufaceLayout(TSurfaceType.TWO_SURFACE)
                Me.SetOnlyPlus(intCurrContractType, TSurfaceType.TWO_SURFACE, TInputType.WIDTHANDGRADE)
            ElseIf Me.rdoR3.Checked Then
                Call RoadsufaceLayout(TSurfaceType.THREE_SURFACE)
                Me.SetOnlyPlus(intCurrContractType, TSurfaceType.THREE_SURFACE, TInputType.WIDTHANDGRADE)
            ElseIf rdoR4.Checked Then
                Call RoadsufaceLayout(TSurfaceType.FOUR_SURFACE)
                Me.SetOnlyPlus(intCurrContractType, TSurfaceType.FOUR_SURFACE, TInputType.WIDTHANDGRADE)
            End If
            SetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        Else
            GetLastText(intCurrContractType, intCurrSurfaceType, intInputType)
        End If
    End Sub
#End Region

#Region "铁路设置单元"
    ''' <summary>
    ''' Relabels both railway sides for width and grade entry. SetOnlyPlus always receives
    ''' TWO_SURFACE here, whatever intCurrSurfaceType holds. There is no GetLastText or SetLastText
    ''' call and no branch for the unchecked case.
    ''' </summary>
    Private Sub rdoRailWH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoRailWH.CheckedChanged
        If Me.rdoRailWH.Checked Then
            Me.lblLRailwayWidth.Text = "宽度"
            Me.lblLRailwayGrade.Text = "坡度"
            Me.lblRRailwayWidth.Text = "宽度"
            Me.lblRRailwayGrade.Text = "坡度"
            intInputType = TInputType.WIDTHANDGRADE
            Me.SetOnlyPlus(intCurrContractType, TSurfaceType.TWO_SURFACE, TInputType.WIDTHANDGRADE)
        End If
    End Sub

    ''' <summary>
    ''' Relabels both railway sides for horizontal distance and elevation entry, again with
    ''' TWO_SURFACE passed to SetOnlyPlus.
    ''' </summary>
    Private Sub rdoRailXY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoRailXY.CheckedChanged
        If Me.rdoRailXY.Checked Then
            Me.lblLRailwayWidth.Text = "平距"
            Me.lblLRailwayGrade.Text = "高程"
            Me.lblRRailwayWidth.Text = "平距"
            Me.lblRRailwayGrade.Text = "高程"
            intInputType = TInputType.XANDY
            Me.SetOnlyPlus(intCurrContractType, TSurfaceType.TWO_SURFACE, TInputType.XANDY)
        End If
    End Sub
#End Region

#Region "墙纸设计单元"

    ''' <summary>
    ''' Returns True only for a Double that is NaN, because Double.Equals treats NaN as equal to
    ''' itself. Any other type falls out of the Select and returns the default False. pValue must
    ''' not be Nothing, since GetType is called on it.
    ''' </summary>
    Private Function IsKeepOutWallStrNull(ByVal pValue As Object) As Boolean
        Select Case pValue.GetType.ToString
            Case "System.Double"
                If CDbl(pValue).Equals(Double.NaN) Then
                    Return True
                Else
                    Return False
                End If
        End Select
    End Function
    ''' <summary>
    ''' NaN shows as an empty string, and other Doubles are shown with three decimals, for example
    ''' 2.5 becomes "2.500" and 1.23456 becomes "1.235". Non-Double values return Nothing.
    ''' </summary>
    Private Function GetShowStr(ByVal pValue As Object) As String
        Select Case pValue.GetType.ToString
            Case "System.Double"
                If CDbl(pValue).Equals(Double.NaN) Then
                    GetShowStr = ""
                Else
                    GetShowStr = Format$(pValue, "0.000")
                End If
        End Select
    End Function

    ''' <summary>
    ''' Like GetShowStr but without fixed decimals, so 2.5 becomes "2.5". CStr follows the current
    ''' culture's decimal separator.
    ''' </summary>
    Private Function GetNotNanValue(ByVal pValue As Double) As String
        If pValue.Equals(Double.NaN) Then
            GetNotNanValue = ""
        Else
            GetNotNanValue = CStr(pValue)
        End If
    End Function
#End Region

End Class
End Namespace
