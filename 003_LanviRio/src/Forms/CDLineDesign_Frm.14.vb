' Holds the import, toolbar and calculation handlers of a peg cross-section editor: ground
' (transect) lines and design lines per peg, shown in two point grids and the ucPaint drawing.
' Design-line files are read by a parser picked from the "ImportDesSection" config entries, with
' the shared progress bar on gobjMain_Frm tracking the file position. Toolbar buttons add, insert
' and delete points, export, copy and paste lines between pegs, run design calculations and show
' areas. Calculations work on objCurrPeg or objCurrPegs through CDesCalc.TraPeg, which must be set
' first; failures then go through InitDesArea before areas are shown. Option Compare Text makes
' every string comparison in the file case-insensitive.
Option Compare Text

#Region " 引用命名空间 "

#Region " System 命名空间 "
Imports System
Imports System.IO
Imports System.Configuration
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
#End Region

#Region " 自定义类 命名空间 "
Imports LanviRio.Common
Imports LanviRio.Common.CCommon
Imports LanviRio.Common.CLanviRioConst
Imports LanviRio.Common.CSpace
Imports LanviRio.Forms
Imports LanviRio.Entity
Imports LanviRio.Database
Imports LanviRio.Database.CTraInsert
Imports LanviRio.Database.CTraSelect
Imports LanviRio.Database.CTraDelete
Imports LanviRio.Database.CTraUpdate
Imports LanviRio.Main.modMain
Imports LanviRio.ControlCls
Imports LanviRio.ReportCls
Imports DataImportExport
#End Region

#End Region

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

#Region " 导入地面线 "

    ''' <summary>
    ''' 导入设计线
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportDesLineData()
        ' Keeps the enum's default value if the dialog returns OK with none of the three radio
        ' buttons checked.
        Dim pHeightMode As Common.THeightMode

        ' Answering No stops before any dialog opens or any data changes.
        If MessageBox.Show("系统将清空导入桩号原有设计线数据，请确认！", "导入设计线", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        gobjHeightMode_Frm.Text = "导入设计线"

        ' Cancelling the height-mode dialog also aborts the import.
        If gobjHeightMode_Frm.ShowDialog() = DialogResult.OK Then
            With gobjHeightMode_Frm

                If .rdoHeight.Checked Then

                    pHeightMode = Common.THeightMode.HEIGHT_AB
                ElseIf .rdoZero.Checked Then
                    pHeightMode = Common.THeightMode.HEIGHT_TO_ZERO
                ElseIf .rdoPre.Checked Then
                    pHeightMode = Common.THeightMode.HEIGHT_TO_PRE
                End If
            End With
        Else
            Exit Sub
        End If


        Dim pDlg As New OpenFileDialog()

        Dim pSection As IDictionary
        ' Each key of this config section is a "description|pattern" filter pair and its value is
        ' the parser type name, so the dialog's filter list and the parser lookup share one
        ' source.
        pSection = ConfigurationSettings.GetConfig("ImportDesSection")
        Dim pElement As IEnumerator
        Dim strFilter As String
        pElement = pSection.Keys.GetEnumerator()
        ' Joins the keys with "|"; strFilter starts as Nothing, which equals "" here, so only the
        ' second and later keys get a separator. Two keys give "d1|*.a|d2|*.b".
        Do While pElement.MoveNext()
            If strFilter = String.Empty Or strFilter = "" Then
            Else
                strFilter &= "|"
            End If
            strFilter &= CType(pElement.Current, String)

        Loop
        pDlg.Filter = strFilter

        Dim pResult As DialogResult
        pResult = pDlg.ShowDialog()
        If pResult <> DialogResult.OK Then
            Exit Sub
        Else
            Me.Refresh()

        End If

        ' Opens the file only to read its byte length as the progress maximum; the Finally closes
        ' it again before parsing starts.
        Dim pStream As FileStream
        Try
            pStream = New FileStream(pDlg.FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            gobjMain_Frm.ucProcess.Maximum = pStream.Length
        Catch ex As Exception
            MessageBox.Show("文件打不开，无法读取数据")
            Exit Sub
        Finally
            If Not pStream Is Nothing Then
                pStream.Close()
            End If

        End Try
        Dim arrFilter() As String
        arrFilter = pDlg.Filter.Split("|")
        Dim t As Short
        ' FilterIndex is 1-based and each filter takes two "|" slots, so index 2 gives t = 2 and
        ' rebuilds "d2|*.b" from arrFilter(2) and arrFilter(3), the same text as the config key.
        t = pDlg.FilterIndex * 2 - 2  'config文件格式【描述1|类型1|描述2|类型2|描述3|类型3】

        Dim strFilterType As String
        strFilterType = arrFilter(t) + "|" + arrFilter(t + 1)

        Dim objParse As IParaDataFromFile
        Try
            ' Builds the parser from the type name stored against that key; a Nothing result means
            ' no parser is registered for the chosen filter.
            objParse = CCommon.CreateInstance(CType(pSection.Item(strFilterType), String))
            If objParse Is Nothing Then
                MessageBox.Show("没有支持该文件的解析程序，请联系供应商")
                Exit Sub
            End If

            ' Routes the parser's progress events to Parse_Parseing so the bar advances while the
            ' file is read.
            AddHandler objParse.ParseingEvent, AddressOf Parse_Parseing

            ' CTraControl works on a shared peg collection, so it must point at the current
            ' subcontract's pegs before importing.
            CTraControl.TraPegs = gobjSubContract.TraPegs.TraPegs
            ' Pegs that cannot be matched go into frmiListBox.lstPegNos, which is shown below when
            ' the parser reports unsuccessful pegs.
            CTraControl.InputDesLineData(pDlg.FileName, pHeightMode, objParse, frmiListBox.lstPegNos)
            CTraControl.ReCurrentSort()

            ' Forces the bar to full on success; a failure resets it to Minimum and returns
            ' without the completion message.
            gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Maximum
        Catch ex As Exception
            MessageBox.Show("导入设计线数据失败：" & ex.Message)
            gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Minimum
            Exit Sub
        End Try
        MessageBox.Show("导入设计线数据完成！")

        If objParse.UnSuccessTegs.Count > 0 Then
            frmiListBox.ShowDialog()
        End If
        ' The ground-line and design-data imports add to the same list's Items: unbind and empty it.
        frmiListBox.lstPegNos.DataSource = Nothing

        ' Reloads the peg list and re-initialises the control so the imported design lines show
        ' up.
        gobjSubContract.InitialTraPegList()
        Me.Initial()
        gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Minimum
    End Sub

    Private Sub Parse_Parseing(ByVal o As Object, ByVal pe As ParseingEventArgs)

        ' The maximum was set to the file's byte length, so the parser's Pos is shown on that
        ' scale; Refresh repaints the bar during the long import.
        gobjMain_Frm.ucProcess.Value = CType(pe.Pos, Integer)
        gobjMain_Frm.ucProcess.Refresh()
    End Sub

    ''' <summary>
    ''' 导入设计线数据
    ''' </summary>
    ''' <param name="pDlg"></param>
    ''' <remarks></remarks>
    Private Sub ImportDesData(ByVal pDlg As OpenFileDialog)

        ' The format comes from the dialog's filter index; any exception during the import is
        ' swallowed without a message.
        Try
            FileFormat = GetFileFormat(pDlg)
            CTraControl.TraPegs = gobjSubContract.TraPegs.TraPegs
            CTraControl.InputDesData(dlgImport.FileName, Me.FileFormat, frmiListBox.lstPegNos)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' 获得文件格式
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFileFormat(ByRef pDlg As OpenFileDialog) As TFileFormat
        Try
            ' The mapping relies on the dialog filters being listed in CSV, TXT, XLS order; any
            ' other index leaves the Select and returns the enum's default value.
            Select Case pDlg.FilterIndex
                Case 1
                    Return TFileFormat.CSV_FORMAT
                Case 2
                    Return TFileFormat.TXT_FORMAT
                Case 3
                    Return TFileFormat.XLS_FORMAT
            End Select
        Catch

        End Try
    End Function

    ''' <summary>
    ''' 获得文件格式
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFileFormat(ByRef pDlg As SaveFileDialog) As TFileFormat
        Try
            ' Same index-to-format mapping as the OpenFileDialog overload, so import and export
            ' dialogs must list formats in the same order.
            Select Case pDlg.FilterIndex
                Case 1
                    Return TFileFormat.CSV_FORMAT
                Case 2
                    Return TFileFormat.TXT_FORMAT
                Case 3
                    Return TFileFormat.XLS_FORMAT
            End Select
        Catch

        End Try
    End Function


    ''' <summary>
    ''' 获得异常类型
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetExtendType() As TDesCrossTraType

        ' Returns the enum's default value when no option is checked; the tbbExceptDeal handler
        ' loops until one is, before calling this.
        If frmExtendType.rdoHorizon.Checked Then
            Return TDesCrossTraType.HORIZONTAL
        ElseIf frmExtendType.rdoRightAbout.Checked Then
            Return TDesCrossTraType.RIGHTABOUT
        ElseIf frmExtendType.rdoHandEdit.Checked Then
            Return TDesCrossTraType.HANDEDIT
        End If
    End Function

#End Region

#Region " 地面线工具条事件 "

    Private Sub tbrPointButtons_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbrPointButtons.ButtonClick
        If e.Button Is tbbAbHeight Then
            ' Drops the context menu just below the clicked button, at its left edge and bottom.
            cmnuHeightMode.Show(tbrPointButtons, New Point(e.Button.Rectangle.Left, e.Button.Rectangle.Top + e.Button.Rectangle.Height))

        ElseIf e.Button Is tbbAddPoint Then
            AddPoint()

        ElseIf e.Button Is tbbInsertPoint Then
            ' Runs the Leave handler of the grid last clicked so a pending cell edit is committed
            ' before the new point is inserted.
            If ClickDgdType = TClickDgdType.GPOINTS_DGD Then
                dgGLinePoints_Leave(sender, e)
            Else
                dgDLinePoints_Leave(sender, e)
            End If
            InsertPoint()

        ElseIf e.Button Is tbbDelPoint Then
            ButtonDelete()

        ElseIf e.Button Is tbbClearPoints Then
            ClearPoints()

        ElseIf e.Button Is tbbInput Then
            cmnuImportTraLine.Show(tbrPointButtons, New Point(e.Button.Rectangle.Left, e.Button.Rectangle.Top + e.Button.Rectangle.Height))

        ElseIf e.Button Is tbbOutput Then
            Dim pHeightMode As Common.THeightMode

            gobjHeightMode_Frm.Text = "导出地面线"

            ' Reopens the height-mode dialog until one option is chosen; cancelling leaves the
            ' whole handler without exporting.
            While True
                If gobjHeightMode_Frm.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
                With gobjHeightMode_Frm
                    If .rdoHeight.Checked Then
                        pHeightMode = Common.THeightMode.HEIGHT_AB
                        Exit While
                    ElseIf .rdoZero.Checked Then
                        pHeightMode = Common.THeightMode.HEIGHT_TO_ZERO
                        Exit While
                    ElseIf .rdoPre.Checked Then
                        pHeightMode = Common.THeightMode.HEIGHT_TO_PRE
                        Exit While
                    Else
                        MessageBox.Show("请选择导出方式！")
                    End If
                End With
            End While

            If dlgExport.ShowDialog() = DialogResult.OK Then
                dlgExport.AddExtension = True
                Cursor = Cursors.WaitCursor
                Dim pfileFormat As TFileFormat
                ' Uses the same filter order as GetFileFormat; an index outside 1–3 leaves
                ' pfileFormat at its default.
                Select Case dlgExport.FilterIndex
                    Case 1
                        pfileFormat = TFileFormat.CSV_FORMAT
                    Case 2
                        pfileFormat = TFileFormat.TXT_FORMAT
                    Case 3
                        pfileFormat = TFileFormat.XLS_FORMAT
                End Select
                CTraControl.TraPegs = gobjSubContract.TraPegs.TraPegs
                CTraControl.OutputTraData(dlgExport.FileName, pHeightMode, pfileFormat)
                Cursor = Cursors.Default
                MessageBox.Show("地面线导出成功", "信息")
            End If

        ElseIf e.Button Is tbbCopyLine Then
            cmnuCopy.Show(tbrPointButtons, New Point(e.Button.Rectangle.Left, e.Button.Rectangle.Top + e.Button.Rectangle.Height))

        ElseIf e.Button Is tbbPasterLine Then

            Dim strInfo As String
            ' Both design-line copy styles ask about clearing design data; the prompt is chosen
            ' before the paste loop.
            Select Case CopyStyle
                Case TCopyStyle.COPY_TRALINE
                    strInfo = "是否清空地面线数据？"
                Case TCopyStyle.COPY_DESLINE
                    strInfo = "是否清空设计线数据？"
                Case TCopyStyle.COPY_ALLLINE
                    strInfo = "是否清空设计线数据？"
            End Select

            If MessageBox.Show(strInfo, "警告", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Cursor = Cursors.WaitCursor
                Dim objCurrTraPeg As CTraPeg
                ' Each selected peg receives the lines copied from objCopyTraPeg and is saved
                ' right away, so a later failure leaves earlier pegs already changed.
                For i As Integer = 0 To objCurrPegs.Count - 1
                    objCurrTraPeg = CType(objCurrPegs.Item(i), CTraPeg)
                    Select Case CopyStyle
                        Case TCopyStyle.COPY_TRALINE
                            PasteTraLine(objCopyTraPeg.TraLine, objCurrTraPeg.TraLine, objCurrTraPeg)
                            objCurrTraPeg.SaveTraLine()
                        Case TCopyStyle.COPY_DESLINE
                            PasteAllDesLine(objCurrTraPeg)
                            objCurrTraPeg.SaveAllDesLine()
                        Case TCopyStyle.COPY_ALLLINE
                            PasteTraLine(objCopyTraPeg.TraLine, objCurrTraPeg.TraLine, objCurrTraPeg)
                            PasteAllDesLine(objCurrTraPeg)
                            objCurrTraPeg.SaveTraLine()
                            objCurrTraPeg.SaveAllDesLine()
                    End Select
                Next

                ' Redraws the grids and drawing only when at least one peg was pasted into.
                If objCurrPegs.Count > 0 Then
                    InitialTraPeg() '20070315 为了RefreshTraLineDgd
                End If

                Cursor = Cursors.Default
            End If
        ElseIf e.Button Is tbbDesign Then
            Cursor = Cursors.WaitCursor

            ' A single selection uses DesignCalc, which can fall back to the existing data when
            ' there are no valid design parameters. Batch mode only generates lines from
            ' parameters.
            If Me.isSingleSelect Then
                DesignCalc(objCurrPeg, ExtendType, False) '复杂设计
                CalcArea()
            Else
                ' The bar counts pegs here, one step per peg, and is reset to 0 after the loop.
                gobjMain_Frm.ucProcess.Maximum = objCurrPegs.Count

                For i As Integer = 0 To objCurrPegs.Count - 1
                    gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Value + 1
                    ' objCurrPeg is reassigned on each pass, so after the loop it holds the last
                    ' selected peg, and ShowArea below shows that peg's areas.
                    objCurrPeg = CType(objCurrPegs.Item(i), CTraPeg)

                    objCurrPeg.InitialTraLine()
                    InitialDesPara(objCurrPeg) '复杂设计

                    ' ExtendType is the anomaly handling last chosen with tbbExceptDeal.
                    BatchDesignCalc(objCurrPeg, ExtendType, True)
                Next
                gobjMain_Frm.ucProcess.Value = 0
                InitialCurrPeg()
                CalcArea()
                Me.Initial()
            End If

            ShowArea(objCurrPeg)
            Cursor = Cursors.Default

        ElseIf e.Button Is tbbExceptDeal Then

            ' Repeats the dialog until one of the three anomaly types is checked; cancelling keeps
            ' the previous ExtendType.
            While True
                If frmExtendType.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
                If Not (frmExtendType.rdoHorizon.Checked Or frmExtendType.rdoRightAbout.Checked Or frmExtendType.rdoHandEdit.Checked) Then
                    MessageBox.Show("请选择处理异常的类型？", "问题", MessageBoxButtons.OK)
                    Continue While
                End If
                Exit While
            End While

            ExtendType = GetExtendType()

        ElseIf e.Button Is tbbHand Then

            ' Declining the confirmation below reopens the range dialog; only a completed clear or
            ' a cancel ends the loop.
            While frmGLineRange.ShowDialog() = DialogResult.OK

                Dim blnIsEmpty As Boolean
                ' Clears without asking only when the ground line or its points are missing and a
                ' design line exists whose DesPoints is Nothing. A missing design line or one with
                ' points leads to the confirmation.
                If Not Me.objCurrPeg.TraLine Is Nothing Then
                    If Not Me.objCurrPeg.TraLine.TraPoints Is Nothing Then
                        blnIsEmpty = False
                    Else
                        blnIsEmpty = True
                    End If
                Else
                    blnIsEmpty = True
                End If

                If Not Me.objCurrPeg.DesLine Is Nothing Then
                    If Not Me.objCurrPeg.DesLine.DesPoints Is Nothing Then
                        blnIsEmpty = False
                    Else
                        If blnIsEmpty Then
                            blnIsEmpty = True
                        Else
                            blnIsEmpty = False
                        End If
                    End If
                Else
                    blnIsEmpty = False
                End If

                If blnIsEmpty Then
                    ' Resets the height mode, empties both grids and the stored lines, then
                    ' enables free drawing over an X range of the typed width. Non-numeric width
                    ' text makes the CType conversion throw.
                    mnuAbHeightClick(sender, e)
                    dtbTra.Rows.Clear()
                    objCurrPeg.DeleteTraLine()
                    dtbDes.Rows.Clear()
                    objCurrPeg.DeleteAllDesLine(True)
                    ucPaint.ClearTransectLines()
                    ucPaint.UserDrawAble = True
                    ucPaint.XRange(CType(frmGLineRange.txtWidth.Text, Single))
                    Exit While
                Else
                    If MessageBox.Show("要清空所有的地面线和设计线吗？", "警告", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then

                        mnuAbHeightClick(sender, e)
                        dtbTra.Rows.Clear()
                        objCurrPeg.DeleteTraLine()
                        dtbDes.Rows.Clear()
                        objCurrPeg.DeleteAllDesLine(True)
                        ucPaint.ClearTransectLines()
                        ucPaint.UserDrawAble = True
                        ucPaint.XRange(CType(frmGLineRange.txtWidth.Text, Single))
                        Exit While
                    End If
                End If

            End While
        ElseIf e.Button Is tbbViewArea Then
            If gobjShowArea_Frm.ShowDialog() = DialogResult.OK Then
                If gobjShowArea_Frm.PegIndex >= 0 Then


                    ' Makes the peg picked in the area dialog the single current selection.
                    objCurrPeg = CType(gobjSubContract.TraPegs.GetByIndex(gobjShowArea_Frm.PegIndex), CTraPeg)

                    objCurrPegs.Clear()
                    objCurrPegs.Add(objCurrPeg)
                    ' Clearing the list first makes the final SelectedIndex assignment a change,
                    ' even when that peg was already selected.
                    lstPegs.SelectedIndex = -1
                    lstPegs.ClearSelected()
                    lstPegs.SelectedIndex = gobjShowArea_Frm.PegIndex

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only road projects with road design parameters can return False, taken from the structure
    ''' layer's IfCalDustShoulder flag. Other projects or missing parameters return True, and any
    ''' exception (for example DesPara not being road parameters) returns the Boolean default False.
    ''' </summary>
    Public Function IsCalcShoulder(ByVal pTraPeg As CTraPeg) As Boolean
        Try
            If pTraPeg.ContractType = TProjectType.ROAD Then
                Dim objRoadDesign As CRoadDesignPara
                objRoadDesign = CType(pTraPeg.DesPara, CRoadDesignPara)

                If objRoadDesign Is Nothing Then
                    Return True
                End If

                objRoadDesign.InitialStructureLayer()
                If objRoadDesign.StructureLayer.IfCalDustShoulder = True Then
                    Return True
                Else
                    Return False
                End If
            End If
            Return True
        Catch

        End Try

    End Function
    ''' <summary>
    ''' Runs only for a failed calculation. It creates any missing design or shoulder line with the
    ''' peg id and line type, then sets and saves all four areas as NaN so earlier results do not
    ''' stay.
    ''' </summary>
    Private Sub InitDesArea(ByRef pTraPeg As CTraPeg, ByVal pSuccess As Boolean)
        If pSuccess = False Then
            If pTraPeg.DesLine Is Nothing Then
                pTraPeg.DesLine = New CDesLine
                pTraPeg.DesLine.PegId = pTraPeg.PegID
                pTraPeg.DesLine.LineNo = [LanviRioLinePointType].DESIGN
            End If

            With pTraPeg.DesLine
                .FillAreaBeforeVary = Double.NaN
                .FillAreaAfterVary = Double.NaN
                .DigAreaBeforeVary = Double.NaN
                .DigAreaAfterVary = Double.NaN
                .SaveCalData()
            End With

            If pTraPeg.DesShoulderLine Is Nothing Then
                pTraPeg.DesShoulderLine = New CDesLine
                pTraPeg.DesShoulderLine.PegId = pTraPeg.PegID
                pTraPeg.DesShoulderLine.LineNo = [LanviRioLinePointType].SHOULDER
            End If

            With pTraPeg.DesShoulderLine
                .FillAreaBeforeVary = Double.NaN
                .FillAreaAfterVary = Double.NaN
                .DigAreaBeforeVary = Double.NaN
                .DigAreaAfterVary = Double.NaN
                .SaveCalData()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds an array of the selected pegs; an empty selection gives a zero-length array. Missing
    ''' lines, parameters and peg info are initialised before CPegCalControl computes the areas with
    ''' the progress bar. The bar is reset in every case.
    ''' </summary>
    Private Sub CalcArea()
        Try
            Dim i As Integer
            Dim objTraPeg(objCurrPegs.Count - 1) As CTraPeg
            For i = 0 To objCurrPegs.Count - 1
                objTraPeg(i) = CType(objCurrPegs.Item(i), CTraPeg)
                If objTraPeg(i).DesLine Is Nothing Or objTraPeg(i).DesShoulderLine Is Nothing Then
                    objTraPeg(i).InitialAllDesLine()
                End If
                If objTraPeg(i).DesPara Is Nothing Then
                    objTraPeg(i).InitialDesignPara()
                End If

                If objTraPeg(i).TraLine Is Nothing Then
                    objTraPeg(i).InitialTraLine()
                End If

                objTraPeg(i).InitialPegInfor()

            Next
            Dim objPegCalControl As CPegCalControl
            With gobjMain_Frm
                objPegCalControl = New CPegCalControl(objTraPeg, .ucProcess)

            End With

            objPegCalControl.CalcDesArea()

        Catch ex As Exception
            MessageBox.Show("面积计算失败：" & ex.Message)
        Finally
            gobjMain_Frm.ucProcess.Value = 0
        End Try
    End Sub
    ''' <summary>
    ''' Fill and dig areas go through GetNotNanValue because failed pegs hold NaN (see InitDesArea).
    ''' </summary>
    Private Sub ShowArea(ByVal pTraPeg As CTraPeg)

        ucPaint.DesAT = GetNotNanValue(pTraPeg.DesFillArea)
        ucPaint.DesAW = GetNotNanValue(pTraPeg.DesDigArea)

        Dim desPoint As CSurveyPoint = Nothing
        ' Review areas come from the design line when the shoulder is counted or the parameters
        ' are invalid, otherwise from the shoulder line. Vary chooses between the before and after
        ' values.
        If IsCalcShoulder(pTraPeg) = True Or pTraPeg.ValidDesPara = False Then
            With pTraPeg.DesLine
                If pTraPeg.Vary = False Then
                    ucPaint.ReviewAT = GetNotNanValue(.FillAreaBeforeVary)
                    ucPaint.ReviewAW = GetNotNanValue(.DigAreaBeforeVary)
                Else
                    ucPaint.ReviewAT = GetNotNanValue(.FillAreaAfterVary)
                    ucPaint.ReviewAW = GetNotNanValue(.DigAreaAfterVary)
                End If
            End With

        Else

            With pTraPeg.DesShoulderLine
                If pTraPeg.Vary = False Then
                    ucPaint.ReviewAT = GetNotNanValue(.FillAreaBeforeVary)
                    ucPaint.ReviewAW = GetNotNanValue(.DigAreaBeforeVary)
                Else
                    ucPaint.ReviewAT = GetNotNanValue(.FillAreaAfterVary)
                    ucPaint.ReviewAW = GetNotNanValue(.DigAreaAfterVary)
                End If
            End With
        End If

        ucPaint.Refresh(False)
    End Sub

    ''' <summary>
    ''' Batch version of DesignCalc. Without valid parameters it only sets CDesCalc.TraPeg, so
    ''' pSuccess stays False and InitDesArea marks the peg's areas NaN.
    ''' </summary>
    Private Sub BatchDesignCalc(ByRef pTraPeg As CTraPeg, ByVal pDesCrossTraType As TDesCrossTraType, ByVal pIsBatch As Boolean)

        Dim pSuccess As Boolean
        Dim PegCalControl As New CPegCalControl
        Try


            ' Single.Equals treats NaN as equal to NaN, unlike the = operator, so this detects a
            ' missing ground or design height. Such a peg gets NaN areas and is skipped.
            If pTraPeg.TraHeight.Equals(Single.NaN) Or pTraPeg.DesHeight.Equals(Single.NaN) Then
                InitDesArea(pTraPeg, False)
                Exit Sub
            End If
            If pTraPeg.ExistDesPara And pTraPeg.ValidDesPara Then
                pTraPeg.InitialDesLine()
                pTraPeg.InitialDesShoulderLine()
                ' Existing design lines are deleted and re-created empty before RaiseDesLineByPara
                ' regenerates them from the parameters.
                pTraPeg.DeleteAllDesLine(True)
                pTraPeg.InitialAllDesLine()
                CDesCalc.TraPeg = pTraPeg
                pSuccess = CDesCalc.RaiseDesLineByPara(pDesCrossTraType, pIsBatch)
            Else
                CDesCalc.TraPeg = pTraPeg
            End If

            pTraPeg.SaveTraLine()
            pTraPeg.SaveAllDesLine()

            InitDesArea(pTraPeg, pSuccess)

        Catch ex As Exception
            ' The inner Try keeps a second failure while writing NaN areas from hiding the first
            ' error's message.
            Try
                InitDesArea(pTraPeg, False)
            Catch
            End Try
            MessageBox.Show("设计计算失败：" & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Reloads both point grids and rebinds the drawing after a batch run changed objCurrPeg;
    ''' errors are ignored.
    ''' </summary>
    Private Sub InitialCurrPeg()
        Try
            InitialPoints(TClickDgdType.GPOINTS_DGD)
            InitialPoints(TClickDgdType.DPOINTS_DGD)

            BindPointToPalette(True)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Single-peg design. With valid parameters it regenerates both lines from them. Otherwise
    ''' RaiseDesLineByData works from the existing design data and only its calculated values are
    ''' saved. The grids and drawing are then refreshed at best scale.
    ''' </summary>
    Private Sub DesignCalc(ByRef pTraPeg As CTraPeg, ByVal pDesCrossTraType As TDesCrossTraType, ByVal pIsBatch As Boolean)

        Dim pSuccess As Boolean
        Dim PegCalControl As New CPegCalControl
        Try


            ' Same NaN height guard as BatchDesignCalc: the peg gets NaN areas and nothing is
            ' recomputed.
            If pTraPeg.TraHeight.Equals(Single.NaN) Or pTraPeg.DesHeight.Equals(Single.NaN) Then
                InitDesArea(pTraPeg, False)
                Exit Sub
            End If

            CDesCalc.TraPeg = pTraPeg
            If pTraPeg.ExistDesPara And pTraPeg.ValidDesPara Then
                pTraPeg.InitialDesLine()
                pTraPeg.InitialDesShoulderLine()
                pTraPeg.DeleteAllDesLine(True)
                pTraPeg.InitialAllDesLine()

                pSuccess = CDesCalc.RaiseDesLineByPara(pDesCrossTraType, pIsBatch)

                pTraPeg.SaveTraLine()
                pTraPeg.SaveAllDesLine()
            Else
                CDesCalc.TraPeg = pTraPeg '计算对象切换
                pSuccess = CDesCalc.RaiseDesLineByData(pDesCrossTraType)

                pTraPeg.SaveTraLine()
                pTraPeg.DesLine.SaveCalData()
            End If
            CDesCalc.TraPeg = pTraPeg
            InitDesArea(pTraPeg, pSuccess)
            InitialPoints(TClickDgdType.GPOINTS_DGD)
            InitialPoints(TClickDgdType.DPOINTS_DGD)
            BindPointToPalette(False)
            ucPaint.AutoBestScale = True
            ucPaint.Refresh()

        Catch ex As Exception
            Try
                InitDesArea(pTraPeg, False)
            Catch
            End Try
            MessageBox.Show("设计计算失败：" & ex.Message)
        End Try

    End Sub


    Private Sub dgGLinePoints_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgGLinePoints.CurrentCellChanged

        Try
            If dtbTra.Rows.Count = 0 Then
                Exit Sub
            End If
            Dim CurrentRowNum As Integer
            CurrentRowNum = dgGLinePoints.CurrentCell.RowNumber

            ' Commits the edits of the row that was current before the move (intGRowNum) before
            ' that index is overwritten.
            UpdatePoint(Me.intGRowNum)

            ' A row past the last data row, such as the grid's new-row slot, is pulled back to the
            ' last real row so the pointno lookup below stays in range.
            If CurrentRowNum > dtbTra.Rows.Count - 1 Then
                dgGLinePoints.CurrentCell = New DataGridCell(dtbTra.Rows.Count - 1, dgGLinePoints.CurrentCell.ColumnNumber)
                CurrentRowNum = dtbTra.Rows.Count - 1
            End If

            intGRowNum = CurrentRowNum
            Me.strRowNo = CStr(dtbTra.Rows(CurrentRowNum).Item("pointno"))

            dgGLinePoints.CurrentRowIndex = CurrentRowNum
            ' Highlights the point at the grid's current row in the drawing, keeping grid and
            ' drawing selection in step.
            ucPaint.SelectPoint(0, dgGLinePoints.CurrentRowIndex)
        Catch
        End Try

    End Sub

#End Region

End Class
End Namespace
