Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.DB
Imports LanviRio.Main.modMain
Imports System.Math

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Writes the checked cross-section inputs of every listed design type to each peg in
    ''' objCurrPegs and saves them. pDesParaType is a comma-separated list of TDesParaType values. For
    ''' example, "1,4" gives two entries, handled in that order for every peg. Each entry must
    ''' convert through CInt, so a blank or non-numeric entry throws. A type listed twice is
    ''' validated, written and saved twice per peg.
    ''' </summary>
    Private Sub SaveDesPara(ByVal pDesParaType As String)
        ' Each entry of strDesParaTypes goes through CInt in the checking pass and then twice per
        ' peg, once to pick the write branch and once for SaveDesignPara. With a list of two types
        ' and three pegs, the write pass runs six times and SaveDesignPara is called six times.
        ' The order is peg 0 with the first type, peg 0 with the second type, then peg 1 with the
        ' first type, and so on.
        Dim strDesParaTypes() As String = Microsoft.VisualBasic.Split(pDesParaType, ",")

        ' objRailSurface is used only when intCurrContractType is RAILROAD. It is loaded from the
        ' peg's rail design para, receives four values, and is set to Nothing before the next
        ' listed type is handled.
        Dim objRailSurface As CRailSurface

        ' Each peg uses only one of the three road surface variables, chosen by
        ' intCurrSurfaceType. Each is loaded from RoadSurface at the start of its branch and set
        ' to Nothing at the end.
        Dim objRoadTwoSurface As CRoadTwoSurface
        Dim objRoadThreeSurface As CRoadThreeSurface
        Dim objRoadFourSurface As CRoadFourSurface

        ' objSideSlope is loaded from either the rail or the road design para, because both kinds
        ' expose a SideSlope that this routine fills the same way.
        Dim objSideSlope As CSideSlope

        ' objStructureLayer is filled only for pegs whose own ContractType is ROAD. Rail pegs
        ' never load it.
        Dim objStructureLayer As CStructureLayer
        ' objTraPeg is reassigned at the top of each pass of the peg loop. Every field write in
        ' the inner loop goes to this one peg until the next pass.
        Dim objTraPeg As CTraPeg

        ' The drain, catch-water, side ditch and wall variables all follow the side slope pattern.
        ' Each is fetched from the rail or road design para according to intCurrContractType, then
        ' filled inside a With block.
        Dim objDrain As CDrain
        Dim objCatchWater As CCatchWater
        Dim objSideChimb As CSideChimb
        Dim objKeepOutWall As CKeepOutDustWall
        ' These four values are set only in the checking pass and read only in the write pass. A
        ' type missing from pDesParaType leaves its variable at the enum default, but that type's
        ' write branch is never reached, so the default is never read.
        Dim eDrainEmptyType, eKeepOutWallEmptyType, eCatchWaterEmptyType, eSideChimbEmptyType As EmptyType

        ' i indexes the type list in the checking pass and is then reused as the peg index. j
        ' indexes the type list again inside each peg.
        Dim i, j As Integer

        '断点数据整理信息初始化
        For i = 0 To UBound(strDesParaTypes)
            ' This first pass checks every listed type before any peg is touched. A refused
            ' surface, side slope, drain, catch-water or side ditch entry therefore returns with
            ' all pegs unchanged. The structure layer is not checked here. The retaining wall is never
            ' refused; only its empty type is taken.
            Select Case CInt(strDesParaTypes(i))
                ' Each Case compares the converted entry with a TDesParaType value. A number that
                ' matches no Case is passed over here and in the write pass, yet SaveDesignPara is
                ' still called with that number for every peg.
                Case TDesParaType.DES_SURFACE
                    ' Exit Sub here returns before the progress bar is set and before
                    ' InitialDesPara runs.
                    If IsSaveSurface() = False Then Exit Sub

                ' IsSaveSideSlope is asked once for the whole run. The side slope up-down controls
                ' and grids are then read again for every peg in the write pass.
                Case TDesParaType.DES_SIDESLOPE
                    If IsSaveSideSlope() = False Then Exit Sub

                ' Listing the structure layer never causes an early exit. Its check,
                ' IsSaveStructureLayer, runs in the write pass for each road peg instead. A
                ' refusal there stores NaN in the slot fields rather than stopping the save.
                Case TDesParaType.DES_STRUCTURELAYER

                ' The drain check runs before its empty type is read, so GetDrainEmptyType is
                ' reached only for an accepted drain entry.
                Case TDesParaType.DES_DRAIN
                    If IsSaveDrain() = False Then Exit Sub
                    ' Each empty type is read once from the form and then reused for every peg.
                    ' All selected stations get the same left, right or full emptiness, however
                    ' they differed before.
                    eDrainEmptyType = GetDrainEmptyType()

                ' Catch-water follows the drain's order: a refusal returns before
                ' GetCatchWaterEmptyType is called.
                Case TDesParaType.DES_CATCHWATER
                    If IsSaveCatchWater() = False Then Exit Sub
                    eCatchWaterEmptyType = GetCatchWaterEmptyType()

                ' The side ditch uses the same check-then-read order as the drain and the
                ' catch-water. All three empty types are therefore fixed before the first peg is
                ' touched.
                Case TDesParaType.DES_SIDECHIMB
                    If IsSaveSideChimb() = False Then Exit Sub
                    eSideChimbEmptyType = GetSideChimbEmptyType()

                Case TDesParaType.DES_KEEPOUTDUSTWALL
                    ' The wall's empty type is taken without any save check. Wall text that is not
                    ' a number only throws later, inside the write loop, after earlier pegs may
                    ' already be saved.
                    eKeepOutWallEmptyType = GetKeepOutWallEmptyType()
            End Select
        Next i
        '更新断面设计参数表
        gobjMain_Frm.ucProcess.Maximum = objCurrPegs.Count
        ' With no pegs the loop does not run, nothing is saved, and Maximum is set to 0.
        For i = 0 To objCurrPegs.Count - 1
            ' Value is raised before the peg is handled. With three pegs and a start of 0 it reads
            ' 1, 2, 3, so it reaches Maximum as the last peg begins.
            gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Value + 1
            ' objCurrPegs is read by position from 0 to Count - 1. Each item must be a CTraPeg for
            ' this cast to succeed.
            objTraPeg = CType(objCurrPegs.Item(i), CTraPeg)
            ' This is called once per peg, ahead of every write to that peg. Moving it after the
            ' writes would let it act on the values just entered.
            objTraPeg.InitialDesignPara()
            ' The inner loop walks the same list in the same order as the checking pass. The
            ' writes and saves for a peg therefore follow the order of the entries in
            ' pDesParaType.
            For j = 0 To UBound(strDesParaTypes)

                ' The rail or road design para is picked from intCurrContractType, not from the
                ' peg. CType throws InvalidCastException if a peg's DesPara is the other kind, so
                ' every peg must match the current contract type.
                Select Case CInt(strDesParaTypes(j))
                    ' A surface entry writes into the design para that matches
                    ' intCurrContractType. A contract type other than RAILROAD or ROAD writes no
                    ' surface field, but the entry still reaches SaveDesignPara below.
                    Case TDesParaType.DES_SURFACE
                        Select Case intCurrContractType
                            Case TProjectType.RAILROAD
                                ' The rail surface takes exactly four values per mode. An
                                ' intInputType that is neither WIDTHANDGRADE nor XANDY sets no
                                ' field and leaves InputType as the peg held it.
                                objRailSurface = CType(objTraPeg.DesPara, CRailDesignPara).RailSurface
                                ' Rail has no half surface and no middle. Both input modes read
                                ' the same four railway boxes.
                                If intInputType = TInputType.WIDTHANDGRADE Then
                                    ' InputType is written before the values, so the stored mode
                                    ' always names the group of fields filled in this pass.
                                    objRailSurface.InputType = TInputType.WIDTHANDGRADE
                                    ' The same two boxes per side hold width and grade, or X and
                                    ' Y, depending on intInputType. Only the fields of the active
                                    ' mode are written, so the other mode's fields keep whatever
                                    ' the peg already held.
                                    objRailSurface.LSurfaceWidth = CDbl(GetNotEmptyStr(txtLRailwayWidth.Text))
                                    ' The left grade follows the left width. Both boxes must
                                    ' convert, and a failure leaves this peg's rail surface partly
                                    ' written and not yet saved.
                                    objRailSurface.LSurfaceGrade = CDbl(GetNotEmptyStr(txtLRailwayGrade.Text))
                                    objRailSurface.RSurfaceWidth = CDbl(GetNotEmptyStr(txtRRailwayWidth.Text))
                                    objRailSurface.RSurfaceGrade = CDbl(GetNotEmptyStr(txtRRailwayGrade.Text))
                                ElseIf intInputType = TInputType.XANDY Then
                                    ' In X/Y mode the width boxes give X and the grade boxes give
                                    ' Y. For example, txtLRailwayWidth and txtLRailwayGrade become
                                    ' LSurfaceX and LSurfaceY, while LSurfaceWidth and
                                    ' LSurfaceGrade keep their earlier values.
                                    objRailSurface.InputType = TInputType.XANDY
                                    objRailSurface.LSurfaceX = CDbl(GetNotEmptyStr(txtLRailwayWidth.Text))
                                    objRailSurface.LSurfaceY = CDbl(GetNotEmptyStr(txtLRailwayGrade.Text))
                                    objRailSurface.RSurfaceX = CDbl(GetNotEmptyStr(txtRRailwayWidth.Text))
                                    objRailSurface.RSurfaceY = CDbl(GetNotEmptyStr(txtRRailwayGrade.Text))
                                End If
                                ' Setting the variable to Nothing clears only this local
                                ' reference. The surface stays reachable through the peg's
                                ' DesPara.
                                objRailSurface = Nothing

                            ' A road contract branches again on intCurrSurfaceType. The same value
                            ' also decides the second argument that SaveDesignPara receives below.
                            Case TProjectType.ROAD
                                ' A surface type other than two, three or four writes no road
                                ' surface field.
                                Select Case intCurrSurfaceType
                                    Case TSurfaceType.TWO_SURFACE
                                        ' The two-surface layout is the only one with a
                                        ' half-surface choice. GetHalfSurface is called again for
                                        ' each peg, so every peg takes whatever half the form
                                        ' shows while the save runs.
                                        objRoadTwoSurface = CType(objTraPeg.DesPara, CRoadDesignPara).RoadSurface.TwoSurface
                                        ' HalfSurface decides which side is read. The side not in
                                        ' use is set to NaN on every peg, so values from an
                                        ' earlier save cannot linger there.
                                        objRoadTwoSurface.HalfSurface = GetHalfSurface()
                                        ' Width/grade mode has three half-surface cases. A
                                        ' HalfSurface value outside LEFT, RIGHT and FULL writes no
                                        ' side field, although the middle below is still written.
                                        If intInputType = TInputType.WIDTHANDGRADE Then
                                            objRoadTwoSurface.InputType = TInputType.WIDTHANDGRADE
                                            ' For a left half, six fields come from the left boxes
                                            ' and the six right fields become NaN, twelve side
                                            ' fields in all.
                                            If objRoadTwoSurface.HalfSurface = THalfNum.LEFT_SURFACE Then
                                                ' The left boxes mirror the right ones. LSurface
                                                ' comes from Left3 and RSurface from Right1; LSoftSh
                                                ' comes from Left1 and RSoftSh from Right3; LRigSh
                                                ' comes from Left2 and RRigSh from Right2. Swapping
                                                ' a box here puts a shoulder value into a surface
                                                ' field.
                                                objRoadTwoSurface.LSurfaceWidth = CDbl(GetNotEmptyStr(txtLeft3One.Text))
                                                ' Each pair is read width first, then grade, from
                                                ' the One and Two boxes of the same row. Left3One
                                                ' feeds the width and Left3Two the grade.
                                                objRoadTwoSurface.LSurfaceGrade = CDbl(GetNotEmptyStr(txtLeft3Two.Text))
                                                objRoadTwoSurface.LSoftShWidth = CDbl(GetNotEmptyStr(txtLeft1One.Text))
                                                objRoadTwoSurface.LSoftShGrade = CDbl(GetNotEmptyStr(txtLeft1Two.Text))
                                                objRoadTwoSurface.LRigShWidth = CDbl(GetNotEmptyStr(txtLeft2One.Text))
                                                objRoadTwoSurface.LRigShGrade = CDbl(GetNotEmptyStr(txtLeft2Two.Text))
                                                ' Only the right width/grade fields are cleared
                                                ' here. The right X/Y fields of the same peg keep
                                                ' their old values.
                                                objRoadTwoSurface.RSurfaceWidth = Double.NaN
                                                objRoadTwoSurface.RSurfaceGrade = Double.NaN
                                                objRoadTwoSurface.RSoftShWidth = Double.NaN
                                                objRoadTwoSurface.RSoftShGrade = Double.NaN
                                                objRoadTwoSurface.RRigShWidth = Double.NaN
                                                objRoadTwoSurface.RRigShGrade = Double.NaN
                                            ElseIf objRoadTwoSurface.HalfSurface = THalfNum.RIGHT_SURFACE Then
                                                ' The right half mirrors the left: the six left
                                                ' fields become NaN. The right fields come from
                                                ' Right1, Right3 and Right2 for surface, soft
                                                ' shoulder and rigid shoulder.
                                                objRoadTwoSurface.LSurfaceWidth = Double.NaN
                                                objRoadTwoSurface.LSurfaceGrade = Double.NaN
                                                objRoadTwoSurface.LSoftShWidth = Double.NaN
                                                objRoadTwoSurface.LSoftShGrade = Double.NaN
                                                objRoadTwoSurface.LRigShWidth = Double.NaN
                                                objRoadTwoSurface.LRigShGrade = Double.NaN
                                                ' Only the right-hand boxes are read in this case.
                                                ' The left boxes may hold anything without causing
                                                ' an error.
                                                objRoadTwoSurface.RSurfaceWidth = CDbl(GetNotEmptyStr(txtRight1One.Text))
                                                objRoadTwoSurface.RSurfaceGrade = CDbl(GetNotEmptyStr(txtRight1Two.Text))
                                                objRoadTwoSurface.RSoftShWidth = CDbl(GetNotEmptyStr(txtRight3One.Text))
                                                objRoadTwoSurface.RSoftShGrade = CDbl(GetNotEmptyStr(txtRight3Two.Text))
                                                objRoadTwoSurface.RRigShWidth = CDbl(GetNotEmptyStr(txtRight2One.Text))
                                                objRoadTwoSurface.RRigShGrade = CDbl(GetNotEmptyStr(txtRight2Two.Text))
                                            ElseIf objRoadTwoSurface.HalfSurface = THalfNum.FULL_SURFACE Then
                                                ' A full surface reads all twelve boxes, so every
                                                ' one must hold a number, and no side field is set
                                                ' to NaN.
                                                objRoadTwoSurface.LSurfaceWidth = CDbl(GetNotEmptyStr(txtLeft3One.Text))
                                                objRoadTwoSurface.LSurfaceGrade = CDbl(GetNotEmptyStr(txtLeft3Two.Text))
                                                objRoadTwoSurface.LSoftShWidth = CDbl(GetNotEmptyStr(txtLeft1One.Text))
                                                objRoadTwoSurface.LSoftShGrade = CDbl(GetNotEmptyStr(txtLeft1Two.Text))
                                                objRoadTwoSurface.LRigShWidth = CDbl(GetNotEmptyStr(txtLeft2One.Text))
                                                objRoadTwoSurface.LRigShGrade = CDbl(GetNotEmptyStr(txtLeft2Two.Text))
                                                objRoadTwoSurface.RSurfaceWidth = CDbl(GetNotEmptyStr(txtRight1One.Text))
                                                objRoadTwoSurface.RSurfaceGrade = CDbl(GetNotEmptyStr(txtRight1Two.Text))
                                                objRoadTwoSurface.RSoftShWidth = CDbl(GetNotEmptyStr(txtRight3One.Text))
                                                objRoadTwoSurface.RSoftShGrade = CDbl(GetNotEmptyStr(txtRight3Two.Text))
                                                objRoadTwoSurface.RRigShWidth = CDbl(GetNotEmptyStr(txtRight2One.Text))
                                                objRoadTwoSurface.RRigShGrade = CDbl(GetNotEmptyStr(txtRight2Two.Text))
                                            End If
                                            ' The middle is optional for a two-surface road. A
                                            ' blank box stores NaN, while a filled box goes
                                            ' straight to CDbl and throws if it is not a number.
                                            If Trim(Me.txtMiddleOne.Text) = "" Then
                                                ' NaN is the marker for an absent value throughout
                                                ' this routine, never 0.
                                                objRoadTwoSurface.MidWidth = Double.NaN
                                            Else
                                                ' MidWidth and MidHeight are tested and stored
                                                ' separately. A filled width with a blank height
                                                ' stores, for example, 3.5 and NaN.
                                                objRoadTwoSurface.MidWidth = CDbl(Me.txtMiddleOne.Text)
                                            End If
                                            If Trim(Me.txtMiddleTwo.Text) = "" Then
                                                objRoadTwoSurface.MidHeight = Double.NaN
                                            Else
                                                objRoadTwoSurface.MidHeight = CDbl(Me.txtMiddleTwo.Text)
                                            End If
                                        ElseIf intInputType = TInputType.XANDY Then
                                            ' X/Y mode uses the same mapping as width/grade mode.
                                            ' Left1 is the soft shoulder, Left2 the rigid shoulder
                                            ' and Left3 the surface, with Right3, Right2 and
                                            ' Right1 on the right. Only the write order differs.
                                            objRoadTwoSurface.InputType = TInputType.XANDY
                                            If objRoadTwoSurface.HalfSurface = THalfNum.LEFT_SURFACE Then
                                                objRoadTwoSurface.LSoftShX = CDbl(GetNotEmptyStr(txtLeft1One.Text))
                                                objRoadTwoSurface.LSoftShY = CDbl(GetNotEmptyStr(txtLeft1Two.Text))
                                                objRoadTwoSurface.LRigShX = CDbl(GetNotEmptyStr(txtLeft2One.Text))
                                                objRoadTwoSurface.LRigShY = CDbl(GetNotEmptyStr(txtLeft2Two.Text))
                                                objRoadTwoSurface.LSurfaceX = CDbl(GetNotEmptyStr(txtLeft3One.Text))
                                                objRoadTwoSurface.LSurfaceY = CDbl(GetNotEmptyStr(txtLeft3Two.Text))
                                                ' Clearing here touches only the X/Y fields. The
                                                ' width/grade fields of the unused side keep
                                                ' whatever the peg held.
                                                objRoadTwoSurface.RSoftShX = Double.NaN
                                                objRoadTwoSurface.RSoftShY = Double.NaN
                                                objRoadTwoSurface.RRigShX = Double.NaN
                                                objRoadTwoSurface.RRigShY = Double.NaN
                                                objRoadTwoSurface.RSurfaceX = Double.NaN
                                                objRoadTwoSurface.RSurfaceY = Double.NaN
                                            ElseIf objRoadTwoSurface.HalfSurface = THalfNum.RIGHT_SURFACE Then
                                                ' With a right half in X/Y mode, the left boxes are
                                                ' not read, so blank or non-numeric left text causes
                                                ' no error.
                                                objRoadTwoSurface.LSoftShX = Double.NaN
                                                objRoadTwoSurface.LSoftShY = Double.NaN
                                                objRoadTwoSurface.LRigShX = Double.NaN
                                                objRoadTwoSurface.LRigShY = Double.NaN
                                                objRoadTwoSurface.LSurfaceX = Double.NaN
                                                objRoadTwoSurface.LSurfaceY = Double.NaN
                                                objRoadTwoSurface.RSoftShX = CDbl(GetNotEmptyStr(txtRight3One.Text))
                                                objRoadTwoSurface.RSoftShY = CDbl(GetNotEmptyStr(txtRight3Two.Text))
                                                objRoadTwoSurface.RRigShX = CDbl(GetNotEmptyStr(txtRight2One.Text))
                                                objRoadTwoSurface.RRigShY = CDbl(GetNotEmptyStr(txtRight2Two.Text))
                                                objRoadTwoSurface.RSurfaceX = CDbl(GetNotEmptyStr(txtRight1One.Text))
                                                objRoadTwoSurface.RSurfaceY = CDbl(GetNotEmptyStr(txtRight1Two.Text))
                                            ElseIf objRoadTwoSurface.HalfSurface = THalfNum.FULL_SURFACE Then
                                                ' A full surface in X/Y mode needs all twelve boxes
                                                ' to convert. The first failing box stops the peg
                                                ' with the earlier X/Y fields already changed.
                                                objRoadTwoSurface.LSoftShX = CDbl(GetNotEmptyStr(txtLeft1One.Text))
                                                objRoadTwoSurface.LSoftShY = CDbl(GetNotEmptyStr(txtLeft1Two.Text))
                                                objRoadTwoSurface.LRigShX = CDbl(GetNotEmptyStr(txtLeft2One.Text))
                                                objRoadTwoSurface.LRigShY = CDbl(GetNotEmptyStr(txtLeft2Two.Text))
                                                objRoadTwoSurface.LSurfaceX = CDbl(GetNotEmptyStr(txtLeft3One.Text))
                                                objRoadTwoSurface.LSurfaceY = CDbl(GetNotEmptyStr(txtLeft3Two.Text))
                                                objRoadTwoSurface.RSoftShX = CDbl(GetNotEmptyStr(txtRight3One.Text))
                                                objRoadTwoSurface.RSoftShY = CDbl(GetNotEmptyStr(txtRight3Two.Text))
                                                objRoadTwoSurface.RRigShX = CDbl(GetNotEmptyStr(txtRight2One.Text))
                                                objRoadTwoSurface.RRigShY = CDbl(GetNotEmptyStr(txtRight2Two.Text))
                                                objRoadTwoSurface.RSurfaceX = CDbl(GetNotEmptyStr(txtRight1One.Text))
                                                objRoadTwoSurface.RSurfaceY = CDbl(GetNotEmptyStr(txtRight1Two.Text))
                                            End If
                                            ' The middle keeps the names MidWidth and MidHeight in
                                            ' X/Y mode too. No separate X/Y middle field is
                                            ' written.
                                            If Trim(Me.txtMiddleOne.Text) = "" Then
                                                objRoadTwoSurface.MidWidth = Double.NaN
                                            Else
                                                objRoadTwoSurface.MidWidth = CDbl(Me.txtMiddleOne.Text)
                                            End If
                                            If Trim(Me.txtMiddleTwo.Text) = "" Then
                                                objRoadTwoSurface.MidHeight = Double.NaN
                                            Else
                                                objRoadTwoSurface.MidHeight = CDbl(Me.txtMiddleTwo.Text)
                                            End If
                                        End If
                                        objRoadTwoSurface = Nothing
                                    ' The three-surface layout has no half choice and no middle.
                                    ' Both sides are always read, so all twelve boxes need numbers
                                    ' and no field is set to NaN.
                                    Case TSurfaceType.THREE_SURFACE
                                        objRoadThreeSurface = CType(objTraPeg.DesPara, CRoadDesignPara).RoadSurface.ThreeSurface
                                        If intInputType = TInputType.WIDTHANDGRADE Then
                                            objRoadThreeSurface.InputType = TInputType.WIDTHANDGRADE
                                            ' For three and four surfaces, LBikeSur comes from
                                            ' Left1 and RBikeSur from Right3. LCompart comes from
                                            ' Left2 and RCompart from Right2. LEngineSur comes
                                            ' from Left3 and REngineSur from Right1.
                                            objRoadThreeSurface.LBikeSurWidth = CDbl(GetNotEmptyStr(txtLeft1One.Text))
                                            ' Every value here goes through GetNotEmptyStr before
                                            ' CDbl. The optional-box handling used for the
                                            ' two-surface middle does not exist in this layout.
                                            objRoadThreeSurface.LBikeSurGrade = CDbl(GetNotEmptyStr(txtLeft1Two.Text))
                                            objRoadThreeSurface.LCompartWidth = CDbl(GetNotEmptyStr(txtLeft2One.Text))
                                            objRoadThreeSurface.LCompartHeight = CDbl(GetNotEmptyStr(txtLeft2Two.Text))
                                            objRoadThreeSurface.LEngineSurWidth = CDbl(GetNotEmptyStr(txtLeft3One.Text))
                                            objRoadThreeSurface.LEngineSurGrade = CDbl(GetNotEmptyStr(txtLeft3Two.Text))
                                            ' The right side reads its boxes in reverse. Right3
                                            ' feeds the bike surface and Right1 the engine
                                            ' surface, mirroring Left1 and Left3 on the left.
                                            objRoadThreeSurface.RBikeSurWidth = CDbl(GetNotEmptyStr(txtRight3One.Text))
                                            objRoadThreeSurface.RBikeSurGrade = CDbl(GetNotEmptyStr(txtRight3Two.Text))
                                            objRoadThreeSurface.RCompartWidth = CDbl(GetNotEmptyStr(txtRight2One.Text))
                                            objRoadThreeSurface.RCompartHeight = CDbl(GetNotEmptyStr(txtRight2Two.Text))
                                            objRoadThreeSurface.REngineSurWidth = CDbl(GetNotEmptyStr(txtRight1One.Text))
                                            objRoadThreeSurface.REngineSurGrade = CDbl(GetNotEmptyStr(txtRight1Two.Text))
                                        ElseIf intInputType = TInputType.XANDY Then
                                            objRoadThreeSurface.InputType = TInputType.XANDY
                                            ' In X/Y mode the One box of each row becomes X and
                                            ' the Two box becomes Y, for the bike and engine
                                            ' surfaces only.
                                            objRoadThreeSurface.LBikeSurX = CDbl(GetNotEmptyStr(txtLeft1One.Text))
                                            objRoadThreeSurface.LBikeSurY = CDbl(GetNotEmptyStr(txtLeft1Two.Text))
                                            ' Compartment width and height are written under both
                                            ' input modes. Only the bike and engine surfaces
                                            ' switch between width/grade and X/Y.
                                            objRoadThreeSurface.LCompartWidth = CDbl(GetNotEmptyStr(txtLeft2One.Text))
                                            objRoadThreeSurface.LCompartHeight = CDbl(GetNotEmptyStr(txtLeft2Two.Text))
                                            objRoadThreeSurface.LEngineSurX = CDbl(GetNotEmptyStr(txtLeft3One.Text))
                                            objRoadThreeSurface.LEngineSurY = CDbl(GetNotEmptyStr(txtLeft3Two.Text))
                                            objRoadThreeSurface.RBikeSurX = CDbl(GetNotEmptyStr(txtRight3One.Text))
                                            objRoadThreeSurface.RBikeSurY = CDbl(GetNotEmptyStr(txtRight3Two.Text))
                                            objRoadThreeSurface.RCompartWidth = CDbl(GetNotEmptyStr(txtRight2One.Text))
                                            objRoadThreeSurface.RCompartHeight = CDbl(GetNotEmptyStr(txtRight2Two.Text))
                                            objRoadThreeSurface.REngineSurX = CDbl(GetNotEmptyStr(txtRight1One.Text))
                                            objRoadThreeSurface.REngineSurY = CDbl(GetNotEmptyStr(txtRight1Two.Text))
                                        End If
                                        objRoadThreeSurface = Nothing
                                    ' The four-surface layout writes the same twelve side fields
                                    ' as the three-surface layout plus the two middle fields,
                                    ' fourteen in all.
                                    Case TSurfaceType.FOUR_SURFACE
                                        objRoadFourSurface = CType(objTraPeg.DesPara, CRoadDesignPara).RoadSurface.FourSurface
                                        If intInputType = TInputType.WIDTHANDGRADE Then
                                            objRoadFourSurface.InputType = TInputType.WIDTHANDGRADE
                                            ' The left fields are written before the middle and
                                            ' the right ones after it. The box mapping matches the
                                            ' three-surface layout exactly.
                                            objRoadFourSurface.LBikeSurWidth = CDbl(GetNotEmptyStr(txtLeft1One.Text))
                                            objRoadFourSurface.LBikeSurGrade = CDbl(GetNotEmptyStr(txtLeft1Two.Text))
                                            objRoadFourSurface.LCompartWidth = CDbl(GetNotEmptyStr(txtLeft2One.Text))
                                            objRoadFourSurface.LCompartHeight = CDbl(GetNotEmptyStr(txtLeft2Two.Text))
                                            objRoadFourSurface.LEngineSurWidth = CDbl(GetNotEmptyStr(txtLeft3One.Text))
                                            objRoadFourSurface.LEngineSurGrade = CDbl(GetNotEmptyStr(txtLeft3Two.Text))
                                            ' A four-surface road always writes the middle through
                                            ' GetNotEmptyStr, unlike the optional two-surface
                                            ' middle. A three-surface road writes no middle fields
                                            ' at all.
                                            objRoadFourSurface.MidWidth = CDbl(GetNotEmptyStr(txtMiddleOne.Text))
                                            ' The middle pair lies between the left and right
                                            ' writes. If a middle box fails to convert, the peg
                                            ' already holds the new left values, its right side is
                                            ' unwritten, and nothing is saved for this type on
                                            ' this peg.
                                            objRoadFourSurface.MidHeight = CDbl(GetNotEmptyStr(txtMiddleTwo.Text))
                                            objRoadFourSurface.RBikeSurWidth = CDbl(GetNotEmptyStr(txtRight3One.Text))
                                            objRoadFourSurface.RBikeSurGrade = CDbl(GetNotEmptyStr(txtRight3Two.Text))
                                            objRoadFourSurface.RCompartWidth = CDbl(GetNotEmptyStr(txtRight2One.Text))
                                            objRoadFourSurface.RCompartHeight = CDbl(GetNotEmptyStr(txtRight2Two.Text))
                                            objRoadFourSurface.REngineSurWidth = CDbl(GetNotEmptyStr(txtRight1One.Text))
                                            objRoadFourSurface.REngineSurGrade = CDbl(GetNotEmptyStr(txtRight1Two.Text))
                                        ElseIf intInputType = TInputType.XANDY Then
                                            objRoadFourSurface.InputType = TInputType.XANDY
                                            ' X/Y mode here still writes the compartment width and
                                            ' height and the middle under their width/height
                                            ' names. Only the bike and engine surfaces switch to X
                                            ' and Y.
                                            objRoadFourSurface.LBikeSurX = CDbl(GetNotEmptyStr(txtLeft1One.Text))
                                            objRoadFourSurface.LBikeSurY = CDbl(GetNotEmptyStr(txtLeft1Two.Text))
                                            objRoadFourSurface.LCompartWidth = CDbl(GetNotEmptyStr(txtLeft2One.Text))
                                            objRoadFourSurface.LCompartHeight = CDbl(GetNotEmptyStr(txtLeft2Two.Text))
                                            objRoadFourSurface.LEngineSurX = CDbl(GetNotEmptyStr(txtLeft3One.Text))
                                            objRoadFourSurface.LEngineSurY = CDbl(GetNotEmptyStr(txtLeft3Two.Text))
                                            objRoadFourSurface.MidWidth = CDbl(GetNotEmptyStr(txtMiddleOne.Text))
                                            objRoadFourSurface.MidHeight = CDbl(GetNotEmptyStr(txtMiddleTwo.Text))
                                            objRoadFourSurface.RBikeSurX = CDbl(GetNotEmptyStr(txtRight3One.Text))
                                            objRoadFourSurface.RBikeSurY = CDbl(GetNotEmptyStr(txtRight3Two.Text))
                                            objRoadFourSurface.RCompartWidth = CDbl(GetNotEmptyStr(txtRight2One.Text))
                                            objRoadFourSurface.RCompartHeight = CDbl(GetNotEmptyStr(txtRight2Two.Text))
                                            objRoadFourSurface.REngineSurX = CDbl(GetNotEmptyStr(txtRight1One.Text))
                                            objRoadFourSurface.REngineSurY = CDbl(GetNotEmptyStr(txtRight1Two.Text))
                                        End If
                                        objRoadFourSurface = Nothing

                                End Select
                        End Select
                    ' The side slope is fetched from the design para that matches
                    ' intCurrContractType. The filling below is the same for rail and road.
                    Case TDesParaType.DES_SIDESLOPE
                        Select Case intCurrContractType
                            Case TProjectType.RAILROAD
                                objSideSlope = CType(objTraPeg.DesPara, CRailDesignPara).SideSlope
                            Case TProjectType.ROAD
                                objSideSlope = CType(objTraPeg.DesPara, CRoadDesignPara).SideSlope
                        End Select
                        ' Side slopes are stored as strings built from the grid by DoSideSlope. An
                        ' empty string, not NaN, marks a side with no fill or cut slope. Each of
                        ' the four slopes is decided on its own from the text of its up-down box.
                        With objSideSlope
                            ' HaveSideSlope looks only at the up-down control's text. When it is
                            ' true, DoSideSlope turns that text and the matching grid into the
                            ' stored string; when it is false, the grid is not read.
                            If HaveSideSlope(Me.nudLeftFill.Text) = True Then
                                .LFillSlopePara = DoSideSlope(Me.nudLeftFill.Text, Me.dgdLeftFill)
                            Else
                                .LFillSlopePara = ""
                            End If

                            ' The cut slopes use the Dig controls, so fill and cut on one side are
                            ' stored in separate fields and decided separately.
                            If HaveSideSlope(Me.nudLeftDig.Text) = True Then
                                .LDigSlopePara = DoSideSlope(Me.nudLeftDig.Text, Me.dgdLeftDig)
                            Else
                                .LDigSlopePara = ""
                            End If

                            ' The right side repeats the left-side rule with its own up-down
                            ' controls and grids. A right fill slope can be stored while the left
                            ' fill is blank.
                            If HaveSideSlope(Me.nudRightFill.Text) = True Then
                                .RFillSlopePara = DoSideSlope(Me.nudRightFill.Text, Me.dgdRightFill)
                            Else
                                .RFillSlopePara = ""
                            End If

                            If HaveSideSlope(Me.nudRightDig.Text) = True Then
                                .RDigSlopePara = DoSideSlope(Me.nudRightDig.Text, Me.dgdRightDig)
                            Else
                                .RDigSlopePara = ""
                            End If
                        End With

                    ' Only road design paras carry a StructureLayer in this routine. A road peg is
                    ' cast to CRoadDesignPara below.
                    Case TDesParaType.DES_STRUCTURELAYER
                        ' This branch tests the peg's own ContractType. A rail peg writes no
                        ' structure layer here but is still passed to SaveDesignPara below with
                        ' this type.
                        If objTraPeg.ContractType = TProjectType.ROAD Then
                            objStructureLayer = CType(objTraPeg.DesPara, CRoadDesignPara).StructureLayer
                            ' IsSaveStructureLayer is asked again for each road peg and each time
                            ' the type is listed. With ten road pegs it is called ten times, and
                            ' each call decides whether that peg gets the typed values or twelve
                            ' NaNs.
                            If IsSaveStructureLayer() = False Then
                                ' A refused layer clears all twelve slot fields on both sides: the
                                ' distance to the base edge, the first and second slot widths, and
                                ' the first, second and third slot heights.
                                objStructureLayer.LSlotToLBaseEdge = Double.NaN
                                objStructureLayer.LFirstSlotWidth = Double.NaN
                                objStructureLayer.LFirstSlotHeight = Double.NaN
                                objStructureLayer.LSecondSlotHeight = Double.NaN
                                objStructureLayer.RSlotToRBaseEdge = Double.NaN
                                objStructureLayer.RFirstSlotWidth = Double.NaN
                                objStructureLayer.RFirstSlotHeight = Double.NaN
                                objStructureLayer.RSecondSlotHeight = Double.NaN
                                objStructureLayer.LThirdSlotHeight = Double.NaN
                                objStructureLayer.RThirdSlotHeight = Double.NaN
                                objStructureLayer.LSecondSlotWidth = Double.NaN
                                objStructureLayer.RSecondSlotWidth = Double.NaN
                                objStructureLayer.IfCalDustShoulder = Me.chkCalcShoulder.Checked
                            Else
                            ' An accepted layer needs every one of the twelve slot boxes to
                            ' convert. One non-numeric box throws after the earlier fields of this
                            ' peg are already written.
                            objStructureLayer.LSlotToLBaseEdge = CDbl(GetNotEmptyStr(Me.txtLSlotToLBaseEdge.Text))
                            objStructureLayer.LFirstSlotWidth = CDbl(GetNotEmptyStr(Me.txtLFirstSlotWidth.Text))
                            objStructureLayer.LFirstSlotHeight = CDbl(GetNotEmptyStr(Me.txtLFirstSlotHeight.Text))
                            objStructureLayer.LSecondSlotHeight = CDbl(GetNotEmptyStr(Me.txtLSecondSlotHeight.Text))
                            objStructureLayer.RSlotToRBaseEdge = CDbl(GetNotEmptyStr(Me.txtRSlotToRBaseEdge.Text))
                            objStructureLayer.RFirstSlotWidth = CDbl(GetNotEmptyStr(Me.txtRFirstSlotWidth.Text))
                            objStructureLayer.RFirstSlotHeight = CDbl(GetNotEmptyStr(Me.txtRFirstSlotHeight.Text))
                            objStructureLayer.RSecondSlotHeight = CDbl(GetNotEmptyStr(Me.txtRSecondSlotHeight.Text))
                            objStructureLayer.LThirdSlotHeight = CDbl(GetNotEmptyStr(Me.txtLThirdSlotHeight.Text))
                            objStructureLayer.RThirdSlotHeight = CDbl(GetNotEmptyStr(Me.txtRThirdSlotHeight.Text))
                            objStructureLayer.LSecondSlotWidth = CDbl(GetNotEmptyStr(Me.txtLSecondSlotWidth.Text))
                            objStructureLayer.RSecondSlotWidth = CDbl(GetNotEmptyStr(Me.txtRSecondSlotWidth.Text))
                            End If
                            ' The shoulder checkbox is stored on every road peg whenever the
                            ' structure layer is listed.
                            objStructureLayer.IfCalDustShoulder = Me.chkCalcShoulder.Checked
                            ' The local reference is dropped only for road pegs, because the
                            ' variable is never loaded for rail pegs.
                            objStructureLayer = Nothing
                        End If
                    ' The drain is fetched by intCurrContractType like the other drainage parts.
                    ' Its emptiness comes from eDrainEmptyType, fixed in the checking pass.
                    Case TDesParaType.DES_DRAIN
                        Select Case intCurrContractType
                            Case TProjectType.RAILROAD
                                objDrain = CType(objTraPeg.DesPara, CRailDesignPara).Drain
                            Case TProjectType.ROAD
                                objDrain = CType(objTraPeg.DesPara, CRoadDesignPara).Drain
                        End Select
                        With objDrain
                            ' Drain fields come as a set of twenty, and every branch assigns all
                            ' twenty. The side marked empty ends up NaN and no old value survives
                            ' on it. A new drain field has to be added to all four branches.
                            If eDrainEmptyType = EmptyType.FullEmpty Then
                                ' A fully empty drain reads no text box, so the drain boxes may
                                ' hold anything.
                                .LSlopeFootToDrainWidth = Double.NaN
                                .LInnerGrade = Double.NaN
                                .LInnerHeight = Double.NaN
                                .LBottomWidth = Double.NaN
                                .LOuterGrade = Double.NaN
                                .RSlopeFootToDrainWidth = Double.NaN
                                .RInnerGrade = Double.NaN
                                .RInnerHeight = Double.NaN
                                .RBottomWidth = Double.NaN
                                .ROuterGrade = Double.NaN
                                .LSlopeFootToDrainGrade = Double.NaN
                                .RSlopeFootToDrainGrade = Double.NaN
                                .LInnerPointHeight = Double.NaN
                                .RInnerPointHeight = Double.NaN
                                .LeftOuterHeight = Double.NaN
                                .RightOuterHeight = Double.NaN
                                .LeftDtnInnerWidth = Double.NaN
                                .RightDtnInnerWidth = Double.NaN
                                .LeftDtnGrade = Double.NaN
                                .RightDtnGrade = Double.NaN

                            ElseIf eDrainEmptyType = EmptyType.LeftEmpty Then
                                ' With the left side empty, ten left fields become NaN and ten
                                ' right fields come from the right drain boxes. Only the right
                                ' boxes must hold numbers.
                                .LSlopeFootToDrainWidth = Double.NaN
                                .LSlopeFootToDrainGrade = Double.NaN
                                .LInnerGrade = Double.NaN
                                .LInnerHeight = Double.NaN
                                .LBottomWidth = Double.NaN
                                .LOuterGrade = Double.NaN
                                .RSlopeFootToDrainWidth = CDbl(GetNotEmptyStr(txtRSlopeFootToDrain.Text))
                                ' This grade is assigned without CDbl and converts implicitly from
                                ' the string. Non-numeric text fails at this assignment, just as
                                ' it would in CDbl.
                                .RSlopeFootToDrainGrade = GetNotEmptyStr(txtRGradeFootToDrain.Text)
                                ' The inner grade, inner height, bottom width and outer grade of
                                ' the right drain come from the txtDR boxes, not from the
                                ' catch-water or side ditch boxes.
                                .RInnerGrade = CDbl(GetNotEmptyStr(txtDRInnerGrade.Text))
                                .RInnerHeight = CDbl(GetNotEmptyStr(txtDRInnerHeight.Text))
                                .RBottomWidth = CDbl(GetNotEmptyStr(txtDRBottomWidth.Text))
                                .ROuterGrade = CDbl(GetNotEmptyStr(txtDROuterGrade.Text))
                                .LInnerPointHeight = Double.NaN
                                ' With auto-calculation checked, NaN is stored instead of the
                                ' typed inner point height. IIf evaluates both arguments, so
                                ' GetNotEmptyStr reads the text box either way.
                                .RInnerPointHeight = IIf(chkAutoCalcRInnerFootPoint.Checked, Double.NaN, GetNotEmptyStr(Me.txtDRInnerPointHeight.Text))
                                .LeftOuterHeight = Double.NaN
                                .LeftDtnInnerWidth = Double.NaN
                                ' The right outer height, inner width and grade are read here
                                ' along with the drain itself. All three must be filled whenever
                                ' the right side is not empty.
                                .RightOuterHeight = CDbl(GetNotEmptyStr(Me.txtRightOuterHeight.Text))
                                .RightDtnInnerWidth = CDbl(GetNotEmptyStr(Me.txtRightDtnInnerWidth.Text))
                                .LeftDtnGrade = Double.NaN
                                .RightDtnGrade = CDbl(GetNotEmptyStr(Me.txtRightDtnGrade.Text))

                            ElseIf eDrainEmptyType = EmptyType.RightEmpty Then
                                ' The right-empty case mirrors the left-empty one: ten numbers
                                ' come from the left boxes and ten NaNs go to the right.
                                .LSlopeFootToDrainWidth = CDbl(GetNotEmptyStr(txtLSlopeFootToDrain.Text))
                                .LSlopeFootToDrainGrade = GetNotEmptyStr(txtLGradeFootToDrain.Text)
                                .LInnerGrade = CDbl(GetNotEmptyStr(txtDLInnerGrade.Text))
                                .LInnerHeight = CDbl(GetNotEmptyStr(txtDLInnerHeight.Text))
                                .LBottomWidth = CDbl(GetNotEmptyStr(txtDLBottomWidth.Text))
                                .LOuterGrade = CDbl(GetNotEmptyStr(txtDLOuterGrade.Text))
                                ' The left inner point height follows the right one's rule. It is
                                ' NaN when chkAutoCalcLInnerFootPoint is checked, otherwise the
                                ' typed text, converted on assignment.
                                .LInnerPointHeight = IIf(chkAutoCalcLInnerFootPoint.Checked, Double.NaN, GetNotEmptyStr(Me.txtDLInnerPointHeight.Text))
                                .RSlopeFootToDrainWidth = Double.NaN
                                .RSlopeFootToDrainGrade = Double.NaN
                                .RInnerGrade = Double.NaN
                                .RInnerHeight = Double.NaN
                                .RBottomWidth = Double.NaN
                                .ROuterGrade = Double.NaN
                                .RInnerPointHeight = Double.NaN
                                .RightOuterHeight = Double.NaN
                                .RightDtnInnerWidth = Double.NaN
                                ' The left outer height, inner width and grade are the left
                                ' counterparts of the right-side trio. They are required whenever
                                ' the left side is not empty.
                                .LeftOuterHeight = CDbl(GetNotEmptyStr(Me.txtLeftOuterHeight.Text))
                                .LeftDtnInnerWidth = CDbl(GetNotEmptyStr(Me.txtLeftDtnInnerWidth.Text))
                                .RightDtnGrade = Double.NaN
                                .LeftDtnGrade = CDbl(GetNotEmptyStr(Me.txtLeftDtnGrade.Text))

                            Else
                                ' Any empty type other than FullEmpty, LeftEmpty or RightEmpty
                                ' falls into this branch, which reads both sides, all twenty
                                ' values, from the form.
                                .LSlopeFootToDrainWidth = CDbl(GetNotEmptyStr(txtLSlopeFootToDrain.Text))
                                .LSlopeFootToDrainGrade = GetNotEmptyStr(txtLGradeFootToDrain.Text)
                                .LInnerGrade = CDbl(GetNotEmptyStr(txtDLInnerGrade.Text))
                                .LInnerHeight = CDbl(GetNotEmptyStr(txtDLInnerHeight.Text))
                                .LBottomWidth = CDbl(GetNotEmptyStr(txtDLBottomWidth.Text))
                                .LOuterGrade = CDbl(GetNotEmptyStr(txtDLOuterGrade.Text))
                                .RSlopeFootToDrainWidth = CDbl(GetNotEmptyStr(txtRSlopeFootToDrain.Text))
                                .RSlopeFootToDrainGrade = GetNotEmptyStr(txtRGradeFootToDrain.Text)
                                .RInnerGrade = CDbl(GetNotEmptyStr(txtDRInnerGrade.Text))
                                .RInnerHeight = CDbl(GetNotEmptyStr(txtDRInnerHeight.Text))
                                .RBottomWidth = CDbl(GetNotEmptyStr(txtDRBottomWidth.Text))
                                .ROuterGrade = CDbl(GetNotEmptyStr(txtDROuterGrade.Text))
                                ' The two auto-calculation checkboxes act independently. One side
                                ' can store NaN for its inner point height while the other stores
                                ' a typed number.
                                .LInnerPointHeight = IIf(chkAutoCalcLInnerFootPoint.Checked, Double.NaN, GetNotEmptyStr(Me.txtDLInnerPointHeight.Text))
                                .RInnerPointHeight = IIf(chkAutoCalcRInnerFootPoint.Checked, Double.NaN, GetNotEmptyStr(Me.txtDRInnerPointHeight.Text))
                                .LeftOuterHeight = CDbl(GetNotEmptyStr(Me.txtLeftOuterHeight.Text))
                                .LeftDtnInnerWidth = CDbl(GetNotEmptyStr(Me.txtLeftDtnInnerWidth.Text))
                                .RightOuterHeight = CDbl(GetNotEmptyStr(Me.txtRightOuterHeight.Text))
                                .RightDtnInnerWidth = CDbl(GetNotEmptyStr(Me.txtRightDtnInnerWidth.Text))
                                .RightDtnGrade = CDbl(GetNotEmptyStr(Me.txtRightDtnGrade.Text))
                                .LeftDtnGrade = CDbl(GetNotEmptyStr(Me.txtLeftDtnGrade.Text))
                            End If
                        End With
                    ' Catch-water fields come from the txtC boxes and the top-to-catch boxes. Its
                    ' emptiness comes from eCatchWaterEmptyType, fixed in the checking pass.
                    Case TDesParaType.DES_CATCHWATER
                        Select Case intCurrContractType
                            Case TProjectType.RAILROAD
                                objCatchWater = CType(objTraPeg.DesPara, CRailDesignPara).CatchWater
                            Case TProjectType.ROAD
                                objCatchWater = CType(objTraPeg.DesPara, CRoadDesignPara).CatchWater
                        End Select
                        With objCatchWater
                            ' Catch-water follows the drain's rule. Its twelve fields are all set
                            ' in every branch, with the empty side NaN.
                            If eCatchWaterEmptyType = EmptyType.FullEmpty Then
                                ' A fully empty catch-water reads no text box, so its boxes may
                                ' hold anything.
                                .LSlopeTopToCatch = Double.NaN
                                .LInnerGrade = Double.NaN
                                .LInnerHeight = Double.NaN
                                .LBottomWidth = Double.NaN
                                .LOuterGrade = Double.NaN
                                .RSlopeTopToCatch = Double.NaN
                                .RInnerGrade = Double.NaN
                                .RInnerHeight = Double.NaN
                                .RBottomWidth = Double.NaN
                                .ROuterGrade = Double.NaN
                                .LSlopeGradeTopToCatch = Double.NaN
                                .RSlopeGradeTopToCatch = Double.NaN
                            ElseIf eCatchWaterEmptyType = EmptyType.LeftEmpty Then
                                .LSlopeTopToCatch = Double.NaN
                                .LInnerGrade = Double.NaN
                                .LInnerHeight = Double.NaN
                                .LBottomWidth = Double.NaN
                                .LOuterGrade = Double.NaN
                                ' With the left side empty, six right fields are read and six left
                                ' fields become NaN. For example, a right inner grade typed as 1.5
                                ' is stored as 1.5 on every selected peg.
                                .RSlopeTopToCatch = CDbl(GetNotEmptyStr(txtRSlopeTopToCatch.Text))
                                .RInnerGrade = CDbl(GetNotEmptyStr(txtCRInnerGrade.Text))
                                .RInnerHeight = CDbl(GetNotEmptyStr(txtCRInnerHeight.Text))
                                .RBottomWidth = CDbl(GetNotEmptyStr(txtCRBottomWidth.Text))
                                .ROuterGrade = CDbl(GetNotEmptyStr(txtCROuterGrade.Text))
                                .LSlopeGradeTopToCatch = Double.NaN
                                ' The distance and the grade from the slope top to the catch-water
                                ' are separate boxes, txtRSlopeTopToCatch and txtRGradeTopToCatch.
                                ' Both are required for a non-empty right side.
                                .RSlopeGradeTopToCatch = CDbl(GetNotEmptyStr(Me.txtRGradeTopToCatch.Text))
                            ElseIf eCatchWaterEmptyType = EmptyType.RightEmpty Then
                                ' The right-empty case reads the six left values from txtC L boxes
                                ' and the left top-to-catch boxes, and clears the six right
                                ' fields.
                                .LSlopeTopToCatch = CDbl(GetNotEmptyStr(txtLSlopeTopToCatch.Text))
                                .LInnerGrade = CDbl(GetNotEmptyStr(txtCLInnerGrade.Text))
                                .LInnerHeight = CDbl(GetNotEmptyStr(txtCLInnerHeight.Text))
                                .LBottomWidth = CDbl(GetNotEmptyStr(txtCLBottomWidth.Text))
                                .LOuterGrade = CDbl(GetNotEmptyStr(txtCLOuterGrade.Text))
                                .RSlopeTopToCatch = Double.NaN
                                .RInnerGrade = Double.NaN
                                .RInnerHeight = Double.NaN
                                .RBottomWidth = Double.NaN
                                .ROuterGrade = Double.NaN
                                .LSlopeGradeTopToCatch = CDbl(GetNotEmptyStr(Me.txtLGradeTopToCatch.Text))
                                .RSlopeGradeTopToCatch = Double.NaN
                            Else
                                ' Any other empty type reads both sides, all twelve catch-water
                                ' values.
                                .LSlopeTopToCatch = CDbl(GetNotEmptyStr(txtLSlopeTopToCatch.Text))
                                .LInnerGrade = CDbl(GetNotEmptyStr(txtCLInnerGrade.Text))
                                .LInnerHeight = CDbl(GetNotEmptyStr(txtCLInnerHeight.Text))
                                .LBottomWidth = CDbl(GetNotEmptyStr(txtCLBottomWidth.Text))
                                .LOuterGrade = CDbl(GetNotEmptyStr(txtCLOuterGrade.Text))
                                .RSlopeTopToCatch = CDbl(GetNotEmptyStr(txtRSlopeTopToCatch.Text))
                                .RInnerGrade = CDbl(GetNotEmptyStr(txtCRInnerGrade.Text))
                                .RInnerHeight = CDbl(GetNotEmptyStr(txtCRInnerHeight.Text))
                                .RBottomWidth = CDbl(GetNotEmptyStr(txtCRBottomWidth.Text))
                                .ROuterGrade = CDbl(GetNotEmptyStr(txtCROuterGrade.Text))
                                .LSlopeGradeTopToCatch = CDbl(GetNotEmptyStr(Me.txtLGradeTopToCatch.Text))
                                .RSlopeGradeTopToCatch = CDbl(GetNotEmptyStr(Me.txtRGradeTopToCatch.Text))
                            End If
                        End With
                    ' The side ditch is fetched by intCurrContractType. Its emptiness comes from
                    ' eSideChimbEmptyType, fixed in the checking pass.
                    Case TDesParaType.DES_SIDECHIMB
                        Select Case intCurrContractType
                            Case TProjectType.RAILROAD
                                objSideChimb = CType(objTraPeg.DesPara, CRailDesignPara).SideChimb
                            Case TProjectType.ROAD
                                objSideChimb = CType(objTraPeg.DesPara, CRoadDesignPara).SideChimb
                        End Select
                        With objSideChimb
                            ' The side ditch works the same way with ten fields per branch. The L
                            ' fields come from txtSL boxes and the R fields from txtSR boxes.
                            If eSideChimbEmptyType = EmptyType.FullEmpty Then
                                ' A fully empty side ditch sets all ten fields to NaN without
                                ' reading any box.
                                .LInnerGrade = Double.NaN
                                .LInnerHeight = Double.NaN
                                .LBottomWidth = Double.NaN
                                .LOuterGrade = Double.NaN
                                .LOuterHeight = Double.NaN
                                .RInnerGrade = Double.NaN
                                .RInnerHeight = Double.NaN
                                .RBottomWidth = Double.NaN
                                .ROuterGrade = Double.NaN
                                .ROuterHeight = Double.NaN
                            ElseIf eSideChimbEmptyType = EmptyType.LeftEmpty Then
                                .LInnerGrade = Double.NaN
                                .LInnerHeight = Double.NaN
                                .LBottomWidth = Double.NaN
                                .LOuterGrade = Double.NaN
                                .LOuterHeight = Double.NaN
                                ' Only the five txtSR boxes are read when the left side is empty,
                                ' so the txtSL boxes may be blank.
                                .RInnerGrade = CDbl(GetNotEmptyStr(txtSRInnerGrade.Text))
                                .RInnerHeight = CDbl(GetNotEmptyStr(txtSRInnerHeight.Text))
                                .RBottomWidth = CDbl(GetNotEmptyStr(txtSRBottomWidth.Text))
                                .ROuterGrade = CDbl(GetNotEmptyStr(txtSROuterGrade.Text))
                                .ROuterHeight = CDbl(GetNotEmptyStr(txtSROuterHeight.Text))
                            ElseIf eSideChimbEmptyType = EmptyType.RightEmpty Then
                                ' The right-empty case reads only the five txtSL boxes and clears
                                ' the five right fields.
                                .LInnerGrade = CDbl(GetNotEmptyStr(txtSLInnerGrade.Text))
                                .LInnerHeight = CDbl(GetNotEmptyStr(txtSLInnerHeight.Text))
                                .LBottomWidth = CDbl(GetNotEmptyStr(txtSLBottomWidth.Text))
                                .LOuterGrade = CDbl(GetNotEmptyStr(txtSLOuterGrade.Text))
                                .LOuterHeight = CDbl(GetNotEmptyStr(txtSLOuterHeight.Text))
                                .RInnerGrade = Double.NaN
                                .RInnerHeight = Double.NaN
                                .RBottomWidth = Double.NaN
                                .ROuterGrade = Double.NaN
                                .ROuterHeight = Double.NaN
                            Else
                                ' Any other empty type reads all ten side ditch boxes, left first,
                                ' so a failing right box leaves the left fields already changed.
                                .LInnerGrade = CDbl(GetNotEmptyStr(txtSLInnerGrade.Text))
                                .LInnerHeight = CDbl(GetNotEmptyStr(txtSLInnerHeight.Text))
                                .LBottomWidth = CDbl(GetNotEmptyStr(txtSLBottomWidth.Text))
                                .LOuterGrade = CDbl(GetNotEmptyStr(txtSLOuterGrade.Text))
                                .LOuterHeight = CDbl(GetNotEmptyStr(txtSLOuterHeight.Text))
                                .RInnerGrade = CDbl(GetNotEmptyStr(txtSRInnerGrade.Text))
                                .RInnerHeight = CDbl(GetNotEmptyStr(txtSRInnerHeight.Text))
                                .RBottomWidth = CDbl(GetNotEmptyStr(txtSRBottomWidth.Text))
                                .ROuterGrade = CDbl(GetNotEmptyStr(txtSROuterGrade.Text))
                                .ROuterHeight = CDbl(GetNotEmptyStr(txtSROuterHeight.Text))
                            End If
                        End With
                    ' The wall is fetched by intCurrContractType. Its top heights depend on
                    ' eKeepOutWallEmptyType, taken in the checking pass without a save check.
                    Case TDesParaType.DES_KEEPOUTDUSTWALL
                        Select Case intCurrContractType
                            Case TProjectType.RAILROAD
                                objKeepOutWall = CType(objTraPeg.DesPara, CRailDesignPara).KeepOutDustWall
                            Case TProjectType.ROAD
                                objKeepOutWall = CType(objTraPeg.DesPara, CRoadDesignPara).KeepOutDustWall
                        End Select
                        With objKeepOutWall
                            ' Only LWallTopHeight and RWallTopHeight depend on the empty type.
                            ' Every other wall dimension is written from its text box on all
                            ' paths, so a side marked empty still gets those dimensions.
                            If eKeepOutWallEmptyType = EmptyType.FullEmpty Then
                                ' For a fully empty wall both top heights are NaN, yet the
                                ' eighteen other dimensions are still stored from the boxes.
                                .LWallTopHeight = Double.NaN
                                .RWallTopHeight = Double.NaN
                                ' For a fully empty wall, InitialDefaultKeepOutWall runs before
                                ' any text box is read. The dimensions stored below are what the
                                ' boxes hold after that call.
                                InitialDefaultKeepOutWall()
                                ' These eighteen writes read the same boxes that the shared writes
                                ' after End If read again. In the full-empty case each dimension
                                ' is therefore assigned twice.
                                .LWallTopWidth = CDbl(GetNotEmptyStr(txtLWallTopWidth.Text))
                                .LWallBackGrade = CDbl(GetNotEmptyStr(txtLWallBackGrade.Text))
                                .LPoiseWeightStageWidth = CDbl(GetNotEmptyStr(txtLPoiseWeightStageWidth.Text))
                                .LWallChestGrade = CDbl(GetNotEmptyStr(txtLWallChestGrade.Text))
                                .LWallHeightH1 = CDbl(GetNotEmptyStr(txtLWallHeightH1.Text))
                                .LWallHeightH2 = CDbl(GetNotEmptyStr(txtLWallHeightH2.Text))
                                .LWallToeHeight = CDbl(GetNotEmptyStr(txtLWallToeHeight.Text))
                                .LWallToeWidth = CDbl(GetNotEmptyStr(txtLWallToeWidth.Text))
                                .LWallBottomGrade = CDbl(GetNotEmptyStr(txtLWallBottomGrade.Text))
                                .RWallTopWidth = CDbl(GetNotEmptyStr(txtRWallTopWidth.Text))
                                .RWallBackGrade = CDbl(GetNotEmptyStr(txtRWallBackGrade.Text))
                                .RPoiseWeightStageWidth = CDbl(GetNotEmptyStr(txtRPoiseWeightStageWidth.Text))
                                .RWallChestGrade = CDbl(GetNotEmptyStr(txtRWallChestGrade.Text))
                                .RWallHeightH1 = CDbl(GetNotEmptyStr(txtRWallHeightH1.Text))
                                .RWallHeightH2 = CDbl(GetNotEmptyStr(txtRWallHeightH2.Text))
                                .RWallToeHeight = CDbl(GetNotEmptyStr(txtRWallToeHeight.Text))
                                .RWallToeWidth = CDbl(GetNotEmptyStr(txtRWallToeWidth.Text))
                                .RWallBottomGrade = CDbl(GetNotEmptyStr(txtRWallBottomGrade.Text))

                            ElseIf eKeepOutWallEmptyType = EmptyType.LeftEmpty Then
                                ' Only the left top height is cleared. All eighteen shared
                                ' dimensions, left ones included, are still written after End If.
                                .LWallTopHeight = Double.NaN
                                ' LeftEmpty stores NaN only for the left top height. The right top
                                ' height must still be a number.
                                .RWallTopHeight = CDbl(GetNotEmptyStr(txtRWallTopHeight.Text))
                            ElseIf eKeepOutWallEmptyType = EmptyType.RightEmpty Then
                                ' The right-empty case needs the left top-height box to convert
                                ' and stores NaN on the right.
                                .LWallTopHeight = CDbl(GetNotEmptyStr(txtLWallTopHeight.Text))
                                .RWallTopHeight = Double.NaN
                            Else
                                ' With both sides in use, both top-height boxes must convert
                                ' before the shared dimensions are written.
                                .LWallTopHeight = CDbl(GetNotEmptyStr(txtLWallTopHeight.Text))
                                .RWallTopHeight = CDbl(GetNotEmptyStr(txtRWallTopHeight.Text))
                            End If
                            ' These writes run after every branch, including the full-empty one,
                            ' so they set the final wall dimensions. The branches above only
                            ' decide the two top heights.
                            .LWallTopWidth = CDbl(GetNotEmptyStr(txtLWallTopWidth.Text))
                            ' Each of the eighteen shared boxes must convert on every path. A side
                            ' marked empty does not make its wall boxes optional.
                            .LWallBackGrade = CDbl(GetNotEmptyStr(txtLWallBackGrade.Text))
                            .LPoiseWeightStageWidth = CDbl(GetNotEmptyStr(txtLPoiseWeightStageWidth.Text))
                            .LWallChestGrade = CDbl(GetNotEmptyStr(txtLWallChestGrade.Text))
                            .LWallHeightH1 = CDbl(GetNotEmptyStr(txtLWallHeightH1.Text))
                            .LWallHeightH2 = CDbl(GetNotEmptyStr(txtLWallHeightH2.Text))
                            .LWallToeHeight = CDbl(GetNotEmptyStr(txtLWallToeHeight.Text))
                            .LWallToeWidth = CDbl(GetNotEmptyStr(txtLWallToeWidth.Text))
                            .LWallBottomGrade = CDbl(GetNotEmptyStr(txtLWallBottomGrade.Text))
                            ' The right-side dimensions repeat the left-side list in the same
                            ' order, nine per side, from the txtR wall boxes.
                            .RWallTopWidth = CDbl(GetNotEmptyStr(txtRWallTopWidth.Text))
                            .RWallBackGrade = CDbl(GetNotEmptyStr(txtRWallBackGrade.Text))
                            .RPoiseWeightStageWidth = CDbl(GetNotEmptyStr(txtRPoiseWeightStageWidth.Text))
                            .RWallChestGrade = CDbl(GetNotEmptyStr(txtRWallChestGrade.Text))
                            .RWallHeightH1 = CDbl(GetNotEmptyStr(txtRWallHeightH1.Text))
                            .RWallHeightH2 = CDbl(GetNotEmptyStr(txtRWallHeightH2.Text))
                            .RWallToeHeight = CDbl(GetNotEmptyStr(txtRWallToeHeight.Text))
                            .RWallToeWidth = CDbl(GetNotEmptyStr(txtRWallToeWidth.Text))
                            .RWallBottomGrade = CDbl(GetNotEmptyStr(txtRWallBottomGrade.Text))
                        End With
                End Select
                '保存设计参数到断面设计参数数据库中
                If intCurrSurfaceType = TSurfaceType.TWO_SURFACE Or intCurrSurfaceType = TSurfaceType.THREE_SURFACE _
                    Or intCurrSurfaceType = TSurfaceType.FOUR_SURFACE Then
                    ' Each type is saved right after its fields are set. If a later type or a
                    ' later peg throws, the earlier types and pegs are already saved and the loop
                    ' stops part way.
                    objTraPeg.SaveDesignPara(CInt(strDesParaTypes(j)), intCurrSurfaceType)
                Else
                    ' A surface type outside the three road layouts passes 0 as the second
                    ' argument. Whenever intCurrSurfaceType is none of TWO, THREE or FOUR, every
                    ' listed type is saved with 0.
                    objTraPeg.SaveDesignPara(CInt(strDesParaTypes(j)), 0)
                End If
            Next j
        Next i
        ' The bar is reset only after the last peg. An exception inside the loop leaves it at its
        ' partial value.
        gobjMain_Frm.ucProcess.Value = 0
        '断面设计参数类型初始化
        Call InitialDesPara(objCurrPeg)
    End Sub

End Class
End Namespace
