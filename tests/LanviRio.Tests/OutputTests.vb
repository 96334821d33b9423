Imports System.Data.OleDb
Imports System.IO
Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Forms
Imports LanviRio.Main.modMain
Imports NorvoVel.LanviRioComponent
Imports Xunit

''' <summary>
''' The output module (COutput_Frm) as the main window opens it: three bed stations K0+000, K0+020
''' and K0+040 with a ground line, construction line 1 (saved areas and volumes, as the
''' construction module leaves them) and a design line; K0+020 is a changed station.
''' </summary>
<Collection("modMain")>
Public Class OutputTests
    Implements IDisposable

    ''' <summary>
    ''' A shared list because OpenModule is Shared; Dispose closes and empties it after each test.
    ''' </summary>
    Private Shared mobjHosts As New List(Of Form)

    ''' <summary>
    ''' Station i's line-1 dig and fill areas; the saved class-1 volumes are ten times these, so
    ''' station 1 stores 200 dig and 20 fill.
    ''' </summary>
    Private Shared ReadOnly DIG_AREAS As Double() = {12, 20, 30}
    Private Shared ReadOnly FILL_AREAS As Double() = {1, 2, 3}

    Private Shared Sub Exec(ByVal pSql As String, ParamArray pValues() As Object)
        Dim objCmd As New OleDbCommand
        objCmd.CommandText = pSql
        For i As Integer = 0 To pValues.Length - 1
            Dim intType As OleDbType = OleDbType.VarChar
            If TypeOf pValues(i) Is Integer OrElse TypeOf pValues(i) Is Long Then intType = OleDbType.Integer
            If TypeOf pValues(i) Is Double Then intType = OleDbType.Double
            If TypeOf pValues(i) Is Boolean Then intType = OleDbType.Boolean
            If TypeOf pValues(i) Is Date Then intType = OleDbType.DBDate
            objCmd.Parameters.Add("@p" & i, intType).Value = pValues(i)
        Next
        ' Insert is also used for the Update statement in RailFillReportTakesTheDesignLineAreas.
        gobjDB.Insert(objCmd)
    End Sub

    ''' <summary>
    ''' Five points at x = -12..12, all at the line's height, so every line is flat.
    ''' </summary>
    Private Shared Sub AddPoints(ByVal pPegId As Long, ByVal pLineNo As Integer, ByVal pHeight As Double)
        Dim dblX As Double() = {-12, -6, 0, 6, 12}
        For i As Integer = 0 To dblX.Length - 1
            Exec("Insert Into point(pegid,lineno,pointno,abheight,heighttozero,widthtozero) Values(?,?,?,?,?,?)", pPegId, pLineNo, i + 1, pHeight, 0, dblX(i))
        Next
    End Sub

    ''' <summary>Logs in, makes the stations and opens the module on its sub-contract.</summary>
    Private Shared Function OpenModule(Optional ByVal pVaryIndex As Integer = 1, Optional ByVal pRail As Boolean = False) As COutput_Frm
        ' The order matters: login, then the contract and current sub-contract, then stations
        ' whose ids the lines need, then the globals and templates, and only then the form.
        LoginAsAdmin()
        Dim objSub As CSubContract = AddContractWithSubContract("输出")
        ' The contract type is changed only on the in-memory operator object, not in the database.
        If pRail Then gobjOperator.MixContracts.GetById(objSub.ContractId).ContractType = TProjectType.RAILROAD
        CProjectTree_Frm.SetCurrent(objSub.ContractId, objSub.SubContractId)
        For i As Integer = 0 To 2
            ' The station number is "K0+0" plus i * 20 in two digits (i = 2 gives "K0+040"); the
            ' ground height is 100 + i, the design height 98, and only station pVaryIndex is
            ' marked changed.
            Exec("Insert Into peg(subcontractid,rowno,pegno,pegmile,traheight,desheight,isbed,isvary,haveconsline) Values(?,?,?,?,?,?,?,?,?)",
                 objSub.SubContractId, i + 1, "K0+0" & (i * 20).ToString("00"), i * 20.0, 100.0 + i, 98.0, True, i = pVaryIndex, True)
        Next
        ' Ordering by rowno makes lngIds(i) the id of station i for the inserts below.
        Dim objReader As OleDbDataReader = gobjDB.SelectDB("Select pegid From peg Where subcontractid=" & objSub.SubContractId & " Order by rowno")
        Dim lngIds As New List(Of Long)
        While objReader.Read()
            lngIds.Add(CLng(objReader("pegid")))
        End While
        objReader.Close()
        For i As Integer = 0 To 2
            Exec("Insert Into line(pegid,lineno,consheight) Values(?,?,?)", lngIds(i), 0, 100.0 + i)
            AddPoints(lngIds(i), 0, 100.0 + i)
            Exec("Insert Into line(pegid,lineno,consdate,consheight,digarea,fillarea,digtype1cubage,filltype1cubage) Values(?,?,?,?,?,?,?,?)",
                 lngIds(i), 1, New Date(2026, 1, 10), 99.0 + i / 2, DIG_AREAS(i), FILL_AREAS(i), DIG_AREAS(i) * 10, FILL_AREAS(i) * 10)
            AddPoints(lngIds(i), 1, 99.0 + i / 2)
            Exec("Insert Into line(pegid,lineno,consheight) Values(?,?,?)", lngIds(i), 220, 98.0)
            AddPoints(lngIds(i), 220, 98.0)
        Next
        ' A single change record for K0+020, which the second change report must list with amount
        ' 12.5.
        Exec("Insert Into prochange(contractid,rowno,prochangeno,prochangenum,pegno,prochangecontent,proamount,unit,commont) Values(?,?,?,?,?,?,?,?,?)",
             objSub.ContractId, 1, "BG-01", "1", "K0+020", "加宽", 12.5, "m3", "")

        gLockType = TLockType.SENSE4
        ' New global table objects each time, so no table object from an earlier test is reused.
        gobjTableDig = New ControlCls.CTableDig
        gobjTableFill = New ControlCls.CTableFill
        gobjTableMeasure = New ControlCls.CTableMeasure
        gobjTableContract = New ControlCls.CTableContract
        gobjTableChange1 = New ControlCls.CTableChange1
        gobjTableChange2 = New ControlCls.CTableChange2
        gobjTableClear = New CTableClear
        gobjTableOld1 = New ControlCls.CTableOld1
        gobjTableOld2 = New ControlCls.CTableOld2
        gobjTableOld3 = New ControlCls.CTableOld3
        CloseOutputs()
        ' The report templates sit beside the program (Application.StartupPath).
        Dim strTemplates As String = Path.Combine(Application.StartupPath, "Template")
        ' Copies the templates from the test output folder to the program folder, overwriting
        ' earlier copies.
        Directory.CreateDirectory(strTemplates)
        For Each strFile As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Template"))
            File.Copy(strFile, Path.Combine(strTemplates, Path.GetFileName(strFile)), True)
        Next
        Dim objHost As New Form
        mobjHosts.Add(objHost)
        Dim objOutput As New COutput_Frm
        objOutput.Dock = DockStyle.Fill
        objHost.Controls.Add(objOutput)
        ' The host is shown and its messages handled before Inital, so the module starts on a
        ' visible, created form.
        objHost.Show()
        Application.DoEvents()
        objOutput.Inital()
        Return objOutput
    End Function

    ''' <summary>
    ''' Reads a control by name as a property, whether public or not; a wrong name makes GetProperty
    ''' return Nothing and the call fail.
    ''' </summary>
    Private Shared Function Ctl(Of T)(ByVal pForm As Object, ByVal pName As String) As T
        Return CType(pForm.GetType().GetProperty(pName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(pForm, Nothing), T)
    End Function

    Private Shared Sub CloseOutputs()
        ' ToArray takes a snapshot first, because closing a form changes Application.OpenForms
        ' during the loop.
        For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf objForm Is frmReport OrElse TypeOf objForm Is frmReportForGraph Then objForm.Close()
        Next
    End Sub

    ''' <summary>The report tab with the sub-contract ticked and all three stations picked.</summary>
    Private Shared Sub PickStationsForReports(ByVal pOutput As COutput_Frm)
        ' Tab 1 is the report tab; ticking the sub-contract node and choosing end station index 2
        ' picks all three stations.
        Ctl(Of TabControl)(pOutput, "tabOutType").SelectedIndex = 1
        Ctl(Of TreeView)(pOutput, "treProject").Nodes(0).Nodes(0).Checked = True
        Ctl(Of ComboBox)(pOutput, "cboEndPeg").SelectedIndex = 2
    End Sub

    Private Shared Function ShowReport(ByVal pOutput As COutput_Frm, ByVal pIndex As Integer) As frmReport
        ' Closing earlier viewers lets Single find exactly the report this click opens.
        CloseOutputs()
        Ctl(Of ComboBox)(pOutput, "CboReport").SelectedIndex = pIndex
        Ctl(Of Button)(pOutput, "btnOutOk").PerformClick()
        Dim objReport As frmReport = Application.OpenForms.OfType(Of frmReport)().Single()
        ' No key: the viewer may neither print nor save.
        Assert.False(objReport.UcDataReport1.PrintEnable)
        Assert.False(objReport.UcDataReport1.SaveEnable)
        Return objReport
    End Function

    <Fact>
    Public Sub DigAndFillReportsShowTheVolumesOfTheSavedAreas()
        Dim objOutput As COutput_Frm = OpenModule()
        PickStationsForReports(objOutput)

        Dim objDig As ucDataReport = ShowReport(objOutput, 0).UcDataReport1
        Assert.Equal(CDataType.TReportStyle.DigAmountReport, objDig.ReportStyle)
        Assert.Equal(3, objDig.DigReportDatas.Length)
        Assert.Equal({"K0+000", "K0+020", "K0+040"}, objDig.DigReportDatas.Select(Function(r) r.strPegNo).ToArray())
        Assert.Equal(100.000, CDbl(objDig.DigReportDatas(0).sngPreConsHeight), 3)
        Assert.Equal(99.500, CDbl(objDig.DigReportDatas(1).sngNowConsHeight), 3)
        Assert.Equal(12.00, CDbl(objDig.DigReportDatas(0).sngNowMeasureArea), 3)
        Assert.Equal(20.00, CDbl(objDig.DigReportDatas(0).sngDistance), 3)
        ' Average end areas: (12 + 20) / 2 * 20 and (20 + 30) / 2 * 20.
        Assert.Equal(320.00, CDbl(objDig.DigReportDatas(0).sngAddUpAmount), 3)
        Assert.Equal(500.00, CDbl(objDig.DigReportDatas(1).sngAddUpAmount), 3)
        ' The next station's saved class-1 volume.
        Assert.Equal(200.0, CDbl(objDig.DigReportDatas(0).sngType1), 3)

        Dim objFill As ucDataReport = ShowReport(objOutput, 1).UcDataReport1
        Assert.Equal({"K0+000", "K0+020", "K0+040"}, objFill.FillReportDatas.Select(Function(r) r.strPegNo).ToArray())
        ' Fill areas 1, 2, 3 give (1 + 2) / 2 * 20 = 30 and (2 + 3) / 2 * 20 = 50.
        Assert.Equal(30.00, CDbl(objFill.FillReportDatas(0).sngAddUpAmount), 3)
        Assert.Equal(50.00, CDbl(objFill.FillReportDatas(1).sngAddUpAmount), 3)
        CloseOutputs()
    End Sub

    <Fact>
    Public Sub RailFillReportTakesTheDesignLineAreas()
        Dim objOutput As COutput_Frm = OpenModule(1, True)
        ' Sets the pre-change fill area of every design line in the database to 4, after the
        ' stations are made and before the report is built.
        Exec("Update line set fillareabeforevary=? Where lineno=220", 4.0)
        PickStationsForReports(objOutput)
        Dim objFill As ucDataReport = ShowReport(objOutput, 1).UcDataReport1
        ' Average end areas of the design line: (4 + 4) / 2 * 20.
        Assert.Equal(80.0, CDbl(objFill.FillReportDatas(0).sngDesignAmount), 3)
        CloseOutputs()
    End Sub

    <Fact>
    Public Sub ReportByDateTakesOnlyTheLinesBuiltBeforeTheEndDate()
        Dim objOutput As COutput_Frm = OpenModule()
        PickStationsForReports(objOutput)
        ' Tab 1 picks construction lines by date range instead of by line.
        Ctl(Of TabControl)(objOutput, "tabTableSelectLine").SelectedIndex = 1
        Ctl(Of DateTimePicker)(objOutput, "dtpTableBeginDate").Value = New Date(2026, 1, 1)

        ' Line 1 was built on 2026-01-10.
        Ctl(Of DateTimePicker)(objOutput, "dtpTableEndDate").Value = New Date(2026, 1, 5)
        Dim objBefore As ucDataReport = ShowReport(objOutput, 0).UcDataReport1
        Assert.Equal(100.0, CDbl(objBefore.DigReportDatas(0).sngNowConsHeight), 3)
        Assert.Equal(0.0, CDbl(objBefore.DigReportDatas(0).sngNowMeasureArea), 3)

        Ctl(Of DateTimePicker)(objOutput, "dtpTableEndDate").Value = New Date(2026, 2, 1)
        Dim objAfter As ucDataReport = ShowReport(objOutput, 0).UcDataReport1
        Assert.Equal(99.0, CDbl(objAfter.DigReportDatas(0).sngNowConsHeight), 3)
        Assert.Equal(12.0, CDbl(objAfter.DigReportDatas(0).sngNowMeasureArea), 3)
        CloseOutputs()
    End Sub

    <Fact>
    Public Sub MeasureContractClearAndChangeReportsFillTheirRows()
        Dim objOutput As COutput_Frm = OpenModule()
        PickStationsForReports(objOutput)

        Dim objMeasure As ucDataReport = ShowReport(objOutput, 2).UcDataReport1
        Assert.Equal({"K0+000", "K0+020", "K0+040"}, objMeasure.CountCheckDatas.Select(Function(r) r.strPegNo).ToArray())
        ' Station 1's ground height is 100 + 1 = 101.
        Assert.Equal(101.000, CDbl(objMeasure.CountCheckDatas(1).sngTraHeight), 3)

        Dim objContract As ucDataReport = ShowReport(objOutput, 3).UcDataReport1
        Assert.Equal({"K0+000", "K0+020", "K0+040"}, objContract.ConsAmountDatas.Select(Function(r) r.strPegNo).ToArray())
        ' Station 1's dig area is DIG_AREAS(1) = 20.
        Assert.Equal(20.00, CDbl(objContract.ConsAmountDatas(1).sngNowMeasureAreaDig), 3)

        ' Only the changed station K0+020 and its neighbours.
        Dim objChange1 As ucDataReport = ShowReport(objOutput, 4).UcDataReport1
        ' Contains rather than Equal, because the neighbours of K0+020 are listed as well.
        Assert.Contains("K0+020", objChange1.ProChange1Datas.Select(Function(r) r.strPegNo))

        Dim objChange2 As ucDataReport = ShowReport(objOutput, 5).UcDataReport1
        Assert.Equal("BG-01", objChange2.ProChange2Datas.Single().strProChangeNo)
        Assert.Equal(12.50, CDbl(objChange2.ProChange2Datas.Single().sngProAmount), 3)

        Dim objClear As frmReport = ShowReport(objOutput, 6)
        Assert.Equal({"K0+000", "K0+020", "K0+040"}, objClear.UcDataReport1.ClearSurAmount.Select(Function(r) r.strPegNo).ToArray())
        ' The clearing report is set to portrait.
        Assert.False(objClear.UcDataReport1.PrintingSet.LandScape)
        CloseOutputs()
    End Sub

    <Fact>
    Public Sub ChangeReportKeepsAChangedLastStation()
        ' Only the last station K0+040 is changed: it and the station before it are listed.
        Dim objOutput As COutput_Frm = OpenModule(2)
        PickStationsForReports(objOutput)
        Dim objChange1 As ucDataReport = ShowReport(objOutput, 4).UcDataReport1
        Assert.Equal({"K0+020", "K0+040"}, objChange1.ProChange1Datas.Select(Function(r) r.strPegNo).ToArray())
        CloseOutputs()
    End Sub

    <Fact>
    Public Sub RawDataReportsListTheGroundPoints()
        Dim objOutput As COutput_Frm = OpenModule()
        PickStationsForReports(objOutput)

        Dim objOld1 As ucDataReport = ShowReport(objOutput, 7).UcDataReport1
        Assert.Equal(3, objOld1.AbXAbYTraDatas.Length)
        Assert.Equal("K0+040", objOld1.AbXAbYTraDatas(2).strPegNo)
        Assert.NotEmpty(objOld1.AbXAbYTraDatas(2).LeftTraLine)
        Assert.NotEmpty(objOld1.AbXAbYTraDatas(2).RightTraLine)

        Dim objOld2 As ucDataReport = ShowReport(objOutput, 8).UcDataReport1
        Assert.Equal("K0+000", objOld2.ReXReYTraDatas(0).strPegNo)
        Assert.NotEmpty(objOld2.ReXReYTraDatas(0).RightTraLine)

        Dim objOld3 As ucDataReport = ShowReport(objOutput, 9).UcDataReport1
        Assert.Equal("K0+020", objOld3.AbXReYTraDatas(1).strPegNo)
        Assert.NotEmpty(objOld3.AbXReYTraDatas(1).LeftTraLine)
        CloseOutputs()
    End Sub

    <Fact>
    Public Sub DigReportSavedToExcelHoldsItsRows()
        Dim objOutput As COutput_Frm = OpenModule()
        PickStationsForReports(objOutput)
        ' A header text that must appear in one of the saved rows.
        Ctl(Of TextBox)(objOutput, "txtHead1Content").Text = "测试项目"
        Dim objReport As frmReport = ShowReport(objOutput, 0)
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "lanvirio-dig-" & Guid.NewGuid().ToString("N") & ".xls")

        ' Saving is refused by the viewer without a key; the save code itself is called here.
        Assert.True(objReport.SaveAsExcelFile(strFile))

        ' The saved file is read as tab-separated text lines, one array per row.
        Dim strRows As String()() = File.ReadAllLines(strFile).Select(Function(l) l.Split(ControlChars.Tab)).ToArray()
        Assert.Equal("挖方工程量表", strRows(0)(0))
        Assert.Contains(strRows, Function(r) r.Contains("测试项目"))
        ' Two sheet rows a station: its heights and area, then the span to the next station.
        Dim intRow As Integer = Array.FindIndex(strRows, Function(r) r(0) = "K0+000")
        ' The first row holds the station, design height 98, previous height 100, current height
        ' 99 and area 12.
        Assert.Equal({"K0+000", "98", "100", "99", "12"}, strRows(intRow).Take(5).ToArray())
        ' Columns 5 to 7 of the next row are distance 20, 0 and volume (12 + 20) / 2 * 20 = 320.
        Assert.Equal({"20", "0", "320"}, strRows(intRow + 1).Skip(5).Take(3).ToArray())
        Assert.Contains(strRows, Function(r) r(0) = "K0+040")
        CloseOutputs()
    End Sub

    ''' <summary>The output button on the drawing tab; the three drawing options as the user clicks them.</summary>
    Private Shared Function ShowDrawing(ByVal pOutput As COutput_Frm, ByVal pTicked As Boolean) As ucDrawingOutput
        ' Calling the protected OnClick flips Checked and raises Click as a user's click would,
        ' and only when the box differs, so each box ends at pTicked.
        For Each strBox As String In New String() {"chkConsHeight", "chkConsArea", "chkCutSpillLine"}
            Dim objBox As CheckBox = Ctl(Of CheckBox)(pOutput, strBox)
            If objBox.Checked <> pTicked Then GetType(CheckBox).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objBox, {EventArgs.Empty})
        Next
        CloseOutputs()
        Ctl(Of Button)(pOutput, "btnOutOk").PerformClick()
        Return Application.OpenForms.OfType(Of frmReportForGraph)().Single().ucoutGraph
    End Function

    <Fact>
    Public Sub DrawingOfThreeStationsPagesThem()
        Dim objOutput As COutput_Frm = OpenModule()
        Dim objTree As TreeView = Ctl(Of TreeView)(objOutput, "treProject")
        ' Tab 0 is the drawing tab, which uses the selected tree node rather than a ticked one.
        Ctl(Of TabControl)(objOutput, "tabOutType").SelectedIndex = 0
        objTree.SelectedNode = objTree.Nodes(0).Nodes(0)
        Ctl(Of ComboBox)(objOutput, "cboEndPeg").SelectedIndex = 2

        Dim objGraph As ucDrawingOutput = ShowDrawing(objOutput, False)
        ' The first call clears all three boxes, so none of the three drawing options is on.
        Assert.False(objGraph.DrawH1Text Or objGraph.DrawTWAreaText Or objGraph.CutSpillLine)
        objGraph = ShowDrawing(objOutput, True)
        Assert.False(objGraph.PrintEnable)
        Assert.False(objGraph.SaveEnable)
        Assert.Equal({"K0+000", "K0+020", "K0+040"}, objGraph.Transect.Select(Function(t) t.PegName).ToArray())
        ' All three stations fit on a single page.
        Assert.Equal(1, objGraph.PageTotal)
        Assert.True(objGraph.DrawH1Text And objGraph.DrawTWAreaText And objGraph.CutSpillLine)
        ' The boxes stay ticked after the drawing window opens.
        Assert.True(Ctl(Of CheckBox)(objOutput, "chkConsHeight").Checked And Ctl(Of CheckBox)(objOutput, "chkConsArea").Checked)
        CloseOutputs()
    End Sub

    <Fact>
    Public Sub ReportPrintedToThePdfPrinterLeavesAPdf()
        Dim objOutput As COutput_Frm = OpenModule()
        PickStationsForReports(objOutput)
        Dim objReport As ucDataReport = ShowReport(objOutput, 0).UcDataReport1
        Dim strDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Takes the existing PDFs first, so only files made by this print are counted and deleted.
        Dim strBefore As String() = If(Directory.Exists(strDir), Directory.GetFiles(strDir, "*.pdf"), New String() {})

        ' Printing is refused by the viewer without a key; its print code is called here.
        Dim objMenu As MenuItem = Ctl(Of MenuItem)(objReport, "mnuPrintCurPage")
        objMenu.PerformClick()

        Dim dtEnd As Date = Now.AddSeconds(60)
        ' Polls every 500 ms for up to 60 seconds until the folder exists and holds more PDFs than
        ' before.
        While Now < dtEnd AndAlso (Not Directory.Exists(strDir) OrElse Directory.GetFiles(strDir, "*.pdf").Length = strBefore.Length)
            Threading.Thread.Sleep(500)
        End While
        Dim strNew As String() = Directory.GetFiles(strDir, "*.pdf").Except(strBefore).ToArray()
        Assert.NotEmpty(strNew)
        For Each strFile As String In strNew
            File.Delete(strFile)
        Next
        CloseOutputs()
    End Sub

    <Fact>
    Public Sub SettingsSavedToTheIniAreLoadedAgain()
        Dim objOutput As COutput_Frm = OpenModule()
        Ctl(Of TextBox)(objOutput, "txtProName").Text = "某高速公路"
        Ctl(Of ComboBox)(objOutput, "cboTraWidth").SelectedIndex = 1
        ' The picture settings are saved first; the footer text is then saved for report index 1
        ' only.
        objOutput.SavePicIni()
        Ctl(Of ComboBox)(objOutput, "CboReport").SelectedIndex = 1
        Ctl(Of TextBox)(objOutput, "txtFoot1Content").Text = "李四"
        objOutput.SaveReportIni()

        Dim objAgain As COutput_Frm = OpenModule()
        ' A new module instance must load the saved values back into its controls.
        Assert.Equal("某高速公路", Ctl(Of TextBox)(objAgain, "txtProName").Text)
        Assert.Equal(1, Ctl(Of ComboBox)(objAgain, "cboTraWidth").SelectedIndex)
        Ctl(Of ComboBox)(objAgain, "CboReport").SelectedIndex = 1
        Assert.Equal("李四", Ctl(Of TextBox)(objAgain, "txtFoot1Content").Text)
        Ctl(Of ComboBox)(objAgain, "CboReport").SelectedIndex = 0
        ' Report index 0 has its own footer, so switching to it must not show index 1's text.
        Assert.NotEqual("李四", Ctl(Of TextBox)(objAgain, "txtFoot1Content").Text)
    End Sub

    ''' <summary>Closes the module's host windows and the report and drawing windows a test left open.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test and closes every window that test opened.
        CloseOutputs()
        For Each objHost As Form In mobjHosts
            objHost.Close()
            objHost.Dispose()
        Next
        mobjHosts.Clear()
        ' The module's ini file and the copied templates sit beside the test host, not in a temp folder.
        Dim strStartup As String = Path.GetFullPath(Application.StartupPath).TrimEnd(Path.DirectorySeparatorChar)
        ' Files are deleted only when the program folder differs from the test output folder,
        ' because the templates are copied from that folder and deleting there would remove their
        ' source.
        If strStartup <> Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory).TrimEnd(Path.DirectorySeparatorChar) Then
            File.Delete(Path.Combine(strStartup, "LanviRio.ini"))
            If Directory.Exists(Path.Combine(strStartup, "Template")) Then Directory.Delete(Path.Combine(strStartup, "Template"), True)
        End If
    End Sub
End Class
