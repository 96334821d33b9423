' Opens a report window filled with the table chosen in CboReport, after first deciding from the
' active lock type whether that window may save and print. Header and footer text from the ten
' header boxes and six footer boxes is packed into one value and handed to the report control.
' Each report choice copies settings from mobjTableOperate onto a shared table object and calls
' its InitList. When that object's record list exists, every record is copied into the report
' control's matching array, with numbers formatted to two or three decimals. Each branch ends by
' setting the report style number and calling InitialPagesAndCombox, after which the window is
' shown without blocking; any error instead disposes the window and shows the message.
Option Compare Text

Imports SysCommon.Error_Manage
Imports LanviRio.Entity
Imports LanviRio.ControlCls
Imports System.Data.OleDb
Imports NorvoVel.LanviRioComponent
Imports LanviRio.Forms
Imports LanviRio.Main
Imports LanviRio.Main.MainForm
Imports LanviRio.Entity.Dal
Imports LanviRio.ForTextOutput
Imports DataImportExport
Imports LanviRio.Common
Imports LanviRio.ControlCls.Sense4Common

Namespace Forms
    Partial Public Class COutput_Frm
        Inherits UserControl

        ''' <summary>
        ''' Takes no arguments and returns nothing. Its results are the shown window and the
        ''' settings left on the shared table objects, which keep what was written to them here
        ''' after the method ends.
        ''' </summary>
        Private Sub ReportForTextOutput()
            ' A new report window is made on each call. It is either shown at the end or disposed
            ' in ErrHandler, and it is never stored in a field here.
            Dim m_RepFrm As New frmReport
            Dim i As Integer
            Dim objContract As New CContract
            Dim objDigType As CDataType.TDigType
            Dim objFillType As CDataType.TFillType
            Dim objHeaderAndFooter As CDataType.THeaderAndFooter
            ' Both start from the TPrintSet(True) constructor. objIsPrintSet is what the report
            ' receives first. objPrintingSet is used only in the sixth choice, where it is
            ' overwritten by the report's current settings before any change.
            Dim objPrintingSet As New CDataType.TPrintSet(True)
            Dim objIsPrintSet As New CDataType.TPrintSet(True)
            ' This covers the whole method. Any statement that raises an error stops it, the error
            ' is reported, and the form is not shown.
            On Error GoTo ErrHandler

            ' Save and print are enabled only when the check for the active lock type passes:
            ' IsRegistered for SENSE3, CheckSense4Lock(True) for SENSE4. For any other lock type,
            ' neither property is assigned here, so the report control keeps whatever values it
            ' starts with.
            If gLockType = TLockType.SENSE3 Then '原加密锁
                If IsRegistered() Then
                    m_RepFrm.UcDataReport1.SaveEnable = True
                    m_RepFrm.UcDataReport1.PrintEnable = True
                Else
                    m_RepFrm.UcDataReport1.SaveEnable = False
                    m_RepFrm.UcDataReport1.PrintEnable = False
                End If
            ElseIf gLockType = TLockType.SENSE4 Then '新加密锁
                If CheckSense4Lock(True) Then

                    m_RepFrm.UcDataReport1.SaveEnable = True
                    m_RepFrm.UcDataReport1.PrintEnable = True
                Else
                    m_RepFrm.UcDataReport1.SaveEnable = False
                    m_RepFrm.UcDataReport1.PrintEnable = False
                End If
            End If
            ' Assigned before the Select, so every report starts from these print settings; only
            ' the sixth choice changes them afterwards.
            m_RepFrm.UcDataReport1.PrintingSet = objIsPrintSet

            ' Each label box and its content box are copied as typed, blanks included, into the
            ' same numbered pair, so header N's label and content always travel together.
            objHeaderAndFooter.strHeader1 = Me.txtHead1.Text
            objHeaderAndFooter.strHeader1Content = Me.txtHead1Content.Text
            objHeaderAndFooter.strHeader2 = Me.txtHead2.Text
            objHeaderAndFooter.strHeader2Content = Me.txtHead2Content.Text
            objHeaderAndFooter.strHeader3 = Me.txtHead3.Text
            objHeaderAndFooter.strHeader3Content = Me.txtHead3Content.Text
            objHeaderAndFooter.strHeader4 = Me.txtHead4.Text
            objHeaderAndFooter.strHeader4Content = Me.txtHead4Content.Text
            objHeaderAndFooter.strHeader5 = Me.txtHead5.Text
            objHeaderAndFooter.strHeader5Content = Me.txtHead5Content.Text

            objHeaderAndFooter.strFooter1 = Me.txtFoot1.Text
            objHeaderAndFooter.strFooter1Content = Me.txtFoot1Content.Text
            objHeaderAndFooter.strFooter2 = Me.txtFoot2.Text
            objHeaderAndFooter.strFooter2Content = Me.txtFoot2Content.Text
            objHeaderAndFooter.strFooter3 = Me.txtFoot3.Text
            objHeaderAndFooter.strFooter3Content = Me.txtFoot3Content.Text

            ' Handed over in one assignment before the report is chosen, so all ten report styles
            ' receive the same headers and footers.
            m_RepFrm.UcDataReport1.HeaderAndFooter = objHeaderAndFooter

            ' The combo position picks the report, and the style number sent to the control is
            ' always one higher: position 0 gives style 1, and position 9 gives style 10. With no
            ' selection (-1) or a position above 9, no branch runs, so the window opens with no
            ' data, no style and no InitialPagesAndCombox call.
            Select Case Me.CboReport.SelectedIndex
                Case 0
                    ' The peg set, line index range, chosen line, date-sort flag and date range
                    ' held by mobjTableOperate are written onto the shared dig table object, which
                    ' keeps them after this method returns.
                    With gobjTableDig
                        .mobjTotalPegs = mobjTableOperate.TotalPegs
                        .LineBeginIndex = mobjTableOperate.SelectLineBeginIndex
                        .LineEndIndex = mobjTableOperate.SelectLineEndIndex
                        .SelectTraLine = mobjTableOperate.SelectTraLine
                        .SortLineByDate = mobjTableOperate.SortLineByDate
                        .mdtBeginDate = mobjTableOperate.LineBeginDate
                        .mdtEndDate = mobjTableOperate.LineEndDate
                        ' InitList is called only after every selection value above is set, and
                        ' DigRecordList is read only after it.
                        .InitList()
                    End With
                    ' A list of Nothing skips the copy and leaves the report's dig array unset,
                    ' yet style 1 and page setup below still run. A zero-length list gives UBound
                    ' -1, so the ReDim makes an empty array and the loop runs zero times.
                    If gobjTableDig.DigRecordList IsNot Nothing Then
                        ' ReDim without Preserve sizes the report array to the source list's upper
                        ' bound, so report row i lines up one to one with DigRecordList(i).
                        ReDim m_RepFrm.UcDataReport1.DigReportDatas(UBound(gobjTableDig.DigRecordList))
                        ' The contract is looked up only when there is a list to show. If GetById
                        ' yields Nothing, reading its type names raises an error that goes to
                        ' ErrHandler.
                        objContract = gobjOperator.MixContracts.GetById(GetContractId)
                        ' A type name that is blank after Trim falls back to a fixed label for its
                        ' number; Trim turns Nothing into an empty string, so a missing name falls
                        ' back too. Option Compare Text governs this comparison, and IIf evaluates
                        ' both branches, so Trim runs twice.
                        objDigType.strType1 = IIf(Trim(objContract.DigType1) = "", "类型一", Trim(objContract.DigType1))
                        objDigType.strType2 = IIf(Trim(objContract.DigType2) = "", "类型二", Trim(objContract.DigType2))
                        objDigType.strType3 = IIf(Trim(objContract.DigType3) = "", "类型三", Trim(objContract.DigType3))
                        objDigType.strType4 = IIf(Trim(objContract.DigType4) = "", "类型四", Trim(objContract.DigType4))
                        m_RepFrm.UcDataReport1.DigType = objDigType

                        ' The loop bounds come from the report array just sized, which match the
                        ' source list's bounds exactly.
                        For i = 0 To UBound(m_RepFrm.UcDataReport1.DigReportDatas)
                            With m_RepFrm.UcDataReport1
                                .DigReportDatas(i).strPegNo = gobjTableDig.DigRecordList(i).PegNo
                                ' Heights are formatted to three decimals, and the area and every
                                ' value after it to two. For example, 3.14159 becomes 3.142 and
                                ' 12.5 becomes 12.50.
                                .DigReportDatas(i).sngDesignHeight = Format$(gobjTableDig.DigRecordList(i).DesignHeight, "0.000")
                                .DigReportDatas(i).sngPreConsHeight = Format$(gobjTableDig.DigRecordList(i).PreMeasure, "0.000")
                                .DigReportDatas(i).sngNowConsHeight = Format$(gobjTableDig.DigRecordList(i).NowMeasure, "0.000")
                                .DigReportDatas(i).sngNowMeasureArea = Format$(gobjTableDig.DigRecordList(i).NowMeasureArea, "0.00")
                                .DigReportDatas(i).sngDistance = Format$(gobjTableDig.DigRecordList(i).Distance, "0.00")
                                .DigReportDatas(i).sngDesignAmount = Format$(gobjTableDig.DigRecordList(i).DesignMeasure, "0.00")
                                .DigReportDatas(i).sngAddUpAmount = Format$(gobjTableDig.DigRecordList(i).AddUpMeasure, "0.00")
                                .DigReportDatas(i).sngProTotalAmount = Format$(gobjTableDig.DigRecordList(i).TotalMeasure, "0.00")
                                .DigReportDatas(i).sngType1 = Format$(gobjTableDig.DigRecordList(i).Type1, "0.00")
                                .DigReportDatas(i).sngType2 = Format$(gobjTableDig.DigRecordList(i).Type2, "0.00")
                                .DigReportDatas(i).sngType3 = Format$(gobjTableDig.DigRecordList(i).Type3, "0.00")
                                .DigReportDatas(i).sngType4 = Format$(gobjTableDig.DigRecordList(i).Type4, "0.00")
                            End With
                        Next
                    End If


                    ' Style 1 matches combo position 0. In every branch, InitialPagesAndCombox is
                    ' the last call, made after the style and data arrays are in place.
                    m_RepFrm.UcDataReport1.ReportStyle = 1
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
                Case 1
                    ' Same flow as the dig branch, but on the fill table object, its
                    ' FillRecordList and the contract's fill type names; it ends with style 2.
                    With gobjTableFill
                        .mobjTotalPegs = mobjTableOperate.TotalPegs
                        .LineBeginIndex = mobjTableOperate.SelectLineBeginIndex
                        .LineEndIndex = mobjTableOperate.SelectLineEndIndex
                        .SelectTraLine = mobjTableOperate.SelectTraLine
                        .SortLineByDate = mobjTableOperate.SortLineByDate
                        .mdtBeginDate = mobjTableOperate.LineBeginDate
                        .mdtEndDate = mobjTableOperate.LineEndDate
                        .InitList()
                    End With
                    ' If FillRecordList is Nothing, the fill array, the contract lookup and the
                    ' fill type labels are all skipped, but style 2 is still set.
                    If gobjTableFill.FillRecordList IsNot Nothing Then
                        ReDim m_RepFrm.UcDataReport1.FillReportDatas(UBound(gobjTableFill.FillRecordList))
                        objContract = gobjOperator.MixContracts.GetById(GetContractId)
                        ' Fill type names use the same blank fallback labels as the dig type
                        ' names.
                        objFillType.strType1 = IIf(Trim(objContract.FillType1) = "", "类型一", Trim(objContract.FillType1))
                        objFillType.strType2 = IIf(Trim(objContract.FillType2) = "", "类型二", Trim(objContract.FillType2))
                        objFillType.strType3 = IIf(Trim(objContract.FillType3) = "", "类型三", Trim(objContract.FillType3))
                        objFillType.strType4 = IIf(Trim(objContract.FillType4) = "", "类型四", Trim(objContract.FillType4))
                        m_RepFrm.UcDataReport1.FillType = objFillType

                        For i = 0 To UBound(m_RepFrm.UcDataReport1.FillReportDatas)

                            With m_RepFrm.UcDataReport1
                                .FillReportDatas(i).strPegNo = gobjTableFill.FillRecordList(i).PegNo
                                ' Same precision split as the dig rows: heights at three decimals,
                                ' areas, distances and amounts at two.
                                .FillReportDatas(i).sngDesignHeight = Format$(gobjTableFill.FillRecordList(i).DesignHeight, "0.000")
                                .FillReportDatas(i).sngPreConsHeight = Format$(gobjTableFill.FillRecordList(i).PreMeasure, "0.000")
                                .FillReportDatas(i).sngNowConsHeight = Format$(gobjTableFill.FillRecordList(i).NowMeasure, "0.000")
                                .FillReportDatas(i).sngNowMeasureArea = Format$(gobjTableFill.FillRecordList(i).NowMeasureArea, "0.00")
                                .FillReportDatas(i).sngDistance = Format$(gobjTableFill.FillRecordList(i).Distance, "0.00")
                                .FillReportDatas(i).sngDesignAmount = Format$(gobjTableFill.FillRecordList(i).DesignMeasure, "0.00")
                                .FillReportDatas(i).sngAddUpAmount = Format$(gobjTableFill.FillRecordList(i).AddUpMeasure, "0.00")
                                .FillReportDatas(i).sngProTotalAmount = Format$(gobjTableFill.FillRecordList(i).TotalMeasure, "0.00")
                                .FillReportDatas(i).sngType1 = Format$(gobjTableFill.FillRecordList(i).Type1, "0.00")
                                .FillReportDatas(i).sngType2 = Format$(gobjTableFill.FillRecordList(i).Type2, "0.00")
                                .FillReportDatas(i).sngType3 = Format$(gobjTableFill.FillRecordList(i).Type3, "0.00")
                                .FillReportDatas(i).sngType4 = Format$(gobjTableFill.FillRecordList(i).Type4, "0.00")
                            End With
                        Next
                    End If


                    m_RepFrm.UcDataReport1.ReportStyle = 2
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
                Case 2
                    ' Only the peg set is handed over. None of the line range, chosen line or date
                    ' settings that the dig, fill and contract branches set is assigned on this
                    ' table object here.
                    With gobjTableMeasure
                        .mobjTotalPegs = mobjTableOperate.TotalPegs
                        .InitList()
                    End With
                    ' Same Nothing guard and one-to-one sizing as above. This branch has no
                    ' contract type names, so no contract lookup happens.
                    If gobjTableMeasure.MeasureRecordList IsNot Nothing Then
                        ReDim m_RepFrm.UcDataReport1.CountCheckDatas(UBound(gobjTableMeasure.MeasureRecordList))
                        For i = 0 To UBound(m_RepFrm.UcDataReport1.CountCheckDatas)

                            With m_RepFrm.UcDataReport1
                                .CountCheckDatas(i).strPegNo = gobjTableMeasure.MeasureRecordList(i).PegNo
                                ' TraHeight keeps three decimals like the design height; break
                                ' areas, averages, distance and amounts use two.
                                .CountCheckDatas(i).sngDesignHeight = Format$(gobjTableMeasure.MeasureRecordList(i).DesignHeight, "0.000")
                                .CountCheckDatas(i).sngTraHeight = Format$(gobjTableMeasure.MeasureRecordList(i).TraHeight, "0.000")
                                .CountCheckDatas(i).sngBreakAreaFill = Format$(gobjTableMeasure.MeasureRecordList(i).BreakFill, "0.00")
                                .CountCheckDatas(i).sngBreakAreaDig = Format$(gobjTableMeasure.MeasureRecordList(i).BreakDig, "0.00")
                                .CountCheckDatas(i).sngDistance = Format$(gobjTableMeasure.MeasureRecordList(i).Distance, "0.00")
                                .CountCheckDatas(i).sngAveAreaFill = Format$(gobjTableMeasure.MeasureRecordList(i).AveFill, "0.00")
                                .CountCheckDatas(i).sngAveAreaDig = Format$(gobjTableMeasure.MeasureRecordList(i).AveDig, "0.00")
                                .CountCheckDatas(i).sngProTotalAmount = Format$(gobjTableMeasure.MeasureRecordList(i).TotalProject, "0.00")
                                .CountCheckDatas(i).sngProAmountFill = Format$(gobjTableMeasure.MeasureRecordList(i).ProjectFill, "0.00")
                                .CountCheckDatas(i).sngProAmountDig = Format$(gobjTableMeasure.MeasureRecordList(i).ProjectDig, "0.00")
                            End With

                        Next
                    End If

                    m_RepFrm.UcDataReport1.ReportStyle = 3
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
                Case 3
                    ' Takes the full selection, like the dig and fill branches, but copies fill
                    ' and dig figures side by side into ConsAmountDatas, with no contract lookup;
                    ' it ends with style 4.
                    With gobjTableContract
                        .mobjTotalPegs = mobjTableOperate.TotalPegs
                        .LineBeginIndex = mobjTableOperate.SelectLineBeginIndex
                        .LineEndIndex = mobjTableOperate.SelectLineEndIndex
                        .SelectTraLine = mobjTableOperate.SelectTraLine
                        .SortLineByDate = mobjTableOperate.SortLineByDate
                        .mdtBeginDate = mobjTableOperate.LineBeginDate
                        .mdtEndDate = mobjTableOperate.LineEndDate
                        .InitList()
                    End With
                    If gobjTableContract.ContractRecordList IsNot Nothing Then
                        ReDim m_RepFrm.UcDataReport1.ConsAmountDatas(UBound(gobjTableContract.ContractRecordList))
                        For i = 0 To UBound(m_RepFrm.UcDataReport1.ConsAmountDatas)

                            With m_RepFrm.UcDataReport1
                                .ConsAmountDatas(i).strPegNo = gobjTableContract.ContractRecordList(i).PegNo
                                .ConsAmountDatas(i).sngDesignHeight = Format$(gobjTableContract.ContractRecordList(i).DesignHeight, "0.000")
                                .ConsAmountDatas(i).sngPreConsHeight = Format$(gobjTableContract.ContractRecordList(i).PreMeasure, "0.000")
                                .ConsAmountDatas(i).sngNowConsHeight = Format$(gobjTableContract.ContractRecordList(i).NowMeasure, "0.000")
                                .ConsAmountDatas(i).sngNowMeasureAreaFill = Format$(gobjTableContract.ContractRecordList(i).NowMeasureAreaFill, "0.00")
                                .ConsAmountDatas(i).sngNowMeasureAreaDig = Format$(gobjTableContract.ContractRecordList(i).NowMeasureAreaDig, "0.00")
                                .ConsAmountDatas(i).sngDistance = Format$(gobjTableContract.ContractRecordList(i).Distance, "0.00")
                                .ConsAmountDatas(i).sngAveAreaFill = Format$(gobjTableContract.ContractRecordList(i).AveAreaFill, "0.00")
                                .ConsAmountDatas(i).sngAveAreaDig = Format$(gobjTableContract.ContractRecordList(i).AveAreaDig, "0.00")
                                .ConsAmountDatas(i).sngProAmountFill = Format$(gobjTableContract.ContractRecordList(i).ProjectFill, "0.00")
                                .ConsAmountDatas(i).sngProAmountDig = Format$(gobjTableContract.ContractRecordList(i).ProjectDig, "0.00")
                                .ConsAmountDatas(i).sngProTotalAmount = Format$(gobjTableContract.ContractRecordList(i).TotalMeasure, "0.00")
                            End With

                        Next
                    End If


                    m_RepFrm.UcDataReport1.ReportStyle = 4
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
                Case 4
                    ' Like the measure branch, only the peg set is handed over before InitList;
                    ' the rows then carry fill and dig figures for style 5.
                    With gobjTableChange1
                        .mobjTotalPegs = mobjTableOperate.TotalPegs
                        .InitList()
                    End With
                    If gobjTableChange1.Change1RecordList IsNot Nothing Then
                        ReDim m_RepFrm.UcDataReport1.ProChange1Datas(UBound(gobjTableChange1.Change1RecordList))
                        For i = 0 To UBound(m_RepFrm.UcDataReport1.ProChange1Datas)

                            With m_RepFrm.UcDataReport1
                                .ProChange1Datas(i).strPegNo = gobjTableChange1.Change1RecordList(i).PegNo
                                .ProChange1Datas(i).sngDesignHeight = Format$(gobjTableChange1.Change1RecordList(i).DesignHeight, "0.000")
                                .ProChange1Datas(i).sngBreakAreaFill = Format$(gobjTableChange1.Change1RecordList(i).BreakAreaFill, "0.00")
                                .ProChange1Datas(i).sngBreakAreaDig = Format$(gobjTableChange1.Change1RecordList(i).BreakAreaDig, "0.00")
                                .ProChange1Datas(i).sngDistance = Format$(gobjTableChange1.Change1RecordList(i).Distance, "0.00")
                                .ProChange1Datas(i).sngAveAreaFill = Format$(gobjTableChange1.Change1RecordList(i).AveAreaFill, "0.00")
                                .ProChange1Datas(i).sngAveAreaDig = Format$(gobjTableChange1.Change1RecordList(i).AveAreaDig, "0.00")
                                .ProChange1Datas(i).sngProAmountFill = Format$(gobjTableChange1.Change1RecordList(i).ProjectFill, "0.00")
                                .ProChange1Datas(i).sngProAmountDig = Format$(gobjTableChange1.Change1RecordList(i).ProjectDig, "0.00")
                                .ProChange1Datas(i).sngProTotalAmount = Format$(gobjTableChange1.Change1RecordList(i).TotalMeasure, "0.00")
                            End With
                        Next
                    End If


                    m_RepFrm.UcDataReport1.ReportStyle = 5
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
                Case 5
                    ' This table object is given only the contract id, not the peg set or any line
                    ' or date settings.
                    With gobjTableChange2
                        .ContractId = mobjTableOperate.ContractId
                        .InitList()
                    End With
                    ' A Nothing list leaves ProChange2Datas unset while style 6 and page setup
                    ' still run.
                    If gobjTableChange2.Change2RecordList IsNot Nothing Then
                        ReDim m_RepFrm.UcDataReport1.ProChange2Datas(UBound(gobjTableChange2.Change2RecordList))
                        For i = 0 To UBound(m_RepFrm.UcDataReport1.ProChange2Datas)

                            With m_RepFrm.UcDataReport1
                                .ProChange2Datas(i).strPegNo = gobjTableChange2.Change2RecordList(i).PegNo
                                ' Change number, count, content, unit and remark are copied as
                                ' they are; only ProAmount is formatted, to two decimals.
                                .ProChange2Datas(i).strProChangeNo = gobjTableChange2.Change2RecordList(i).ProChangeNo
                                .ProChange2Datas(i).strProChangeNum = gobjTableChange2.Change2RecordList(i).ProChangeNum
                                .ProChange2Datas(i).strProChangeContent = gobjTableChange2.Change2RecordList(i).ProChangeContent
                                .ProChange2Datas(i).strUnit = gobjTableChange2.Change2RecordList(i).Unit
                                .ProChange2Datas(i).strCommont = gobjTableChange2.Change2RecordList(i).Commont
                                .ProChange2Datas(i).sngProAmount = Format$(gobjTableChange2.Change2RecordList(i).ProAmount, "0.00")
                            End With
                        Next
                    End If


                    m_RepFrm.UcDataReport1.ReportStyle = 6
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
                Case 6
                    ' Takes the peg set plus SubContracts; no other branch sets SubContracts.
                    With gobjTableClear
                        .mobjTotalPegs = mobjTableOperate.TotalPegs
                        .SubContracts = mobjTableOperate.SubContracts
                        .InitList()
                    End With
                    ' Same Nothing guard, with ClearSurAmount sized to the clear list's upper
                    ' bound.
                    If gobjTableClear.ClearRecordList IsNot Nothing Then
                        ReDim m_RepFrm.UcDataReport1.ClearSurAmount(UBound(gobjTableClear.ClearRecordList))
                        For i = 0 To UBound(m_RepFrm.UcDataReport1.ClearSurAmount)

                            With m_RepFrm.UcDataReport1
                                .ClearSurAmount(i).strPegNo = gobjTableClear.ClearRecordList(i).PegNo
                                .ClearSurAmount(i).sngWidth = Format$(gobjTableClear.ClearRecordList(i).Width, "0.00")
                                .ClearSurAmount(i).sngDistance = Format$(gobjTableClear.ClearRecordList(i).Distance, "0.00")
                                .ClearSurAmount(i).sngArea = Format$(gobjTableClear.ClearRecordList(i).Area, "0.00")
                                ' Deep goes into sngHight at three decimals, while width,
                                ' distance, area and amount use two.
                                .ClearSurAmount(i).sngHight = Format$(gobjTableClear.ClearRecordList(i).Deep, "0.000")
                                .ClearSurAmount(i).sngProAmount = Format$(gobjTableClear.ClearRecordList(i).Measure, "0.00")
                            End With
                        Next
                    End If
                    ' The current print settings are read back, switched to portrait and assigned
                    ' again. This is the only branch that changes the settings given before the
                    ' Select, so every other report keeps the TPrintSet(True) values from this
                    ' method.
                    objPrintingSet = m_RepFrm.UcDataReport1.PrintingSet
                    objPrintingSet.LandScape = False
                    m_RepFrm.UcDataReport1.PrintingSet = objPrintingSet
                    ' Style 7 for combo position 6; the orientation change is made before
                    ' InitialPagesAndCombox runs.
                    m_RepFrm.UcDataReport1.ReportStyle = 7
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
                Case 7
                    ' cboOutputLine position 0 calls InitList with no argument, and any later
                    ' position p calls InitList(p - 1); position 3, for example, passes 2. Only
                    ' this branch reads cboOutputLine.
                    With gobjTableOld1
                        .mobjTotalPegs = mobjTableOperate.TotalPegs
                        If Me.cboOutputLine.SelectedIndex = 0 Then
                            .InitList()
                        Else
                            ' Position 1 passes 0, so the index given to InitList counts from the
                            ' second combo entry.
                            .InitList(Me.cboOutputLine.SelectedIndex - 1)
                        End If
                    End With
                    If gobjTableOld1.Old1RecordList IsNot Nothing Then
                        ' Each report row gets its own left and right point arrays sized to match
                        ' the source row. A side that is Nothing in the source is not sized here.
                        ReDim m_RepFrm.UcDataReport1.AbXAbYTraDatas(UBound(gobjTableOld1.Old1RecordList))
                        For i = 0 To UBound(m_RepFrm.UcDataReport1.AbXAbYTraDatas)
                            ' Idx walks the points of one side line and is reused for the left and
                            ' right sides.
                            Dim Idx As Integer
                            If gobjTableOld1.Old1RecordList(i).LeftTraLine IsNot Nothing Then
                                ReDim m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).LeftTraLine(UBound(gobjTableOld1.Old1RecordList(i).LeftTraLine))
                            End If
                            If gobjTableOld1.Old1RecordList(i).RightTraLine IsNot Nothing Then
                                ReDim m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).RightTraLine(UBound(gobjTableOld1.Old1RecordList(i).RightTraLine))
                            End If
                            m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).strPegNo = IIf(gobjTableOld1.Old1RecordList(i).strPegNo = Nothing, Nothing, gobjTableOld1.Old1RecordList(i).strPegNo)
                            ' Only this branch copies MiddlePeg. Its X and Y go to three decimals,
                            ' like every coordinate in these three branches.
                            m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).MiddlePeg.X = Format$(gobjTableOld1.Old1RecordList(i).MiddlePeg.X, "0.000")
                            m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).MiddlePeg.Y = Format$(gobjTableOld1.Old1RecordList(i).MiddlePeg.Y, "0.000")
                            ' The loops test the report row's side array, which was sized just
                            ' above only when the source side exists. Its bound equals the
                            ' source's, so Idx stays in range of both.
                            If m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).LeftTraLine IsNot Nothing Then
                                For Idx = 0 To UBound(m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).LeftTraLine)
                                    m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).LeftTraLine(Idx).X = Format$(gobjTableOld1.Old1RecordList(i).LeftTraLine(Idx).X, "0.000")
                                    m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).LeftTraLine(Idx).Y = Format$(gobjTableOld1.Old1RecordList(i).LeftTraLine(Idx).Y, "0.000")
                                Next
                            End If
                            If m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).RightTraLine IsNot Nothing Then
                                For Idx = 0 To UBound(m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).RightTraLine)
                                    m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).RightTraLine(Idx).X = Format$(gobjTableOld1.Old1RecordList(i).RightTraLine(Idx).X, "0.000")
                                    m_RepFrm.UcDataReport1.AbXAbYTraDatas(i).RightTraLine(Idx).Y = Format$(gobjTableOld1.Old1RecordList(i).RightTraLine(Idx).Y, "0.000")
                                Next
                            End If

                        Next
                    End If


                    ' Style 8 for combo position 7.
                    m_RepFrm.UcDataReport1.ReportStyle = 8
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
                Case 8
                    ' Same row shape as the previous branch, but filled from the second table
                    ' object without the output-line choice and without MiddlePeg.
                    With gobjTableOld2
                        .mobjTotalPegs = mobjTableOperate.TotalPegs
                        .InitList()
                    End With
                    If gobjTableOld2.Old2RecordList IsNot Nothing Then
                        ReDim m_RepFrm.UcDataReport1.ReXReYTraDatas(UBound(gobjTableOld2.Old2RecordList))
                        For i = 0 To UBound(m_RepFrm.UcDataReport1.ReXReYTraDatas)
                            Dim Idx As Integer
                            If gobjTableOld2.Old2RecordList(i).LeftTraLine IsNot Nothing Then
                                ReDim m_RepFrm.UcDataReport1.ReXReYTraDatas(i).LeftTraLine(UBound(gobjTableOld2.Old2RecordList(i).LeftTraLine))
                            End If
                            If gobjTableOld2.Old2RecordList(i).RightTraLine IsNot Nothing Then
                                ReDim m_RepFrm.UcDataReport1.ReXReYTraDatas(i).RightTraLine(UBound(gobjTableOld2.Old2RecordList(i).RightTraLine))
                            End If
                            ' The peg number is copied directly.
                            m_RepFrm.UcDataReport1.ReXReYTraDatas(i).strPegNo = gobjTableOld2.Old2RecordList(i).strPegNo
                            If m_RepFrm.UcDataReport1.ReXReYTraDatas(i).LeftTraLine IsNot Nothing Then
                                For Idx = 0 To UBound(m_RepFrm.UcDataReport1.ReXReYTraDatas(i).LeftTraLine)
                                    m_RepFrm.UcDataReport1.ReXReYTraDatas(i).LeftTraLine(Idx).X = Format$(gobjTableOld2.Old2RecordList(i).LeftTraLine(Idx).X, "0.000")
                                    m_RepFrm.UcDataReport1.ReXReYTraDatas(i).LeftTraLine(Idx).Y = Format$(gobjTableOld2.Old2RecordList(i).LeftTraLine(Idx).Y, "0.000")
                                Next
                            End If
                            If m_RepFrm.UcDataReport1.ReXReYTraDatas(i).RightTraLine IsNot Nothing Then
                                For Idx = 0 To UBound(m_RepFrm.UcDataReport1.ReXReYTraDatas(i).RightTraLine)
                                    m_RepFrm.UcDataReport1.ReXReYTraDatas(i).RightTraLine(Idx).X = Format$(gobjTableOld2.Old2RecordList(i).RightTraLine(Idx).X, "0.000")
                                    m_RepFrm.UcDataReport1.ReXReYTraDatas(i).RightTraLine(Idx).Y = Format$(gobjTableOld2.Old2RecordList(i).RightTraLine(Idx).Y, "0.000")
                                Next
                            End If

                        Next
                    End If


                    m_RepFrm.UcDataReport1.ReportStyle = 9
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
                Case 9
                    ' Same steps as the previous branch on the third table object, filling
                    ' AbXReYTraDatas for style 10.
                    With gobjTableOld3
                        .mobjTotalPegs = mobjTableOperate.TotalPegs
                        .InitList()
                    End With
                    If gobjTableOld3.Old3RecordList IsNot Nothing Then
                        ReDim m_RepFrm.UcDataReport1.AbXReYTraDatas(UBound(gobjTableOld3.Old3RecordList))
                        For i = 0 To UBound(m_RepFrm.UcDataReport1.AbXReYTraDatas)
                            Dim Idx As Integer
                            If gobjTableOld3.Old3RecordList(i).LeftTraLine IsNot Nothing Then
                                ReDim m_RepFrm.UcDataReport1.AbXReYTraDatas(i).LeftTraLine(UBound(gobjTableOld3.Old3RecordList(i).LeftTraLine))
                            End If
                            If gobjTableOld3.Old3RecordList(i).RightTraLine IsNot Nothing Then
                                ReDim m_RepFrm.UcDataReport1.AbXReYTraDatas(i).RightTraLine(UBound(gobjTableOld3.Old3RecordList(i).RightTraLine))
                            End If
                            m_RepFrm.UcDataReport1.AbXReYTraDatas(i).strPegNo = gobjTableOld3.Old3RecordList(i).strPegNo
                            If m_RepFrm.UcDataReport1.AbXReYTraDatas(i).LeftTraLine IsNot Nothing Then
                                For Idx = 0 To UBound(m_RepFrm.UcDataReport1.AbXReYTraDatas(i).LeftTraLine)
                                    m_RepFrm.UcDataReport1.AbXReYTraDatas(i).LeftTraLine(Idx).X = Format$(gobjTableOld3.Old3RecordList(i).LeftTraLine(Idx).X, "0.000")
                                    m_RepFrm.UcDataReport1.AbXReYTraDatas(i).LeftTraLine(Idx).Y = Format$(gobjTableOld3.Old3RecordList(i).LeftTraLine(Idx).Y, "0.000")
                                Next
                            End If
                            If m_RepFrm.UcDataReport1.AbXReYTraDatas(i).RightTraLine IsNot Nothing Then
                                For Idx = 0 To UBound(m_RepFrm.UcDataReport1.AbXReYTraDatas(i).RightTraLine)
                                    m_RepFrm.UcDataReport1.AbXReYTraDatas(i).RightTraLine(Idx).X = Format$(gobjTableOld3.Old3RecordList(i).RightTraLine(Idx).X, "0.000")
                                    m_RepFrm.UcDataReport1.AbXReYTraDatas(i).RightTraLine(Idx).Y = Format$(gobjTableOld3.Old3RecordList(i).RightTraLine(Idx).Y, "0.000")
                                Next
                            End If

                        Next
                    End If

                    ' Style 10 is the highest; combo position 9 is the last one handled.
                    m_RepFrm.UcDataReport1.ReportStyle = 10
                    m_RepFrm.UcDataReport1.InitialPagesAndCombox()
            End Select

            ' Show opens the window without waiting, so this method returns while the report stays
            ' open. Exit Sub keeps a successful run from falling into ErrHandler.
            m_RepFrm.Show()
            Exit Sub
ErrHandler:
            ' The window is disposed before the message appears. Settings already written to the
            ' shared table objects stay as they were when the error occurred.
            m_RepFrm.Dispose()
            ' Err.Description carries the text of whichever statement failed, whether a lookup,
            ' InitList, a format or a record copy.
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        End Sub


    End Class
End Namespace
