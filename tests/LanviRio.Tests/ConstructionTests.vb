Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.ControlCls
Imports LanviRio.Entity
Imports LanviRio.Forms
Imports LanviRio.LanviRio.Forms
Imports LanviRio.Main.modMain
Imports Xunit

''' <summary>
''' The construction-line module: stations with a ground line (flat at 100) and a fill design line
''' (crown 104 from -5 to 5, 1:1 slopes to the ground at -9 and 9), as the design module leaves them.
''' </summary>
<Collection("modMain")>
Public Class ConstructionTests

    ''' <summary>
    ''' The points are built from a flat array of (width to centre, absolute height) pairs. For
    ''' example, {-9, 100, 0, 104} gives two points numbered 0 and 1 on line pLineNo. A trailing odd
    ''' value is ignored because of the integer division by 2.
    ''' </summary>
    Private Shared Function Pts(Of T As {CSurveyPoint, New})(ByVal pLineNo As Integer, ByVal pXY As Double()) As T()
        Dim arr(pXY.Length \ 2 - 1) As T
        For i As Integer = 0 To UBound(arr)
            arr(i) = New T
            arr(i).LineNo = pLineNo
            arr(i).PointNo = i
            arr(i).WidthToZero = pXY(2 * i)
            arr(i).AbHeight = pXY(2 * i + 1)
        Next
        Return arr
    End Function

    ''' <summary>A sub-contract with stations K0+100 and K0+120 (bed, ground 100, design 104).</summary>
    Private Shared Function MakeStations() As CTraPeg()
        ' The ground is flat at 100 from -20 to 20. The design line has a crown at 104 from -5 to
        ' 5, with slopes falling 4 m over 4 m to the ground at ±9.
        Return MakeStations({-20, 100, 20, 100}, {-9, 100, -5, 104, 0, 104, 5, 104, 9, 100})
    End Function

    Private Shared Function MakeStations(ByVal pGround As Double(), ByVal pDesign As Double()) As CTraPeg()
        ' Each call logs in afresh and creates its own contract, so every test starts from its own
        ' data.
        LoginAsAdmin()
        Dim objSub As CSubContract = AddContractWithSubContract("施工")
        CProjectTree_Frm.SetCurrent(objSub.ContractId, objSub.SubContractId)
        Dim dtPeg As DataTable = CPeg_Frm.LoadPegTable(objSub.SubContractId)
        For Each dblMile As Double In New Double() {100, 120}
            Dim objRow As DataRow = dtPeg.NewRow()
            ' "000" pads the mileage, so 100 and 120 become K0+100 and K0+120.
            objRow("pegno") = "K0+" & dblMile.ToString("000")
            objRow("pegmile") = dblMile
            objRow("traheight") = 100
            objRow("desheight") = 104
            objRow("isbed") = True
            dtPeg.Rows.Add(objRow)
        Next
        CPeg_Frm.SavePegs(dtPeg, Nothing)
        For Each objPeg As CTraPeg In gobjSubContract.TraPegs.TraPegs
            objPeg.InitialTraLine()
            objPeg.TraLine.TraPoints = Pts(Of CTraPoint)(0, pGround)
            ' RefreshLinePoints fills each point's other height values from its absolute height
            ' and the station height (100 for the ground) before the line is saved.
            CCommon.RefreshLinePoints(objPeg.TraLine.TraPoints, objPeg.TraHeight)
            objPeg.SaveTraLine()
            objPeg.InitialAllDesLine()
            ' Design lines use number 220, the same number CommonTests gives its design points.
            objPeg.DesLine.DesPoints = Pts(Of CDesPoint)(220, pDesign)
            CCommon.RefreshLinePoints(objPeg.DesLine.DesPoints, objPeg.DesHeight)
            objPeg.DesLine.FillDigType = TFillDigType.ALL_FULL
            objPeg.SaveDesLine(True)
        Next
        ' Reloaded from the database, as the module loads a selected station.
        gobjSubContract.InitialTraPegList()
        For Each objPeg As CTraPeg In gobjSubContract.TraPegs.TraPegs
            objPeg.InitialTraLine()
            objPeg.InitialAllDesLine()
            objPeg.InitialDesignPara()
            objPeg.InitialAllConsLine()
            objPeg.InitialPegInfor()
        Next
        Return gobjSubContract.TraPegs.TraPegs
    End Function

    ''' <summary>Adds construction line pLineNo (1 unless given) with its points as the date dialog and the point grid save it.</summary>
    Private Shared Function AddConsLine(ByVal pPeg As CTraPeg, ByVal pHeight As Single, ByVal pXY As Double(), Optional ByVal pLineNo As Integer = 1) As CConstructLine
        ' The new line gets the caller's number, a name built from it, today's date and the given
        ' height.
        Dim objLine As New CConstructLine With {.PegId = pPeg.PegID, .LineNo = pLineNo, .LineName = "施工线" & pLineNo, .ConstructData = Today, .ConsHeight = pHeight}
        pPeg.InitialAllConsLine()
        ' The station's lines are loaded before the line is added. The line is then fetched again
        ' by number, so the later calls act on the object the station holds.
        pPeg.AddConsLine(objLine)
        objLine = pPeg.GetConsLine(pLineNo)
        objLine.UpdateConsHeight()
        ' Passing Nothing leaves the line without points, for tests in which CBuildConsLine
        ' produces them.
        If pXY IsNot Nothing Then
            objLine.ConsPoints = Pts(Of CSurveyPoint)(pLineNo, pXY)
            CCommon.RefreshLinePoints(objLine.ConsPoints, pHeight)
            objLine.SaveConsLinePoints()
        End If
        ' The line becomes the station's current construction line and is returned for further
        ' setting.
        pPeg.CurConsLine = objLine
        Return objLine
    End Function

    Private Shared Function ReadLine(ByVal pPeg As CTraPeg) As CConstructLine
        Dim objLine As New CConstructLine With {.PegId = pPeg.PegID, .LineNo = 1}
        objLine.InitialConsLine()
        Return objLine
    End Function

    <Fact>
    Public Sub VolumesBetweenTwoStationsFollowTheAverageAndPrismMethods()
        Dim objPegs As CTraPeg() = MakeStations()
        ' Fill of 2 m (area (18 + 14) / 2 * 2 = 32) and of 3 m (area (18 + 12) / 2 * 3 = 45), 20 m apart.
        AddConsLine(objPegs(0), 102, {-9, 100, -7, 102, 0, 102, 7, 102, 9, 100})
        AddConsLine(objPegs(1), 103, {-9, 100, -6, 103, 0, 103, 6, 103, 9, 100})
        gLockType = TLockType.SENSE4
        For Each objPeg As CTraPeg In objPegs
            ' CheckConsLines runs on every station before the calculation. The verification test
            ' below shows it trims and saves the line points.
            CLineCalControl.CheckConsLines(objPeg)
        Next

        Assert.True(New CPegCalControl(objPegs, TCalcMode.Average, gobjMain_Frm.ucProcess).CalcConsCubage())
        Assert.Equal(32, objPegs(0).ConsLines(0).FillArea, 6)
        Assert.Equal(45, objPegs(1).ConsLines(0).FillArea, 6)
        Assert.Equal(0, objPegs(1).ConsLines(0).DigArea, 6)
        ' The average method takes the mean of the two end areas times the 20 m distance: (32 +
        ' 45) / 2 × 20 = 770. The volume is stored on the second station's line.
        Assert.Equal((32 + 45) / 2 * 20, ReadLine(objPegs(1)).FillType1Cubage, 3)

        Assert.True(New CPegCalControl(objPegs, TCalcMode.Prism, gobjMain_Frm.ucProcess).CalcConsCubage())
        ' The prism method gives L/3 × (A1 + A2 + √(A1·A2)) = 20/3 × (77 + √1440 ≈ 37.947) ≈
        ' 766.31, slightly less than the average method's 770.
        Assert.Equal(20 / 3 * (32 + 45 + Math.Sqrt(32 * 45)), ReadLine(objPegs(1)).FillType1Cubage, 3)
        ' The chosen mode is saved per station and read back by name.
        Assert.Equal(TCalcMode.Prism.ToString(), modCommon.LoadCalcMode(objPegs(1).PegID))
    End Sub

    <Fact>
    Public Sub AutoBuildingRunsFromTheGivenHeightsAlongTheSlopesToTheGround()
        ' The ground falls 1:4 from the 8 m wide crest at 100; the fill slopes meet it at -32/3 and 32/3.
        Dim objPegs As CTraPeg() = MakeStations({-20, 97, -4, 100, 4, 100, 20, 97}, {-32 / 3, 295 / 3.0, -5, 104, 0, 104, 5, 104, 32 / 3, 295 / 3.0})
        Dim objLine As CConstructLine = AddConsLine(objPegs(0), 99, Nothing)
        ' Heights and grades are given as text, the form in which the module's fields hand them
        ' over.
        objLine.LeftFillHeight = "99"
        objLine.RightFillHeight = "99"
        objLine.LeftFillGrade = "2"
        objLine.RightFillGrade = "2"

        ' As the module builds it: on a copy whose ground is the part under the design line.
        Dim objCopy As CTraPeg = objPegs(0).Clone
        ' GetCalcAreaTraPoints gives the copy only the ground under the design line, while the
        ' original station keeps its full ground line.
        objCopy.TraLine.TraPoints = objCopy.GetCalcAreaTraPoints
        Dim objPoints As CSurveyPoint()
        ' An empty list means the build showed no dialog or message box.
        Assert.Empty(AnswerMessages(Sub() objPoints = New CBuildConsLine(objCopy).Building()))
        Assert.NotNull(objPoints)
        ' Each end starts at its height on the design slope, and its 2 % grade meets the ground (y = 101 - |x| / 4) at |x| = 180 / 23.
        Dim dblMeet As Double = 180 / 23
        ' The design slope is at 99 where 109 - |x| = 99, that is |x| = 10. The 2 % grade rising
        ' inward from there meets the ground where 99 + 0.02(10 - x) = 101 - x/4. That gives 0.23x
        ' = 1.8 and x = 180/23 ≈ 7.826, at a height of about 99.043.
        Dim dblExpected As Double(,) = {{-10, 99}, {-dblMeet, 99 + 0.02 * (10 - dblMeet)}, {dblMeet, 99 + 0.02 * (10 - dblMeet)}, {10, 99}}
        Dim objEnds As CSurveyPoint() = {objPoints(0), objPoints(1), objPoints(UBound(objPoints) - 1), objPoints(UBound(objPoints))}
        For i As Integer = 0 To 3
            Assert.Equal(dblExpected(i, 0), objEnds(i).WidthToZero, 3)
            Assert.Equal(dblExpected(i, 1), objEnds(i).AbHeight, 3)
        Next
        ' This confirms that the inner end really lies on the ground line, not only on the grade.
        Assert.Equal(101 - dblMeet / 4, objEnds(1).AbHeight, 3)
    End Sub

    ''' <summary>Builds the current line as the module does: on a copy whose ground is the part under the design line.</summary>
    Private Shared Function Build(ByVal pPeg As CTraPeg) As CSurveyPoint()
        ' The station is cloned so that replacing its ground line for the build leaves the station
        ' itself untouched.
        Dim objCopy As CTraPeg = pPeg.Clone
        objCopy.TraLine.TraPoints = objCopy.GetCalcAreaTraPoints
        Dim objPoints As CSurveyPoint() = Nothing
        Assert.Empty(AnswerMessages(Sub() objPoints = New CBuildConsLine(objCopy).Building()))
        Return objPoints
    End Function

    <Fact>
    Public Sub ARightHalfCutWithItsRightSideFinishedTakesTheDesignLine()
        ' A right half road in a cut: from the ground at the centre down to 96, then 1:1 up to the ground (rising 1:4) at 12.
        Dim objPegs As CTraPeg() = MakeStations({-20, 100, 0, 100, 20, 105}, {0, 100, 0, 96, 5, 96, 12, 103})
        ' The section is marked all cut, and the road surface is limited to the right half.
        objPegs(0).DesLine.FillDigType = TFillDigType.ALL_DIG
        With CType(objPegs(0).DesPara, CRoadDesignPara)
            .SurfaceType = TSurfaceType.TWO_SURFACE
            .RoadSurface.TwoSurface.HalfSurface = THalfNum.RIGHT_SURFACE
        End With
        ' With the right side marked finished, the built line on the right is expected to be the
        ' design line itself.
        AddConsLine(objPegs(0), 102, Nothing).RightFinish = True

        Dim objPoints As CSurveyPoint() = Build(objPegs(0))
        ' The result equals the design points, including the vertical drop at the centre from 100
        ' to 96.
        Assert.Equal(New Double() {0, 0, 5, 12}, objPoints.Select(Function(p) p.WidthToZero).ToArray())
        Assert.Equal(New Double() {100, 96, 96, 103}, objPoints.Select(Function(p) p.AbHeight).ToArray())
    End Sub

    <Fact>
    Public Sub ALaterFillLayerOfACutLeftFillRightSectionIsLaidOnTheEarlierLine()
        ' The ground falls 1:2 to the right and meets the design (crown 99) at 2: cut on the left, fill on the right.
        Dim objPegs As CTraPeg() = MakeStations({-20, 110, 20, 90}, {-12, 106, -5, 99, 0, 99, 5, 99, 8, 96})
        ' This fill/cut type describes a cut on the left and a fill on the right, crossing to the
        ' right of the centre.
        objPegs(0).DesLine.FillDigType = TFillDigType.LDIG_RFULL_INTERSECT_ON_PEGRIGHT
        ' The first layer stands 0.6 m above the ground at 4; the second is level at 98 from the design slope.
        AddConsLine(objPegs(0), 104, {-12, 106, 2, 99, 4, 98.6, 6.2, 97.8, 8, 96})
        Dim objLine As CConstructLine = AddConsLine(objPegs(0), 104, Nothing, 2)
        objLine.RightFillHeight = "98"
        objLine.RightFillGrade = "0"

        ' Only the fill side, from the crossing at 2 outward, is compared.
        Dim objRight As CSurveyPoint() = Build(objPegs(0)).Where(Function(p) p.WidthToZero >= 2).ToArray()
        ' The first layer falls from (4, 98.6) to (6.2, 97.8), a drop of 0.8 over 2.2. Level 98 is
        ' reached at 4 + 0.6 × 2.75 = 5.65. From there the level line meets the design slope at 6,
        ' where 99 - (6 - 5) = 98.
        Dim dblExpected As Double() = {2, 99, 4, 98.6, 5.65, 98, 6, 98}
        Assert.Equal(4, objRight.Length)
        For i As Integer = 0 To 3
            Assert.Equal(dblExpected(2 * i), objRight(i).WidthToZero, 3)
            Assert.Equal(dblExpected(2 * i + 1), objRight(i).AbHeight, 3)
        Next
    End Sub

    <Fact>
    Public Sub WorkAreaGroundRunsToTheOuterCrossingOfEachSlope()
        ' The ground rises to 103 at 7 under the right fill slope, crossing it at 6.75, 7.5 and 9.
        Dim objPegs As CTraPeg() = MakeStations({-20, 100, 6, 100, 7, 103, 8, 100, 20, 100}, {-9, 100, -5, 104, 0, 104, 5, 104, 9, 100})
        ' On the right slope y = 109 - x, the rising ground 100 + 3(x - 6) crosses it at 6.75. The
        ' falling ground 124 - 3x crosses it at 7.5, and the flat ground meets it again at 9. The
        ' work area runs to the outer crossing at 9 and keeps the ground points 6, 7 and 8 in
        ' between.
        Dim objPoints As CTraPoint() = objPegs(0).GetCalcAreaTraPoints()
        Assert.Equal(New Double() {-9, 6, 7, 8, 9}, objPoints.Select(Function(p) p.WidthToZero).ToArray())
        Assert.Equal(New Double() {100, 100, 103, 100, 100}, objPoints.Select(Function(p) p.AbHeight).ToArray())
    End Sub

    <Fact>
    Public Sub VerificationTrimsTheEndsToTheGroundDropsNearDuplicatesAndSaves()
        Dim objPegs As CTraPeg() = MakeStations()
        ' The ends hang below the ground; (0.0002, 102.0001) repeats (0, 102) to three decimals.
        AddConsLine(objPegs(0), 102, {-8, 99, -6, 102, 0, 102, 0.0002, 102.0001, 6, 102, 8, 99})

        CLineCalControl.CheckConsLines(objPegs(0))

        Dim objSaved As CConstructLine = ReadLine(objPegs(0))
        Dim dblExpected As Double() = {-22 / 3, 100, -6, 102, 0, 102, 6, 102, 22 / 3, 100}
        ' Six points become five once the near duplicate is dropped. Point numbers are renumbered
        ' 0 to 4 in order.
        Assert.Equal(5, objSaved.ConsPoints.Length)
        For i As Integer = 0 To 4
            Assert.Equal(dblExpected(2 * i), objSaved.ConsPoints(i).WidthToZero, 3)
            Assert.Equal(dblExpected(2 * i + 1), objSaved.ConsPoints(i).AbHeight, 3)
            Assert.Equal(i, objSaved.ConsPoints(i).PointNo)
        Next
    End Sub

    ''' <summary>
    ''' Answers the dialogs and message boxes a module action shows (the button captioned pAnswer,
    ''' else the accept button, else close) and returns their texts.
    ''' </summary>
    Friend Shared Function AnswerMessages(ByVal pAction As Action, Optional ByVal pAnswer As String = "") As List(Of String)
        Dim lstTexts As New List(Of String)
        ' The Tick handler runs every 100 ms while pAction runs, including inside the message loop
        ' of any modal dialog it opens, so it can answer that dialog.
        Dim objTimer As New Timer With {.Interval = 100}
        AddHandler objTimer.Tick, Sub()
                                      ' The open forms are copied to an array first, because
                                      ' closing a form changes Application.OpenForms during the
                                      ' loop.
                                      For Each objForm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                          If objForm.Modal Then
                                              ' Every private string field of the dialog is
                                              ' recorded as one of its texts. Some may be Nothing,
                                              ' which is why callers check for Nothing before
                                              ' searching them.
                                              For Each objField As FieldInfo In objForm.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                                  If objField.FieldType Is GetType(String) Then lstTexts.Add(CStr(objField.GetValue(objForm)))
                                              Next
                                              ' A button whose caption equals pAnswer is clicked.
                                              ' If no button matches, the dialog is simply closed.
                                              Dim objButton As Button = objForm.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = pAnswer)
                                              If objButton IsNot Nothing Then
                                                  objButton.PerformClick()
                                              Else
                                                  objForm.Close()
                                              End If
                                          End If
                                      Next
                                  End Sub
        objTimer.Start()
        Try
            pAction()
        Finally
            ' The timer is stopped in Finally so it cannot answer dialogs shown after the action,
            ' even if the action throws.
            objTimer.Stop()
        End Try
        Return lstTexts
    End Function

    ''' <summary>The module opened on the sub-contract as the main form shows it.</summary>
    Private Shared Function OpenModule() As CCLine_Frm
        Dim objFrm As New CCLine_Frm With {.Dock = DockStyle.Fill}
        ' The module is docked in a shown 900×600 form so its controls are created and laid out.
        ' DoEvents then processes what Initial queued.
        Dim objHost As New Form With {.Size = New Size(900, 600)}
        objHost.Controls.Add(objFrm)
        objHost.Show()
        gobjCLine_Frm = objFrm
        objFrm.Initial()
        Application.DoEvents()
        Return objFrm
    End Function

    ''' <summary>The construction lines of a station in the database, as "lineno:points".</summary>
    Private Shared Function LineNos(ByVal pPeg As CTraPeg) As String
        Dim objCmd As New OleDb.OleDbCommand With {.CommandText = "Select l.lineno, (Select count(*) From point p Where p.pegid = l.pegid And p.lineno = l.lineno) From line l Where l.pegid = ? And l.lineno Between 1 And 200 Order By l.lineno"}
        objCmd.Parameters.Add("@pegid", OleDb.OleDbType.Integer).Value = pPeg.PegID
        Dim objReader As OleDb.OleDbDataReader = gobjDB.SelectDB(objCmd)
        Dim lstNos As New List(Of String)
        While objReader.Read()
            lstNos.Add(objReader(0) & ":" & objReader(1))
        End While
        objReader.Close()
        Return String.Join(" ", lstNos)
    End Function

    <Fact>
    Public Sub ConstructionLinesAreAddedInsertedAndDeletedWithTheirPoints()
        Dim objPegs As CTraPeg() = MakeStations()
        Dim objFrm As CCLine_Frm = OpenModule()
        Dim lstLines As ListBox = CType(objFrm.Controls.Find("lstConsLines", True)(0), ListBox)
        CType(objFrm.Controls.Find("tabCLine", True)(0), TabControl).SelectedIndex = 1
        AnswerMessages(Sub() ClickButton(objFrm, "tbrConsLine", "Add"), "确定")
        AnswerMessages(Sub() ClickButton(objFrm, "tbrConsLine", "Add"), "确定")
        Dim objFirst As CConstructLine = objFrm.objCurTraPeg.GetConsLine(1)
        objFirst.ConsPoints = Pts(Of CSurveyPoint)(1, {-7, 102, 0, 102, 7, 102})
        objFirst.SaveConsLinePoints()
        Assert.Equal("1:3 2:0", LineNos(objPegs(0)))

        ' A line inserted before the first pushes it, with its points, to number 2.
        lstLines.SelectedIndex = 0
        AnswerMessages(Sub() ClickButton(objFrm, "tbrConsLine", "Insert"), "确定")
        Assert.Equal("1:0 2:3 3:0", LineNos(objPegs(0)))
        Assert.Equal(3, lstLines.Items.Count)

        lstLines.SelectedIndex = 0
        ' Deleting asks for confirmation, and one of the recorded texts contains "删除". "Yes"
        ' confirms, and the remaining lines move back down one number.
        Assert.Contains(AnswerMessages(Sub() ClickButton(objFrm, "tbrConsLine", "Del"), "Yes"), Function(s) s IsNot Nothing AndAlso s.Contains("删除"))
        Assert.Equal("1:3 2:0", LineNos(objPegs(0)))
        ' The line now numbered 1 is the one that had the three points.
        Assert.Equal(3, objFrm.objCurTraPeg.GetConsLine(1).ConsPoints.Length)
    End Sub

    <Fact>
    Public Sub APointEditedInTheGridIsSaved()
        Dim objPegs As CTraPeg() = MakeStations()
        AddConsLine(objPegs(0), 102, {-7, 102, 0, 102, 7, 102})
        Dim objFrm As CCLine_Frm = OpenModule()
        CType(objFrm.Controls.Find("lstLineList", True)(0), ListBox).SelectedValue = 1
        Dim objGrid As DataGrid = CType(objFrm.Controls.Find("dgLinePoints", True)(0), DataGrid)
        ' DataGrid cells are addressed as (row, column). Row 2 is the point (7, 102), and columns
        ' 1 and 3 hold its width and absolute height.
        objGrid.CurrentCell = New DataGridCell(2, 1)
        objGrid(2, 1) = "8"
        objGrid(2, 3) = "101.5"
        ' Moving the current cell ends the edit so the row's changes are committed and saved.
        objGrid.CurrentCell = New DataGridCell(1, 1)

        Dim objSaved As CConstructLine = ReadLine(objPegs(0))
        Assert.Equal(8, objSaved.ConsPoints(2).WidthToZero, 3)
        Assert.Equal(101.5, objSaved.ConsPoints(2).AbHeight, 3)
        ' The height to centre is derived from the new absolute height: 101.5 - 102 = -0.5, where
        ' 102 is the line's height.
        Assert.Equal(-0.5, objSaved.ConsPoints(2).HeightToZero, 3)
    End Sub

    <Fact>
    Public Sub AStationWith200ConstructionLinesTakesNoMore()
        Dim objPegs As CTraPeg() = MakeStations()
        For intNo As Integer = 1 To 200
            ' The 200 lines are added directly through the station, bypassing the module, to reach
            ' the limit quickly.
            objPegs(0).AddConsLine(New CConstructLine With {.PegId = objPegs(0).PegID, .LineNo = intNo, .LineName = "施工线" & intNo, .ConstructData = Today, .ConsHeight = Single.NaN})
        Next
        ' Read back from the database, as the module loads a station.
        objPegs(0).InitialAllConsLine()
        Dim objFrm As CCLine_Frm = OpenModule()
        CType(objFrm.Controls.Find("tabCLine", True)(0), TabControl).SelectedIndex = 1

        ' A 201st Add is refused with a message containing "最大限度", and the database still holds
        ' exactly 200 lines.
        Assert.Contains(AnswerMessages(Sub() ClickButton(objFrm, "tbrConsLine", "Add"), "确定"), Function(s) s IsNot Nothing AndAlso s.Contains("最大限度"))
        Assert.Equal(200, LineNos(objPegs(0)).Split(" "c).Length)
    End Sub

    <Fact>
    Public Sub TheLineChosenInTheLineListIsTheOneSelectedOnTheConstructionTab()
        Dim objPegs As CTraPeg() = MakeStations()
        For intNo As Integer = 1 To 2
            objPegs(0).AddConsLine(New CConstructLine With {.PegId = objPegs(0).PegID, .LineNo = intNo, .LineName = "施工线" & intNo, .ConstructData = Today, .ConsHeight = 100 + intNo})
        Next
        Dim objFrm As CCLine_Frm = OpenModule()
        Dim lstLineList As ListBox = CType(objFrm.Controls.Find("lstLineList", True)(0), ListBox)
        lstLineList.SelectedValue = 1
        lstLineList.SelectedValue = 2

        CType(objFrm.Controls.Find("tabCLine", True)(0), TabControl).SelectedIndex = 1
        Assert.Equal(2, CInt(CType(objFrm.Controls.Find("lstConsLines", True)(0), ListBox).SelectedValue))
    End Sub

    Private Shared Sub ClickButton(ByVal pFrm As CCLine_Frm, ByVal pToolBar As String, ByVal pTag As String)
        Dim objBar As ToolBar = CType(pFrm.Controls.Find(pToolBar, True)(0), ToolBar)
        ' Toolbar buttons are found by their Tag rather than by their text or position.
        Dim objButton As ToolBarButton = objBar.Buttons.Cast(Of ToolBarButton)().First(Function(b) CStr(b.Tag) = pTag)
        ' ToolBar's protected OnButtonClick is invoked by reflection, which raises ButtonClick as
        ' a real click on that button would.
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objBar, {New ToolBarButtonClickEventArgs(objButton)})
    End Sub

    Private Shared Sub SetPercents(ByVal pFrm As CCLine_Frm, ByVal pValues As String())
        ' The four fill fields come first, then the four dig fields, in the same order as
        ' FillType1Per to DigType4Per in the assertion below.
        Dim strNames As String() = {"uctxtFillSoil", "uctxtFillStone", "uctxtFillCustom1", "uctxtFillCustom2", "uctxtDigSoil", "uctxtDigHardSoil", "uctxtDigStone", "uctxtDigHardStone"}
        For i As Integer = 0 To 7
            pFrm.Controls.Find(strNames(i), True)(0).Text = pValues(i)
        Next
    End Sub

    <Fact>
    Public Sub PercentagesAreSavedOnlyWhenFillAndDigEachTotal100()
        Dim objPegs As CTraPeg() = MakeStations()
        AddConsLine(objPegs(0), 102, {-9, 100, -7, 102, 0, 102, 7, 102, 9, 100})
        ' This form is never shown. Only its current station and the global are set, and the save
        ' button is driven directly.
        Dim objFrm As New CCLine_Frm
        gobjCLine_Frm = objFrm
        objFrm.objCurTraPeg = objPegs(0)

        ' The fill values total 95 while dig totals 100. The save is refused, and the stored first
        ' fill percentage keeps its value of 100.
        SetPercents(objFrm, {"60", "30", "5", "0", "100", "0", "0", "0"})
        Dim lstTexts As List(Of String) = AnswerMessages(Sub() ClickButton(objFrm, "tbrLineSet", "savetoline"))
        Assert.Contains(lstTexts, Function(s) s.Contains("不足 100%"))
        Assert.Equal(100, ReadLine(objPegs(0)).FillType1Per)

        ' Both groups now total 100, so all eight values are saved as entered.
        SetPercents(objFrm, {"60", "30", "10", "0", "50", "50", "0", "0"})
        lstTexts = AnswerMessages(Sub() ClickButton(objFrm, "tbrLineSet", "savetoline"))
        Assert.Contains(lstTexts, Function(s) s.Contains("单线保存操作完成"))
        Dim objSaved As CConstructLine = ReadLine(objPegs(0))
        Assert.Equal(New Single() {60, 30, 10, 0, 50, 50, 0, 0}, {objSaved.FillType1Per, objSaved.FillType2Per, objSaved.FillType3Per, objSaved.FillType4Per, objSaved.DigType1Per, objSaved.DigType2Per, objSaved.DigType3Per, objSaved.DigType4Per})
    End Sub

    <Fact>
    Public Sub WithoutTheKeyTheCalculationButtonShowsTheLockMessageAndComputesNothing()
        Dim objPegs As CTraPeg() = MakeStations()
        AddConsLine(objPegs(0), 102, {-9, 100, -7, 102, 0, 102, 7, 102, 9, 100})
        gLockType = TLockType.SENSE4
        Dim objFrm As New CCLine_Frm
        gobjCLine_Frm = objFrm
        objFrm.objCurTraPeg = objPegs(0)
        ' The button is found by the calculation mode's name used as its Tag. The station list
        ' gets both stations as its data source.
        CType(objFrm.Controls.Find("lstPegs", True)(0), ListBox).DataSource = objPegs

        Dim lstTexts As List(Of String) = AnswerMessages(Sub() ClickButton(objFrm, "tbrPointsButtons", TCalcMode.Average.ToString()))
        Assert.Contains(lstTexts, Function(s) s.Contains("软件锁"))
        ' The line's fill area stays 0, so no calculation ran.
        Assert.Equal(0, ReadLine(objPegs(0)).FillArea)
    End Sub
End Class
