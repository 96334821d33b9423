Imports LanviRio.GLOBAL_BASE
Imports LanviRio.GLOBAL_DESIGN
Imports LanviRio.Database
Imports LanviRio.MainFrm
Imports Microsoft.Office.Interop
Imports System.Drawing.Imaging
Imports LanviRio.DataImportExport
Imports LanviRio.Forms
Imports NorvoVel.LanviRioComponent.CDataType
Imports NorvoVel.LanviRioComponent

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

#Region " Windows 窗体设计器生成的代码 "

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CDLineDesign_Frm))
        Me.lstPegs = New System.Windows.Forms.ListBox
        Me.cmnuSelectAllPeg = New System.Windows.Forms.ContextMenu
        Me.cmnuiSelectAll = New System.Windows.Forms.MenuItem
        Me.tabDesign = New System.Windows.Forms.TabControl
        Me.tabDesignCalc = New System.Windows.Forms.TabPage
        Me.ucPaint = New NorvoVel.LanviRioComponent.ucPaint
        Me.pnlPoints = New System.Windows.Forms.Panel
        Me.dgDLinePoints = New NorvoVel.LanviRioComponent.MyDataGrid
        Me.dgGLinePoints = New NorvoVel.LanviRioComponent.MyDataGrid
        Me.tbrPointButtons = New System.Windows.Forms.ToolBar
        Me.tbbAbHeight = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.tbbAddPoint = New System.Windows.Forms.ToolBarButton
        Me.tbbInsertPoint = New System.Windows.Forms.ToolBarButton
        Me.tbbDelPoint = New System.Windows.Forms.ToolBarButton
        Me.tbbClearPoints = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton
        Me.tbbInput = New System.Windows.Forms.ToolBarButton
        Me.tbbOutput = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton
        Me.tbbCopyLine = New System.Windows.Forms.ToolBarButton
        Me.tbbPasterLine = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton
        Me.tbbDesign = New System.Windows.Forms.ToolBarButton
        Me.tbbExceptDeal = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton5 = New System.Windows.Forms.ToolBarButton
        Me.tbbHand = New System.Windows.Forms.ToolBarButton
        Me.tbbViewArea = New System.Windows.Forms.ToolBarButton
        Me.imglstDesign = New System.Windows.Forms.ImageList(Me.components)
        Me.tabDesignPara = New System.Windows.Forms.TabPage
        Me.chkDesParaVaild = New System.Windows.Forms.CheckBox
        Me.tabDParaItem = New System.Windows.Forms.TabControl
        Me.tabSurface = New System.Windows.Forms.TabPage
        Me.pnlRoadSurface = New System.Windows.Forms.Panel
        Me.pnlRoad = New System.Windows.Forms.Panel
        Me.gbMiddle = New System.Windows.Forms.GroupBox
        Me.pnlMiddle = New System.Windows.Forms.Panel
        Me.txtMiddleOne = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblMiddleOne = New System.Windows.Forms.Label
        Me.lblMiddleTwo = New System.Windows.Forms.Label
        Me.txtMiddleTwo = New NorvoVel.LanviRioComponent.NumTextBox
        Me.gbLeft = New System.Windows.Forms.GroupBox
        Me.gbLeft3 = New System.Windows.Forms.GroupBox
        Me.txtLeft3Two = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblPLeft3 = New System.Windows.Forms.Label
        Me.txtLeft3One = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblLeft3Two = New System.Windows.Forms.Label
        Me.lblLeft3One = New System.Windows.Forms.Label
        Me.gbLeft2 = New System.Windows.Forms.GroupBox
        Me.lblPLeft2 = New System.Windows.Forms.Label
        Me.txtLeft2Two = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLeft2One = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblLeft2Two = New System.Windows.Forms.Label
        Me.lblLeft2One = New System.Windows.Forms.Label
        Me.gbLeft1 = New System.Windows.Forms.GroupBox
        Me.txtLeft1Two = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLeft1One = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblLeft1Two = New System.Windows.Forms.Label
        Me.lblLeft1One = New System.Windows.Forms.Label
        Me.lblPLeft1 = New System.Windows.Forms.Label
        Me.gbRight = New System.Windows.Forms.GroupBox
        Me.gbRight3 = New System.Windows.Forms.GroupBox
        Me.txtRight3Two = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRight3One = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblRight3Two = New System.Windows.Forms.Label
        Me.lblRight3One = New System.Windows.Forms.Label
        Me.lblPRight3 = New System.Windows.Forms.Label
        Me.gbRight2 = New System.Windows.Forms.GroupBox
        Me.lblPRight2 = New System.Windows.Forms.Label
        Me.txtRight2Two = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRight2One = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblRight2Two = New System.Windows.Forms.Label
        Me.lblRight2One = New System.Windows.Forms.Label
        Me.gbRight1 = New System.Windows.Forms.GroupBox
        Me.lblPRight1 = New System.Windows.Forms.Label
        Me.txtRight1Two = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRight1One = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblRight1Two = New System.Windows.Forms.Label
        Me.lblRight1One = New System.Windows.Forms.Label
        Me.pnlRailway = New System.Windows.Forms.Panel
        Me.gbRightRailway = New System.Windows.Forms.GroupBox
        Me.pnlRailRight = New System.Windows.Forms.Panel
        Me.lblRGrade = New System.Windows.Forms.Label
        Me.txtRRailwayGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRRailwayWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblRRailwayWidth = New System.Windows.Forms.Label
        Me.lblRRailwayGrade = New System.Windows.Forms.Label
        Me.gbLeftRailway = New System.Windows.Forms.GroupBox
        Me.pnlRailLeft = New System.Windows.Forms.Panel
        Me.lblLGrade = New System.Windows.Forms.Label
        Me.txtLRailwayGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblLRailwayWidth = New System.Windows.Forms.Label
        Me.txtLRailwayWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblLRailwayGrade = New System.Windows.Forms.Label
        Me.gbRailway = New System.Windows.Forms.GroupBox
        Me.rdoRailWH = New System.Windows.Forms.RadioButton
        Me.rdoRailXY = New System.Windows.Forms.RadioButton
        Me.picRoadTemplate = New System.Windows.Forms.PictureBox
        Me.gbRoadType = New System.Windows.Forms.GroupBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rdoXY = New System.Windows.Forms.RadioButton
        Me.rdoWH = New System.Windows.Forms.RadioButton
        Me.rdoR4 = New System.Windows.Forms.RadioButton
        Me.rdoR3 = New System.Windows.Forms.RadioButton
        Me.rdoR2 = New System.Windows.Forms.RadioButton
        Me.tabStructureLayer = New System.Windows.Forms.TabPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.gbRtrough = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtRThirdSlotHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRSecondSlotWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.txtRSecondSlotHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRFirstSlotWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.GroupBox20 = New System.Windows.Forms.GroupBox
        Me.txtRFirstSlotHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.txtRSlotToRBaseEdge = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.gbLtrough = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtLThirdSlotHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLSecondSlotWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.txtLSecondSlotHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLFirstSlotWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.txtLFirstSlotHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtLSlotToLBaseEdge = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.picStruct = New System.Windows.Forms.PictureBox
        Me.chkCalcShoulder = New System.Windows.Forms.CheckBox
        Me.tabSideSlope = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.gbRSideSlope = New System.Windows.Forms.GroupBox
        Me.dgdRightDig = New NorvoVel.LanviRioComponent.MyDataGrid
        Me.pnlRightSlopeDig = New System.Windows.Forms.Panel
        Me.nudRightDig = New NorvoVel.LanviRioComponent.UDNumTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.dgdRightFill = New NorvoVel.LanviRioComponent.MyDataGrid
        Me.pnlRightSlopeFill = New System.Windows.Forms.Panel
        Me.nudRightFill = New NorvoVel.LanviRioComponent.UDNumTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.gbLSideSlope = New System.Windows.Forms.GroupBox
        Me.dgdLeftDig = New NorvoVel.LanviRioComponent.MyDataGrid
        Me.pnlLeftSlopeDig = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.nudLeftDig = New NorvoVel.LanviRioComponent.UDNumTextBox
        Me.dgdLeftFill = New NorvoVel.LanviRioComponent.MyDataGrid
        Me.pnlLeftSlopeFill = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.nudLeftFill = New NorvoVel.LanviRioComponent.UDNumTextBox
        Me.tabSideChimb = New System.Windows.Forms.TabPage
        Me.gbRGutter = New System.Windows.Forms.GroupBox
        Me.txtSROuterHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtSROuterGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtSRBottomWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtSRInnerHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtSRInnerGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblSROuterHeight = New System.Windows.Forms.Label
        Me.lblSROuterGrade = New System.Windows.Forms.Label
        Me.lblSRBottomWidth = New System.Windows.Forms.Label
        Me.lblSRInnerHeight = New System.Windows.Forms.Label
        Me.lblSRInnerGrade = New System.Windows.Forms.Label
        Me.gbLGutter = New System.Windows.Forms.GroupBox
        Me.txtSLOuterHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtSLOuterGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtSLBottomWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtSLInnerHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtSLInnerGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblSLOuterHeight = New System.Windows.Forms.Label
        Me.lblSLOuterGrade = New System.Windows.Forms.Label
        Me.lblSLBottomWidth = New System.Windows.Forms.Label
        Me.lblSLInnerHeight = New System.Windows.Forms.Label
        Me.lblSLInnerGrade = New System.Windows.Forms.Label
        Me.picSideChimb = New System.Windows.Forms.PictureBox
        Me.tabDrain = New System.Windows.Forms.TabPage
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.gbRDrain = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtRightDtnGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtRightDtnInnerWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtRightOuterHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.chkAutoCalcRInnerFootPoint = New System.Windows.Forms.CheckBox
        Me.txtDRInnerPointHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblDRInnerPointHeight = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtRSlopeFootToDrain = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRGradeFootToDrain = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblRSlopeFootToDrain = New System.Windows.Forms.Label
        Me.lblRGradeFootToDrain = New System.Windows.Forms.Label
        Me.txtDROuterGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtDRBottomWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtDRInnerHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtDRInnerGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblDRInnerHeight = New System.Windows.Forms.Label
        Me.lblDRInnerGrade = New System.Windows.Forms.Label
        Me.lblDRBottomWidth = New System.Windows.Forms.Label
        Me.lblDROuterGrade = New System.Windows.Forms.Label
        Me.gbLDrain = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtLeftDtnGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtLeftDtnInnerWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtLeftOuterHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkAutoCalcLInnerFootPoint = New System.Windows.Forms.CheckBox
        Me.txtDLInnerPointHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblLSlopeFootToDrain = New System.Windows.Forms.Label
        Me.lblDLInnerPointHeight = New System.Windows.Forms.Label
        Me.txtLSlopeFootToDrain = New NorvoVel.LanviRioComponent.NumTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtLGradeFootToDrain = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblLGradeFootToDrain = New System.Windows.Forms.Label
        Me.txtDLOuterGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtDLBottomWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtDLInnerHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtDLInnerGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblDLInnerHeight = New System.Windows.Forms.Label
        Me.lblDLInnerGrade = New System.Windows.Forms.Label
        Me.lblDLBottomWidth = New System.Windows.Forms.Label
        Me.lblDLOuterGrade = New System.Windows.Forms.Label
        Me.picDrain = New System.Windows.Forms.PictureBox
        Me.tabCatchWater = New System.Windows.Forms.TabPage
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.gbRCatchWater = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblRGradeTopToCatch = New System.Windows.Forms.Label
        Me.txtRGradeTopToCatch = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtCROuterGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtCRBottomWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtCRInnerHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtCRInnerGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRSlopeTopToCatch = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblCRInnerGrade = New System.Windows.Forms.Label
        Me.lblCROuterGrade = New System.Windows.Forms.Label
        Me.lblCRBottomWidth = New System.Windows.Forms.Label
        Me.lblCRInnerHeight = New System.Windows.Forms.Label
        Me.lblRSlopeTopToCatch = New System.Windows.Forms.Label
        Me.gbLCatchWater = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblLGradeTopToCatch = New System.Windows.Forms.Label
        Me.txtLGradeTopToCatch = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtCLOuterGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtCLBottomWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtCLInnerHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtCLInnerGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLSlopeTopToCatch = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblCLInnerGrade = New System.Windows.Forms.Label
        Me.lblCLOuterGrade = New System.Windows.Forms.Label
        Me.lblCLBottomWidth = New System.Windows.Forms.Label
        Me.lblCLInnerHeight = New System.Windows.Forms.Label
        Me.lblLSlopeTopToCatch = New System.Windows.Forms.Label
        Me.picCatchWater = New System.Windows.Forms.PictureBox
        Me.tabKeepOutWall = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.picWallTemplate = New System.Windows.Forms.PictureBox
        Me.ucWall = New NorvoVel.LanviRioComponent.ucPaint
        Me.gbLShieldWall = New System.Windows.Forms.GroupBox
        Me.btnLWall = New System.Windows.Forms.Button
        Me.txtLWallBottomGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLWallToeWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLWallToeHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLWallHeightH2 = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLWallHeightH1 = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLWallChestGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLPoiseWeightStageWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLWallBackGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLWallTopWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtLWallTopHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblLWallBottomGrade = New System.Windows.Forms.Label
        Me.lblLWallToeWidth = New System.Windows.Forms.Label
        Me.lblLWallToeHeight = New System.Windows.Forms.Label
        Me.lblLWallHeightH2 = New System.Windows.Forms.Label
        Me.lblLWallHeightH1 = New System.Windows.Forms.Label
        Me.lblLWallChestGrade = New System.Windows.Forms.Label
        Me.lblLPoiseWeightStageWidth = New System.Windows.Forms.Label
        Me.lblLWallBackGrade = New System.Windows.Forms.Label
        Me.lblLWallTopWidth = New System.Windows.Forms.Label
        Me.lblLWallTopHeight = New System.Windows.Forms.Label
        Me.gbRShieldWall = New System.Windows.Forms.GroupBox
        Me.btnRWall = New System.Windows.Forms.Button
        Me.txtRWallBottomGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRWallToeWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRWallToeHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRWallHeightH2 = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRWallHeightH1 = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRWallChestGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRPoiseWeightStageWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRWallBackGrade = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRWallTopWidth = New NorvoVel.LanviRioComponent.NumTextBox
        Me.txtRWallTopHeight = New NorvoVel.LanviRioComponent.NumTextBox
        Me.lblRWallBottomGrade = New System.Windows.Forms.Label
        Me.lblRWallToeWidth = New System.Windows.Forms.Label
        Me.lblRWallToeHeight = New System.Windows.Forms.Label
        Me.lblRWallHeightH2 = New System.Windows.Forms.Label
        Me.lblRWallHeightH1 = New System.Windows.Forms.Label
        Me.lblRWallChestGrade = New System.Windows.Forms.Label
        Me.lblRPoiseWeightStageWidth = New System.Windows.Forms.Label
        Me.lblRWallBackGrade = New System.Windows.Forms.Label
        Me.lblRWallTopWidth = New System.Windows.Forms.Label
        Me.lblRWallTopHeight = New System.Windows.Forms.Label
        Me.tbrDesPara = New System.Windows.Forms.ToolBar
        Me.tbbSymmetry = New System.Windows.Forms.ToolBarButton
        Me.tbbDelete = New System.Windows.Forms.ToolBarButton
        Me.tbbSave = New System.Windows.Forms.ToolBarButton
        Me.tbbClear = New System.Windows.Forms.ToolBarButton
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.dlgImport = New System.Windows.Forms.OpenFileDialog
        Me.dlgExport = New System.Windows.Forms.SaveFileDialog
        Me.tabDesign.SuspendLayout()
        Me.tabDesignCalc.SuspendLayout()
        Me.pnlPoints.SuspendLayout()
        CType(Me.dgDLinePoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgGLinePoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDesignPara.SuspendLayout()
        Me.tabDParaItem.SuspendLayout()
        Me.tabSurface.SuspendLayout()
        Me.pnlRoadSurface.SuspendLayout()
        Me.pnlRoad.SuspendLayout()
        Me.gbMiddle.SuspendLayout()
        Me.pnlMiddle.SuspendLayout()
        Me.gbLeft.SuspendLayout()
        Me.gbLeft3.SuspendLayout()
        Me.gbLeft2.SuspendLayout()
        Me.gbLeft1.SuspendLayout()
        Me.gbRight.SuspendLayout()
        Me.gbRight3.SuspendLayout()
        Me.gbRight2.SuspendLayout()
        Me.gbRight1.SuspendLayout()
        Me.pnlRailway.SuspendLayout()
        Me.gbRightRailway.SuspendLayout()
        Me.pnlRailRight.SuspendLayout()
        Me.gbLeftRailway.SuspendLayout()
        Me.pnlRailLeft.SuspendLayout()
        Me.gbRailway.SuspendLayout()
        CType(Me.picRoadTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbRoadType.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.tabStructureLayer.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.gbRtrough.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.gbLtrough.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picStruct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSideSlope.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.gbRSideSlope.SuspendLayout()
        CType(Me.dgdRightDig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRightSlopeDig.SuspendLayout()
        CType(Me.nudRightDig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgdRightFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRightSlopeFill.SuspendLayout()
        CType(Me.nudRightFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLSideSlope.SuspendLayout()
        CType(Me.dgdLeftDig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeftSlopeDig.SuspendLayout()
        CType(Me.nudLeftDig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgdLeftFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeftSlopeFill.SuspendLayout()
        CType(Me.nudLeftFill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSideChimb.SuspendLayout()
        Me.gbRGutter.SuspendLayout()
        Me.gbLGutter.SuspendLayout()
        CType(Me.picSideChimb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDrain.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.gbRDrain.SuspendLayout()
        Me.gbLDrain.SuspendLayout()
        CType(Me.picDrain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCatchWater.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.gbRCatchWater.SuspendLayout()
        Me.gbLCatchWater.SuspendLayout()
        CType(Me.picCatchWater, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabKeepOutWall.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.picWallTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbLShieldWall.SuspendLayout()
        Me.gbRShieldWall.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstPegs
        '
        Me.lstPegs.ContextMenu = Me.cmnuSelectAllPeg
        Me.lstPegs.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstPegs.Font = New System.Drawing.Font("宋体", 10.5!)
        Me.lstPegs.IntegralHeight = False
        Me.lstPegs.ItemHeight = 14
        Me.lstPegs.Location = New System.Drawing.Point(0, 0)
        Me.lstPegs.Name = "lstPegs"
        Me.lstPegs.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstPegs.Size = New System.Drawing.Size(123, 600)
        Me.lstPegs.TabIndex = 0
        '
        'cmnuSelectAllPeg
        '
        Me.cmnuSelectAllPeg.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmnuiSelectAll})
        '
        'cmnuiSelectAll
        '
        Me.cmnuiSelectAll.Index = 0
        Me.cmnuiSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.cmnuiSelectAll.Text = "选择所有桩号"
        '
        'tabDesign
        '
        Me.tabDesign.Controls.Add(Me.tabDesignCalc)
        Me.tabDesign.Controls.Add(Me.tabDesignPara)
        Me.tabDesign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabDesign.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.tabDesign.HotTrack = True
        Me.tabDesign.ImageList = Me.imglstDesign
        Me.tabDesign.ItemSize = New System.Drawing.Size(82, 22)
        Me.tabDesign.Location = New System.Drawing.Point(123, 0)
        Me.tabDesign.Name = "tabDesign"
        Me.tabDesign.SelectedIndex = 0
        Me.tabDesign.Size = New System.Drawing.Size(661, 600)
        Me.tabDesign.TabIndex = 3
        '
        'tabDesignCalc
        '
        Me.tabDesignCalc.Controls.Add(Me.ucPaint)
        Me.tabDesignCalc.Controls.Add(Me.pnlPoints)
        Me.tabDesignCalc.Controls.Add(Me.tbrPointButtons)
        Me.tabDesignCalc.Location = New System.Drawing.Point(4, 26)
        Me.tabDesignCalc.Name = "tabDesignCalc"
        Me.tabDesignCalc.Size = New System.Drawing.Size(653, 570)
        Me.tabDesignCalc.TabIndex = 0
        Me.tabDesignCalc.Text = "设计计算"
        '
        'ucPaint
        '
        Me.ucPaint.AreaOnPaint = True
        Me.ucPaint.ArrowNextEnable = True
        Me.ucPaint.ArrowPreEnable = True
        Me.ucPaint.ArrowVisible = False
        Me.ucPaint.AutoBestScale = True
        Me.ucPaint.CoordinateColor = System.Drawing.Color.NavajoWhite
        Me.ucPaint.CoordinateOnPaint = True
        Me.ucPaint.CoordinateStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.ucPaint.CoordinateVisible = True
        Me.ucPaint.CoordinateWidth = 1
        Me.ucPaint.CoorLableVisible = False
        Me.ucPaint.CurLineNo = 0
        Me.ucPaint.DefaultDrawScale = 250
        Me.ucPaint.DisplayCap = True
        Me.ucPaint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucPaint.DrawConArea = False
        Me.ucPaint.DrawDesArea = False
        Me.ucPaint.DrawingUnit = NorvoVel.LanviRioComponent.CDataType.TDrawingUnits.dM
        Me.ucPaint.HeightMode = NorvoVel.LanviRioComponent.THMode.TH_ABH
        Me.ucPaint.HotDotColor = System.Drawing.Color.Red
        Me.ucPaint.HotDotLineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.ucPaint.HotDotPrecise = 5
        Me.ucPaint.HotDotStyle = NorvoVel.LanviRioComponent.TShape.Ellipse
        Me.ucPaint.HotDotVisable = False
        Me.ucPaint.LineCapEnable = False
        Me.ucPaint.LineCapVisible = False
        Me.ucPaint.Location = New System.Drawing.Point(175, 0)
        Me.ucPaint.Name = "ucPaint"
        Me.ucPaint.PaintBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ucPaint.ScaleEnable = True
        Me.ucPaint.ScaleVisible = False
        Me.ucPaint.Size = New System.Drawing.Size(478, 542)
        Me.ucPaint.TabIndex = 3
        Me.ucPaint.ToolbarEnabled = True
        Me.ucPaint.ToolbarVisible = False
        Me.ucPaint.ToolTip = ""
        Me.ucPaint.TraHeight = 0
        Me.ucPaint.TransectLines = Nothing
        Me.ucPaint.UserDrawAble = False
        Me.ucPaint.UserPenEnabled = False
        Me.ucPaint.UserPenVisible = False
        Me.ucPaint.Zero = New System.Drawing.Point(239, 282)
        Me.ucPaint.ZoomInEnable = True
        Me.ucPaint.ZoomOutEnable = True
        Me.ucPaint.ZoomScale = 1
        Me.ucPaint.ZoomScaleIndex = 4
        Me.ucPaint.ZoomScaleValue = "100%"
        Me.ucPaint.ZoomVisible = False
        '
        'pnlPoints
        '
        Me.pnlPoints.Controls.Add(Me.dgDLinePoints)
        Me.pnlPoints.Controls.Add(Me.dgGLinePoints)
        Me.pnlPoints.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlPoints.Location = New System.Drawing.Point(0, 0)
        Me.pnlPoints.Name = "pnlPoints"
        Me.pnlPoints.Size = New System.Drawing.Size(175, 542)
        Me.pnlPoints.TabIndex = 4
        '
        'dgDLinePoints
        '
        Me.dgDLinePoints.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.dgDLinePoints.CaptionBackColor = System.Drawing.Color.Gray
        Me.dgDLinePoints.CaptionText = "设计线"
        Me.dgDLinePoints.ColumnResize = True
        Me.dgDLinePoints.DataMember = ""
        Me.dgDLinePoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgDLinePoints.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.dgDLinePoints.HeaderFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.dgDLinePoints.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgDLinePoints.Location = New System.Drawing.Point(0, 186)
        Me.dgDLinePoints.MultiSelect = False
        Me.dgDLinePoints.Name = "dgDLinePoints"
        Me.dgDLinePoints.PaintRowHeader = False
        Me.dgDLinePoints.ReadOnly = True
        Me.dgDLinePoints.RowResize = True
        Me.dgDLinePoints.Size = New System.Drawing.Size(175, 356)
        Me.dgDLinePoints.TabIndex = 2
        '
        'dgGLinePoints
        '
        Me.dgGLinePoints.AllowSorting = False
        Me.dgGLinePoints.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.dgGLinePoints.CaptionBackColor = System.Drawing.Color.Gray
        Me.dgGLinePoints.CaptionText = "地面线"
        Me.dgGLinePoints.ColumnResize = True
        Me.dgGLinePoints.DataMember = ""
        Me.dgGLinePoints.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgGLinePoints.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.dgGLinePoints.HeaderFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.dgGLinePoints.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgGLinePoints.Location = New System.Drawing.Point(0, 0)
        Me.dgGLinePoints.MultiSelect = False
        Me.dgGLinePoints.Name = "dgGLinePoints"
        Me.dgGLinePoints.PaintRowHeader = False
        Me.dgGLinePoints.ReadOnly = True
        Me.dgGLinePoints.RowResize = True
        Me.dgGLinePoints.Size = New System.Drawing.Size(175, 186)
        Me.dgGLinePoints.TabIndex = 1
        '
        'tbrPointButtons
        '
        Me.tbrPointButtons.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tbrPointButtons.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbAbHeight, Me.ToolBarButton1, Me.tbbAddPoint, Me.tbbInsertPoint, Me.tbbDelPoint, Me.tbbClearPoints, Me.ToolBarButton2, Me.tbbInput, Me.tbbOutput, Me.ToolBarButton3, Me.tbbCopyLine, Me.tbbPasterLine, Me.ToolBarButton4, Me.tbbDesign, Me.tbbExceptDeal, Me.ToolBarButton5, Me.tbbHand, Me.tbbViewArea})
        Me.tbrPointButtons.ButtonSize = New System.Drawing.Size(SLOPE_MAXLEVEL, SLOPE_MAXLEVEL)
        Me.tbrPointButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbrPointButtons.DropDownArrows = True
        Me.tbrPointButtons.Font = New System.Drawing.Font("宋体", 7.5!)
        Me.tbrPointButtons.ImageList = Me.imglstDesign
        Me.tbrPointButtons.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tbrPointButtons.Location = New System.Drawing.Point(0, 542)
        Me.tbrPointButtons.Name = "tbrPointButtons"
        Me.tbrPointButtons.ShowToolTips = True
        Me.tbrPointButtons.Size = New System.Drawing.Size(653, 28)
        Me.tbrPointButtons.TabIndex = 4
        Me.tbrPointButtons.Wrappable = False
        '
        'tbbAbHeight
        '
        Me.tbbAbHeight.ImageIndex = 0
        Me.tbbAbHeight.Name = "tbbAbHeight"
        Me.tbbAbHeight.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Name = "ToolBarButton1"
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbAddPoint
        '
        Me.tbbAddPoint.ImageIndex = 7
        Me.tbbAddPoint.Name = "tbbAddPoint"
        Me.tbbAddPoint.ToolTipText = "增加（或双击设计器空白处）"
        '
        'tbbInsertPoint
        '
        Me.tbbInsertPoint.ImageIndex = 1
        Me.tbbInsertPoint.Name = "tbbInsertPoint"
        Me.tbbInsertPoint.ToolTipText = "插入"
        '
        'tbbDelPoint
        '
        Me.tbbDelPoint.ImageIndex = 3
        Me.tbbDelPoint.Name = "tbbDelPoint"
        Me.tbbDelPoint.ToolTipText = "删除"
        '
        'tbbClearPoints
        '
        Me.tbbClearPoints.ImageIndex = 2
        Me.tbbClearPoints.Name = "tbbClearPoints"
        Me.tbbClearPoints.ToolTipText = "清空"
        '
        'ToolBarButton2
        '
        Me.ToolBarButton2.Name = "ToolBarButton2"
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbInput
        '
        Me.tbbInput.ImageIndex = 12
        Me.tbbInput.Name = "tbbInput"
        Me.tbbInput.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbbInput.ToolTipText = "导入"
        '
        'tbbOutput
        '
        Me.tbbOutput.ImageIndex = 11
        Me.tbbOutput.Name = "tbbOutput"
        Me.tbbOutput.ToolTipText = "导出地面线"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Name = "ToolBarButton3"
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbCopyLine
        '
        Me.tbbCopyLine.ImageIndex = 9
        Me.tbbCopyLine.Name = "tbbCopyLine"
        Me.tbbCopyLine.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbbCopyLine.ToolTipText = "复制"
        '
        'tbbPasterLine
        '
        Me.tbbPasterLine.ImageIndex = 10
        Me.tbbPasterLine.Name = "tbbPasterLine"
        Me.tbbPasterLine.ToolTipText = "粘贴"
        '
        'ToolBarButton4
        '
        Me.ToolBarButton4.Name = "ToolBarButton4"
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbDesign
        '
        Me.tbbDesign.ImageIndex = 4
        Me.tbbDesign.Name = "tbbDesign"
        Me.tbbDesign.ToolTipText = "计算"
        '
        'tbbExceptDeal
        '
        Me.tbbExceptDeal.ImageIndex = 8
        Me.tbbExceptDeal.Name = "tbbExceptDeal"
        Me.tbbExceptDeal.ToolTipText = "异常处理"
        '
        'ToolBarButton5
        '
        Me.ToolBarButton5.Name = "ToolBarButton5"
        Me.ToolBarButton5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbHand
        '
        Me.tbbHand.ImageIndex = 5
        Me.tbbHand.Name = "tbbHand"
        Me.tbbHand.ToolTipText = "手工绘图"
        '
        'tbbViewArea
        '
        Me.tbbViewArea.ImageIndex = 6
        Me.tbbViewArea.Name = "tbbViewArea"
        Me.tbbViewArea.ToolTipText = "查看面积"
        '
        'imglstDesign
        '
        Me.imglstDesign.ImageStream = CType(resources.GetObject("imglstDesign.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstDesign.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstDesign.Images.SetKeyName(0, "")
        Me.imglstDesign.Images.SetKeyName(1, "")
        Me.imglstDesign.Images.SetKeyName(2, "")
        Me.imglstDesign.Images.SetKeyName(3, "")
        Me.imglstDesign.Images.SetKeyName(4, "")
        Me.imglstDesign.Images.SetKeyName(5, "")
        Me.imglstDesign.Images.SetKeyName(6, "")
        Me.imglstDesign.Images.SetKeyName(7, "")
        Me.imglstDesign.Images.SetKeyName(8, "")
        Me.imglstDesign.Images.SetKeyName(9, "")
        Me.imglstDesign.Images.SetKeyName(10, "")
        Me.imglstDesign.Images.SetKeyName(11, "")
        Me.imglstDesign.Images.SetKeyName(12, "")
        '
        'tabDesignPara
        '
        Me.tabDesignPara.Controls.Add(Me.chkDesParaVaild)
        Me.tabDesignPara.Controls.Add(Me.tabDParaItem)
        Me.tabDesignPara.Controls.Add(Me.tbrDesPara)
        Me.tabDesignPara.Location = New System.Drawing.Point(4, 26)
        Me.tabDesignPara.Name = "tabDesignPara"
        Me.tabDesignPara.Size = New System.Drawing.Size(653, 570)
        Me.tabDesignPara.TabIndex = 1
        Me.tabDesignPara.Text = "设计参数"
        '
        'chkDesParaVaild
        '
        Me.chkDesParaVaild.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.chkDesParaVaild.Location = New System.Drawing.Point(351, 539)
        Me.chkDesParaVaild.Name = "chkDesParaVaild"
        Me.chkDesParaVaild.Size = New System.Drawing.Size(128, 24)
        Me.chkDesParaVaild.TabIndex = 5
        Me.chkDesParaVaild.Text = "设计参数有效"
        '
        'tabDParaItem
        '
        Me.tabDParaItem.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabDParaItem.Controls.Add(Me.tabSurface)
        Me.tabDParaItem.Controls.Add(Me.tabStructureLayer)
        Me.tabDParaItem.Controls.Add(Me.tabSideSlope)
        Me.tabDParaItem.Controls.Add(Me.tabSideChimb)
        Me.tabDParaItem.Controls.Add(Me.tabDrain)
        Me.tabDParaItem.Controls.Add(Me.tabCatchWater)
        Me.tabDParaItem.Controls.Add(Me.tabKeepOutWall)
        Me.tabDParaItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabDParaItem.HotTrack = True
        Me.tabDParaItem.ImageList = Me.imglstDesign
        Me.tabDParaItem.ItemSize = New System.Drawing.Size(58, 22)
        Me.tabDParaItem.Location = New System.Drawing.Point(0, 0)
        Me.tabDParaItem.Name = "tabDParaItem"
        Me.tabDParaItem.SelectedIndex = 0
        Me.tabDParaItem.Size = New System.Drawing.Size(653, 534)
        Me.tabDParaItem.TabIndex = 4
        '
        'tabSurface
        '
        Me.tabSurface.Controls.Add(Me.pnlRoadSurface)
        Me.tabSurface.Location = New System.Drawing.Point(4, 26)
        Me.tabSurface.Name = "tabSurface"
        Me.tabSurface.Size = New System.Drawing.Size(645, 504)
        Me.tabSurface.TabIndex = 0
        Me.tabSurface.Tag = "路拱"
        Me.tabSurface.Text = "路拱"
        '
        'pnlRoadSurface
        '
        Me.pnlRoadSurface.Controls.Add(Me.pnlRoad)
        Me.pnlRoadSurface.Controls.Add(Me.pnlRailway)
        Me.pnlRoadSurface.Controls.Add(Me.picRoadTemplate)
        Me.pnlRoadSurface.Controls.Add(Me.gbRoadType)
        Me.pnlRoadSurface.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRoadSurface.Location = New System.Drawing.Point(0, 0)
        Me.pnlRoadSurface.Name = "pnlRoadSurface"
        Me.pnlRoadSurface.Size = New System.Drawing.Size(645, 504)
        Me.pnlRoadSurface.TabIndex = 0
        '
        'pnlRoad
        '
        Me.pnlRoad.Controls.Add(Me.gbMiddle)
        Me.pnlRoad.Controls.Add(Me.gbLeft)
        Me.pnlRoad.Controls.Add(Me.gbRight)
        Me.pnlRoad.Location = New System.Drawing.Point(0, 184)
        Me.pnlRoad.Name = "pnlRoad"
        Me.pnlRoad.Size = New System.Drawing.Size(640, 176)
        Me.pnlRoad.TabIndex = 0
        '
        'gbMiddle
        '
        Me.gbMiddle.Controls.Add(Me.pnlMiddle)
        Me.gbMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbMiddle.Location = New System.Drawing.Point(276, 0)
        Me.gbMiddle.Name = "gbMiddle"
        Me.gbMiddle.Size = New System.Drawing.Size(92, 176)
        Me.gbMiddle.TabIndex = 1
        Me.gbMiddle.TabStop = False
        Me.gbMiddle.Text = "中央分隔带"
        '
        'pnlMiddle
        '
        Me.pnlMiddle.Controls.Add(Me.txtMiddleOne)
        Me.pnlMiddle.Controls.Add(Me.lblMiddleOne)
        Me.pnlMiddle.Controls.Add(Me.lblMiddleTwo)
        Me.pnlMiddle.Controls.Add(Me.txtMiddleTwo)
        Me.pnlMiddle.Location = New System.Drawing.Point(4, 46)
        Me.pnlMiddle.Name = "pnlMiddle"
        Me.pnlMiddle.Size = New System.Drawing.Size(80, 64)
        Me.pnlMiddle.TabIndex = 18
        '
        'txtMiddleOne
        '
        Me.txtMiddleOne.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMiddleOne.Location = New System.Drawing.Point(34, 6)
        Me.txtMiddleOne.MaxLength = 10
        Me.txtMiddleOne.MaxNum = 9223372036854775800
        Me.txtMiddleOne.MinNum = -9223372036854775800
        Me.txtMiddleOne.Name = "txtMiddleOne"
        Me.txtMiddleOne.OnlyMinus = False
        Me.txtMiddleOne.OnlyMinusInt = False
        Me.txtMiddleOne.OnlyNum = True
        Me.txtMiddleOne.OnlyPlus = False
        Me.txtMiddleOne.OnlyPlusInt = False
        Me.txtMiddleOne.Size = New System.Drawing.Size(44, 18)
        Me.txtMiddleOne.TabIndex = 0
        '
        'lblMiddleOne
        '
        Me.lblMiddleOne.AutoSize = True
        Me.lblMiddleOne.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMiddleOne.Location = New System.Drawing.Point(2, 8)
        Me.lblMiddleOne.Name = "lblMiddleOne"
        Me.lblMiddleOne.Size = New System.Drawing.Size(29, 12)
        Me.lblMiddleOne.TabIndex = 8
        Me.lblMiddleOne.Text = "宽度"
        '
        'lblMiddleTwo
        '
        Me.lblMiddleTwo.AutoSize = True
        Me.lblMiddleTwo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMiddleTwo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMiddleTwo.Location = New System.Drawing.Point(4, 40)
        Me.lblMiddleTwo.Name = "lblMiddleTwo"
        Me.lblMiddleTwo.Size = New System.Drawing.Size(29, 12)
        Me.lblMiddleTwo.TabIndex = 10
        Me.lblMiddleTwo.Text = "高度"
        '
        'txtMiddleTwo
        '
        Me.txtMiddleTwo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMiddleTwo.Location = New System.Drawing.Point(34, 38)
        Me.txtMiddleTwo.MaxLength = 10
        Me.txtMiddleTwo.MaxNum = 9223372036854775800
        Me.txtMiddleTwo.MinNum = -9223372036854775800
        Me.txtMiddleTwo.Name = "txtMiddleTwo"
        Me.txtMiddleTwo.OnlyMinus = False
        Me.txtMiddleTwo.OnlyMinusInt = False
        Me.txtMiddleTwo.OnlyNum = True
        Me.txtMiddleTwo.OnlyPlus = False
        Me.txtMiddleTwo.OnlyPlusInt = False
        Me.txtMiddleTwo.Size = New System.Drawing.Size(44, 18)
        Me.txtMiddleTwo.TabIndex = 1
        '
        'gbLeft
        '
        Me.gbLeft.Controls.Add(Me.gbLeft3)
        Me.gbLeft.Controls.Add(Me.gbLeft2)
        Me.gbLeft.Controls.Add(Me.gbLeft1)
        Me.gbLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLeft.Location = New System.Drawing.Point(0, 0)
        Me.gbLeft.Name = "gbLeft"
        Me.gbLeft.Size = New System.Drawing.Size(276, 176)
        Me.gbLeft.TabIndex = 0
        Me.gbLeft.TabStop = False
        Me.gbLeft.Text = "左侧"
        '
        'gbLeft3
        '
        Me.gbLeft3.Controls.Add(Me.txtLeft3Two)
        Me.gbLeft3.Controls.Add(Me.lblPLeft3)
        Me.gbLeft3.Controls.Add(Me.txtLeft3One)
        Me.gbLeft3.Controls.Add(Me.lblLeft3Two)
        Me.gbLeft3.Controls.Add(Me.lblLeft3One)
        Me.gbLeft3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbLeft3.Location = New System.Drawing.Point(184, 17)
        Me.gbLeft3.Name = "gbLeft3"
        Me.gbLeft3.Size = New System.Drawing.Size(89, 156)
        Me.gbLeft3.TabIndex = 2
        Me.gbLeft3.TabStop = False
        Me.gbLeft3.Text = "机动车道"
        '
        'txtLeft3Two
        '
        Me.txtLeft3Two.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLeft3Two.Location = New System.Drawing.Point(34, 68)
        Me.txtLeft3Two.MaxLength = 10
        Me.txtLeft3Two.MaxNum = 9223372036854775800
        Me.txtLeft3Two.MinNum = -9223372036854775800
        Me.txtLeft3Two.Name = "txtLeft3Two"
        Me.txtLeft3Two.OnlyMinus = False
        Me.txtLeft3Two.OnlyMinusInt = False
        Me.txtLeft3Two.OnlyNum = True
        Me.txtLeft3Two.OnlyPlus = False
        Me.txtLeft3Two.OnlyPlusInt = False
        Me.txtLeft3Two.Size = New System.Drawing.Size(37, 18)
        Me.txtLeft3Two.TabIndex = 1
        '
        'lblPLeft3
        '
        Me.lblPLeft3.AutoSize = True
        Me.lblPLeft3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPLeft3.Location = New System.Drawing.Point(72, 70)
        Me.lblPLeft3.Name = "lblPLeft3"
        Me.lblPLeft3.Size = New System.Drawing.Size(11, 12)
        Me.lblPLeft3.TabIndex = 16
        Me.lblPLeft3.Text = "%"
        '
        'txtLeft3One
        '
        Me.txtLeft3One.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLeft3One.Location = New System.Drawing.Point(34, 35)
        Me.txtLeft3One.MaxLength = 10
        Me.txtLeft3One.MaxNum = 9223372036854775800
        Me.txtLeft3One.MinNum = -9223372036854775800
        Me.txtLeft3One.Name = "txtLeft3One"
        Me.txtLeft3One.OnlyMinus = False
        Me.txtLeft3One.OnlyMinusInt = False
        Me.txtLeft3One.OnlyNum = True
        Me.txtLeft3One.OnlyPlus = False
        Me.txtLeft3One.OnlyPlusInt = False
        Me.txtLeft3One.Size = New System.Drawing.Size(44, 18)
        Me.txtLeft3One.TabIndex = 0
        '
        'lblLeft3Two
        '
        Me.lblLeft3Two.AutoSize = True
        Me.lblLeft3Two.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLeft3Two.Location = New System.Drawing.Point(6, 72)
        Me.lblLeft3Two.Name = "lblLeft3Two"
        Me.lblLeft3Two.Size = New System.Drawing.Size(29, 12)
        Me.lblLeft3Two.TabIndex = 6
        Me.lblLeft3Two.Text = "坡度"
        '
        'lblLeft3One
        '
        Me.lblLeft3One.AutoSize = True
        Me.lblLeft3One.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLeft3One.Location = New System.Drawing.Point(6, 36)
        Me.lblLeft3One.Name = "lblLeft3One"
        Me.lblLeft3One.Size = New System.Drawing.Size(29, 12)
        Me.lblLeft3One.TabIndex = 4
        Me.lblLeft3One.Text = "宽度"
        '
        'gbLeft2
        '
        Me.gbLeft2.Controls.Add(Me.lblPLeft2)
        Me.gbLeft2.Controls.Add(Me.txtLeft2Two)
        Me.gbLeft2.Controls.Add(Me.txtLeft2One)
        Me.gbLeft2.Controls.Add(Me.lblLeft2Two)
        Me.gbLeft2.Controls.Add(Me.lblLeft2One)
        Me.gbLeft2.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLeft2.Location = New System.Drawing.Point(96, 17)
        Me.gbLeft2.Name = "gbLeft2"
        Me.gbLeft2.Size = New System.Drawing.Size(88, 156)
        Me.gbLeft2.TabIndex = 1
        Me.gbLeft2.TabStop = False
        Me.gbLeft2.Text = "中央分隔带"
        '
        'lblPLeft2
        '
        Me.lblPLeft2.AutoSize = True
        Me.lblPLeft2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPLeft2.Location = New System.Drawing.Point(72, 70)
        Me.lblPLeft2.Name = "lblPLeft2"
        Me.lblPLeft2.Size = New System.Drawing.Size(11, 12)
        Me.lblPLeft2.TabIndex = 12
        Me.lblPLeft2.Text = "%"
        '
        'txtLeft2Two
        '
        Me.txtLeft2Two.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLeft2Two.Location = New System.Drawing.Point(34, 68)
        Me.txtLeft2Two.MaxLength = 10
        Me.txtLeft2Two.MaxNum = 9223372036854775800
        Me.txtLeft2Two.MinNum = -9223372036854775800
        Me.txtLeft2Two.Name = "txtLeft2Two"
        Me.txtLeft2Two.OnlyMinus = False
        Me.txtLeft2Two.OnlyMinusInt = False
        Me.txtLeft2Two.OnlyNum = True
        Me.txtLeft2Two.OnlyPlus = False
        Me.txtLeft2Two.OnlyPlusInt = False
        Me.txtLeft2Two.Size = New System.Drawing.Size(37, 18)
        Me.txtLeft2Two.TabIndex = 1
        '
        'txtLeft2One
        '
        Me.txtLeft2One.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLeft2One.Location = New System.Drawing.Point(34, 35)
        Me.txtLeft2One.MaxLength = 10
        Me.txtLeft2One.MaxNum = 9223372036854775800
        Me.txtLeft2One.MinNum = -9223372036854775800
        Me.txtLeft2One.Name = "txtLeft2One"
        Me.txtLeft2One.OnlyMinus = False
        Me.txtLeft2One.OnlyMinusInt = False
        Me.txtLeft2One.OnlyNum = True
        Me.txtLeft2One.OnlyPlus = False
        Me.txtLeft2One.OnlyPlusInt = False
        Me.txtLeft2One.Size = New System.Drawing.Size(44, 18)
        Me.txtLeft2One.TabIndex = 0
        '
        'lblLeft2Two
        '
        Me.lblLeft2Two.AutoSize = True
        Me.lblLeft2Two.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLeft2Two.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLeft2Two.Location = New System.Drawing.Point(6, 71)
        Me.lblLeft2Two.Name = "lblLeft2Two"
        Me.lblLeft2Two.Size = New System.Drawing.Size(29, 12)
        Me.lblLeft2Two.TabIndex = 10
        Me.lblLeft2Two.Text = "高度"
        '
        'lblLeft2One
        '
        Me.lblLeft2One.AutoSize = True
        Me.lblLeft2One.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblLeft2One.Location = New System.Drawing.Point(6, 36)
        Me.lblLeft2One.Name = "lblLeft2One"
        Me.lblLeft2One.Size = New System.Drawing.Size(29, 12)
        Me.lblLeft2One.TabIndex = 8
        Me.lblLeft2One.Text = "宽度"
        '
        'gbLeft1
        '
        Me.gbLeft1.Controls.Add(Me.txtLeft1Two)
        Me.gbLeft1.Controls.Add(Me.txtLeft1One)
        Me.gbLeft1.Controls.Add(Me.lblLeft1Two)
        Me.gbLeft1.Controls.Add(Me.lblLeft1One)
        Me.gbLeft1.Controls.Add(Me.lblPLeft1)
        Me.gbLeft1.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbLeft1.Location = New System.Drawing.Point(3, 17)
        Me.gbLeft1.Name = "gbLeft1"
        Me.gbLeft1.Size = New System.Drawing.Size(93, 156)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

#End Region

End Class
End Namespace
