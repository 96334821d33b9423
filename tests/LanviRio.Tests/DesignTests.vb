Imports System.IO
Imports System.Linq
Imports LanviRio.DataBase
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.ControlCls
Imports LanviRio.Forms
Imports LanviRio.Main.modMain
Imports Xunit

''' <summary>
''' The design-line module's jobs (CDLineDesign_Frm) through the classes it joins: CTraDataFileControl,
''' the design-line parsers, the design parameters, CDesLineCalControl and CPegCalControl, on a road
''' sub-contract with three stations in a fresh database.
''' </summary>
<Collection("modMain")>
Public Class DesignTests
    ''' <summary>
    ''' Directory of this instance's fresh database. Every file the tests write goes here too, so
    ''' imports and exports read and write next to the database. xUnit builds a new instance for
    ''' each test, so each test starts with its own directory.
    ''' </summary>
    Private ReadOnly mDir As String
    ''' <summary>
    ''' The import calls fill this list with station numbers: stations of the sub-contract that the
    ''' file leaves out, and stations whose rows were rejected. One list is shared by every import a
    ''' test makes.
    ''' </summary>
    Private ReadOnly mList As New ListBox

    ''' <summary>
    ''' Before each test this rebuilds the module globals the controls read: database, common, main
    ''' and design forms, operator and sub-contract. The class's collection keeps tests that set
    ''' these shared globals from running in parallel. The seed gives one sub-contract with three
    ''' stations at 0, 20 and 40 m, with traheight 100, 101 and 102 and desheight 101.
    ''' Heights-to-zero in later asserts are measured against these traheights.
    ''' </summary>
    Public Sub New()
        mDir = NewDatabaseDir()
        gobjDB = New CDAOBase(mDir, "NorneRix0.MDB", "")
        Assert.True(gobjDB.OpenConnection())
        gobjCommon = New CCommon
        gobjMain_Frm = New CMain_Frm
        gobjDesign_Frm = New CDLineDesign_Frm
        gobjDB.Insert("Insert Into contract(contractname,contracttype) Values('C1',0)")
        gobjDB.Insert("Insert Into subcontract(subcontractname,contractid) Values('S1',1)")
        gobjDB.Insert("Insert Into peg(subcontractid,rowno,pegno,pegmile,traheight,desheight) Values(1,1,'K0+000',0,100,101)")
        gobjDB.Insert("Insert Into peg(subcontractid,rowno,pegno,pegmile,traheight,desheight) Values(1,2,'K0+020',20,101,101)")
        gobjDB.Insert("Insert Into peg(subcontractid,rowno,pegno,pegmile,traheight,desheight) Values(1,3,'K0+040',40,102,101)")
        gobjOperator = New COperator
        gobjOperator.CurContractId = 1
        gobjOperator.CurSubContractId = 1
        gobjSubContract = New CSubContract
        gobjSubContract.SubContractId = 1
        ' Loads the station list once so that Pegs() and the helpers have stations to find.
        gobjSubContract.InitialTraPegList()
    End Sub

    ''' <summary>
    ''' Reloads the station list from the database on every call, so callers also see stations that
    ''' an import has added, such as K0+060.
    ''' </summary>
    Private Function Pegs() As CTraPeg()
        gobjSubContract.InitialTraPegList()
        Return gobjSubContract.TraPegs.TraPegs
    End Function

    ''' <summary>
    ''' Linear search that returns Nothing when no station has that number. Callers use the result
    ''' without a check, so an unknown number ends the test with a NullReferenceException.
    ''' </summary>
    Private Function Peg(ByVal pPegNo As String) As CTraPeg
        For Each p As CTraPeg In Pegs()
            If p.PegNo = pPegNo Then Return p
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the lines into the test directory and returns the full path the import calls need. An
    ''' earlier file of the same name is replaced, and several tests write g.csv more than once.
    ''' </summary>
    Private Function WriteFile(ByVal pName As String, ByVal ParamArray pLines() As String) As String
        Dim strFile As String = Path.Combine(mDir, pName)
        File.WriteAllLines(strFile, pLines)
        Return strFile
    End Function

    ''' <summary>Ground points of a station as read back from the database: "x/abheight/heighttozero".</summary>
    Private Function GroundPoints(ByVal pPegNo As String) As String()
        ' Reads the station afresh through Peg, then loads its ground line. A station without one
        ' gives an empty array, which Assert.Empty checks. Each point is formatted with three
        ' decimals: width -10 and height 99 on K0+000 become "-10.000/99.000/-1.000".
        Dim p As CTraPeg = Peg(pPegNo)
        p.InitialTraLine()
        If p.TraLine.TraPoints Is Nothing Then Return New String() {}
        Return Array.ConvertAll(p.TraLine.TraPoints, Function(t) t.WidthToZero.ToString("0.000") & "/" & t.AbHeight.ToString("0.000") & "/" & t.HeightToZero.ToString("0.000"))
    End Function

    ''' <summary>
    ''' Runs a ground-line import the way the form does. A new control gets a freshly loaded station
    ''' list, parses the file in the given height mode and format, and fills mList; the list's items
    ''' come back as strings.
    ''' </summary>
    Private Function Import(ByVal pFile As String, ByVal pMode As THeightMode, ByVal pFormat As TFileFormat) As String()
        Dim ctl As New CTraDataFileControl
        ctl.TraPegs = Pegs()
        ctl.InputTraData(pFile, pMode, pFormat, mList)
        Return mList.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
    End Function

    <Fact>
    Public Sub GroundLineCsvImportSavesMatchedStationsAndListsTheStationMissingFromTheFile()
        ' Two-row CSV: one row holds the station number and widths, then a height row starts with
        ' an empty cell. K9+999 matches no station and is neither saved nor listed. k0+040 is
        ' saved on K0+040 despite the lower case. Only K0+020, absent from the file, is listed.
        ' With HEIGHT_AB the heights are absolute, so 99 on K0+000 gives -1.000 against 100, and
        ' 101.5 on K0+040 gives -0.500 against 102.
        Dim strFile As String = WriteFile("g.csv",
            "K0+000,-10.000,-5.000,0.000,5.000", ",99.000,99.500,100.000,99.800",
            "K9+999,-1,1", ",1,1",
            "k0+040,-4,0,4", ",101.5,102,101.8")

        Assert.Equal(New String() {"K0+020"}, Import(strFile, THeightMode.HEIGHT_AB, TFileFormat.CSV_FORMAT))
        Assert.Equal(New String() {"-10.000/99.000/-1.000", "-5.000/99.500/-0.500", "0.000/100.000/0.000", "5.000/99.800/-0.200"}, GroundPoints("K0+000"))
        Assert.Equal(New String() {"-4.000/101.500/-0.500", "0.000/102.000/0.000", "4.000/101.800/-0.200"}, GroundPoints("K0+040"))
        Assert.Empty(GroundPoints("K0+020"))
    End Sub

    <Fact>
    Public Sub GroundLineOneRowImportTakesPairsAndABadNumberRejectsTheStation()
        ' One-row format: width and height alternate after the station number. In HEIGHT_TO_ZERO
        ' the heights are offsets from K0+020's traheight of 101, so 0.5 becomes 101.5 and -0.3
        ' becomes 100.7. The blank row does not stop the import. The "x" rejects K0+040, which is
        ' listed with K0+000 (not in the file) and gets no points.
        Dim strFile As String = WriteFile("g1.csv",
            "K0+020,-6,0.5,0,0,6,-0.3",
            "",
            "K0+040,-6,x,0,0")

        Assert.Equal(New String() {"K0+000", "K0+040"}, Import(strFile, THeightMode.HEIGHT_TO_ZERO, TFileFormat.CSV_FORMAT))
        Assert.Equal(New String() {"-6.000/101.500/0.500", "0.000/101.000/0.000", "6.000/100.700/-0.300"}, GroundPoints("K0+020"))
        Assert.Empty(GroundPoints("K0+040"))

        ' A height row shorter than its widths stops the import, and the import says so.
        strFile = WriteFile("g2.txt", "K0+000" & vbTab & "-5" & vbTab & "0" & vbTab & "5", " " & vbTab & "99" & vbTab & "100")
        ' Tab-separated rows with three widths but only two heights. The assert needs only that at
        ' least one message was collected during the import, not its wording.
        Assert.NotEmpty(ConstructionTests.AnswerMessages(Sub() Import(strFile, THeightMode.HEIGHT_AB, TFileFormat.TXT_FORMAT)))
    End Sub

    <Fact>
    Public Sub ExportedGroundLinesReimportToTheSamePointsInCsvAndTxt()
        ' Seeds ground lines on two stations and keeps their saved points for comparison; K0+040
        ' gets none.
        Import(WriteFile("g.csv", "K0+000,-10,-5,0,5", ",99,99.5,100,99.8", "K0+020,-3,0,3", ",100.5,101,100.2"),
               THeightMode.HEIGHT_AB, TFileFormat.CSV_FORMAT)
        Dim before0 As String() = GroundPoints("K0+000")
        Dim before20 As String() = GroundPoints("K0+020")

        For Each fmt As TFileFormat In New TFileFormat() {TFileFormat.CSV_FORMAT, TFileFormat.TXT_FORMAT}
            ' One output file per format, named by the enum's integer value, so the two passes
            ' don't overwrite each other.
            Dim strOut As String = Path.Combine(mDir, "out" & CInt(fmt))
            Dim ctl As New CTraDataFileControl
            ctl.TraPegs = Pegs()
            ctl.OutputTraData(strOut, THeightMode.HEIGHT_TO_PRE, fmt)
            ' Each exported station gives two rows, widths then heights, and only the two stations
            ' with ground lines are written.
            Assert.Equal(4, File.ReadAllLines(strOut).Length)
            For Each p As CTraPeg In Pegs()
                ' Deletes every ground line so the reimport has to recreate them; the next assert
                ' checks that the deletion was saved.
                p.DeleteTraLine()
            Next
            Assert.Empty(GroundPoints("K0+000"))

            ' HEIGHT_TO_PRE is used for both export and import, and the reimport reproduces the
            ' saved points to three decimals. K0+040 is the one station the file leaves out.
            Assert.Equal(New String() {"K0+040"}, Import(strOut, THeightMode.HEIGHT_TO_PRE, fmt))
            Assert.Equal(before0, GroundPoints("K0+000"))
            Assert.Equal(before20, GroundPoints("K0+020"))
        Next
    End Sub

    <Fact>
    Public Sub DesignDataImportUpdatesMatchedStationsOnly()
        ' Tab-separated rows of station, design height, fill area and dig area, as the asserts
        ' read them back through InitialPegDesInfor. K0+020 has no row, so it is the only station
        ' listed.
        Dim strFile As String = WriteFile("d.txt", "K0+000" & vbTab & "100.5" & vbTab & "12.3" & vbTab & "0", "K0+040" & vbTab & "101" & vbTab & "0" & vbTab & "4.5")
        Dim ctl As New CTraDataFileControl
        ctl.TraPegs = Pegs()
        ctl.InputDesData(strFile, TFileFormat.TXT_FORMAT, mList)

        Assert.Equal(New Object() {"K0+020"}, mList.Items.Cast(Of Object).ToArray())
        Dim p As CTraPeg = Peg("K0+040")
        p.InitialPegDesInfor()
        Assert.Equal(101.0, p.DesTraHeight)
        Assert.Equal(0.0, p.DesFillArea)
        Assert.Equal(4.5, p.DesDigArea)
        p = Peg("K0+000")
        p.InitialPegDesInfor()
        Assert.Equal(12.3, p.DesFillArea)
    End Sub

    <Fact>
    Public Sub DesignLineImportSavesLine220AddsNewStationsAndReportsBadRows()
        ' k0+020 matches the existing station despite the lower case, and K0+060 is a new station
        ' that gets added. "abc" makes K0+080 fail, so it lands in UnSuccessTegs and is not added.
        ' K0+100 has no points and is neither added nor reported as failed.
        Dim strFile As String = WriteFile("l.csv",
            "k0+020,-12.000,101.000,-6.000,101.150,0.000,101.300,6.000,101.150,12.000,101.000",
            "K0+060,-5,102,0,102.2,5,102",
            "K0+080,-5,abc,0,1",
            "K0+100")
        Dim parser As IParaDataFromFile = New DesDataFromFileByCSV
        Dim intEvents As Integer
        ' Counts the events the parser raises during the import; the assert needs at least one.
        AddHandler parser.ParseingEvent, Sub(o, e) intEvents += 1
        Dim ctl As New CTraDataFileControl
        ctl.TraPegs = Pegs()
        ctl.InputDesLineData(strFile, THeightMode.HEIGHT_AB, parser, mList)
        ctl.ReCurrentSort()

        Assert.True(intEvents > 0)
        Assert.Equal(New String() {"K0+080"}, parser.UnSuccessTegs.Cast(Of CTraPeg).Select(Function(t) t.PegNo).ToArray())
        Dim all As CTraPeg() = Pegs()
        Assert.Equal(New String() {"K0+000", "K0+020", "K0+040", "K0+060"}, all.Select(Function(t) t.PegNo).ToArray())
        Dim p As CTraPeg = Peg("K0+020")
        p.InitialDesLine()
        ' Five width/height pairs become five design points in file order. 101.3 is the point at
        ' width 0, compared to three decimals.
        Assert.Equal(5, p.DesLine.DesPoints.Length)
        Assert.Equal(-12.0, p.DesLine.DesPoints(0).WidthToZero)
        Assert.Equal(101.3, p.DesLine.DesPoints(2).AbHeight, 3)
        p = Peg("K0+060")
        p.InitialDesLine()
        Assert.Equal(3, p.DesLine.DesPoints.Length)
    End Sub

    <Fact>
    Public Sub EachImportDesSectionEntryNamesAParserThatReadsItsFile()
        ' The section as ConfigurationSettings.GetConfig("ImportDesSection") hands it to the import.
        Dim doc As New Xml.XmlDocument
        ' Loads the config embedded in the test assembly and builds ImportDesSection with the
        ' framework's DictionarySectionHandler, which turns each add element into a key/value
        ' pair. Each key must split into two parts on "|". Each value must name a type that
        ' CCommon.CreateInstance can build into a parser.
        doc.Load(GetType(DesignTests).Assembly.GetManifestResourceStream("LanviRio.App.config"))
        Dim section As IDictionary = CType(New System.Configuration.DictionarySectionHandler().Create(Nothing, Nothing, doc.SelectSingleNode("/configuration/ImportDesSection")), IDictionary)
        Assert.Equal(2, section.Count)
        Dim strFile As String = WriteFile("l.txt", "k0+020,-6,0.5,0,0,6,-0.3")
        For Each key As String In section.Keys
            Assert.Equal(2, key.Split("|"c).Length)
            Dim parser As IParaDataFromFile = CCommon.CreateInstance(CStr(section(key)))
            Assert.NotNull(parser)
            ' Each parser reads the same comma-separated one-row file without a station list. Each
            ' still reports K0+020, with heights-to-zero 0.5, 0 and -0.3 taken straight from the
            ' pairs.
            parser.Parse(strFile, THeightMode.HEIGHT_TO_ZERO)
            Dim p As CTraPeg = CType(parser.SuccessTegs(0), CTraPeg)
            Assert.Equal("K0+020", p.PegNo)
            Assert.Equal(New Double() {0.5, 0, -0.3}, p.DesLine.DesPoints.Select(Function(d) d.HeightToZero).ToArray())
        Next
    End Sub

    ''' <summary>A full two-surface road crown and 1:1.5 fill/dig slopes saved on a station, as the parameter page does.</summary>
    Private Sub SaveRoadParameters(ByVal p As CTraPeg, Optional ByVal pDigSlope As String = "1,0,0,1.5,20")
        ' The global design form's validity box is ticked before the parameters are built and
        ' saved; DesignAndAreas later asserts ValidDesPara on them.
        gobjDesign_Frm.chkDesParaVaild.Checked = True
        p.ContractType = TProjectType.ROAD
        ' ContractType is set before InitialDesignPara, and the cast below expects DesPara to come
        ' back as a CRoadDesignPara.
        p.InitialDesignPara()
        Dim road As CRoadDesignPara = CType(p.DesPara, CRoadDesignPara)
        With road.RoadSurface.TwoSurface
            .InputType = TInputType.WIDTHANDGRADE
            .HalfSurface = THalfNum.FULL_SURFACE
            .LSurfaceWidth = 3.5 : .LSurfaceGrade = 2 : .RSurfaceWidth = 3.5 : .RSurfaceGrade = 2
            .LRigShWidth = 0.5 : .LRigShGrade = 2 : .RRigShWidth = 0.5 : .RRigShGrade = 2
            .LSoftShWidth = 0.5 : .LSoftShGrade = 4 : .RSoftShWidth = 0.5 : .RSoftShGrade = 4
            .MidWidth = Double.NaN : .MidHeight = Double.NaN
        End With
        road.SideSlope.LFillSlopePara = "1,0,0,1.5,20"
        road.SideSlope.RFillSlopePara = "1,0,0,1.5,20"
        road.SideSlope.LDigSlopePara = pDigSlope
        road.SideSlope.RDigSlopePara = pDigSlope
        ' Surface and side slopes are saved as two separate records; the deletion test removes
        ' them again one type at a time.
        p.SaveDesignPara(TDesParaType.DES_SURFACE, TSurfaceType.TWO_SURFACE)
        p.SaveDesignPara(TDesParaType.DES_SIDESLOPE)
    End Sub

    ''' <summary>The toolbar's design button for one station: design line from the parameters, then the areas.</summary>
    Private Function DesignAndAreas(ByVal pPegNo As String) As Double()
        ' Follows the form's design button: load parameters, ground and existing design lines,
        ' then delete all design lines and reload, so the calculation starts with nothing stored.
        ' Next the line is built from the parameters across horizontal ground. Ground and design
        ' lines are saved before CPegCalControl computes the areas for this one station. The areas
        ' are read from a freshly loaded station.
        Dim p As CTraPeg = Peg(pPegNo)
        p.ContractType = TProjectType.ROAD
        p.InitialDesignPara()
        p.InitialTraLine()
        Assert.True(p.ExistDesPara And p.ValidDesPara)
        p.InitialDesLine()
        p.InitialDesShoulderLine()
        p.DeleteAllDesLine(True)
        p.InitialAllDesLine()
        Dim calc As New CDesLineCalControl
        calc.TraPeg = p
        Assert.True(calc.RaiseDesLineByPara(TDesCrossTraType.HORIZONTAL, True))
        p.SaveTraLine()
        p.SaveAllDesLine()
        Dim pegs() As CTraPeg = {p}
        Assert.True(New CPegCalControl(pegs, gobjMain_Frm.ucProcess).CalcDesArea())
        gobjMain_Frm.ucProcess.Value = 0 ' the form's area calculation resets the bar when it ends
        Dim q As CTraPeg = Peg(pPegNo)
        q.InitialDesLine()
        Return New Double() {q.DesLine.FillAreaBeforeVary, q.DesLine.DigAreaBeforeVary}
    End Function

    <Fact>
    Public Sub RoadDesignLineAreasFollowTheDesignHeight()
        ' Flat ground at 101 from -30 to 30 m. The seed's desheight of 101 gives the level case,
        ' then 103 puts the design 2 m above ground and 99 puts it 2 m below; each case is
        ' redesigned and recalculated.
        Import(WriteFile("g.csv", "K0+020,-30,-15,0,15,30", ",101,101,101,101,101"), THeightMode.HEIGHT_AB, TFileFormat.CSV_FORMAT)
        SaveRoadParameters(Peg("K0+020"))

        Dim level As Double() = DesignAndAreas("K0+020")
        gobjDB.Update("Update peg Set desheight=103 Where pegno='K0+020'")
        Dim raised As Double() = DesignAndAreas("K0+020")
        gobjDB.Update("Update peg Set desheight=99 Where pegno='K0+020'")
        Dim cut As Double() = DesignAndAreas("K0+020")

        ' Crown 8 m wide with 2-4 % falls: a fill of 2 m adds about 2 * (8 + 1.5 * 2) m2.
        Assert.True(raised(0) > level(0) + 15, raised(0) & " vs " & level(0))
        ' The opposite area in each case is only required to stay below 0.5, not to be zero.
        Assert.True(raised(1) < 0.5)
        Assert.True(cut(1) > 10, cut(1).ToString())
        Assert.True(cut(0) < 0.5)
        ' In the cut both slopes climb back to the flat ground at 101.
        Dim p As CTraPeg = Peg("K0+020")
        p.InitialDesLine()
        ' The first and last design points are where the slopes end, checked to two decimals.
        Assert.Equal(101.0, p.DesLine.DesPoints(0).AbHeight, 2)
        Assert.Equal(101.0, p.DesLine.DesPoints(p.DesLine.DesPoints.Length - 1).AbHeight, 2)

        ' Ground rising to 104 at 30 m on the right: a vertical cut face (ratio 0), then two layers
        ' whose first 3 m face crosses the ground, both end on the ground.
        For Each strDig As String In New String() {"1,0,0,0,20", "2,0,1,1,3,0,1,1.5,20"}
            ' Each pass reimports the ground and saves the parameters again, so both dig-slope
            ' strings start from the same state. Only the right edge rises, to 104, yet both end
            ' points are still checked at 101.
            Import(WriteFile("g.csv", "K0+020,-30,-15,0,15,30", ",101,101,101,101,104"), THeightMode.HEIGHT_AB, TFileFormat.CSV_FORMAT)
            SaveRoadParameters(Peg("K0+020"), strDig)
            DesignAndAreas("K0+020")
            p = Peg("K0+020")
            p.InitialDesLine()
            Assert.Equal(101.0, p.DesLine.DesPoints(0).AbHeight, 2)
            Assert.Equal(101.0, p.DesLine.DesPoints(p.DesLine.DesPoints.Length - 1).AbHeight, 2)
        Next
    End Sub

    <Fact>
    Public Sub CalculationStoresTheAreasOfStationsWithoutDesignParameters()
        ' Flat ground at 100; a 10 m top at 101 (fill) and at 99 (dig) with 1:1.5 slopes: 11.5 m2 each.
        gobjDB.Update("Update peg Set traheight=100")
        Import(WriteFile("g.csv", "K0+000,-20,0,20", ",100,100,100", "K0+020,-20,0,20", ",100,100,100"), THeightMode.HEIGHT_AB, TFileFormat.CSV_FORMAT)
        Dim ctl As New CTraDataFileControl
        ctl.TraPegs = Pegs()
        ' Each design line is a 10 m top, 1 m above or below ground, with ends 1.5 m further out
        ' at ground level. The fill trapezoid is (10 + 13) / 2 × 1 = 11.5 m², and the dig mirrors
        ' it.
        ctl.InputDesLineData(WriteFile("l.csv", "K0+000,-6.5,100,-5,101,5,101,6.5,100", "K0+020,-6.5,100,-5,99,5,99,6.5,100"),
                             THeightMode.HEIGHT_AB, New DesDataFromFileByCSV, mList)

        ' 计算 as the form runs it for a station without parameters, then the areas of the selection.
        Dim all As CTraPeg() = {Peg("K0+000"), Peg("K0+020")}
        Dim calc As New CDesLineCalControl
        ' With ExistDesPara false, RaiseDesLineByData is the path taken. The ground line and
        ' calculated data are saved and the station info is reloaded before the areas of both
        ' stations are computed together.
        For Each p As CTraPeg In all
            p.InitialTraLine()
            p.InitialAllDesLine()
            p.InitialDesignPara()
            Assert.False(p.ExistDesPara)
            calc.TraPeg = p
            Assert.True(calc.RaiseDesLineByData(TDesCrossTraType.HORIZONTAL))
            p.SaveTraLine()
            p.DesLine.SaveCalData()
            p.InitialPegInfor()
        Next
        Assert.True(New CPegCalControl(all, gobjMain_Frm.ucProcess).CalcDesArea())

        Dim fill As CTraPeg = Peg("K0+000")
        fill.InitialDesLine()
        Assert.Equal(11.5, fill.DesLine.FillAreaBeforeVary, 3)
        Assert.Equal(0.0, fill.DesLine.DigAreaBeforeVary, 3)
        Dim dig As CTraPeg = Peg("K0+020")
        dig.InitialDesLine()
        Assert.Equal(0.0, dig.DesLine.FillAreaBeforeVary, 3)
        Assert.Equal(11.5, dig.DesLine.DigAreaBeforeVary, 3)
    End Sub

    <Fact>
    Public Sub DeletedDesignParametersLeaveTheStationWithoutThem()
        ' Saves, then reloads, to show both parameter records reached the database before they are
        ' deleted.
        Dim p As CTraPeg = Peg("K0+000")
        SaveRoadParameters(p)
        p = Peg("K0+000")
        p.InitialDesignPara()
        Assert.True(p.ExistDesPara)
        Assert.Equal("1,0,0,1.5,20", CType(p.DesPara, CRoadDesignPara).SideSlope.LFillSlopePara)

        ' Deletes the side slope, then the surface. Afterwards the station, its road parameters
        ' and both tables must show nothing for its PegID.
        p.DelDesignPara(TDesParaType.DES_SIDESLOPE)
        p.DelDesignPara(TDesParaType.DES_SURFACE)

        p = Peg("K0+000")
        p.InitialDesignPara()
        Assert.False(p.ExistDesPara)
        Assert.False(CType(p.DesPara, CRoadDesignPara).ExistSideSlope)
        Assert.False(gobjDB.SelectDB("Select * From sideslope Where pegid=" & p.PegID).HasRows)
        Assert.False(gobjDB.SelectDB("Select * From twosurface Where pegid=" & p.PegID).HasRows)
    End Sub

    <Fact>
    Public Sub GridEditsOfGroundPointsAreSavedInPointOrder()
        ' Ground points at -5, 0 and 5 m with heights 100, 101 and 100 on K0+020, whose traheight
        ' is 101.
        Import(WriteFile("g.csv", "K0+020,-5,0,5", ",100,101,100"), THeightMode.HEIGHT_AB, TFileFormat.CSV_FORMAT)
        Dim p As CTraPeg = Peg("K0+020")
        p.InitialTraLine()
        Dim line As CTraLine = p.TraLine
        ' Add a point after the last one (the grid's add button copies the last row), then edit it.
        Dim added As New CTraPoint
        ' The new point starts as a copy of the last one (number 3, width 5) and is then moved to
        ' width 9, height 99.5.
        added.Pegid = p.PegID : added.PointNo = 3 : added.WidthToZero = 5 : added.AbHeight = 100
        ' ReDim Preserve grows the array to four elements and keeps the first three, so index 3 is
        ' the new slot.
        ReDim Preserve line.TraPoints(3)
        line.TraPoints(3) = added
        line.AddTraPoint(added)
        line.TraPoints(3).WidthToZero = 9
        line.TraPoints(3).AbHeight = 99.5
        ' Recomputes heights-to-zero from the traheight of 101, so 99.5 becomes -1.5 before the
        ' save.
        CCommon.RefreshLinePoints(line.TraPoints, p.TraHeight, THeightMode.HEIGHT_AB)
        line.SaveTraLine(True)
        ' Insert a copy of row 1 before it, then delete the old first row.
        Dim ins As New CTraPoint
        ' The inserted point's height-to-zero is set by hand, 100.6 - 101 = -0.4, because
        ' RefreshLinePoints is not run again.
        ins.Pegid = p.PegID : ins.WidthToZero = -2 : ins.AbHeight = 100.6 : ins.HeightToZero = -0.4
        line.InsertAt(ins, 1)
        line.SaveTraLine(True)
        ' Removing point number 0 leaves -2, 0, 5 and 9, which must come back in that order.
        line.DeleteTraPoints("0")

        Assert.Equal(New String() {"-2.000/100.600/-0.400", "0.000/101.000/0.000", "5.000/100.000/-1.000", "9.000/99.500/-1.500"}, GroundPoints("K0+020"))
    End Sub

    <Fact>
    Public Sub ClearingAStationDeletesItsGroundAndDesignLines()
        Import(WriteFile("g.csv", "K0+020,-30,0,30", ",101,101,101"), THeightMode.HEIGHT_AB, TFileFormat.CSV_FORMAT)
        SaveRoadParameters(Peg("K0+020"))
        ' Builds and saves a full set of design lines, so there is a shoulder line to delete.
        DesignAndAreas("K0+020")
        Dim p As CTraPeg = Peg("K0+020")
        p.InitialAllDesLine()
        Assert.NotNull(p.DesShoulderLine.DesPoints)

        ' Ground, design (including shoulder) and construction lines are deleted. Each Initial
        ' call on a freshly loaded station then returns False, since nothing is left to load.
        p.DeleteTraLine()
        p.DeleteAllDesLine(True)
        p.DeleteAllConsLine()

        p = Peg("K0+020")
        Assert.False(p.InitialTraLine())
        Assert.False(p.InitialDesLine())
        Assert.False(p.InitialDesShoulderLine())
    End Sub

    <Fact>
    Public Sub ADesignPointDoubleClickedLeftOfTheLineIsTheSelectedRow()
        ' Flat ground and a four-point design line on K0+000, the station the panel opens on.
        Import(WriteFile("g.csv", "K0+000,-20,0,20", ",100,100,100"), THeightMode.HEIGHT_AB, TFileFormat.CSV_FORMAT)
        Dim ctl As New CTraDataFileControl
        ctl.TraPegs = Pegs()
        ctl.InputDesLineData(WriteFile("l.csv", "K0+000,-6.5,100,-5,101,5,101,6.5,100"), THeightMode.HEIGHT_AB, New DesDataFromFileByCSV, mList)
        ' The panel opened on the sub-contract as the main form shows it, on its first station.
        gobjOperator.isSysManager = True
        gobjOperator.InitialMixConList()
        gobjSubContract.InitialTraPegList()
        Dim objHost As New Form With {.Size = New Size(1000, 700)}
        gobjDesign_Frm.Dock = DockStyle.Fill
        objHost.Controls.Add(gobjDesign_Frm)
        objHost.Show()
        gobjDesign_Frm.Initial()
        Application.DoEvents()

        ' The design grid is the active one; a double-click on the drawing left of the line.
        Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' Both handlers are private, so reflection calls them. The first makes the design grid
        ' active; the second is a double-click at width -9, height 99.5.
        GetType(CDLineDesign_Frm).GetMethod("SetDLineDgdBK", Hidden).Invoke(gobjDesign_Frm, Nothing)
        GetType(CDLineDesign_Frm).GetMethod("ucPaint_MouseDoubleClick", Hidden).Invoke(gobjDesign_Frm, New Object() {-9.0, 99.5})

        Dim p As CTraPeg = Peg("K0+000")
        p.InitialDesLine()
        ' -9 lies left of the first point at -6.5, so the new point becomes the line's first, and
        ' both the grid's current row and intDRowNum must be 0.
        Assert.Equal(New Double() {-9, -6.5, -5, 5, 6.5}, p.DesLine.DesPoints.Select(Function(d) d.WidthToZero).ToArray())
        Assert.Equal(0, gobjDesign_Frm.dgDLinePoints.CurrentRowIndex)
        Assert.Equal(0, CInt(GetType(CDLineDesign_Frm).GetField("intDRowNum", Hidden).GetValue(gobjDesign_Frm)))
        objHost.Close()
    End Sub
End Class
