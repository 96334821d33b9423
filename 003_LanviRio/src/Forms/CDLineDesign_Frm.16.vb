' Drives the interactive state of the cross-section design control. Clicks on tabs, the peg list,
' the drawing canvas and the grids update the shared current-peg fields (objCurrPeg, objCurrPegs,
' ClickDgdType) and then switch toolbar buttons on or off from them. The wall buttons build left
' or right wall points from text boxes and hand them to the palette. Template pictures are chosen
' by screen height. Matched pairs of helpers detach and reattach DataTable change events, and the
' grids share one keyboard-navigation routine. Option Compare Text makes every string comparison
' here case-insensitive, including the tab-name tests and the Dir results checked against
' String.Empty.
Option Compare Text
Imports System.Drawing.Image
Imports System.Data.OleDb
Imports System.Math
Imports System.Drawing
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Common.Global1
Imports LanviRio.Common.ConstDefine
Imports VB = Microsoft.VisualBasic
Imports NorvoVel.LanviRioComponent.CDataType
Imports NorvoVel.LanviRioComponent
Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

#Region "控制控件状态"
    ''' <summary>
    ''' Every click rebuilds the peg view through InitialTraPeg first. Only the parameter tab does
    ''' more: it applies SetOnlyPlus with the railroad and two-surface values, reloads the template
    ''' pictures and refreshes the parameter check boxes. The calculation tab needs nothing beyond
    ''' the rebuild.
    ''' </summary>
    Private Sub tabDesign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDesign.Click
        InitialTraPeg()
        Select Case tabDesign.SelectedTab.Name
            Case "tabDesignCalc"
            Case "tabDesignPara"
                SetOnlyPlus(TProjectType.RAILROAD, TSurfaceType.TWO_SURFACE, intInputType)
                BindRoadTemplate()
                SetDesParaCheckBox()
        End Select
    End Sub

    ''' <summary>
    ''' A drawn point always switches the click context to the ground-point grid, so later
    ''' button-state calls treat the edit as a ground-line edit.
    ''' </summary>
    Private Sub ucPaint_UserPointsDrawed(ByVal Point As NorvoVel.LanviRioComponent.CDataType.TTransectPoint) Handles ucPaint.UserPointsDrawed
        Try
            ClickDgdType = TClickDgdType.GPOINTS_DGD
            ' Snaps a click close to the centre-line ground point onto that exact point. Both
            ' offsets must be under 0.4. For example, a click at (0.3, TraHeight - 0.2) is stored
            ' as (0, TraHeight), while (0.5, TraHeight) is stored as drawn.
            If Abs(Point.X - 0) < 0.4 And Abs(Point.Y - objCurrPeg.TraHeight) < 0.4 Then '按点*** ,否则，会设置多个0。
                Call AddTraPoint(0, objCurrPeg.TraHeight)
            Else
                Call AddTraPoint(Point.X, Point.Y)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Loads the peg on mouse-down with the selection-change handler detached, so that loading
    ''' cannot re-enter it.
    ''' </summary>
    Private Sub lstPegs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstPegs.MouseDown
        Try
            '注意：此项是Mouse_Down的时候触发，而在SelectedIndexChanged
            'Mouse_Down中，lstPegs.SelectedValue 存在，而且 lstPegs.SelectedValue.pegID=lstPegs.Items(lstPegs.SelectedIndex OBJ
            '但是用Mouse SelectedIndexChanged ----->lstPegs.SelectedValue 不存在，
            '但是，可以在mouse_click;mouse_up;selectindexchanged;中,用lstPegs.Items(lstPegs.SelectedIndex OBJ
            RemoveHandler lstPegs.SelectedIndexChanged, AddressOf lstPegs_SelectedIndexChanged
            Call LoadTraPeg()
            ' The flag tells lstPegs_SelectedIndexChanged to skip the next change once, because
            ' the peg has already been loaded here. The handler resets the flag when it does so.
            isLstPegsMouseDown = True
            ' Reattaching after the remove keeps exactly one subscription. RemoveHandler is a
            ' no-op when the handler is not attached.
            AddHandler lstPegs.SelectedIndexChanged, AddressOf lstPegs_SelectedIndexChanged
            Call SetDesParaCheckBox()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sets the toolbar for one selected peg or several. With a single peg every listed button is
    ''' enabled. With several, per-point editing, absolute height, copy and hand are disabled, while
    ''' clear, input, output, paste, design, exception handling and view area stay enabled.
    ''' </summary>
    Private Sub SetAllButtonStateBySelect(ByVal pSingleSelect As Boolean)
        Try
            If pSingleSelect = True Then
                tbbAbHeight.Enabled = True
                tbbAddPoint.Enabled = True
                tbbInsertPoint.Enabled = True
                tbbDelPoint.Enabled = True
                tbbClearPoints.Enabled = True
                tbbInput.Enabled = True
                tbbOutput.Enabled = True
                tbbCopyLine.Enabled = True
                tbbPasterLine.Enabled = True
                tbbDesign.Enabled = True
                tbbExceptDeal.Enabled = True
                tbbHand.Enabled = True
                tbbViewArea.Enabled = True
            Else
                tbbAbHeight.Enabled = False
                tbbAddPoint.Enabled = False
                tbbInsertPoint.Enabled = False
                tbbDelPoint.Enabled = False
                tbbClearPoints.Enabled = True
                tbbInput.Enabled = True
                tbbOutput.Enabled = True
                tbbCopyLine.Enabled = False
                tbbPasterLine.Enabled = True
                tbbDesign.Enabled = True
                tbbExceptDeal.Enabled = True
                tbbHand.Enabled = False
                tbbViewArea.Enabled = True
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Button state for one peg in the active grid context. Later assignments override earlier
    ''' ones, so the NaN-height checks at the end of each case win over the point-count checks
    ''' before them.
    ''' </summary>
    Private Sub SetButtonState(ByVal pTraPeg As CTraPeg, ByVal pDgdStyle As TClickDgdType)
        Try
            If pTraPeg IsNot Nothing Then
                ' Equals is used because NaN = NaN is always False, while NaN.Equals(NaN) is True.
                ' The hand tool is enabled only when the peg has a real ground height. A Nothing
                ' peg leaves the hand tool untouched.
                If pTraPeg.TraHeight.Equals(Single.NaN) Then
                    tbbHand.Enabled = False
                Else
                    tbbHand.Enabled = True
                End If
            End If
            Select Case pDgdStyle '根据不同的dgd，设置状态。
                Case TClickDgdType.GPOINTS_DGD
                    If pTraPeg IsNot Nothing Then
                        ' A missing ground line leaves all point buttons exactly as they were
                        ' before the call.
                        If pTraPeg.TraLine Is Nothing Then
                            Exit Sub
                        End If
                        ' With no ground points, only Add is offered, since there is nothing yet
                        ' to insert before, delete or clear.
                        If pTraPeg.TraLine.TraPoints Is Nothing Then
                            tbbAddPoint.Enabled = True
                            tbbInsertPoint.Enabled = False
                            tbbDelPoint.Enabled = False
                            tbbClearPoints.Enabled = False
                        Else
                            tbbAddPoint.Enabled = True
                            tbbInsertPoint.Enabled = True
                            tbbDelPoint.Enabled = True
                            tbbClearPoints.Enabled = True
                        End If
                        ' A peg without a ground height cannot be edited or copied. This block
                        ' disables every point button plus copy and paste, whatever the point
                        ' count above allowed.
                        If pTraPeg.TraHeight.Equals(Single.NaN) Then
                            tbbAddPoint.Enabled = False
                            tbbInsertPoint.Enabled = False
                            tbbDelPoint.Enabled = False
                            tbbClearPoints.Enabled = False
                            tbbCopyLine.Enabled = False
                            tbbPasterLine.Enabled = False
                        Else
                            tbbCopyLine.Enabled = True
                            tbbPasterLine.Enabled = True
                        End If
                    End If
                ' The design-point context follows the same pattern, using DesLine, DesPoints and
                ' DesHeight. Add is enabled whether or not ExistDesPara is set.
                Case TClickDgdType.DPOINTS_DGD
                    If pTraPeg IsNot Nothing Then
                        If pTraPeg.DesLine Is Nothing Then
                            Exit Sub
                        End If
                        If pTraPeg.DesLine.DesPoints Is Nothing Then
                            If pTraPeg.ExistDesPara = True Then
                                tbbAddPoint.Enabled = True
                            Else
                                '去掉期望桩参数设置要求，允许直接加设计点
                                tbbAddPoint.Enabled = True
                            End If
                            tbbDelPoint.Enabled = False
                            tbbInsertPoint.Enabled = False
                            tbbClearPoints.Enabled = False
                        Else
                            If pTraPeg.ExistDesPara = True Then
                                tbbAddPoint.Enabled = True
                                tbbInsertPoint.Enabled = True
                                tbbDelPoint.Enabled = True
                                tbbClearPoints.Enabled = True
                            Else
                                tbbAddPoint.Enabled = True
                                tbbInsertPoint.Enabled = True
                                tbbDelPoint.Enabled = True
                                tbbClearPoints.Enabled = True
                            End If
                        End If
                        ' As with the ground line, a NaN design height disables all editing, copy
                        ' and paste, overriding the branches above.
                        If pTraPeg.DesHeight.Equals(Single.NaN) Then
                            tbbAddPoint.Enabled = False
                            tbbInsertPoint.Enabled = False
                            tbbDelPoint.Enabled = False
                            tbbClearPoints.Enabled = False
                            tbbCopyLine.Enabled = False
                            tbbPasterLine.Enabled = False
                        Else
                            tbbCopyLine.Enabled = True
                            tbbPasterLine.Enabled = True
                        End If
                    End If
            End Select
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The overload taking a Boolean toggles symmetry, delete, save and clear together.
    ''' tabDesignPara_Validated uses it to gate the structure-layer tools.
    ''' </summary>
    Private Sub SetButtonState(ByVal pIsTrueOrFalse As Boolean)
        tbbSymmetry.Enabled = pIsTrueOrFalse
        tbbDelete.Enabled = pIsTrueOrFalse
        tbbSave.Enabled = pIsTrueOrFalse
        tbbClear.Enabled = pIsTrueOrFalse
    End Sub

    ''' <summary>
    ''' Attached only through AddHandler, because lstPegs_MouseDown detaches and reattaches it. On
    ''' every change the wall preview is hidden and the template picture is shown again, even when
    ''' the method exits early.
    ''' </summary>
    Private Sub lstPegs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ucWall.Visible = False
        picWallTemplate.Visible = True
        If lstPegs.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' Reselecting the peg that is already current does nothing. This avoids reloading the
        ' design parameters and rebuilding the view.
        If CType(lstPegs.Items(lstPegs.SelectedIndex), CTraPeg).PegID.Equals(objCurrPeg.PegID) Then
            Exit Sub
        Else
            ' Consumes the single skip set by lstPegs_MouseDown, whose LoadTraPeg already handled
            ' this selection.
            If isLstPegsMouseDown = True Then
                isLstPegsMouseDown = False
                Exit Sub
            Else
                objCurrPeg = CType(lstPegs.Items(lstPegs.SelectedIndex), CTraPeg)
                ' Only the visible tab is refreshed: design parameters on the parameter tab,
                ' button state for the current grid context on the calculation tab.
                If tabDesign.SelectedTab Is tabDesignPara Then
                    Call InitialDesPara(objCurrPeg)
                ElseIf tabDesign.SelectedTab Is tabDesignCalc Then
                    Call SetButtonState(objCurrPeg, ClickDgdType)
                End If
                ' objCurrPegs is replaced by a one-item list holding the new current peg, so later
                ' code working on the peg list sees only this peg. InitialTraPeg then redraws.
                objCurrPegs.Clear()
                objCurrPegs.Add(objCurrPeg)
                objCurrPegs.TrimToSize()
                InitialTraPeg()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Previews the left wall. Its nine parameters are read from the text boxes, its points are
    ''' built from a design point at offset 0 and height 0, and every point is lifted by half the
    ''' wall height before being shown on the palette.
    ''' </summary>
    Private Sub btnLWall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLWall.Click
        Dim lWallSection As New CKeepOutDustWall
        Dim myDesPoint As New CDesPoint
        Try
            '通过上边墙的参数获取墙点
            ucWall.Visible = True
            picWallTemplate.Visible = False
            lWallSection.LWallTopWidth = GetNotEmptyStr(txtLWallTopWidth.Text)
            lWallSection.LWallBackGrade = GetNotEmptyStr(txtLWallBackGrade.Text)
            lWallSection.LPoiseWeightStageWidth = GetNotEmptyStr(txtLPoiseWeightStageWidth.Text)
            lWallSection.LWallChestGrade = GetNotEmptyStr(txtLWallChestGrade.Text)
            lWallSection.LWallHeightH1 = GetNotEmptyStr(txtLWallHeightH1.Text)
            lWallSection.LWallHeightH2 = GetNotEmptyStr(txtLWallHeightH2.Text)
            lWallSection.LWallToeHeight = GetNotEmptyStr(txtLWallToeHeight.Text)
            lWallSection.LWallToeWidth = GetNotEmptyStr(txtLWallToeWidth.Text)
            lWallSection.LWallBottomGrade = GetNotEmptyStr(txtLWallBottomGrade.Text)
            Dim HalfWallHeight As Double
            Dim i As Integer
            ' A zero top width or zero first height means there is no wall to draw. The wall
            ' control stays visible but receives no points.
            If lWallSection.LWallTopWidth.Equals(0) Or lWallSection.LWallHeightH1.Equals(0) Then
            Else
                ' An H2 of zero means a single height, so half of H1 is used. Otherwise the two
                ' heights are averaged: H1 = 4 and H2 = 2 give 3, and H1 = 4 with H2 = 0 gives 2.
                If lWallSection.LWallHeightH2.Equals(0) Then
                    HalfWallHeight = lWallSection.LWallHeightH1 / 2
                Else
                    HalfWallHeight = (lWallSection.LWallHeightH1 + lWallSection.LWallHeightH2) / 2
                End If
                myDesPoint.WidthToZero = 0
                myDesPoint.AbHeight = 0
                ' CDesCalc.TraPeg is set to the current peg before GetKeepOutWallPoint is called,
                ' so the points are computed against that peg.
                CDesCalc.TraPeg = objCurrPeg
                Dim myDesPoints As CDesPoint() = CDesCalc.GetKeepOutWallPoint(TLeftRightType.LEFT, myDesPoint, lWallSection)
                ' Each point's AbHeight is raised by the same amount. This shifts the whole shape
                ' upward without changing its form.
                For i = 0 To UBound(myDesPoints)
                    myDesPoints(i).AbHeight += HalfWallHeight
                Next
                BindPointToPalette(myDesPoints)
            End If
        Catch ex As InvalidCastException
            ucWall.Visible = False
            picWallTemplate.Visible = True
            MsgBox(ex.Message)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnLWall_Click for the right wall. It reads the R text boxes, passes RIGHT to
    ''' GetKeepOutWallPoint, and applies the same zero checks and half-height lift.
    ''' </summary>
    Private Sub btnRWall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRWall.Click
        Dim rWallSection As New CKeepOutDustWall
        Dim myDesPoint As New CDesPoint
        Try
            '通过上边墙的参数获取墙点
            ucWall.Visible = True
            picWallTemplate.Visible = False
            rWallSection.RWallTopWidth = GetNotEmptyStr(txtRWallTopWidth.Text)
            rWallSection.RWallBackGrade = GetNotEmptyStr(txtRWallBackGrade.Text)
            rWallSection.RPoiseWeightStageWidth = GetNotEmptyStr(txtRPoiseWeightStageWidth.Text)
            rWallSection.RWallChestGrade = GetNotEmptyStr(txtRWallChestGrade.Text)
            rWallSection.RWallHeightH1 = GetNotEmptyStr(txtRWallHeightH1.Text)
            rWallSection.RWallHeightH2 = GetNotEmptyStr(txtRWallHeightH2.Text)
            rWallSection.RWallToeHeight = GetNotEmptyStr(txtRWallToeHeight.Text)
            rWallSection.RWallToeWidth = GetNotEmptyStr(txtRWallToeWidth.Text)
            rWallSection.RWallBottomGrade = GetNotEmptyStr(txtRWallBottomGrade.Text)
            Dim HalfWallHeight As Double '一半墙高
            Dim i As Integer
            If rWallSection.RWallTopWidth.Equals(0) Or rWallSection.RWallHeightH1.Equals(0) Then
            Else
                ' Same rule as the left wall: H1 = 5 and H2 = 0 give 2.5, and H1 = 5 with H2 = 3
                ' gives 4.
                If rWallSection.RWallHeightH2.Equals(0) Then
                    HalfWallHeight = rWallSection.RWallHeightH1 / 2
                Else
                    HalfWallHeight = (rWallSection.RWallHeightH1 + rWallSection.RWallHeightH2) / 2
                End If
                myDesPoint.WidthToZero = 0
                myDesPoint.AbHeight = 0
                CDesCalc.TraPeg = objCurrPeg
                Dim myDesPoints As CDesPoint() = CDesCalc.GetKeepOutWallPoint(TLeftRightType.RIGHT, myDesPoint, rWallSection)
                For i = 0 To UBound(myDesPoints)
                    myDesPoints(i).AbHeight += HalfWallHeight
                Next
                BindPointToPalette(myDesPoints)
            End If
        Catch ex As InvalidCastException
            ucWall.Visible = False
            picWallTemplate.Visible = True
            MsgBox(ex.Message)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Gates the structure-layer tools by contract type. Railroad projects disable that sub-tab and
    ''' the four buttons, and road projects enable them. Any other contract type leaves both
    ''' unchanged. On every other sub-tab the four buttons are enabled.
    ''' </summary>
    Private Sub tabDesignPara_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabDesignPara.Validated
        If tabDParaItem.SelectedTab.Name = "tabStructureLayer" Then
            Select Case intCurrContractType
                Case TProjectType.RAILROAD
                    tabStructureLayer.Enabled = False
                    Call SetButtonState(False)
                Case TProjectType.ROAD
                    tabStructureLayer.Enabled = True
                    Call SetButtonState(True)
            End Select
        Else
            Call SetButtonState(True)
        End If
    End Sub

    ''' <summary>
    ''' Picks template pictures by screen size. A primary-screen height under 768 loads the
    ''' 800-suffixed files, and anything else loads the 1024-suffixed files. rdoR2, rdoR3 and rdoR4
    ''' choose the main road picture, and rdoR2 has a separate railroad picture.
    ''' </summary>
    Private Sub BindRoadTemplate()
        If Screen.PrimaryScreen.Bounds.Height < 768 Then
            If rdoR2.Checked = True Then
                If intCurrContractType = TProjectType.RAILROAD Then
                    ' Dir returns an empty string when the file is missing. A missing picture is
                    ' therefore skipped and the box keeps its previous image, instead of FromFile
                    ' throwing.
                    If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\两块板铁路800.bmp") <> String.Empty Then
                        ReplaceImage(picRoadTemplate, Application.StartupPath & "\PICTURE\RoadTemplate\两块板铁路800.bmp")
                    End If
                Else
                    If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\两块板800.bmp") <> String.Empty Then
                        ReplaceImage(picRoadTemplate, Application.StartupPath & "\PICTURE\RoadTemplate\两块板800.bmp")
                    End If
                End If
            ElseIf rdoR3.Checked = True Then
                If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\三块板800.bmp") <> String.Empty Then
                    ReplaceImage(picRoadTemplate, Application.StartupPath & "\PICTURE\RoadTemplate\三块板800.bmp")
                End If
            ElseIf rdoR4.Checked = True Then
                If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\四块板800.bmp") <> String.Empty Then
                    ReplaceImage(picRoadTemplate, Application.StartupPath & "\PICTURE\RoadTemplate\四块板800.bmp")
                End If
            End If
            If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\结构层800.bmp") <> String.Empty Then
                ReplaceImage(picStruct, Application.StartupPath & "\PICTURE\RoadTemplate\结构层800.bmp")
            End If
            If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\边沟800.bmp") <> String.Empty Then
                ReplaceImage(picSideChimb, Application.StartupPath & "\PICTURE\RoadTemplate\边沟800.bmp")
            End If
            If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\截水沟800.bmp") <> String.Empty Then
                ReplaceImage(picCatchWater, Application.StartupPath & "\PICTURE\RoadTemplate\截水沟800.bmp")
            End If
            If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\排水沟800.bmp") <> String.Empty Then
                ReplaceImage(picDrain, Application.StartupPath & "\PICTURE\RoadTemplate\排水沟800.bmp")
            End If
            ' This path is written in upper case, and Dir resolves it case-insensitively on the
            ' Windows file system.
            If VB.Dir(Application.StartupPath & "\PICTURE\ROADTEMPLATE\挡土墙800.BMP") <> String.Empty Then
                ReplaceImage(picWallTemplate, Application.StartupPath & "\PICTURE\ROADTEMPLATE\挡土墙800.BMP")
            End If
        Else
            ' The 1024 branch has the same structure and existence checks as the 800 branch, and
            ' uses the same picture boxes.
            If rdoR2.Checked = True Then
                If intCurrContractType = TProjectType.RAILROAD Then
                    If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\两块板铁路1024.bmp") <> String.Empty Then
                        ReplaceImage(picRoadTemplate, Application.StartupPath & "\PICTURE\RoadTemplate\两块板铁路1024.bmp")
                    End If
                Else
                    If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\两块板1024.bmp") <> String.Empty Then
                        ReplaceImage(picRoadTemplate, Application.StartupPath & "\PICTURE\RoadTemplate\两块板1024.bmp")
                    End If
                End If
            ElseIf rdoR3.Checked = True Then
                If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\三块板1024.bmp") <> String.Empty Then
                    ReplaceImage(picRoadTemplate, Application.StartupPath & "\PICTURE\RoadTemplate\三块板1024.bmp")
                End If
            ElseIf rdoR4.Checked = True Then
                If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\四块板1024.bmp") <> String.Empty Then
                    ReplaceImage(picRoadTemplate, Application.StartupPath & "\PICTURE\RoadTemplate\四块板1024.bmp")
                End If
            End If
            If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\结构层1024.bmp") <> String.Empty Then
                ReplaceImage(picStruct, Application.StartupPath & "\PICTURE\RoadTemplate\结构层1024.bmp")
            End If
            If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\边沟1024.bmp") <> String.Empty Then
                ReplaceImage(picSideChimb, Application.StartupPath & "\PICTURE\RoadTemplate\边沟1024.bmp")
            End If
            If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\截水沟1024.bmp") <> String.Empty Then
                ReplaceImage(picCatchWater, Application.StartupPath & "\PICTURE\RoadTemplate\截水沟1024.bmp")
            End If
            If VB.Dir(Application.StartupPath & "\PICTURE\RoadTemplate\排水沟1024.bmp") <> String.Empty Then
                ReplaceImage(picDrain, Application.StartupPath & "\PICTURE\RoadTemplate\排水沟1024.bmp")
            End If
            If VB.Dir(Application.StartupPath & "\PICTURE\ROADTEMPLATE\挡土墙1024.BMP") <> String.Empty Then
                ReplaceImage(picWallTemplate, Application.StartupPath & "\PICTURE\ROADTEMPLATE\挡土墙1024.BMP")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The new image is assigned before the old one is disposed, so the box never holds a disposed
    ''' image. Image.FromFile keeps its file locked until the image is disposed, so disposing the
    ''' old image releases its file.
    ''' </summary>
    Private Sub ReplaceImage(ByVal pPicture As System.Windows.Forms.PictureBox, ByVal pFileName As String)
        Dim oldImage As System.Drawing.Image = pPicture.Image
        pPicture.Image = FromFile(pFileName)
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    Private Sub cmnuiSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuiSelectAll.Click
        Call SelectLstAllItems()
    End Sub

#End Region

#Region "处理datatable的rowchanged事件（重新生成dgd数据时，如此进行）"

    ''' <summary>
    ''' Detaching these events before the table is rebuilt stops each regenerated row from firing
    ''' the change handlers. RemoveHandler is harmless if the handlers are not attached.
    ''' </summary>
    Private Sub ReMoveDtbTraHandler()
        '考虑可能的移除事件
        RemoveHandler dtbTra.RowChanged, AddressOf dtbTra_RowChanged
        RemoveHandler dtbTra.ColumnChanged, AddressOf dtbTra_ColumnChanged
    End Sub

    ''' <summary>
    ''' Must be paired with ReMoveDtbTraHandler: remove, rebuild the table, then add. Adding twice
    ''' without a remove would attach the handlers twice and fire each change twice.
    ''' </summary>
    Private Sub AddDtbTraHandler()
        '考虑可能的添加事件
        AddHandler dtbTra.RowChanged, AddressOf dtbTra_RowChanged
        AddHandler dtbTra.ColumnChanged, AddressOf dtbTra_ColumnChanged
    End Sub

    ''' <summary>
    ''' Same detach step as ReMoveDtbTraHandler, applied to the design-point table dtbDes.
    ''' </summary>
    Private Sub ReMoveDtbDesHandler()
        '考虑可能的移除事件
        RemoveHandler dtbDes.RowChanged, AddressOf dtbDes_RowChanged
        RemoveHandler dtbDes.ColumnChanged, AddressOf dtbDes_ColumnChanged
    End Sub

    ''' <summary>
    ''' Reattaches the dtbDes handlers. Keep it paired with ReMoveDtbDesHandler so each handler
    ''' stays subscribed once.
    ''' </summary>
    Private Sub AddDtbDesHandler()
        '考虑可能的添加事件
        AddHandler dtbDes.RowChanged, AddressOf dtbDes_RowChanged
        AddHandler dtbDes.ColumnChanged, AddressOf dtbDes_ColumnChanged
    End Sub
#End Region

#Region "处理enter回车键"

    ''' <summary>
    ''' Moves the grid's current cell according to the key. Limits come from the bound DataTable's
    ''' row and column counts. Arrow keys stop at the edges, and any other key leaves the cell where
    ''' it is.
    ''' </summary>
    Private Sub DoEnterPress(ByRef pDataGrid As MyDataGrid, ByVal pKeyData As Keys)
        Try
            Dim myDataTable As DataTable = pDataGrid.DataSource
            Dim intDgdColIndex As Integer, intDgdRowIndex As Integer
            intDgdRowIndex = pDataGrid.CurrentCell.RowNumber
            intDgdColIndex = pDataGrid.CurrentCell.ColumnNumber
            Select Case CType(pKeyData, Keys)
                Case Keys.Left
                    '当前cell单元格向左移动一个
                    If intDgdColIndex > 0 Then
                        intDgdColIndex = intDgdColIndex - 1
                    End If
                Case Keys.Right
                    '当前cell单元格向右移动一个
                    If intDgdColIndex < myDataTable.Columns.Count - 1 Then
                        intDgdColIndex = intDgdColIndex + 1
                    End If
                Case Keys.Up
                    '当前cell单元格向上移动一个
                    If intDgdRowIndex > 0 Then
                        intDgdRowIndex = intDgdRowIndex - 1
                    End If
                Case Keys.Down
                    '当前cell单元格向下移动一个
                    If intDgdRowIndex < myDataTable.Rows.Count - 1 Then
                        intDgdRowIndex = intDgdRowIndex + 1
                    End If
                ' Tab and Enter advance across the row, wrap to column 0 of the next row, and wrap
                ' from the last cell back to (0, 0). With 5 rows and 3 columns: (1,0) goes to
                ' (1,1), (1,2) goes to (2,0), and (4,2) goes to (0,0).
                Case Keys.Tab, Keys.Enter
                    If intDgdColIndex = myDataTable.Columns.Count - 1 Then '在最后列，则跳到下一行第一列。
                        If intDgdRowIndex = myDataTable.Rows.Count - 1 Then   '如果最后行，则下一行为第一行
                            intDgdRowIndex = 0
                        Else
                            intDgdRowIndex = intDgdRowIndex + 1
                        End If
                        intDgdColIndex = 0
                    Else
                        intDgdColIndex = intDgdColIndex + 1
                    End If
            End Select
            ' The cell is reassigned even when the indices did not change. Errors, for example
            ' from a grid with no data source, are swallowed.
            pDataGrid.CurrentCell = New DataGridCell(intDgdRowIndex, intDgdColIndex)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each fill or dig grid forwards its EnterPress key to DoEnterPress, so all four grids share
    ''' the same navigation rules.
    ''' </summary>
    Private Sub dgdLeftFill_EnterPress(ByVal keyData As System.Windows.Forms.Keys) Handles dgdLeftFill.EnterPress
        Call DoEnterPress(dgdLeftFill, keyData)
    End Sub

    Private Sub dgdLeftDig_EnterPress(ByVal keyData As System.Windows.Forms.Keys) Handles dgdLeftDig.EnterPress
        Call DoEnterPress(dgdLeftDig, keyData)
    End Sub

    Private Sub dgdRightFill_EnterPress(ByVal keyData As System.Windows.Forms.Keys) Handles dgdRightFill.EnterPress
        Call DoEnterPress(dgdRightFill, keyData)
    End Sub

    Private Sub dgdRightDig_EnterPress(ByVal keyData As System.Windows.Forms.Keys) Handles dgdRightDig.EnterPress
        Call DoEnterPress(dgdRightDig, keyData)
    End Sub
#End Region

    ''' <summary>
    ''' Builds the canvas tooltip from the names of the lines under the mouse. Lines A and B give
    ''' "[A] [B] ", and Nothing clears the tooltip. myStr starts as Nothing, which &amp; treats as
    ''' an empty string.
    ''' </summary>
    Private Sub ucPaint_MouseOnLine(ByVal SelectLines() As NorvoVel.LanviRioComponent.CDataType.TTransectLine) Handles ucPaint.MouseOnLine
        Dim i As Integer, myStr As String
        Try
            If SelectLines Is Nothing Then
                ucPaint.ToolTip = ""
            Else
                For i = 0 To UBound(SelectLines)
                    myStr = myStr & "[" & SelectLines(i).LineName & "] "
                Next
                ucPaint.ToolTip = myStr
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "原始地面线的鼠标处理相关函数"

    ''' <summary>
    ''' Moving the mouse onto the points panel or the point toolbar ends an active user drawing, so
    ''' point capture stops once the pointer leaves the canvas.
    ''' </summary>
    Private Sub EndUserDrawing_MouseMove(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlPoints.MouseMove, tbrPointButtons.MouseMove
        If ucPaint.UserDrawAble = True Then
            ucPaint.EndUserDrawPoint()
        End If
    End Sub
#End Region

End Class
End Namespace
