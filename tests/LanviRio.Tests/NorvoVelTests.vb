Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports NorvoVel.LanviRioComponent
Imports Xunit

''' <summary>The report and drawing viewers of 004, filled the way 003's COutput_Frm fills them.</summary>
Public Class NorvoVelTests

    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>Stations with a ground line (LineID 0) and a design line (LineID 220), as InitReportTransect builds them.</summary>
    Private Shared Function MakeTransects(ByVal n As Integer) As CDataType.TTransectOut()
        ' Each station gets two lines: index 0 is the ground line, index 1 the design line, and
        ' every text field is filled so the drawing has values to print.
        Dim t(n - 1) As CDataType.TTransectOut
        For i As Integer = 0 To n - 1
            ' The mileage is i * 20 in three digits, so i = 3 gives "K0+060"; the paging tests
            ' compare these names in order.
            t(i).PegName = "K0+" & Format(i * 20, "000")
            t(i).DesH = "12.500" : t(i).H1 = "11.200"
            t(i).TA = "3.200" : t(i).WA = "1.100" : t(i).ZB = "8.00" : t(i).YB = "8.50"
            t(i).Transects.TraHeight = 11.2
            ReDim t(i).Transects.TransectLines(1)
            With t(i).Transects.TransectLines(0)
                .LineID = 0 : .CenterHeight = 11.2 : .Elevation = "11.200"
                ReDim .Points(4)
                ' The ground line spans x from -15 to 15 (30 m), while the design line below spans
                ' -10 to 10 (20 m); the overlap assertion depends on this difference.
                Dim xs() As Single = {-15, -6, 0, 7, 15}
                Dim ys() As Single = {12.5, 11.5, 11.2, 10.8, 12}
                For k As Integer = 0 To 4
                    ' Each point gets its own new pen, which has width 1;
                    ' DrawingPrintsTheCurrentPageOncePerCopy checks that every pen still has that
                    ' width after printing.
                    .Points(k).X = xs(k) : .Points(k).Y = ys(k) : .Points(k).DrawPen = New Pen(Color.Black)
                Next
                ' Only the ground line gets SourcePoints, as its own array cloned from Points
                ' after they are filled.
                .SourcePoints = CType(.Points.Clone(), CDataType.TTransectPoint())
            End With
            With t(i).Transects.TransectLines(1)
                .LineID = 220 : .CenterHeight = 12.5 : .Elevation = "12.500"
                ReDim .Points(3)
                Dim xs() As Single = {-10, -5, 5, 10}
                Dim ys() As Single = {11.6, 12.5, 12.5, 11.6}
                For k As Integer = 0 To 3
                    .Points(k).X = xs(k) : .Points(k).Y = ys(k) : .Points(k).DrawPen = New Pen(Color.Red)
                Next
            End With
        Next
        Return t
    End Function

    ''' <summary>
    ''' Sets the properties that the output form sets, then calls Initial last; the tests read the
    ''' pages it leaves in the private TransectPage field.
    ''' </summary>
    Private Shared Function NewDrawing(ByVal n As Integer, ByVal withTable As Boolean, Optional ByVal t() As CDataType.TTransectOut = Nothing, Optional ByVal overlap As Boolean = False) As ucDrawingOutput
        Dim uc As New ucDrawingOutput
        uc.Overlap = overlap
        Dim info As CDataType.TTableInfo
        info.ReportName = "横断面图" : info.ReportScale = "1:200" : info.ReportDate = Date.Now.Date
        ' Frame style 1 is the style whose DWG frame the DWG test builds with DWGFrameStyle1.
        uc.CurPageFrameStyle = 1
        uc.HaveTransectTable = withTable
        uc.PrintingSet = New CDataType.TPrintSet(False)
        uc.DrawingScale = 200
        ' MakeTransects runs only when no array is passed; n is ignored when t is given.
        uc.Transect = If(t, MakeTransects(n))
        uc.TableInfo = info
        uc.DrawH1Text = True
        uc.DrawTWAreaText = True
        uc.DrawTriangle = True
        ' A bare ProgressBar that is never placed on a form serves as the progress target.
        uc.objProcess = New ProgressBar
        uc.Initial()
        Return uc
    End Function

    ''' <summary>
    ''' Returns the control's own page array through reflection, so the tests see exactly what
    ''' Initial produced.
    ''' </summary>
    Private Shared Function Pages(ByVal uc As ucDrawingOutput) As CDataType.TTransectPage()
        Return CType(GetType(ucDrawingOutput).GetField("TransectPage", Hidden).GetValue(uc), CDataType.TTransectPage())
    End Function

    ''' <summary>
    ''' Each row is report style, row count and expected page count: 25 rows of style 1 need 2
    ''' pages, 24 rows of style 2 fit on 1, and 40 rows of style 7 need 2.
    ''' </summary>
    <Theory>
    <InlineData(1, 25, 2)>
    <InlineData(2, 24, 1)>
    <InlineData(7, 40, 2)>
    Public Sub ReportPagesItsRowsAndNavigates(ByVal style As Integer, ByVal rows As Integer, ByVal pages As Integer)
        ' The host form is shown so the child controls exist and are visible, because
        ' Button.PerformClick raises Click only for a control that can be selected.
        Dim f As New Form
        Dim uc As New ucDataReport
        f.Controls.Add(uc)
        f.Show()
        Try
            uc.PrintingSet = New CDataType.TPrintSet(True)
            Select Case style
                Case 1
                    ' Only style 1 rows get peg numbers; the rows of styles 2 and 7 keep default
                    ' values, and only their count matters here.
                    ReDim uc.DigReportDatas(rows - 1)
                    For i As Integer = 0 To rows - 1
                        uc.DigReportDatas(i).strPegNo = "K0+" & Format(i * 20, "000")
                    Next
                Case 2
                    ReDim uc.FillReportDatas(rows - 1)
                Case 7
                    ReDim uc.ClearSurAmount(rows - 1)
            End Select
            uc.ReportStyle = style
            uc.InitialPagesAndCombox()
            ' Lets the shown form handle pending messages before the combo box and labels are
            ' checked.
            Application.DoEvents()

            Assert.Equal(pages, uc.PageTotal)
            Dim cboPage As ComboBox = CType(uc.Controls.Find("cboPage", True)(0), ComboBox)
            Assert.Equal(pages, cboPage.Items.Count)
            Assert.Equal(1, uc.PageCurNo)
            ' Jumping to the last page should set the current page to the total, show that number
            ' twice in lblPage and disable btnNext.
            CType(uc.Controls.Find("btnLastPage", True)(0), Button).PerformClick()
            Assert.Equal(pages, uc.PageCurNo)
            Assert.Equal("第" & pages & "页  共" & pages & "页", uc.Controls.Find("lblPage", True)(0).Text)
            Assert.False(CType(uc.Controls.Find("btnNext", True)(0), Button).Enabled)
        Finally
            ' Runs even when an assertion fails, so no form is left open for later tests.
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DrawingPagesEveryTransectOnceInOrder()
        Dim uc As ucDrawingOutput = NewDrawing(7, False)
        Dim tp() As CDataType.TTransectPage = Pages(uc)
        Dim names As New List(Of String)
        For Each p As CDataType.TTransectPage In tp
            Assert.NotEmpty(p.Transects)
            For Each t As CDataType.TTransectOut In p.Transects
                names.Add(t.PegName)
            Next
        Next
        Assert.Equal(uc.PageTotal, tp.Length)
        ' Seven stations must share pages, more than one but fewer than seven, and the names
        ' collected must equal the input order with no station lost or repeated.
        Assert.InRange(tp.Length, 2, 6)
        Assert.Equal(MakeTransects(7).Select(Function(t) t.PegName), names)
        ' In overlap mode a station's box is sized by its design line (20 m), not its ground line (30 m).
        Assert.InRange(Pages(NewDrawing(1, False, Nothing, True))(0).Transects(0).Border.Bound.Width, 236.3F, tp(0).Transects(0).Border.Bound.Width - 1)

        ' A first station wider and taller than a page (300 m each side, 100 m high) keeps its place.
        Dim big() As CDataType.TTransectOut = MakeTransects(3)
        ' Scaling x by 20 turns the ground line's -15..15 into -300..300; raising point 0 to 111.2
        ' against the lowest point of 10.8 makes it about 100 m tall.
        For k As Integer = 0 To 4
            big(0).Transects.TransectLines(0).Points(k).X *= 20
        Next
        big(0).Transects.TransectLines(0).Points(0).Y = 111.2
        names.Clear()
        ' The oversized station comes first, so the assertion checks that it is neither dropped
        ' nor moved behind the others.
        For Each p As CDataType.TTransectPage In Pages(NewDrawing(3, False, big))
            names.AddRange(p.Transects.Select(Function(x) x.PegName))
        Next
        Assert.Equal({"K0+000", "K0+020", "K0+040"}, names)
    End Sub

    <Fact>
    Public Sub DrawingWithPointTableGivesEachTransectItsOwnPage()
        ' With the point table on, four stations give four pages of exactly one station each.
        Dim uc As ucDrawingOutput = NewDrawing(4, True)
        Dim tp() As CDataType.TTransectPage = Pages(uc)
        Assert.Equal(4, uc.PageTotal)
        Assert.All(tp, Sub(p) Assert.Single(p.Transects))
    End Sub

    ''' <summary>The print code behind the licence gate: btnPrint_Click's choice of pages 1-2, two copies, then Print.</summary>
    <Fact>
    Public Sub ReportPrintsThePageRangeOncePerCopy()
        Dim uc As New ucDataReport
        uc.PrintingSet = New CDataType.TPrintSet(True)
        ' Sixty style-1 rows span at least three pages (25 rows already need two), so pages 1-2
        ' exist to print.
        ReDim uc.DigReportDatas(59)
        uc.ReportStyle = 1
        uc.InitialPagesAndCombox()
        Dim t As Type = GetType(ucDataReport)
        ' Sets the private fields that btnPrint_Click would set: pages 1 to 2, two copies.
        t.GetField("BeginPageNo", Hidden).SetValue(uc, 1)
        t.GetField("EndPageNo", Hidden).SetValue(uc, 2)
        t.GetField("PrintAmount", Hidden).SetValue(uc, 2)
        Dim doc As Printing.PrintDocument = CType(t.GetProperty("pdocDrawOutput", Hidden).GetValue(uc, Nothing), Printing.PrintDocument)
        ' The preview controller renders the pages into memory instead of sending them to a
        ' printer; 2 pages × 2 copies gives 4 preview pages.
        Dim preview As New Printing.PreviewPrintController
        doc.PrintController = preview
        doc.Print()
        Assert.Equal(4, preview.GetPreviewPageInfo().Length)
        ' After printing, the begin page is reset to -1.
        Assert.Equal(-1, t.GetField("BeginPageNo", Hidden).GetValue(uc))
    End Sub

    <Fact>
    Public Sub ClearingReportRowsStayInsideThePageFrame()
        Dim uc As New ucDataReport
        uc.PrintingSet = New CDataType.TPrintSet(True)
        ReDim uc.ClearSurAmount(39)
        uc.ReportStyle = CDataType.TReportStyle.ClearSurAmountReport
        uc.InitialPagesAndCombox()
        Dim t As Type = GetType(ucDataReport)
        ' StartDrawing lays out page 1 on a bitmap's Graphics, which fills the private
        ' PageFrameRect and Cells fields read below.
        Using bmp As New Bitmap(200, 300), g As Graphics = Graphics.FromImage(bmp)
            t.GetMethod("StartDrawing", Hidden).Invoke(uc, New Object() {g, 1, uc.ReportStyle, True})
        End Using
        Dim frame As RectangleF = CType(t.GetField("PageFrameRect", Hidden).GetValue(uc), RectangleF)
        Dim cells(,) As Cell = CType(t.GetField("Cells", Hidden).GetValue(uc), Cell(,))
        ' Row 89, the page number row, is the last row of the grid.
        Assert.InRange(cells(89, 0).Top + cells(89, 0).Height, frame.Top, frame.Bottom + 0.01!)
    End Sub

    <Fact>
    Public Sub DrawingPrintsTheCurrentPageOncePerCopy()
        Dim uc As ucDrawingOutput = NewDrawing(7, False)
        ' The print widths differ from the screen pens' width of 1, so a pen left in its print
        ' width would fail the check below.
        uc.TraPrintWidth = 0.5 : uc.DesPrintWidth = 0.7
        Dim t As Type = GetType(ucDrawingOutput)
        ' With -1 as both begin and end, three copies must give three preview pages, one per copy.
        t.GetField("PrintBeginNo", Hidden).SetValue(uc, -1)
        t.GetField("PrintEndNo", Hidden).SetValue(uc, -1)
        t.GetField("PrintAmount", Hidden).SetValue(uc, 3)
        Dim doc As Printing.PrintDocument = CType(t.GetProperty("pdocDrawOutput", Hidden).GetValue(uc, Nothing), Printing.PrintDocument)
        Dim preview As New Printing.PreviewPrintController
        doc.PrintController = preview
        doc.Print()
        Assert.Equal(3, preview.GetPreviewPageInfo().Length)
        ' The screen keeps its own line widths after printing.
        For Each tr As CDataType.TTransectOut In Pages(uc)(uc.PageCurNo).Transects
            For Each ln As CDataType.TTransectLine In tr.Transects.TransectLines
                Assert.All(ln.Points, Sub(pt) Assert.Equal(1.0F, pt.DrawPen.Width))
            Next
        Next
    End Sub

    <Fact>
    Public Sub SaveToDwgWritesEveryPageThroughTheDwgLibrary()
        Dim uc As ucDrawingOutput = NewDrawing(4, False)
        Dim tp() As CDataType.TTransectPage = Pages(uc)
        ' A GUID makes the base name unique; the saver adds ".dwg", and the file is read and
        ' deleted under that name.
        Dim baseName As String = Path.Combine(Path.GetTempPath(), "lanvirio-dwg-" & Guid.NewGuid().ToString("N"))
        ' SaveToDwg without its file dialog: the frame of the page style, then CSaveToDWG over the pages.
        Dim t As Type = GetType(ucDrawingOutput)
        ' Builds the page-style frame into the private DwgFram field, which is then passed to the
        ' saver as SaveToDwg would pass it.
        t.GetMethod("DWGFrameStyle1", Hidden).Invoke(uc, Nothing)
        Dim frame As Object = t.GetField("DwgFram", Hidden).GetValue(uc)
        Dim saverType As Type = t.GetNestedType("CSaveToDWG", BindingFlags.NonPublic)
        ' Arguments in constructor order: base name, frame, pages, scale 200 (the DrawingScale set
        ' in NewDrawing), first page 0, last page tp.Length - 1, and three flags set to True.
        Dim saver As Object = Activator.CreateInstance(saverType, New Object() {baseName, frame, tp, CDbl(200), 0, tp.Length - 1, True, True, True})
        ' Save reports success as an empty string.
        Dim result As String = CStr(saverType.GetMethod("Save").Invoke(saver, Nothing))

        Assert.Equal("", result)
        ' The output is a text command file, checked line by line: it opens with startdwg, closes
        ' with enddwg, and has one setbaseXY per page.
        Dim lines() As String = File.ReadAllLines(baseName & ".dwg")
        Assert.StartsWith("startdwg ", lines(0))
        Assert.Equal("enddwg", lines(lines.Length - 1))
        Assert.Equal(tp.Length, lines.Count(Function(l) l.StartsWith("setbaseXY ")))
        ' One polyline per transect line: ground line with 5 vertices, design line with 4.
        Dim plines As Integer = lines.Count(Function(l) l.StartsWith("wpline "))
        ' Four stations with two lines each give at least 8 polylines and at least 4 × (5 + 4) =
        ' 36 vertices.
        Assert.True(plines >= 4 * 2)
        Assert.True(lines.Count(Function(l) l.StartsWith("wvertex ")) >= 4 * 9)
        For Each peg As String In New String() {"K0+000", "K0+020", "K0+040", "K0+060"}
            Assert.Contains(lines, Function(l) l.StartsWith("wtext1 ") AndAlso l.EndsWith(" " & peg))
        Next
        ' The file is removed only when all assertions pass.
        File.Delete(baseName & ".dwg")
    End Sub
End Class
