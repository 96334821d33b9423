' Loads a CTraPeg's design parameters into the form's text boxes, radio buttons, checkboxes, grids
' and numeric controls. InitialDesPara first has the peg run InitialDesignPara, then branches on
' ContractType and casts DesPara to CRailDesignPara or CRoadDesignPara. Each section (surface,
' side slope, drain, catch water, side chimb, keep-out dust wall and, on roads, structure layer)
' is either copied through GetShowStr or ShowSideSlopePara when its Exist flag is set, or cleared
' with ClearDesPara. Many boxes hold different quantities depending on input mode and surface
' type. GetLastText is called after some surface loads, and any exception stops loading silently.
Option Strict Off
Option Explicit On

Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.Facade
Imports NorvoVel.LanviRioComponent

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Copies one peg's design parameters into the controls. The peg is passed ByRef but is never
    ''' reassigned here; it changes only through its own InitialDesignPara call. Contract types
    ''' other than RAILROAD and ROAD get that call and nothing else, so the controls keep whatever
    ''' they showed before.
    ''' </summary>
    Private Sub InitialDesPara(ByRef pTraPeg As CTraPeg)
        ' The Catch has no handler, so an exception from any step ends loading quietly. One
        ' example is a failed CType when DesPara is not the expected class. Every control written
        ' before the failure then holds the new peg's values, and every later one still holds its
        ' previous text.
        Try
            ' Runs before any DesPara access, so the casts and Exist checks below read the
            ' parameters as InitialDesignPara leaves them.
            pTraPeg.InitialDesignPara()
            If pTraPeg.ContractType = TProjectType.RAILROAD Then
                ' CType to CRailDesignPara throws InvalidCastException if DesPara is some other
                ' type. That happens before any control changes, and the empty Catch absorbs it.
                With CType(pTraPeg.DesPara, CRailDesignPara)

                    '起终点设计参数有效情况
                    chkDesParaVaild.Checked = .ValidDesPara
                    ' Called right after the validity checkbox is set, so it runs with the loaded
                    ' flag rather than the previous peg's. The road branch sets the same checkbox
                    ' but does not make this call.
                    SetDesParaCheckBox()

                    ' Every section below follows one pattern. If its Exist flag is set, values
                    ' are copied into that section's controls; otherwise ClearDesPara is called
                    ' with the section's TDesParaType code. This way a peg lacking a section does
                    ' not keep showing another peg's numbers there.
                    If .ExistSurface Then

                        With .RailSurface()

                            ' The two pairs of rail surface boxes are shared by both input modes.
                            ' In width-and-grade mode they hold width and grade; in X-and-Y mode
                            ' they hold the X and Y values. If InputType is neither, no radio
                            ' button changes and all four boxes keep their old text.
                            If .InputType = TInputType.WIDTHANDGRADE Then
                                ' The radio button is set before the text boxes, so any
                                ' CheckedChanged handler on it runs before the values below are
                                ' written, and those values are the ones left showing.
                                rdoWH.Checked = True
                                '铁路
                                txtLRailwayWidth.Text = GetShowStr(.LSurfaceWidth)
                                txtLRailwayGrade.Text = GetShowStr(.LSurfaceGrade)

                                txtRRailwayWidth.Text = GetShowStr(.RSurfaceWidth)
                                txtRRailwayGrade.Text = GetShowStr(.RSurfaceGrade)
                            ElseIf .InputType = TInputType.XANDY Then
                                rdoXY.Checked = True

                                txtLRailwayWidth.Text = GetShowStr(.LSurfaceX)
                                txtLRailwayGrade.Text = GetShowStr(.LSurfaceY)


                                txtRRailwayWidth.Text = GetShowStr(.RSurfaceX)

                                txtRRailwayGrade.Text = GetShowStr(.RSurfaceY)


                            End If

                            ' Runs after the surface boxes are written and passes the form-level
                            ' contract type, surface type and input type fields. In the rail
                            ' branch it is reached only when a surface exists.
                            Call GetLastText(intCurrContractType, intCurrSurfaceType, intInputType)

                        End With
                    Else
                        ' With no surface, the form falls back to width-and-grade mode before the
                        ' surface boxes are cleared.
                        Me.rdoWH.Checked = True
                        Call ClearDesPara(TDesParaType.DES_SURFACE)

                    End If

                    If .ExistSideSlope Then
                        Dim sideSlopePara As CSideSlope = .SideSlope()

                        ' Each ShowSideSlopePara call pairs one grid with one numeric control and
                        ' one slope list. The four calls cover left fill, left dig, right fill and
                        ' right dig, in that order.
                        ShowSideSlopePara(dgdLeftFill, nudLeftFill, sideSlopePara.LFillSlopePara)
                        ShowSideSlopePara(dgdLeftDig, nudLeftDig, sideSlopePara.LDigSlopePara)
                        '右侧
                        ShowSideSlopePara(dgdRightFill, nudRightFill, sideSlopePara.RFillSlopePara)
                        ShowSideSlopePara(dgdRightDig, nudRightDig, sideSlopePara.RDigSlopePara)

                    Else
                        Call ClearDesPara(TDesParaType.DES_SIDESLOPE)
                    End If
                    If .ExistDrain Then
                        Dim drainPara As CDrain = .Drain()

                        txtLSlopeFootToDrain.Text = GetShowStr(drainPara.LSlopeFootToDrainWidth)
                        txtDLInnerGrade.Text = GetShowStr(drainPara.LInnerGrade)
                        txtDLInnerHeight.Text = GetShowStr(drainPara.LInnerHeight)
                        txtDLBottomWidth.Text = GetShowStr(drainPara.LBottomWidth)
                        txtDLOuterGrade.Text = GetShowStr(drainPara.LOuterGrade)


                        txtRSlopeFootToDrain.Text = GetShowStr(drainPara.RSlopeFootToDrainWidth)
                        txtDRInnerGrade.Text = GetShowStr(drainPara.RInnerGrade)
                        txtDRInnerHeight.Text = GetShowStr(drainPara.RInnerHeight)
                        txtDRBottomWidth.Text = GetShowStr(drainPara.RBottomWidth)
                        txtDROuterGrade.Text = GetShowStr(drainPara.ROuterGrade)

                        txtLGradeFootToDrain.Text = GetShowStr(drainPara.LSlopeFootToDrainGrade)
                        txtRGradeFootToDrain.Text = GetShowStr(drainPara.RSlopeFootToDrainGrade)

                        ' Double.Equals, unlike the = operator, treats NaN as equal to NaN. A
                        ' stored height of NaN therefore ticks the auto-calculate box, while 0.35
                        ' leaves it clear; with = the box could never be ticked. The height box is
                        ' written in either case.
                        chkAutoCalcLInnerFootPoint.Checked = drainPara.LInnerPointHeight.Equals(Double.NaN)
                        txtDLInnerPointHeight.Text = GetShowStr(drainPara.LInnerPointHeight)
                        chkAutoCalcRInnerFootPoint.Checked = drainPara.RInnerPointHeight.Equals(Double.NaN)
                        txtDRInnerPointHeight.Text = GetShowStr(drainPara.RInnerPointHeight)
                        txtLeftOuterHeight.Text = GetShowStr(drainPara.LeftOuterHeight)
                        txtLeftDtnInnerWidth.Text = GetShowStr(drainPara.LeftDtnInnerWidth)
                        txtRightOuterHeight.Text = GetShowStr(drainPara.RightOuterHeight)
                        txtRightDtnInnerWidth.Text = GetShowStr(drainPara.RightDtnInnerWidth)
                        txtLeftDtnGrade.Text = GetShowStr(drainPara.LeftDtnGrade)
                        txtRightDtnGrade.Text = GetShowStr(drainPara.RightDtnGrade)

                    Else
                        Call ClearDesPara(TDesParaType.DES_DRAIN)
                    End If

                    If .ExistCatchWater Then
                        Dim catchWaterPara As CCatchWater = .CatchWater()


                        txtLSlopeTopToCatch.Text = GetShowStr(catchWaterPara.LSlopeTopToCatch)
                        txtCLInnerGrade.Text = GetShowStr(catchWaterPara.LInnerGrade)
                        txtCLInnerHeight.Text = GetShowStr(catchWaterPara.LInnerHeight)
                        txtCLBottomWidth.Text = GetShowStr(catchWaterPara.LBottomWidth)
                        txtCLOuterGrade.Text = GetShowStr(catchWaterPara.LOuterGrade)

                        txtRSlopeTopToCatch.Text = GetShowStr(catchWaterPara.RSlopeTopToCatch)
                        txtCRInnerGrade.Text = GetShowStr(catchWaterPara.RInnerGrade)
                        txtCRInnerHeight.Text = GetShowStr(catchWaterPara.RInnerHeight)
                        txtCRBottomWidth.Text = GetShowStr(catchWaterPara.RBottomWidth)
                        txtCROuterGrade.Text = GetShowStr(catchWaterPara.ROuterGrade)

                        txtLGradeTopToCatch.Text = GetShowStr(catchWaterPara.LSlopeGradeTopToCatch)
                        txtRGradeTopToCatch.Text = GetShowStr(catchWaterPara.RSlopeGradeTopToCatch)

                    Else
                        Call ClearDesPara(TDesParaType.DES_CATCHWATER)
                    End If

                    If .ExistSideChimb Then
                        Dim sideChimbPara As CSideChimb = .SideChimb
                        txtSLInnerGrade.Text = GetShowStr(sideChimbPara.LInnerGrade)
                        txtSLInnerHeight.Text = GetShowStr(sideChimbPara.LInnerHeight)
                        txtSLBottomWidth.Text = GetShowStr(sideChimbPara.LBottomWidth)
                        txtSLOuterGrade.Text = GetShowStr(sideChimbPara.LOuterGrade)
                        txtSLOuterHeight.Text = GetShowStr(sideChimbPara.LOuterHeight)

                        txtSRInnerGrade.Text = GetShowStr(sideChimbPara.RInnerGrade)
                        txtSRInnerHeight.Text = GetShowStr(sideChimbPara.RInnerHeight)
                        txtSRBottomWidth.Text = GetShowStr(sideChimbPara.RBottomWidth)
                        txtSROuterGrade.Text = GetShowStr(sideChimbPara.ROuterGrade)
                        txtSROuterHeight.Text = GetShowStr(sideChimbPara.ROuterHeight)
                    Else
                        Call ClearDesPara(TDesParaType.DES_SIDECHIMB)
                    End If

                    ' The rail branch never calls InitialDefaultKeepOutWall, whether it is filling
                    ' the wall boxes or clearing them. The road branch calls it in both paths.
                    If .ExistWall Then
                        Dim wallPara As CKeepOutDustWall = .KeepOutDustWall

                        txtLWallTopHeight.Text = GetShowStr(wallPara.LWallTopHeight)
                        txtLWallTopWidth.Text = GetShowStr(wallPara.LWallTopWidth)
                        txtLWallBackGrade.Text = GetShowStr(wallPara.LWallBackGrade)
                        txtLPoiseWeightStageWidth.Text = GetShowStr(wallPara.LPoiseWeightStageWidth)
                        txtLWallChestGrade.Text = GetShowStr(wallPara.LWallChestGrade)
                        txtLWallHeightH1.Text = GetShowStr(wallPara.LWallHeightH1)
                        txtLWallHeightH2.Text = GetShowStr(wallPara.LWallHeightH2)
                        txtLWallToeHeight.Text = GetShowStr(wallPara.LWallToeHeight)
                        txtLWallToeWidth.Text = GetShowStr(wallPara.LWallToeWidth)
                        txtLWallBottomGrade.Text = GetShowStr(wallPara.LWallBottomGrade)

                        txtRWallTopHeight.Text = GetShowStr(wallPara.RWallTopHeight)
                        txtRWallTopWidth.Text = GetShowStr(wallPara.RWallTopWidth)
                        txtRWallBackGrade.Text = GetShowStr(wallPara.RWallBackGrade)
                        txtRPoiseWeightStageWidth.Text = GetShowStr(wallPara.RPoiseWeightStageWidth)
                        txtRWallChestGrade.Text = GetShowStr(wallPara.RWallChestGrade)
                        txtRWallHeightH1.Text = GetShowStr(wallPara.RWallHeightH1)
                        txtRWallHeightH2.Text = GetShowStr(wallPara.RWallHeightH2)
                        txtRWallToeHeight.Text = GetShowStr(wallPara.RWallToeHeight)
                        txtRWallToeWidth.Text = GetShowStr(wallPara.RWallToeWidth)
                        txtRWallBottomGrade.Text = GetShowStr(wallPara.RWallBottomGrade)
                    Else
                        Call ClearDesPara(TDesParaType.DES_KEEPOUTDUSTWALL)
                    End If

                End With

            ElseIf pTraPeg.ContractType = TProjectType.ROAD Then
                ' Cast once here and reused below. The Select statements recast the same DesPara
                ' with DirectCast, so both refer to one object.
                Dim roadPara As CRoadDesignPara = CType(pTraPeg.DesPara, CRoadDesignPara)

                chkDesParaVaild.Checked = roadPara.ValidDesPara
                If roadPara.ExistSurface Then

                    ' Each of the three road surface layouts has its own radio button. All of them
                    ' write into one shared grid of boxes: Left1 to Left3, Middle, and Right1 to
                    ' Right3, each with a One and a Two value. A SurfaceType outside these three
                    ' cases leaves the surface boxes and radios untouched.
                    Select Case DirectCast(pTraPeg.DesPara, CRoadDesignPara).SurfaceType

                        Case TSurfaceType.TWO_SURFACE
                            Dim surface2 As CRoadTwoSurface = roadPara.RoadSurface.TwoSurface
                            rdoR2.Checked = True

                            ' Any InputType other than WIDTHANDGRADE is treated as X-and-Y here,
                            ' whereas the rail branch tests for XANDY explicitly.
                            If surface2.InputType = TInputType.WIDTHANDGRADE Then
                                rdoWH.Checked = True

                                ' The left boxes take LSoftSh, LRigSh, then LSurface values. The
                                ' right boxes take the same kinds in reverse order: RSurface,
                                ' RRigSh, RSoftSh. Left1 and Right3 therefore mirror each other,
                                ' and so do Left3 and Right1.
                                txtLeft1One.Text = GetShowStr(surface2.LSoftShWidth)
                                txtLeft1Two.Text = GetShowStr(surface2.LSoftShGrade)
                                txtLeft2One.Text = GetShowStr(surface2.LRigShWidth)
                                txtLeft2Two.Text = GetShowStr(surface2.LRigShGrade)
                                txtLeft3One.Text = GetShowStr(surface2.LSurfaceWidth)
                                txtLeft3Two.Text = GetShowStr(surface2.LSurfaceGrade)

                                ' The middle pair is always MidWidth and MidHeight, even in
                                ' X-and-Y mode; there is no X/Y form of it here.
                                txtMiddleOne.Text = GetShowStr(surface2.MidWidth)
                                txtMiddleTwo.Text = GetShowStr(surface2.MidHeight)

                                txtRight1One.Text = GetShowStr(surface2.RSurfaceWidth)
                                txtRight1Two.Text = GetShowStr(surface2.RSurfaceGrade)
                                txtRight2One.Text = GetShowStr(surface2.RRigShWidth)
                                txtRight2Two.Text = GetShowStr(surface2.RRigShGrade)
                                txtRight3One.Text = GetShowStr(surface2.RSoftShWidth)
                                txtRight3Two.Text = GetShowStr(surface2.RSoftShGrade)
                            Else
                                rdoXY.Checked = True
                                txtLeft1One.Text = GetShowStr(surface2.LSoftShX)
                                txtLeft1Two.Text = GetShowStr(surface2.LSoftShY)
                                txtLeft2One.Text = GetShowStr(surface2.LRigShX)
                                txtLeft2Two.Text = GetShowStr(surface2.LRigShY)
                                txtLeft3One.Text = GetShowStr(surface2.LSurfaceX)
                                txtLeft3Two.Text = GetShowStr(surface2.LSurfaceY)

                                txtMiddleOne.Text = GetShowStr(surface2.MidWidth)
                                txtMiddleTwo.Text = GetShowStr(surface2.MidHeight)

                                txtRight1One.Text = GetShowStr(surface2.RSurfaceX)
                                txtRight1Two.Text = GetShowStr(surface2.RSurfaceY)
                                txtRight2One.Text = GetShowStr(surface2.RRigShX)
                                txtRight2Two.Text = GetShowStr(surface2.RRigShY)
                                txtRight3One.Text = GetShowStr(surface2.RSoftShX)
                                txtRight3Two.Text = GetShowStr(surface2.RSoftShY)
                            End If

                        ' The three-surface case never writes txtMiddleOne or txtMiddleTwo, so
                        ' those boxes keep whatever text they already held.
                        Case TSurfaceType.THREE_SURFACE
                            Dim surface3 As CRoadThreeSurface = roadPara.RoadSurface.ThreeSurface
                            rdoR3.Checked = True

                            If surface3.InputType = TInputType.WIDTHANDGRADE Then
                                rdoWH.Checked = True

                                txtLeft1One.Text = GetShowStr(surface3.LBikeSurWidth)
                                txtLeft1Two.Text = GetShowStr(surface3.LBikeSurGrade)
                                ' The Compart pair is written as width and height in both modes.
                                ' Only the Bike and Engine pairs switch between width/grade and
                                ' X/Y.
                                txtLeft2One.Text = GetShowStr(surface3.LCompartWidth)
                                txtLeft2Two.Text = GetShowStr(surface3.LCompartHeight)
                                txtLeft3One.Text = GetShowStr(surface3.LEngineSurWidth)
                                txtLeft3Two.Text = GetShowStr(surface3.LEngineSurGrade)

                                txtRight1One.Text = GetShowStr(surface3.REngineSurWidth)
                                txtRight1Two.Text = GetShowStr(surface3.REngineSurGrade)
                                txtRight2One.Text = GetShowStr(surface3.RCompartWidth)
                                txtRight2Two.Text = GetShowStr(surface3.RCompartHeight)
                                txtRight3One.Text = GetShowStr(surface3.RBikeSurWidth)
                                txtRight3Two.Text = GetShowStr(surface3.RBikeSurGrade)
                            Else
                                rdoXY.Checked = True

                                txtLeft1One.Text = GetShowStr(surface3.LBikeSurX)
                                txtLeft1Two.Text = GetShowStr(surface3.LBikeSurY)
                                txtLeft2One.Text = GetShowStr(surface3.LCompartWidth)
                                txtLeft2Two.Text = GetShowStr(surface3.LCompartHeight)
                                txtLeft3One.Text = GetShowStr(surface3.LEngineSurX)
                                txtLeft3Two.Text = GetShowStr(surface3.LEngineSurY)

                                txtRight1One.Text = GetShowStr(surface3.REngineSurX)
                                txtRight1Two.Text = GetShowStr(surface3.REngineSurY)
                                txtRight2One.Text = GetShowStr(surface3.RCompartWidth)
                                txtRight2Two.Text = GetShowStr(surface3.RCompartHeight)
                                txtRight3One.Text = GetShowStr(surface3.RBikeSurX)
                                txtRight3Two.Text = GetShowStr(surface3.RBikeSurY)
                            End If

                        ' Same box layout as the three-surface case, except that the middle pair
                        ' is filled as well.
                        Case TSurfaceType.FOUR_SURFACE
                            Dim surface4 As CRoadFourSurface = roadPara.RoadSurface.FourSurface
                            rdoR4.Checked = True

                            If surface4.InputType = TInputType.WIDTHANDGRADE Then
                                rdoWH.Checked = True

                                txtLeft1One.Text = GetShowStr(surface4.LBikeSurWidth)
                                txtLeft1Two.Text = GetShowStr(surface4.LBikeSurGrade)
                                txtLeft2One.Text = GetShowStr(surface4.LCompartWidth)
                                txtLeft2Two.Text = GetShowStr(surface4.LCompartHeight)
                                txtLeft3One.Text = GetShowStr(surface4.LEngineSurWidth)
                                txtLeft3Two.Text = GetShowStr(surface4.LEngineSurGrade)

                                txtMiddleOne.Text = GetShowStr(surface4.MidWidth)
                                txtMiddleTwo.Text = GetShowStr(surface4.MidHeight)

                                txtRight1One.Text = GetShowStr(surface4.REngineSurWidth)
                                txtRight1Two.Text = GetShowStr(surface4.REngineSurGrade)
                                txtRight2One.Text = GetShowStr(surface4.RCompartWidth)
                                txtRight2Two.Text = GetShowStr(surface4.RCompartHeight)
                                txtRight3One.Text = GetShowStr(surface4.RBikeSurWidth)
                                txtRight3Two.Text = GetShowStr(surface4.RBikeSurGrade)
                            Else
                                rdoXY.Checked = True
                                txtLeft1One.Text = GetShowStr(surface4.LBikeSurX)
                                txtLeft1Two.Text = GetShowStr(surface4.LBikeSurY)
                                txtLeft2One.Text = GetShowStr(surface4.LCompartWidth)
                                txtLeft2Two.Text = GetShowStr(surface4.LCompartHeight)
                                txtLeft3One.Text = GetShowStr(surface4.LEngineSurX)
                                txtLeft3Two.Text = GetShowStr(surface4.LEngineSurY)

                                txtMiddleOne.Text = GetShowStr(surface4.MidWidth)
                                txtMiddleTwo.Text = GetShowStr(surface4.MidHeight)

                                txtRight1One.Text = GetShowStr(surface4.REngineSurX)
                                txtRight1Two.Text = GetShowStr(surface4.REngineSurY)
                                txtRight2One.Text = GetShowStr(surface4.RCompartWidth)
                                txtRight2Two.Text = GetShowStr(surface4.RCompartHeight)
                                txtRight3One.Text = GetShowStr(surface4.RBikeSurX)
                                txtRight3Two.Text = GetShowStr(surface4.RBikeSurY)
                            End If
                            ' This call sits inside the FOUR_SURFACE case after its If, so among
                            ' the road surface types only four-surface reaches GetLastText.
                            Call GetLastText(intCurrContractType, intCurrSurfaceType, intInputType)

                    End Select
                Else

                    ' Cleared first, then possibly partly refilled from the structure layer below.
                    Call ClearDesPara(TDesParaType.DES_SURFACE)


                    ' When no surface exists but a structure layer does, the form switches to the
                    ' two-surface, width-and-grade layout. The two slot-to-base-edge distances go
                    ' into the outermost boxes, Left1 One and Right3 One. The other surface boxes
                    ' keep what ClearDesPara left.
                    If roadPara.ExistStructureLayer Then
                        rdoR2.Checked = True
                        rdoWH.Checked = True
                        Dim struLayer As CStructureLayer = roadPara.StructureLayer
                        txtLeft1One.Text = GetShowStr(struLayer.LSlotToLBaseEdge)
                        txtRight3One.Text = GetShowStr(struLayer.RSlotToRBaseEdge)
                    End If
                End If

                ' The same four grid and numeric pairs are used as in the rail branch.
                If roadPara.ExistSideSlope Then
                    Dim slopePara As CSideSlope = roadPara.SideSlope

                    ShowSideSlopePara(dgdLeftFill, Me.nudLeftFill, slopePara.LFillSlopePara)
                    ShowSideSlopePara(dgdLeftDig, Me.nudLeftDig, slopePara.LDigSlopePara)
                    '右侧
                    ShowSideSlopePara(dgdRightFill, Me.nudRightFill, slopePara.RFillSlopePara)
                    ShowSideSlopePara(dgdRightDig, Me.nudRightDig, slopePara.RDigSlopePara)
                Else
                    Call ClearDesPara(TDesParaType.DES_SIDESLOPE)

                End If

                If roadPara.ExistDrain Then

                    With roadPara.Drain()
                        txtLSlopeFootToDrain.Text = GetShowStr(.LSlopeFootToDrainWidth)

                        txtDLInnerGrade.Text = GetShowStr(.LInnerGrade)
                        txtDLInnerHeight.Text = GetShowStr(.LInnerHeight)
                        txtDLBottomWidth.Text = GetShowStr(.LBottomWidth)
                        txtDLOuterGrade.Text = GetShowStr(.LOuterGrade)

                        txtRSlopeFootToDrain.Text = GetShowStr(.RSlopeFootToDrainWidth)
                        txtDRInnerGrade.Text = GetShowStr(.RInnerGrade)
                        txtDRInnerHeight.Text = GetShowStr(.RInnerHeight)
                        txtDRBottomWidth.Text = GetShowStr(.RBottomWidth)
                        txtDROuterGrade.Text = GetShowStr(.ROuterGrade)

                        txtLGradeFootToDrain.Text = GetShowStr(.LSlopeFootToDrainGrade)
                        txtRGradeFootToDrain.Text = GetShowStr(.RSlopeFootToDrainGrade)

                        ' Here the text box is written before the checkbox, the reverse of the
                        ' rail order. The NaN test with Double.Equals is the same: NaN ticks the
                        ' box and any number clears it.
                        txtDLInnerPointHeight.Text = GetShowStr(.LInnerPointHeight)
                        chkAutoCalcLInnerFootPoint.Checked = .LInnerPointHeight.Equals(Double.NaN)
                        txtDRInnerPointHeight.Text = GetShowStr(.RInnerPointHeight)
                        chkAutoCalcRInnerFootPoint.Checked = .RInnerPointHeight.Equals(Double.NaN)
                        txtLeftOuterHeight.Text = GetShowStr(.LeftOuterHeight)
                        txtRightOuterHeight.Text = GetShowStr(.RightOuterHeight)
                        txtLeftDtnInnerWidth.Text = GetShowStr(.LeftDtnInnerWidth)
                        txtRightDtnInnerWidth.Text = GetShowStr(.RightDtnInnerWidth)
                        txtLeftDtnGrade.Text = GetShowStr(.LeftDtnGrade)
                        txtRightDtnGrade.Text = GetShowStr(.RightDtnGrade)
                    End With
                Else
                    Call ClearDesPara(TDesParaType.DES_DRAIN)

                End If

                If roadPara.ExistCatchWater Then

                    With roadPara.CatchWater()

                        txtLSlopeTopToCatch.Text = GetShowStr(.LSlopeTopToCatch)

                        txtCLInnerGrade.Text = GetShowStr(.LInnerGrade)
                        txtCLInnerHeight.Text = GetShowStr(.LInnerHeight)
                        txtCLBottomWidth.Text = GetShowStr(.LBottomWidth)
                        txtCLOuterGrade.Text = GetShowStr(.LOuterGrade)

                        txtRSlopeTopToCatch.Text = GetShowStr(.RSlopeTopToCatch)

                        txtCRInnerGrade.Text = GetShowStr(.RInnerGrade)
                        txtCRInnerHeight.Text = GetShowStr(.RInnerHeight)
                        txtCRBottomWidth.Text = GetShowStr(.RBottomWidth)
                        txtCROuterGrade.Text = GetShowStr(.ROuterGrade)

                        txtLGradeTopToCatch.Text = GetShowStr(.LSlopeGradeTopToCatch)
                        txtRGradeTopToCatch.Text = GetShowStr(.RSlopeGradeTopToCatch)

                    End With
                Else
                    Call ClearDesPara(TDesParaType.DES_CATCHWATER)

                End If

                If roadPara.ExistSideChimb Then

                    With roadPara.SideChimb()

                        txtSLInnerGrade.Text = GetShowStr(.LInnerGrade)
                        txtSLInnerHeight.Text = GetShowStr(.LInnerHeight)
                        txtSLBottomWidth.Text = GetShowStr(.LBottomWidth)
                        txtSLOuterGrade.Text = GetShowStr(.LOuterGrade)
                        txtSLOuterHeight.Text = GetShowStr(.LOuterHeight)

                        txtSRInnerGrade.Text = GetShowStr(.RInnerGrade)
                        txtSRInnerHeight.Text = GetShowStr(.RInnerHeight)
                        txtSRBottomWidth.Text = GetShowStr(.RBottomWidth)
                        txtSROuterGrade.Text = GetShowStr(.ROuterGrade)
                        txtSROuterHeight.Text = GetShowStr(.ROuterHeight)
                    End With
                Else
                    Call ClearDesPara(TDesParaType.DES_SIDECHIMB)
                End If

                If roadPara.ExistWall Then

                    With roadPara.KeepOutDustWall

                        ' Called before the twenty wall boxes are written, so the loaded values
                        ' overwrite anything it writes to those boxes.
                        Call InitialDefaultKeepOutWall()

                        txtLWallTopHeight.Text = GetShowStr(.LWallTopHeight)

                        txtLWallTopWidth.Text = GetShowStr(.LWallTopWidth)
                        txtLWallBackGrade.Text = GetShowStr(.LWallBackGrade)
                        txtLPoiseWeightStageWidth.Text = GetShowStr(.LPoiseWeightStageWidth)
                        txtLWallChestGrade.Text = GetShowStr(.LWallChestGrade)
                        txtLWallHeightH1.Text = GetShowStr(.LWallHeightH1)

                        txtLWallHeightH2.Text = GetShowStr(.LWallHeightH2)

                        txtLWallToeHeight.Text = GetShowStr(.LWallToeHeight)
                        txtLWallToeWidth.Text = GetShowStr(.LWallToeWidth)
                        txtLWallBottomGrade.Text = GetShowStr(.LWallBottomGrade)


                        txtRWallTopHeight.Text = GetShowStr(.RWallTopHeight)

                        txtRWallTopWidth.Text = GetShowStr(.RWallTopWidth)

                        txtRWallBackGrade.Text = GetShowStr(.RWallBackGrade)
                        txtRPoiseWeightStageWidth.Text = GetShowStr(.RPoiseWeightStageWidth)
                        txtRWallChestGrade.Text = GetShowStr(.RWallChestGrade)
                        txtRWallHeightH1.Text = GetShowStr(.RWallHeightH1)
                        txtRWallHeightH2.Text = GetShowStr(.RWallHeightH2)

                        txtRWallToeHeight.Text = GetShowStr(.RWallToeHeight)
                        txtRWallToeWidth.Text = GetShowStr(.RWallToeWidth)
                        txtRWallBottomGrade.Text = GetShowStr(.RWallBottomGrade)

                    End With
                Else
                    Call ClearDesPara(TDesParaType.DES_KEEPOUTDUSTWALL)


                    ' After clearing, the road branch still calls it; the rail branch makes no
                    ' such call.
                    Call InitialDefaultKeepOutWall()


                End If

                ' Stored structure layer values go into their own slot boxes. chkCalcShoulder is
                ' set only in this branch.
                If roadPara.ExistStructureLayer Then

                    With roadPara.StructureLayer

                        txtLSlotToLBaseEdge.Text = GetShowStr(.LSlotToLBaseEdge)
                        txtLFirstSlotWidth.Text = GetShowStr(.LFirstSlotWidth)
                        txtLFirstSlotHeight.Text = GetShowStr(.LFirstSlotHeight)
                        txtLSecondSlotHeight.Text = GetShowStr(.LSecondSlotHeight)


                        txtRSlotToRBaseEdge.Text = GetShowStr(.RSlotToRBaseEdge)

                        txtRFirstSlotWidth.Text = GetShowStr(.RFirstSlotWidth)
                        txtRFirstSlotHeight.Text = GetShowStr(.RFirstSlotHeight)
                        txtRSecondSlotHeight.Text = GetShowStr(.RSecondSlotHeight)
                        txtLThirdSlotHeight.Text = GetShowStr(.LThirdSlotHeight)
                        txtRThirdSlotHeight.Text = GetShowStr(.RThirdSlotHeight)
                        txtLSecondSlotWidth.Text = GetShowStr(.LSecondSlotWidth)
                        txtRSecondSlotWidth.Text = GetShowStr(.RSecondSlotWidth)

                        chkCalcShoulder.Checked = .IfCalDustShoulder()

                    End With
                Else
                    ' With no stored structure layer, the slot boxes are cleared. Then, for the
                    ' two-surface layout only, slot sizes are derived from the surface; three- and
                    ' four-surface layouts keep the cleared values.
                    Call ClearDesPara(TDesParaType.DES_STRUCTURELAYER)
                    If roadPara.ExistSurface Then
                        '高速路和一级路面结构层

                        Select Case DirectCast(pTraPeg.DesPara, CRoadDesignPara).SurfaceType

                            Case TSurfaceType.TWO_SURFACE

                                Dim twoSuface As CRoadTwoSurface = roadPara.RoadSurface.TwoSurface
                                ' In width-and-grade mode only the two slot-to-base-edge boxes are
                                ' written, from LSoftShWidth and RSoftShWidth. The first-slot
                                ' width boxes keep the text ClearDesPara left.
                                If twoSuface.InputType = TInputType.WIDTHANDGRADE Then

                                    txtLSlotToLBaseEdge.Text = GetShowStr(twoSuface.LSoftShWidth)


                                    txtRSlotToRBaseEdge.Text = GetShowStr(twoSuface.RSoftShWidth)

                                ElseIf twoSuface.InputType = TInputType.XANDY Then

                                    ' In X-and-Y mode the widths are differences of edge X values.
                                    ' For example, LSoftShX = -12.5, LRigShX = -11.75 and
                                    ' LSurfaceX = -9.0 give 0.75 here and 2.75 for the first slot
                                    ' width.
                                    txtLSlotToLBaseEdge.Text = GetShowStr(twoSuface.LRigShX - twoSuface.LSoftShX)
                                    txtLFirstSlotWidth.Text = GetShowStr(twoSuface.LSurfaceX - twoSuface.LRigShX)


                                    ' The right side subtracts in the opposite order, so the
                                    ' result is positive when X grows to the right. For example,
                                    ' RSoftShX = 12.5, RRigShX = 11.75 and RSurfaceX = 9.0 give
                                    ' 0.75 and 2.75. If the X values run the other way, the
                                    ' differences come out negative.
                                    txtRSlotToRBaseEdge.Text = GetShowStr(twoSuface.RSoftShX - twoSuface.RRigShX)

                                    txtRFirstSlotWidth.Text = GetShowStr(twoSuface.RRigShX - twoSuface.RSurfaceX)

                                End If
                                ' For a half surface, one side's slot text is copied to the other
                                ' side so both show the same sizes. In width-and-grade mode this
                                ' also copies the first-slot width box, which was not derived
                                ' above.
                                If twoSuface.HalfSurface = THalfNum.LEFT_SURFACE Then

                                    txtRSlotToRBaseEdge.Text = txtLSlotToLBaseEdge.Text
                                    txtRFirstSlotWidth.Text = txtLFirstSlotWidth.Text

                                ElseIf twoSuface.HalfSurface = THalfNum.RIGHT_SURFACE Then

                                    ' A RIGHT_SURFACE copies right to left, the mirror of the
                                    ' LEFT_SURFACE case. Any other HalfSurface value keeps each
                                    ' side's own derived text.
                                    txtLSlotToLBaseEdge.Text = txtRSlotToRBaseEdge.Text
                                    txtLFirstSlotWidth.Text = txtRFirstSlotWidth.Text
                                End If

                        End Select


                    End If

                End If
            End If

        Catch
        End Try
    End Sub

End Class
End Namespace
