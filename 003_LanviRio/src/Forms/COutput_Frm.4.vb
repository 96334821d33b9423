Option Compare Text
Option Strict Off
Option Explicit On 
Imports System.Data.OleDb

Imports LanviRio.Common
Imports LanviRio.Common.modCommon
Imports LanviRio.Database.DbPublicSub
Imports LanviRio.DataImportExport
Imports LanviRio.Main.modMain
Imports System.Math
Imports LanviRio.Database
Imports NorvoVel.LanviRioComponent.CDataType
Imports LanviRio.Entity


Namespace Forms
Partial Public Class COutput_Frm
    Inherits System.Windows.Forms.UserControl

#Region "initReportTransect"

#Region "解析报告/断面数据"

    ''' <summary>
    ''' Returns one TTransectOut per kept stake between PegBeginIndex and PegEndIndex. The result is
    ''' Nothing when AllPegs is Nothing, when no stake is kept, or when an exception is caught.
    ''' pisReview True suppresses all construction lines.
    ''' </summary>
    Private Function InitReportTransect(ByVal pisReview As Boolean) As TTransectOut()

        ' Walks stake indices from PegBeginIndex to PegEndIndex inclusive. The same value indexes
        ' AllPegs in every step below, so it always names the source stake, while lintcur names
        ' the output slot.
        Dim intTransectIndex As Integer
        ' Holds the upper bound of whichever point array is being copied. It sizes Points, and
        ' SourcePoints where used, before the copy loop fills every slot from 0 up to this bound.
        Dim lintTraPointIndex As Integer

        ' Only the ElseIf that handles review mode reads this flag, and there comparing it with
        ' pisReview amounts to testing pisReview = True.
        Dim blnNoCurDesign As Boolean = True '是否存在附加给该断面的施工线
        ' Construction lines returned for the earlier and the later date in time-control mode.
        ' Both are replaced for each stake in that mode and serve only to look up their positions
        ' in ConsLines.
        Dim lobjConsLine As Global.LanviRio.Entity.CConstructLine
        Dim lobjConsLine2 As Global.LanviRio.Entity.CConstructLine

        ' Positions in the current stake's ConsLines of the earlier and the latest construction
        ' line, where -1 means no line. They are declared outside the loop, so a stake keeps the
        ' values left by the previous stake unless a branch below assigns them.
        Dim intCurConsLineIndex As Integer = -1
        Dim intLatestConsLineIndex As Integer = -1
        ' Index of the last entry written in the current output's TransectLines. Every line is
        ' appended by incrementing this first and then applying ReDim Preserve, which keeps the
        ' lines already added.
        Dim lintcurLine As Integer = -1

        ' Result array, unallocated until the first kept stake. If no stake is kept it stays
        ' Nothing, and that is what the function returns.
        Dim larytotalTransects() As TTransectOut
        ' Receives the left or right intersection point from getLRInterPoint, which supplies the
        ' ZB and YB widths.
        Dim lTraPoint As Global.LanviRio.Entity.CSurveyPoint

        ' Next free position in larytotalTransects, which also equals the number of entries
        ' completed so far.
        Dim lintcur As Integer = 0

        ' Loop counter over the points of the line currently being copied.
        Dim lintTotalTraPointIndex As Integer
        ' Centre height of the latest construction line. It is computed once and reused for H1 and
        ' for that line's CenterHeight and Elevation.
        Dim lsngCenterHeight As Single

        ' Running totals of DigArea (S) and FillArea (T) over the construction lines that lie
        ' after the earlier selection, up to and including the latest.
        Dim ldblSumCurTransAreaS As Double
        Dim ldblSumCurTransAreaT As Double
        ' Counter for the summing loop. It also takes ConsLines positions, the same kind of value
        ' as the two selected indices.
        Dim lintTraLotIndex As Integer


        ' Any exception stops the whole build. Entries already produced are lost, because the
        ' result is assigned only after the loop finishes.
        Try
            ' Without a stake collection nothing is prepared and the progress bar is left
            ' untouched.
            If mobjPicOperate.AllPegs Is Nothing Then
                InitReportTransect = Nothing
                Exit Function
            End If


            ' Example: PegBeginIndex 10 and PegEndIndex 14 give a maximum of Abs(10 - 14) * 4 =
            ' 16, while the loop below visits five stakes.
            gobjMain_Frm.ucProcess.Value = 0
            ' Progress maximum is four steps per stake span. Each stake processed here advances it
            ' three times.
            gobjMain_Frm.ucProcess.Maximum = Abs(mobjPicOperate.PegBeginIndex - mobjPicOperate.PegEndIndex) * 4

            ' VB For counts upward by default, so if PegBeginIndex is greater than PegEndIndex the
            ' body never runs and the result is Nothing.
            For intTransectIndex = mobjPicOperate.PegBeginIndex To mobjPicOperate.PegEndIndex
                ' Line numbering restarts per stake; each stake's TransectLines array is filled
                ' from index 0.
                lintcurLine = -1

                ' A Nothing entry is passed over entirely. No line is initialised, ProcessAddOne
                ' is not called, and no output slot is used.
                If Not mobjPicOperate.AllPegs(intTransectIndex) Is Nothing Then

                    ' The With block only initialises the stake's lines. All later checks and
                    ' reads go through AllPegs again by index.
                    With mobjPicOperate.AllPegs.Item(intTransectIndex)
                        ' The lines must be initialised before the check below, which reads
                        ' DesLine and TraLine points.
                        .InitialTraLine()
                        ProcessAddOne()

                        ' Design lines are initialised before InitialDesignPara. The design-line
                        ' block further down reads DesPara and ValidDesPara, so both calls must
                        ' come first.
                        .InitialAllDesLine()
                        .InitialDesignPara()
                        ProcessAddOne()

                        ' Construction lines have to be ready before GetConsLine, GetConsLineIndex
                        ' and the ConsLines bounds checks further down use them.
                        .InitialAllConsLine()
                        ProcessAddOne()

                    End With

                    '断面没有数据(],不处理
                    If mobjPicOperate.AllPegs(intTransectIndex) Is Nothing OrElse _
                        (mobjPicOperate.AllPegs(intTransectIndex).DesLine.DesPoints Is Nothing AndAlso _
                    mobjPicOperate.AllPegs(intTransectIndex).TraLine.TraPoints Is Nothing) Then
                        ' A stake with neither design nor ground points is dropped without
                        ' advancing lintcur. Output positions are therefore packed and do not line
                        ' up with stake indices.
                        Continue For
                    End If

                    ' Outside review mode the two indices come from the tab selected on the form.
                    ' Tab 0 takes them from the begin and end combo boxes, tab 1 from the two date
                    ' pickers.
                    If pisReview = False Then
                        ' Any other tab index assigns neither index, so they keep the values they
                        ' already hold, which start at -1.
                        Select Case tabSelectLine.SelectedIndex
                            Case 0
                                '严格控制：用标号控制

                                '开始/结束施工线选择，索引为负时，表示不绘制

                                intCurConsLineIndex = cboBeginCLine.SelectedIndex - 1
                                ' Combo position 0 maps to -1 and no line; position 3 maps to
                                ' ConsLines(2). Unlike the date branch, the selections are not
                                ' reordered. If the begin index exceeds the end index, the summing
                                ' loop below does not run and TA1 and TW1 become empty.
                                intLatestConsLineIndex = cboEndCLine.SelectedIndex - 1

                            Case 1
                                '时间控制：用时间控制
                                Dim lCurDate As Date
                                ' The two dates are resolved per stake into construction lines,
                                ' which are then mapped to positions in ConsLines.
                                Dim lLatestDate As Date

                                ' The two dates are ordered so lCurDate is never later than
                                ' lLatestDate, whichever picker holds the earlier value.
                                If dtpPicBeginDate.Value > dtpPicEndDate.Value Then
                                    ' When the pickers are swapped, .Date drops the time of day
                                    ' from both values. In the other branch the values reach
                                    ' GetConsLine with their time component.
                                    lCurDate = dtpPicEndDate.Value.Date
                                    lLatestDate = dtpPicBeginDate.Value.Date
                                Else
                                    lCurDate = dtpPicBeginDate.Value
                                    lLatestDate = dtpPicEndDate.Value
                                End If


                                ' GetConsLine is queried for each stake, so the same date can
                                ' resolve to a different construction line on each stake, or to
                                ' none.
                                lobjConsLine = mobjPicOperate.AllPegs(intTransectIndex).GetConsLine(lCurDate)

                                lobjConsLine2 = mobjPicOperate.AllPegs(intTransectIndex).GetConsLine(lLatestDate)
                                '得到2个时间当天时的施工线
                                If Not lobjConsLine Is Nothing Then
                                    ' A date with no matching construction line leaves the index
                                    ' at -1, so that line is not drawn.
                                    intCurConsLineIndex = mobjPicOperate.AllPegs(intTransectIndex).GetConsLineIndex(lobjConsLine.LineNo)
                                Else
                                    ' This reset matters because the indices outlive the stake.
                                    ' Without it, a position from the previous stake would remain
                                    ' and could select a line on this one.
                                    intCurConsLineIndex = -1
                                End If

                                If Not lobjConsLine2 Is Nothing Then
                                    ' The returned line is turned into a position through its
                                    ' LineNo, because the bounds checks and the summing loop below
                                    ' work on positions in ConsLines.
                                    intLatestConsLineIndex = mobjPicOperate.AllPegs(intTransectIndex).GetConsLineIndex(lobjConsLine2.LineNo)
                                Else
                                    intLatestConsLineIndex = -1
                                End If
                        End Select

                    ElseIf pisReview = blnNoCurDesign Then
                        ' blnNoCurDesign is never changed from True, so in review mode both
                        ' indices are -1. No construction line is drawn, and H1, TA1 and TW1 are
                        ' not set.
                        intCurConsLineIndex = -1
                        intLatestConsLineIndex = -1
                    End If


                    ' The output array grows by one entry for each stake that passes the checks
                    ' above.
                    ReDim Preserve larytotalTransects(lintcur)


                    ' TraHeight goes into the nested Transects record. PegNo and DesHeight go into
                    ' fields of the entry itself.
                    With larytotalTransects(lintcur)
                        .Transects.TraHeight = mobjPicOperate.AllPegs(intTransectIndex).TraHeight
                        .PegName = mobjPicOperate.AllPegs(intTransectIndex).PegNo


                        ' DesH is the entry's own copy of DesHeight, kept apart from the design
                        ' line's CenterHeight, which is set later from the same value.
                        .DesH = mobjPicOperate.AllPegs(intTransectIndex).DesHeight
                    End With

                    '添加原始地面线
                    If Not mobjPicOperate.AllPegs(intTransectIndex).TraLine Is Nothing Then
                        ' When present, the ground line is always TransectLines(0) with LineID 0,
                        ' and the other lines follow in the order added here.
                        lintcurLine = lintcurLine + 1
                        ' With lintcurLine at 0 this creates a one-element TransectLines array.
                        ' Each later line repeats the increment-then-ReDim Preserve step.
                        ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                        With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                            ' CenterHeight keeps the numeric height. Elevation below holds the
                            ' same height as formatted text.
                            .CenterHeight = mobjPicOperate.AllPegs.Item(intTransectIndex).TraHeight

                            ' Elevation holds the height as text with three decimals, e.g. 12.3456
                            ' becomes "12.346".
                            .Elevation = Format(mobjPicOperate.AllPegs.Item(intTransectIndex).TraHeight, "0.000")
                            .LineID = 0
                            ' A ground line without points is still added, with empty Points and
                            ' SourcePoints, so it keeps position 0.
                            If Not mobjPicOperate.AllPegs.Item(intTransectIndex).TraLine.TraPoints Is Nothing Then


                                ' Example: six ground points give an upper bound of 5, so both
                                ' arrays are sized 0 to 5 and the loop fills every slot.
                                lintTraPointIndex = _
                                    mobjPicOperate.AllPegs.Item(intTransectIndex).TraLine.TraPoints.GetUpperBound(0)

                                ' Only the ground and design lines also fill SourcePoints. The
                                ' construction, surface, wall, drain and catch-water lines fill
                                ' Points alone.
                                ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)
                                ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).SourcePoints(lintTraPointIndex)

                                For lintTotalTraPointIndex = 0 To mobjPicOperate.AllPegs.Item(intTransectIndex).TraLine.TraPoints.GetUpperBound(0)
                                    With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)


                                        ' X takes the point's WidthToZero and Y its AbHeight. The
                                        ' same pair is written to SourcePoints below, so both
                                        ' arrays start with identical coordinates.
                                        .Points(lintTotalTraPointIndex).X = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).TraLine.TraPoints(lintTotalTraPointIndex).WidthToZero

                                        .Points(lintTotalTraPointIndex).Y = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).TraLine.TraPoints(lintTotalTraPointIndex).AbHeight

                                        ' Each point gets its own cloned pen instead of sharing
                                        ' TraPen.
                                        .Points(lintTotalTraPointIndex).DrawPen = TraPen.Clone

                                        .SourcePoints(lintTotalTraPointIndex).X = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).TraLine.TraPoints(lintTotalTraPointIndex).WidthToZero

                                        .SourcePoints(lintTotalTraPointIndex).Y = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).TraLine.TraPoints(lintTotalTraPointIndex).AbHeight

                                        .SourcePoints(lintTotalTraPointIndex).DrawPen = TraPen.Clone

                                    End With
                                Next
                            End If
                        End With
                    End If

                    ' The earlier construction line is drawn only when it differs from the latest
                    ' one. When both indices are equal, only the latest line appears, drawn with
                    ' CurPen.
                    If intCurConsLineIndex >= 0 _
                            AndAlso intCurConsLineIndex <> intLatestConsLineIndex _
                            AndAlso intCurConsLineIndex <= mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines.GetUpperBound(0) _
                            AndAlso Not mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intCurConsLineIndex) Is Nothing Then

                        ' The earlier construction line takes the slot after the ground line, or
                        ' slot 0 when the stake had no ground line and lintcurLine was still -1.
                        lintcurLine = lintcurLine + 1
                        ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                        With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            ' FindCenterHeight can yield NaN; the line's stored ConsHeight is then
                            ' used instead.
                            .CenterHeight = FindCenterHeight(mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intCurConsLineIndex).ConsPoints)
                            If Single.IsNaN(.CenterHeight) Then
                                .CenterHeight = mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intCurConsLineIndex).ConsHeight
                            End If

                            ' Elevation is formatted after the NaN fallback, so it shows
                            ' ConsHeight whenever the computed centre height was NaN.
                            .Elevation = Format(.CenterHeight, "0.000")
                            ' The earlier line is tagged with SelectLineBeginIndex and the latest
                            ' with SelectLineEndIndex, not with their construction line numbers.
                            .LineID = mobjPicOperate.SelectLineBeginIndex
                            ' Without construction points, the line stays in TransectLines with
                            ' its heights and LineID set and no points.
                            If Not mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intCurConsLineIndex).ConsPoints Is Nothing Then  '有施工点
                                lintTraPointIndex = _
                                    mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intCurConsLineIndex).ConsPoints.GetUpperBound(0)
                                ' Construction lines size only Points. SourcePoints is left
                                ' unallocated for them.
                                ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)

                                For lintTotalTraPointIndex = 0 To mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intCurConsLineIndex).ConsPoints.GetUpperBound(0)
                                    With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)


                                        .Points(lintTotalTraPointIndex).X = _
                                              mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intCurConsLineIndex).ConsPoints(lintTotalTraPointIndex).WidthToZero


                                        .Points(lintTotalTraPointIndex).Y = _
                                             mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intCurConsLineIndex).ConsPoints(lintTotalTraPointIndex).AbHeight

                                        ' PrePen marks the earlier construction line and CurPen
                                        ' the latest, so the two can be told apart.
                                        .Points(lintTotalTraPointIndex).DrawPen = PrePen.Clone
                                    End With

                                Next
                            End If
                        End With

                    End If '初测
                    ' The latest line has no check against the earlier index. It is drawn whenever
                    ' its index is within ConsLines and the entry is not Nothing.
                    If intLatestConsLineIndex >= 0 _
                        AndAlso intLatestConsLineIndex <= mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines.GetUpperBound(0) _
                        AndAlso Not mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intLatestConsLineIndex) Is Nothing Then
                        ' This height is computed before the area totals, so H1 and the latest
                        ' line's CenterHeight, which is appended after the totals, share one
                        ' value.
                        lsngCenterHeight = FindCenterHeight(mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsPoints)


                        ' When FindCenterHeight yields NaN, H1 tries the stored ConsHeight next.
                        If Single.IsNaN(lsngCenterHeight) Then

                            ' Single.Equals is used here because NaN = NaN is always False, while
                            ' Single.Equals returns True when both values are NaN.
                            If mobjPicOperate.AllPegs(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsHeight.Equals(Single.NaN) Then
                                ' H1 is empty only when both the computed centre height and the
                                ' stored ConsHeight are NaN.
                                larytotalTransects(lintcur).H1 = ""
                            Else
                                ' Unlike Elevation, H1 receives the raw height without the
                                ' three-decimal format.
                                larytotalTransects(lintcur).H1 = mobjPicOperate.AllPegs(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsHeight

                            End If
                        Else
                            ' H1 also receives an empty string above, so this Single is converted
                            ' implicitly, which Option Strict Off allows.
                            larytotalTransects(lintcur).H1 = lsngCenterHeight
                        End If

                        ' Both totals restart at zero for each stake before summing.
                        ldblSumCurTransAreaT = 0
                        ldblSumCurTransAreaS = 0
                        lintTraLotIndex = 0

                        ' Example: earlier 1 and latest 4 add ConsLines 2, 3 and 4. Earlier -1
                        ' adds positions 0 through 4. An earlier index equal to or above the
                        ' latest adds nothing, which leaves both totals at 0.
                        For lintTraLotIndex = intCurConsLineIndex + 1 To intLatestConsLineIndex
                            '累计自上次施工线以来到该施工线库容和淤积
                            ldblSumCurTransAreaS = ldblSumCurTransAreaS + mobjPicOperate.AllPegs(intTransectIndex).ConsLines(lintTraLotIndex).DigArea
                            ldblSumCurTransAreaT = ldblSumCurTransAreaT + mobjPicOperate.AllPegs(intTransectIndex).ConsLines(lintTraLotIndex).FillArea

                        Next lintTraLotIndex

                        ' A zero or negative sum is shown as an empty string rather than "0.000".
                        ' TA1 comes from FillArea and TW1 from DigArea.
                        If ldblSumCurTransAreaT > 0 Then
                            ' Example: FillArea values of 3.5 and 1.25 give a total of 4.75, which
                            ' is written as "4.750".
                            larytotalTransects(lintcur).TA1 = Format(ldblSumCurTransAreaT, "0.000")
                        Else
                            larytotalTransects(lintcur).TA1 = ""
                        End If
                        If ldblSumCurTransAreaS > 0 Then
                            larytotalTransects(lintcur).TW1 = Format(ldblSumCurTransAreaS, "0.000")
                        Else
                            larytotalTransects(lintcur).TW1 = ""
                        End If
                        ' The latest line is appended only after H1, TA1 and TW1 are set. It
                        ' follows the earlier construction line when one was added, otherwise the
                        ' ground line.
                        lintcurLine = lintcurLine + 1
                        ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                        With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            ' lsngCenterHeight from above is reused, so this line falls back to
                            ' ConsHeight exactly when H1 did.
                            If Single.IsNaN(lsngCenterHeight) Then
                                .CenterHeight = mobjPicOperate.AllPegs(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsHeight
                                .Elevation = Format(mobjPicOperate.AllPegs(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsHeight, "0.000")
                            Else
                                .CenterHeight = lsngCenterHeight
                                .Elevation = Format(lsngCenterHeight, "0.000")
                            End If
                            .LineID = mobjPicOperate.SelectLineEndIndex
                            ' As with the earlier line, missing ConsPoints leaves the latest line
                            ' present but without points.
                            If Not mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsPoints Is Nothing Then
                                lintTraPointIndex = _
                                   mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsPoints.GetUpperBound(0)

                                ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)


                                For lintTotalTraPointIndex = 0 To mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsPoints.GetUpperBound(0)
                                    With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                                        .Points(lintTotalTraPointIndex).X = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsPoints(lintTotalTraPointIndex).WidthToZero
                                        .Points(lintTotalTraPointIndex).Y = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).ConsLines(intLatestConsLineIndex).ConsPoints(lintTotalTraPointIndex).AbHeight


                                        .Points(lintTotalTraPointIndex).DrawPen = CurPen.Clone
                                    End With

                                Next
                            End If
                        End With

                    End If

                    ' This block adds the design line and sets ZB, YB, TA and WA. It then appends
                    ' any surface, wall, drain and catch-water lines and ends with the lintcur
                    ' increment.
                    If Not mobjPicOperate.AllPegs(intTransectIndex).DesLine Is Nothing Then

                        lintcurLine = lintcurLine + 1
                        ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                        With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            ' The design line's CenterHeight and Elevation use the stake's
                            ' DesHeight, not a value computed from its points.
                            .CenterHeight = mobjPicOperate.AllPegs.Item(intTransectIndex).DesHeight
                            .Elevation = Format(mobjPicOperate.AllPegs.Item(intTransectIndex).DesHeight, "0.000")
                            ' The design line is tagged with the constant CLineNo.LINE_DES. The
                            ' surface, wall, drain and catch-water lines take LineNo from their
                            ' own line objects.
                            .LineID = CLineNo.LINE_DES
                            ' DesLine is already known to be non-Nothing at this point, so only
                            ' DesPoints decides whether widths are computed or cleared.
                            If Not mobjPicOperate.AllPegs(intTransectIndex).DesLine Is Nothing AndAlso Not mobjPicOperate.AllPegs(intTransectIndex).DesLine.DesPoints Is Nothing Then


                                ' ZB and YB store the left and right intersection widths without
                                ' sign. If an intersection point is Nothing, that field keeps
                                ' whatever value it already had.
                                lTraPoint = mobjPicOperate.AllPegs(intTransectIndex).getLRInterPoint(TLeftRightType.LEFT)

                                ' getLRInterPoint is asked once per side. Example: a left point
                                ' with WidthToZero -7.25 gives ZB 7.25.
                                If Not lTraPoint Is Nothing Then
                                    larytotalTransects(lintcur).ZB = Abs(lTraPoint.WidthToZero)
                                End If

                                lTraPoint = mobjPicOperate.AllPegs(intTransectIndex).getLRInterPoint(TLeftRightType.RIGHT)
                                If Not lTraPoint Is Nothing Then
                                    larytotalTransects(lintcur).YB = Abs(lTraPoint.WidthToZero)
                                End If
                            Else
                                ' Without design points, both widths are cleared to empty strings.
                                larytotalTransects(lintcur).YB = String.Empty
                                larytotalTransects(lintcur).ZB = String.Empty
                            End If

                            ' Or (not OrElse) evaluates both sides, so for a civil contract
                            ' DesPara is cast to CRoadDesignPara and its StructureLayer read even
                            ' when ValidDesPara is False. Other contract types never reach the
                            ' cast because of AndAlso.
                            If gobjOperator.CurContract.ContractType = TContractType.CIVIL AndAlso _
                                (CType(mobjPicOperate.AllPegs(intTransectIndex).DesPara, CRoadDesignPara).StructureLayer.IfCalDustShoulder Or _
                                Not mobjPicOperate.AllPegs(intTransectIndex).ValidDesPara) Then
                                '市政有附加积尘面积,软件没有部分填方作自然方处理
                                If Not mobjPicOperate.AllPegs(intTransectIndex).DesLine.FillAreaAfterVary.Equals(Double.NaN) Then
                                    ' TA prefers FillAreaAfterVary, falls back to
                                    ' FillAreaBeforeVary, and is empty when both are NaN. Example:
                                    ' after-vary NaN and before-vary 8.1 give "8.100".
                                    larytotalTransects(lintcur).TA = Format(mobjPicOperate.AllPegs(intTransectIndex).DesLine.FillAreaAfterVary, "0.000")
                                ElseIf Not mobjPicOperate.AllPegs(intTransectIndex).DesLine.FillAreaBeforeVary.Equals(Double.NaN) Then
                                    larytotalTransects(lintcur).TA = Format(mobjPicOperate.AllPegs(intTransectIndex).DesLine.FillAreaBeforeVary, "0.000")
                                Else
                                    larytotalTransects(lintcur).TA = ""
                                End If

                                ' WA follows the same after-vary, before-vary, empty order, using
                                ' the dig areas.
                                If Not mobjPicOperate.AllPegs(intTransectIndex).DesLine.DigAreaAfterVary.Equals(Double.NaN) Then
                                    larytotalTransects(lintcur).WA = Format(mobjPicOperate.AllPegs(intTransectIndex).DesLine.DigAreaAfterVary, "0.000")
                                ElseIf Not mobjPicOperate.AllPegs(intTransectIndex).DesLine.DigAreaBeforeVary.Equals(Double.NaN) Then
                                    larytotalTransects(lintcur).WA = Format(mobjPicOperate.AllPegs(intTransectIndex).DesLine.DigAreaBeforeVary, "0.000")
                                Else
                                    larytotalTransects(lintcur).WA = ""
                                End If
                            Else
                                '软件已经处理,直接取
                                If Not mobjPicOperate.AllPegs(intTransectIndex).DesLine.FillAreaAfterVary.Equals(Double.NaN) Then
                                    ' In this branch the areas are read from DesShoulderLine, with
                                    ' the same after-vary, before-vary, empty order.
                                    larytotalTransects(lintcur).TA = Format(mobjPicOperate.AllPegs(intTransectIndex).DesShoulderLine.FillAreaAfterVary, "0.000")
                                ElseIf Not mobjPicOperate.AllPegs(intTransectIndex).DesLine.FillAreaBeforeVary.Equals(Double.NaN) Then
                                    ' The branch is chosen by testing DesLine's fill areas for
                                    ' NaN, while the value written comes from DesShoulderLine.
                                    larytotalTransects(lintcur).TA = Format(mobjPicOperate.AllPegs(intTransectIndex).DesShoulderLine.FillAreaBeforeVary, "0.000")
                                Else
                                    larytotalTransects(lintcur).TA = ""
                                End If

                                ' The same pattern holds for WA: DesLine's dig areas choose the
                                ' branch, and DesShoulderLine supplies the value.
                                If Not mobjPicOperate.AllPegs(intTransectIndex).DesLine.DigAreaAfterVary.Equals(Double.NaN) Then
                                    larytotalTransects(lintcur).WA = Format(mobjPicOperate.AllPegs(intTransectIndex).DesShoulderLine.DigAreaAfterVary, "0.000")
                                ElseIf Not mobjPicOperate.AllPegs(intTransectIndex).DesLine.DigAreaBeforeVary.Equals(Double.NaN) Then
                                    larytotalTransects(lintcur).WA = Format(mobjPicOperate.AllPegs(intTransectIndex).DesShoulderLine.DigAreaBeforeVary, "0.000")
                                Else
                                    larytotalTransects(lintcur).WA = ""
                                End If
                            End If

                            ' Design points are copied after the areas are set. A design line
                            ' without points stays in TransectLines with only its heights and
                            ' LineID.
                            If Not mobjPicOperate.AllPegs.Item(intTransectIndex).DesLine.DesPoints Is Nothing Then
                                lintTraPointIndex = _
                                    mobjPicOperate.AllPegs.Item(intTransectIndex).DesLine.DesPoints.GetUpperBound(0)

                                ' Example: four design points size both Points and SourcePoints
                                ' from 0 to 3.
                                ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)
                                ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).SourcePoints(lintTraPointIndex)
                                ' Design points go into both Points and SourcePoints with DesPen.
                                For lintTotalTraPointIndex = 0 To _
                                        mobjPicOperate.AllPegs.Item(intTransectIndex).DesLine.DesPoints.GetUpperBound(0)
                                    With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                                        '用坐标
                                        .Points(lintTotalTraPointIndex).X = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).DesLine.DesPoints(lintTotalTraPointIndex).WidthToZero

                                        '用相对高
                                        .Points(lintTotalTraPointIndex).Y = _
                                           mobjPicOperate.AllPegs.Item(intTransectIndex).DesLine.DesPoints(lintTotalTraPointIndex).AbHeight



                                        .Points(lintTotalTraPointIndex).DrawPen = DesPen.Clone
                                        .SourcePoints(lintTotalTraPointIndex).X = _
                                           mobjPicOperate.AllPegs.Item(intTransectIndex).DesLine.DesPoints(lintTotalTraPointIndex).WidthToZero
                                        .SourcePoints(lintTotalTraPointIndex).Y = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).DesLine.DesPoints(lintTotalTraPointIndex).AbHeight
                                        .SourcePoints(lintTotalTraPointIndex).DrawPen = DesPen.Clone


                                    End With
                                Next
                            End If
                        End With

                        ' Only DesPoints is tested for Nothing here. SurfaceLine itself, and the
                        ' wall, drain and catch-water lines below, must be non-Nothing objects.
                        If Not mobjPicOperate.AllPegs(intTransectIndex).SurfaceLine.DesPoints Is Nothing Then
                            ' Each optional line takes the next free slot, so positions shift when
                            ' lines are absent. Example: with a ground line, only the latest
                            ' construction line and a design line, the surface line lands at slot
                            ' 3.
                            lintcurLine = lintcurLine + 1
                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            ' The upper bound is read after TransectLines has grown. It sizes only
                            ' Points for this line.
                            lintTraPointIndex = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).SurfaceLine.DesPoints.GetUpperBound(0)

                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)
                            For lintTotalTraPointIndex = 0 To _
                                mobjPicOperate.AllPegs.Item(intTransectIndex).SurfaceLine.DesPoints.GetUpperBound(0)
                                With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                                    '用坐标
                                    .Points(lintTotalTraPointIndex).X = _
                                        mobjPicOperate.AllPegs.Item(intTransectIndex).SurfaceLine.DesPoints(lintTotalTraPointIndex).WidthToZero

                                    '用相对高
                                    .Points(lintTotalTraPointIndex).Y = _
                                       mobjPicOperate.AllPegs.Item(intTransectIndex).SurfaceLine.DesPoints(lintTotalTraPointIndex).AbHeight

                                    ' LineID is set on every pass, but the value is the same for
                                    ' the whole line.
                                    .LineID = mobjPicOperate.AllPegs.Item(intTransectIndex).SurfaceLine.LineNo

                                    .Points(lintTotalTraPointIndex).DrawPen = DesPen.Clone
                                End With
                            Next
                        End If

                        ' Left and right wall lines follow the surface line, each added only when
                        ' it has design points and drawn with DesPen.
                        If Not mobjPicOperate.AllPegs(intTransectIndex).LeftWallLine.DesPoints Is Nothing Then
                            lintcurLine = lintcurLine + 1
                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            lintTraPointIndex = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).LeftWallLine.DesPoints.GetUpperBound(0)

                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)
                            For lintTotalTraPointIndex = 0 To _
                                mobjPicOperate.AllPegs.Item(intTransectIndex).LeftWallLine.DesPoints.GetUpperBound(0)
                                With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                                    '用坐标
                                    .Points(lintTotalTraPointIndex).X = _
                                        mobjPicOperate.AllPegs.Item(intTransectIndex).LeftWallLine.DesPoints(lintTotalTraPointIndex).WidthToZero

                                    '用相对高
                                    .Points(lintTotalTraPointIndex).Y = _
                                       mobjPicOperate.AllPegs.Item(intTransectIndex).LeftWallLine.DesPoints(lintTotalTraPointIndex).AbHeight

                                    .LineID = mobjPicOperate.AllPegs.Item(intTransectIndex).LeftWallLine.LineNo

                                    .Points(lintTotalTraPointIndex).DrawPen = DesPen.Clone
                                End With
                            Next
                        End If

                        If Not mobjPicOperate.AllPegs(intTransectIndex).RightWallLine.DesPoints Is Nothing Then
                            lintcurLine = lintcurLine + 1
                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            lintTraPointIndex = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).RightWallLine.DesPoints.GetUpperBound(0)

                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)
                            For lintTotalTraPointIndex = 0 To _
                                mobjPicOperate.AllPegs.Item(intTransectIndex).RightWallLine.DesPoints.GetUpperBound(0)
                                With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                                    '用坐标
                                    .Points(lintTotalTraPointIndex).X = _
                                        mobjPicOperate.AllPegs.Item(intTransectIndex).RightWallLine.DesPoints(lintTotalTraPointIndex).WidthToZero

                                    '用相对高
                                    .Points(lintTotalTraPointIndex).Y = _
                                       mobjPicOperate.AllPegs.Item(intTransectIndex).RightWallLine.DesPoints(lintTotalTraPointIndex).AbHeight

                                    .LineID = mobjPicOperate.AllPegs.Item(intTransectIndex).RightWallLine.LineNo

                                    .Points(lintTotalTraPointIndex).DrawPen = DesPen.Clone
                                End With
                            Next
                        End If


                        ' Drain lines come after the wall lines, left before right, with the same
                        ' copy pattern and DesPen.
                        If Not mobjPicOperate.AllPegs(intTransectIndex).LeftDrainLine.DesPoints Is Nothing Then
                            lintcurLine = lintcurLine + 1
                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            lintTraPointIndex = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).LeftDrainLine.DesPoints.GetUpperBound(0)

                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)
                            For lintTotalTraPointIndex = 0 To _
                                mobjPicOperate.AllPegs.Item(intTransectIndex).LeftDrainLine.DesPoints.GetUpperBound(0)
                                With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                                    '用坐标
                                    .Points(lintTotalTraPointIndex).X = _
                                        mobjPicOperate.AllPegs.Item(intTransectIndex).LeftDrainLine.DesPoints(lintTotalTraPointIndex).WidthToZero

                                    '用相对高
                                    .Points(lintTotalTraPointIndex).Y = _
                                       mobjPicOperate.AllPegs.Item(intTransectIndex).LeftDrainLine.DesPoints(lintTotalTraPointIndex).AbHeight

                                    .LineID = mobjPicOperate.AllPegs.Item(intTransectIndex).LeftDrainLine.LineNo

                                    .Points(lintTotalTraPointIndex).DrawPen = DesPen.Clone
                                End With
                            Next lintTotalTraPointIndex
                        End If

                        If Not mobjPicOperate.AllPegs(intTransectIndex).RightDrainLine.DesPoints Is Nothing Then
                            lintcurLine = lintcurLine + 1
                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            lintTraPointIndex = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).RightDrainLine.DesPoints.GetUpperBound(0)

                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)
                            For lintTotalTraPointIndex = 0 To _
                                mobjPicOperate.AllPegs.Item(intTransectIndex).RightDrainLine.DesPoints.GetUpperBound(0)
                                With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                                    '用坐标
                                    .Points(lintTotalTraPointIndex).X = _
                                        mobjPicOperate.AllPegs.Item(intTransectIndex).RightDrainLine.DesPoints(lintTotalTraPointIndex).WidthToZero

                                    '用相对高
                                    .Points(lintTotalTraPointIndex).Y = _
                                       mobjPicOperate.AllPegs.Item(intTransectIndex).RightDrainLine.DesPoints(lintTotalTraPointIndex).AbHeight

                                    .LineID = mobjPicOperate.AllPegs.Item(intTransectIndex).RightDrainLine.LineNo

                                    .Points(lintTotalTraPointIndex).DrawPen = DesPen.Clone
                                End With
                            Next lintTotalTraPointIndex
                        End If


                        ' Catch-water lines are the last lines added for the stake, left before
                        ' right.
                        If Not mobjPicOperate.AllPegs(intTransectIndex).LeftCatchWaterLine.DesPoints Is Nothing Then
                            lintcurLine = lintcurLine + 1
                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            lintTraPointIndex = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).LeftCatchWaterLine.DesPoints.GetUpperBound(0)

                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)
                            For lintTotalTraPointIndex = 0 To _
                                mobjPicOperate.AllPegs.Item(intTransectIndex).LeftCatchWaterLine.DesPoints.GetUpperBound(0)
                                With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                                    '用坐标
                                    .Points(lintTotalTraPointIndex).X = _
                                        mobjPicOperate.AllPegs.Item(intTransectIndex).LeftCatchWaterLine.DesPoints(lintTotalTraPointIndex).WidthToZero

                                    '用相对高
                                    .Points(lintTotalTraPointIndex).Y = _
                                       mobjPicOperate.AllPegs.Item(intTransectIndex).LeftCatchWaterLine.DesPoints(lintTotalTraPointIndex).AbHeight

                                    .LineID = mobjPicOperate.AllPegs.Item(intTransectIndex).LeftCatchWaterLine.LineNo

                                    .Points(lintTotalTraPointIndex).DrawPen = DesPen.Clone
                                End With
                            Next lintTotalTraPointIndex
                        End If

                        ' When present, the right catch-water line is the final entry of
                        ' TransectLines, since nothing is appended after it.
                        If Not mobjPicOperate.AllPegs(intTransectIndex).RightCatchWaterLine.DesPoints Is Nothing Then
                            lintcurLine = lintcurLine + 1
                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)
                            lintTraPointIndex = _
                                            mobjPicOperate.AllPegs.Item(intTransectIndex).RightCatchWaterLine.DesPoints.GetUpperBound(0)

                            ReDim Preserve larytotalTransects(lintcur).Transects.TransectLines(lintcurLine).Points(lintTraPointIndex)
                            For lintTotalTraPointIndex = 0 To _
                                mobjPicOperate.AllPegs.Item(intTransectIndex).RightCatchWaterLine.DesPoints.GetUpperBound(0)
                                With larytotalTransects(lintcur).Transects.TransectLines(lintcurLine)

                                    '用坐标
                                    .Points(lintTotalTraPointIndex).X = _
                                        mobjPicOperate.AllPegs.Item(intTransectIndex).RightCatchWaterLine.DesPoints(lintTotalTraPointIndex).WidthToZero

                                    '用相对高
                                    .Points(lintTotalTraPointIndex).Y = _
                                       mobjPicOperate.AllPegs.Item(intTransectIndex).RightCatchWaterLine.DesPoints(lintTotalTraPointIndex).AbHeight

                                    .LineID = mobjPicOperate.AllPegs.Item(intTransectIndex).RightCatchWaterLine.LineNo

                                    .Points(lintTotalTraPointIndex).DrawPen = DesPen.Clone
                                End With
                            Next lintTotalTraPointIndex
                        End If
                        ' lintcur only advances inside the design-line block, so a stake without a
                        ' DesLine leaves its entry to be overwritten by the next stake that is
                        ' kept.
                        lintcur = lintcur + 1
                    End If
                End If

            Next intTransectIndex

            ' This is the only assignment of a result after the loop. When an exception is caught,
            ' the message is shown and the function returns Nothing.
            InitReportTransect = larytotalTransects
        Catch ex As Exception
            ' The progress bar is not reset here, so it keeps the value it had reached when the
            ' exception occurred.
            MsgBox("frmoOutput:InitReportTransect:" & ex.Message)
        End Try
    End Function

#End Region
#End Region

End Class
End Namespace
