Option Compare Text

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Being a Private Const, this value is compiled into each use inside this class and cannot be
    ''' read from outside it. Changing the number here changes the limit at every place in this
    ''' class that uses it.
    ''' </summary>
    Private Const SLOPE_MAXLEVEL As Integer = 20 '放坡的最大台数

#Region "表示设计界面控件的、不由用户的直接操作可变的变量"

    '次に不変の変数
#Region "引数"
    ''' <summary>
    ''' None of these menu items or context menus is declared WithEvents, so no Handles clause can
    ''' bind to them. Any click handlers must be attached with AddHandler, and detached with
    ''' RemoveHandler if the menus are rebuilt.
    ''' </summary>
    Private mnuCurrent As System.Windows.Forms.MenuItem '高度模式的的选中
    ''' <summary>
    ''' A WinForms MenuItem can sit in only one menu at a time. To offer the same choice in a second
    ''' context menu, give that menu its own item, for example one made with CloneMenu, rather than
    ''' adding this instance twice.
    ''' </summary>
    Private mnuAll As System.Windows.Forms.MenuItem '高度模型的全选
    ''' <summary>
    ''' A ContextMenu appears either when it is assigned to a control's ContextMenu property or when
    ''' its Show method is called with a control and a point. Its items receive clicks only after
    ''' they are added to its MenuItems collection.
    ''' </summary>
    Private cmnuDropDown As System.Windows.Forms.ContextMenu '写高度的右键菜单
    ''' <summary>
    ''' Adding this item to a menu does not wire it to anything. It raises Click only to handlers
    ''' attached with AddHandler.
    ''' </summary>
    Private mnuAbHeight As System.Windows.Forms.MenuItem '设置
    ''' <summary>
    ''' These two height-mode items and the HeightMode field further down are separate values.
    ''' Checking an item does not change HeightMode, and setting HeightMode does not tick an item,
    ''' so both have to be updated together.
    ''' </summary>
    Private mnuZero As System.Windows.Forms.MenuItem '高度模式的‘零高度模式‘
    Private mnuPre As System.Windows.Forms.MenuItem '高度模式的‘沿用前面‘

    ''' <summary>
    ''' This menu is kept apart from cmnuDropDown above. An item placed in one of them is not also
    ''' shown in the other.
    ''' </summary>
    Private cmnuHeightMode As System.Windows.Forms.ContextMenu '高度模式的右键菜单

    'copy
    Private mnuCopyTraLine As System.Windows.Forms.MenuItem '复制断面中心线
    ''' <summary>
    ''' The copy items below, like the menus above, start with no handlers. Each needs its own
    ''' AddHandler before a click does anything.
    ''' </summary>
    Private mnuCopyDesLine As System.Windows.Forms.MenuItem '复制设计中心线
    Private mnuCopyAllLine As System.Windows.Forms.MenuItem '复制设计和断面中线
    ''' <summary>
    ''' If this context menu has no items when it is shown, it pops up empty. It has to be filled
    ''' before its first Show.
    ''' </summary>
    Private cmnuCopy As System.Windows.Forms.ContextMenu

    '导入线位
    Private mnuImportTraLine As System.Windows.Forms.MenuItem '导入断面中线
    ''' <summary>
    ''' Both import items below follow the same rule as the other plain menu items: a click reaches
    ''' code only through handlers added at run time.
    ''' </summary>
    Private mnuImportDesData As System.Windows.Forms.MenuItem '导入设计数据
    Private mnuImportDesLineData As System.Windows.Forms.MenuItem '导入线路设计信息

    ''' <summary>
    ''' This menu is separate from cmnuCopy. Filling one leaves the other unchanged.
    ''' </summary>
    Private cmnuImportTraLine As System.Windows.Forms.ContextMenu

    ''' <summary>
    ''' This field is typed by TCopyStyle and not by any menu. Choosing a copy menu item updates it
    ''' only if a handler sets it.
    ''' </summary>
    Private CopyStyle As TCopyStyle

    ''' <summary>
    ''' Despite the int prefixes, the fields below hold the declared types ClickButton and the
    ''' Common types, not Integer. Code that reads them gets those types.
    ''' </summary>
    Private intClickButton As ClickButton
    ''' <summary>
    ''' The Global qualifier makes LanviRio resolve from the root namespace. Inside Namespace Forms,
    ''' a name like LanviRio.Common would first be searched for relative to the current namespace.
    ''' </summary>
    Private intCurrSurfaceType As Global.LanviRio.Common.TSurfaceType
    Private intCurrDesParaType As Global.LanviRio.Common.TDesParaType
    Private intCurrContractType As Global.LanviRio.Common.TProjectType
    Private intInputType As Global.LanviRio.Common.TInputType
    ''' <summary>
    ''' An ArrayList holds its elements as Object, so every peg read from this list needs a cast
    ''' back to its entity type. A wrong element type fails only at run time, at the cast.
    ''' </summary>
    Private objCurrPegs As ArrayList
    ''' <summary>
    ''' A Boolean field starts as False, so the non-single selection mode is in effect until code
    ''' sets this to True.
    ''' </summary>
    Private isSingleSelect As Boolean ''左右肩点选择,复杂横断选择单点  

    ''' <summary>
    ''' With Option Compare Text at the head of the file, any comparison of these strings using = or
    ''' Like in this class ignores case. Binary comparison needs String.Equals or
    ''' String.CompareOrdinal instead.
    ''' </summary>
    Private strTwoWH As String '路基面-间距-高差
    Private strThreeWH As String
    Private strFourWH As String
    ''' <summary>
    ''' Each of these string fields is Nothing until assigned. Calling a member such as Length on
    ''' one before that throws NullReferenceException.
    ''' </summary>
    Private strTwoXY As String '路基面-X-Y
    Private strThreeXY As String
    Private strFourXY As String

    ''' <summary>
    ''' The rail strings follow the same pattern as the road-surface strings above: one for the
    ''' spacing-height form and one for the X-Y form.
    ''' </summary>
    Private strRailWH As String '轨道 - 间距-高差
    Private strRailXY As String '轨道 - X-Y

    ''' <summary>
    ''' Four independent strings, one per name pair of left or right with fill or dig. Nothing in
    ''' the declarations ties them to the nudLeftFill, nudRightDig and similar boxes below.
    ''' </summary>
    Private strLFillStr As String
    Private strLDigStr As String
    Private strRFillStr As String
    Private strRDigStr As String
    ''' <summary>
    ''' Like every Boolean field here, this starts False before any code runs.
    ''' </summary>
    Private isCurrPegNo As Boolean '判断当前放显示的断面

    ''' <summary>
    ''' ClickDgdType and ClickDgdColor are set independently. Code that reads the colour has to make
    ''' sure it matches the type last stored.
    ''' </summary>
    Private ClickDgdType As TClickDgdType
    '20091229 Add Start
    Private ClickDgdColor As Color
    '20091229 Add End
    '高度计算模式
    Private HeightMode As Global.LanviRio.Common.THeightMode

    '对中桩的高度进行操作
    Private objCurrPeg As Global.LanviRio.Entity.CTraPeg
    ''' <summary>
    ''' The value is held as a String, so arithmetic or indexing with it first needs a conversion
    ''' such as Integer.Parse or CInt.
    ''' </summary>
    Private strRowNo As String
    'データ編集中(クリックされたか否か)の判断
    Private isValueChanged As Boolean

    '支持向左、向右复制
    Private intGRowNum As Integer
    ''' <summary>
    ''' Both row fields start at 0. A stored 0 cannot be told apart from one that was never set
    ''' unless other code records that separately.
    ''' </summary>
    Private intDRowNum As Integer

    ''' <summary>
    ''' Both helpers are created in Sub New only after InitializeComponent has returned. Any handler
    ''' that runs during InitializeComponent still sees them as Nothing.
    ''' </summary>
    Private CDesCalc As ControlCls.CDesLineCalControl
    Private CTraControl As CTraDataFileControl

    ''' <summary>
    ''' Sub New gives this field a fresh, empty CTraPeg, so after construction it refers to an
    ''' object unless code later assigns Nothing to it.
    ''' </summary>
    Private objCopyTraPeg As Entity.CTraPeg

    ''' <summary>
    ''' This flag is only a stored Boolean. It reflects the mouse state only as far as the handlers
    ''' that set and clear it are paired.
    ''' </summary>
    Private isLstPegsMouseDown As Boolean

    '导入导出文件格式
    '在窗体的入力验证中使用
    Private FileFormat As Global.LanviRio.Common.TFileFormat

    '横断图形作成の移動/\の判断
    Private ExtendType As Global.LanviRio.Common.TDesCrossTraType

#End Region

#Region "表示情報の取得時の大量の情報"

    ''' <summary>
    ''' Because this DataTable is WithEvents, any Handles dtbArea clauses are attached when Sub New
    ''' assigns the new table. Replacing the table later moves those handlers to the new instance
    ''' and detaches them from the old one.
    ''' </summary>
    Friend WithEvents dtbArea As DataTable

    ''' <summary>
    ''' These helper forms are plain Private fields without WithEvents. Their events can only be
    ''' received through AddHandler, and the reference lives as long as this control keeps it.
    ''' </summary>
    Private frmGLineRange As CGLineRange_Frm
    ''' <summary>
    ''' Each helper form is created once in Sub New and reused. A form shown with ShowDialog is
    ''' hidden, not disposed, when closed and can be shown again. A form shown with Show is disposed
    ''' on close, and a later use of this field would then fail.
    ''' </summary>
    Private frmiListBox As CListBox_Frm
    Private frmExtendType As CExtendType_Frm

#End Region

    ''' <summary>
    ''' These controls are declared WithEvents like those in the designer region below, so Handles
    ''' clauses can bind to them. Assigning another instance to one of these fields rebinds its
    ''' handlers to that instance.
    ''' </summary>
    Friend WithEvents txtRThirdSlotHeight As NorvoVel.LanviRioComponent.NumTextBox
    ''' <summary>
    ''' A designer-style Label, named only by number. Its text, not its name, tells what it
    ''' captions.
    ''' </summary>
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtLThirdSlotHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckedChanged fires both when the user clicks and when code assigns Checked. A handler on
    ''' either box therefore also runs while values are being loaded into the form.
    ''' </summary>
    Friend WithEvents chkAutoCalcLInnerFootPoint As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoCalcRInnerFootPoint As System.Windows.Forms.CheckBox
    Friend WithEvents txtRightDtnInnerWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtRightOuterHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtLeftDtnInnerWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtLeftOuterHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    ''' <summary>
    ''' A GroupBox only groups its children visually. Any RadioButtons placed inside one group are
    ''' mutually exclusive only with siblings in that same group.
    ''' </summary>
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRightDtnGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtLeftDtnGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtRSecondSlotWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtLSecondSlotWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' This plain Boolean sits among the WithEvents controls but is a private field. It starts
    ''' False and does not touch the inherited scaling settings of UserControl.
    ''' </summary>
    Private isAutoScale As Boolean '设计图形自动放缩

#End Region

#Region "デザイナーサポートの変数"
    ' I.Windows フォーム デザイナーでの変更を要求します。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Sub New calls MyBase.New, then InitializeComponent, and only then creates the non-designer
    ''' objects. This order means the controls exist before those objects do.
    ''' </summary>
    Public Sub New()
        ' A call to MyBase.New has to be the first statement of a constructor in VB. Nothing may
        ' be moved above it.
        MyBase.New()
        InitializeComponent()
        '计算、文件处理对象与辅助对话框
        CDesCalc = New ControlCls.CDesLineCalControl
        CTraControl = New CTraDataFileControl
        ' The list starts empty rather than Nothing, so code can add pegs or read Count without a
        ' null check.
        objCurrPegs = New ArrayList
        objCopyTraPeg = New Entity.CTraPeg
        ' This is the moment the WithEvents binding for dtbArea takes effect. The new table has no
        ' columns or rows until code adds them.
        dtbArea = New DataTable
        ' The three helper forms are built here, ahead of their first use, so showing one later
        ' needs no construction step.
        frmGLineRange = New CGLineRange_Frm
        frmiListBox = New CListBox_Frm
        frmExtendType = New CExtendType_Frm
    End Sub
#End Region

#Region "Windows フォーム デザイナーで生成されたコード "

    ''' <summary>
    ''' Every control in this region is Friend WithEvents. Handles clauses in this class bind
    ''' through these fields, and code elsewhere in the same assembly can also reach the controls.
    ''' Renaming a field means renaming every Handles clause that names it.
    ''' </summary>
    Friend WithEvents tabDesignCalc As System.Windows.Forms.TabPage
    ''' <summary>
    ''' When an ImageList is assigned to a ToolBar, each button picks its picture by ImageIndex.
    ''' Inserting or removing an image shifts the pictures of every button at a later index.
    ''' </summary>
    Friend WithEvents imglstDesign As System.Windows.Forms.ImageList
    Friend WithEvents tabDesignPara As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A ToolBar raises one ButtonClick event for all of its buttons. Its handler tells them apart
    ''' by comparing e.Button with the ToolBarButton fields declared here.
    ''' </summary>
    Friend WithEvents tbrPointButtons As System.Windows.Forms.ToolBar
    Friend WithEvents pnlPoints As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The two TabControls, this one and tabDParaItem, raise SelectedIndexChanged separately. A
    ''' handler on one is not called when the other changes tab.
    ''' </summary>
    Friend WithEvents tabDesign As System.Windows.Forms.TabControl
    Friend WithEvents tabSideSlope As System.Windows.Forms.TabPage
    Friend WithEvents tabDrain As System.Windows.Forms.TabPage
    Friend WithEvents tabCatchWater As System.Windows.Forms.TabPage
    Friend WithEvents gbRoadType As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    ''' <summary>
    ''' RadioButtons that share a container uncheck each other automatically. When the choice moves,
    ''' CheckedChanged fires twice, once for the button turning off and once for the one turning on.
    ''' </summary>
    Friend WithEvents rdoR4 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoR3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoR2 As System.Windows.Forms.RadioButton
    Friend WithEvents tabDParaItem As System.Windows.Forms.TabControl
    Friend WithEvents gbRSideSlope As System.Windows.Forms.GroupBox
    Friend WithEvents gbLSideSlope As System.Windows.Forms.GroupBox
    Friend WithEvents gbRtrough As System.Windows.Forms.GroupBox
    Friend WithEvents gbLtrough As System.Windows.Forms.GroupBox
    Friend WithEvents gbRDrain As System.Windows.Forms.GroupBox
    Friend WithEvents gbLDrain As System.Windows.Forms.GroupBox
    Friend WithEvents gbRCatchWater As System.Windows.Forms.GroupBox
    Friend WithEvents gbLCatchWater As System.Windows.Forms.GroupBox
    Friend WithEvents gbRGutter As System.Windows.Forms.GroupBox
    Friend WithEvents gbLGutter As System.Windows.Forms.GroupBox
    Friend WithEvents gbRShieldWall As System.Windows.Forms.GroupBox
    Friend WithEvents gbLShieldWall As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These two options are exclusive only if they share a parent container with no other radio
    ''' buttons. A handler should test Checked so it does not act on the button that is turning off.
    ''' </summary>
    Friend WithEvents rdoWH As System.Windows.Forms.RadioButton
    Friend WithEvents rdoXY As System.Windows.Forms.RadioButton
    Friend WithEvents pnlRailway As System.Windows.Forms.Panel
    Friend WithEvents gbRightRailway As System.Windows.Forms.GroupBox
    Friend WithEvents lblRRailwayWidth As System.Windows.Forms.Label
    Friend WithEvents gbLeftRailway As System.Windows.Forms.GroupBox
    Friend WithEvents lblLRailwayWidth As System.Windows.Forms.Label
    Friend WithEvents pnlRoad As System.Windows.Forms.Panel
    Friend WithEvents gbRight As System.Windows.Forms.GroupBox
    Friend WithEvents gbRight3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblRight3Two As System.Windows.Forms.Label
    Friend WithEvents lblRight3One As System.Windows.Forms.Label
    Friend WithEvents gbRight2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblRight2Two As System.Windows.Forms.Label
    Friend WithEvents lblRight2One As System.Windows.Forms.Label
    Friend WithEvents gbRight1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblRight1Two As System.Windows.Forms.Label
    Friend WithEvents lblRight1One As System.Windows.Forms.Label
    Friend WithEvents gbMiddle As System.Windows.Forms.GroupBox
    Friend WithEvents lblMiddleTwo As System.Windows.Forms.Label
    Friend WithEvents lblMiddleOne As System.Windows.Forms.Label
    Friend WithEvents gbRailway As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    ''' <summary>
    ''' Like rdoWH and rdoXY, this pair raises CheckedChanged on both buttons for each switch.
    ''' </summary>
    Friend WithEvents rdoRailWH As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRailXY As System.Windows.Forms.RadioButton
    Friend WithEvents lblRRailwayGrade As System.Windows.Forms.Label
    Friend WithEvents lblLRailwayGrade As System.Windows.Forms.Label
    Friend WithEvents tbrDesPara As System.Windows.Forms.ToolBar
    ''' <summary>
    ''' A ToolBarButton has no Click event, so WithEvents here exposes little more than Disposed.
    ''' Clicks have to be handled in the owning toolbar's ButtonClick.
    ''' </summary>
    Friend WithEvents tbbSymmetry As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSave As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbClear As System.Windows.Forms.ToolBarButton
    Friend WithEvents gbLeft As System.Windows.Forms.GroupBox
    Friend WithEvents gbLeft3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLeft3Two As System.Windows.Forms.Label
    Friend WithEvents lblLeft3One As System.Windows.Forms.Label
    Friend WithEvents gbLeft2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLeft2Two As System.Windows.Forms.Label
    Friend WithEvents lblLeft2One As System.Windows.Forms.Label
    Friend WithEvents gbLeft1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLeft1Two As System.Windows.Forms.Label
    Friend WithEvents lblLeft1One As System.Windows.Forms.Label
    Friend WithEvents txtLRailwayWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRRailwayWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRRailwayGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLRailwayGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLeft1One As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLeft1Two As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLeft2One As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLeft2Two As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLeft3One As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLeft3Two As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtMiddleOne As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtMiddleTwo As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRight1One As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRight1Two As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRight2One As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRight2Two As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRight3One As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRight3Two As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLSlotToLBaseEdge As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRSlotToRBaseEdge As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRFirstSlotWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRFirstSlotHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLSecondSlotHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRSecondSlotHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtDLInnerGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtDLInnerHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtDLBottomWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtDLOuterGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRSlopeFootToDrain As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtDRInnerGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtDRInnerHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtDRBottomWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtDROuterGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLSlopeTopToCatch As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtCLInnerGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtCLInnerHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtCLBottomWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtCLOuterGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRSlopeTopToCatch As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtCRInnerGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtCRInnerHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtCRBottomWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtCROuterGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSLInnerGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSLInnerHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSLBottomWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSLOuterGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSLOuterHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSRInnerGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSRInnerHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSRBottomWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSROuterGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtSROuterHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLWallTopHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLWallTopWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLWallBackGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLPoiseWeightStageWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLWallChestGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLWallHeightH1 As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLWallHeightH2 As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLWallToeHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLWallToeWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLWallBottomGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRWallTopHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRWallTopWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRWallBackGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRPoiseWeightStageWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRWallChestGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRWallHeightH1 As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRWallHeightH2 As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRWallToeHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRWallToeWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRWallBottomGrade As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLSlopeFootToDrain As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents tabStructureLayer As System.Windows.Forms.TabPage
    Friend WithEvents tabSideChimb As System.Windows.Forms.TabPage
    Friend WithEvents tabKeepOutWall As System.Windows.Forms.TabPage
    Friend WithEvents tabSurface As System.Windows.Forms.TabPage
    Friend WithEvents lblDRInnerHeight As System.Windows.Forms.Label
    Friend WithEvents lblDRInnerGrade As System.Windows.Forms.Label
    Friend WithEvents lblDRBottomWidth As System.Windows.Forms.Label
    Friend WithEvents lblDROuterGrade As System.Windows.Forms.Label
    Friend WithEvents lblRSlopeFootToDrain As System.Windows.Forms.Label
    Friend WithEvents lblDLInnerHeight As System.Windows.Forms.Label
    Friend WithEvents lblDLInnerGrade As System.Windows.Forms.Label
    Friend WithEvents lblDLBottomWidth As System.Windows.Forms.Label
    Friend WithEvents lblDLOuterGrade As System.Windows.Forms.Label
    Friend WithEvents lblLSlopeFootToDrain As System.Windows.Forms.Label
    Friend WithEvents lblCRInnerGrade As System.Windows.Forms.Label
    Friend WithEvents lblCROuterGrade As System.Windows.Forms.Label
    Friend WithEvents lblCRBottomWidth As System.Windows.Forms.Label
    Friend WithEvents lblCRInnerHeight As System.Windows.Forms.Label
    Friend WithEvents lblRSlopeTopToCatch As System.Windows.Forms.Label
    Friend WithEvents lblCLInnerGrade As System.Windows.Forms.Label
    Friend WithEvents lblCLOuterGrade As System.Windows.Forms.Label
    Friend WithEvents lblCLBottomWidth As System.Windows.Forms.Label
    Friend WithEvents lblCLInnerHeight As System.Windows.Forms.Label
    Friend WithEvents lblLSlopeTopToCatch As System.Windows.Forms.Label
    Friend WithEvents lblSROuterHeight As System.Windows.Forms.Label
    Friend WithEvents lblSROuterGrade As System.Windows.Forms.Label
    Friend WithEvents lblSRBottomWidth As System.Windows.Forms.Label
    Friend WithEvents lblSRInnerHeight As System.Windows.Forms.Label
    Friend WithEvents lblSRInnerGrade As System.Windows.Forms.Label
    Friend WithEvents lblSLOuterHeight As System.Windows.Forms.Label
    Friend WithEvents lblSLOuterGrade As System.Windows.Forms.Label
    Friend WithEvents lblSLBottomWidth As System.Windows.Forms.Label
    Friend WithEvents lblSLInnerHeight As System.Windows.Forms.Label
    Friend WithEvents lblSLInnerGrade As System.Windows.Forms.Label
    Friend WithEvents lblLWallBottomGrade As System.Windows.Forms.Label
    Friend WithEvents lblLWallToeWidth As System.Windows.Forms.Label
    Friend WithEvents lblLWallToeHeight As System.Windows.Forms.Label
    Friend WithEvents lblLWallHeightH2 As System.Windows.Forms.Label
    Friend WithEvents lblLWallHeightH1 As System.Windows.Forms.Label
    Friend WithEvents lblLWallChestGrade As System.Windows.Forms.Label
    Friend WithEvents lblLPoiseWeightStageWidth As System.Windows.Forms.Label
    Friend WithEvents lblLWallBackGrade As System.Windows.Forms.Label
    Friend WithEvents lblLWallTopWidth As System.Windows.Forms.Label
    Friend WithEvents lblLWallTopHeight As System.Windows.Forms.Label
    Friend WithEvents lblRWallBottomGrade As System.Windows.Forms.Label
    Friend WithEvents lblRWallToeWidth As System.Windows.Forms.Label
    Friend WithEvents lblRWallToeHeight As System.Windows.Forms.Label
    Friend WithEvents lblRWallHeightH2 As System.Windows.Forms.Label
    Friend WithEvents lblRWallHeightH1 As System.Windows.Forms.Label
    Friend WithEvents lblRWallChestGrade As System.Windows.Forms.Label
    Friend WithEvents lblRPoiseWeightStageWidth As System.Windows.Forms.Label
    Friend WithEvents lblRWallBackGrade As System.Windows.Forms.Label
    Friend WithEvents lblRWallTopWidth As System.Windows.Forms.Label
    Friend WithEvents lblRWallTopHeight As System.Windows.Forms.Label
    ''' <summary>
    ''' The same rule applies to every ToolBarButton in the list that follows. Each one is matched
    ''' inside a ButtonClick handler, never through its own Handles clause.
    ''' </summary>
    Friend WithEvents tbbAbHeight As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAddPoint As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbInsertPoint As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDelPoint As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbClearPoints As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbInput As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbOutput As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCopyLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPasterLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDesign As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbExceptDeal As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' Both grids share the MyDataGrid type but are separate instances. Selection or edits in one
    ''' do not affect the other.
    ''' </summary>
    Friend WithEvents dgDLinePoints As NorvoVel.LanviRioComponent.MyDataGrid
    Friend WithEvents dgGLinePoints As NorvoVel.LanviRioComponent.MyDataGrid
    ''' <summary>
    ''' ucPaint and ucWall below are two instances of the same paint control. Drawing on one leaves
    ''' the other unchanged.
    ''' </summary>
    Friend WithEvents ucPaint As NorvoVel.LanviRioComponent.ucPaint
    Friend WithEvents tbbHand As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' These five buttons keep their designer default names. Their role shows only in how a
    ''' ButtonClick handler compares against them.
    ''' </summary>
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton5 As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' A file dialog returns DialogResult.OK from ShowDialog only when the user confirms. FileName
    ''' should be read only in that case.
    ''' </summary>
    Friend WithEvents dlgImport As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgExport As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' This check box raises CheckedChanged both for user clicks and for code that sets Checked.
    ''' </summary>
    Friend WithEvents chkCalcShoulder As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Four numeric up-down boxes, one for each pair of side and fill or dig. Each one is a
    ''' separate control with its own events.
    ''' </summary>
    Friend WithEvents nudRightFill As NorvoVel.LanviRioComponent.UDNumTextBox
    Friend WithEvents nudRightDig As NorvoVel.LanviRioComponent.UDNumTextBox
    Friend WithEvents nudLeftDig As NorvoVel.LanviRioComponent.UDNumTextBox
    Friend WithEvents nudLeftFill As NorvoVel.LanviRioComponent.UDNumTextBox
    ''' <summary>
    ''' Four independent grids. Binding or editing one does not update the other three.
    ''' </summary>
    Friend WithEvents dgdRightDig As NorvoVel.LanviRioComponent.MyDataGrid
    Friend WithEvents dgdRightFill As NorvoVel.LanviRioComponent.MyDataGrid
    Friend WithEvents dgdLeftDig As NorvoVel.LanviRioComponent.MyDataGrid
    Friend WithEvents dgdLeftFill As NorvoVel.LanviRioComponent.MyDataGrid
    Friend WithEvents ucWall As NorvoVel.LanviRioComponent.ucPaint
    ''' <summary>
    ''' The two wall buttons each raise their own Click, so left and right can have separate
    ''' handlers or share one that checks the sender.
    ''' </summary>
    Friend WithEvents btnLWall As System.Windows.Forms.Button
    Friend WithEvents btnRWall As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Assigning a new Image to a PictureBox does not dispose the one it replaces. Code that swaps
    ''' images repeatedly should dispose the old image itself.
    ''' </summary>
    Friend WithEvents picRoadTemplate As System.Windows.Forms.PictureBox
    Friend WithEvents tbbViewArea As System.Windows.Forms.ToolBarButton
    ''' <summary>
    ''' The same image-replacement rule applies to each of these four PictureBoxes.
    ''' </summary>
    Friend WithEvents picStruct As System.Windows.Forms.PictureBox
    Friend WithEvents picSideChimb As System.Windows.Forms.PictureBox
    Friend WithEvents picDrain As System.Windows.Forms.PictureBox
    Friend WithEvents picCatchWater As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Hiding a Panel also hides every control inside it. Those child controls keep their values
    ''' while hidden.
    ''' </summary>
    Friend WithEvents pnlRoadSurface As System.Windows.Forms.Panel
    Friend WithEvents pnlMiddle As System.Windows.Forms.Panel
    Friend WithEvents pnlRailLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlRailRight As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Four slope panels, one for each pair of side and fill or dig. Each can be shown or hidden
    ''' independently of the others.
    ''' </summary>
    Friend WithEvents pnlLeftSlopeFill As System.Windows.Forms.Panel
    Friend WithEvents pnlLeftSlopeDig As System.Windows.Forms.Panel
    Friend WithEvents pnlRightSlopeFill As System.Windows.Forms.Panel
    Friend WithEvents pnlRightSlopeDig As System.Windows.Forms.Panel
    ''' <summary>
    ''' Unlike the menus near the top of the class, this context menu and its item are WithEvents.
    ''' Their clicks can be wired with Handles clauses rather than AddHandler.
    ''' </summary>
    Friend WithEvents cmnuSelectAllPeg As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Being WithEvents, this item can be wired with Handles cmnuiSelectAll.Click. Its menu,
    ''' cmnuSelectAllPeg, can likewise handle Popup to adjust the item before it appears.
    ''' </summary>
    Friend WithEvents cmnuiSelectAll As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Six labels matching the left and right levels one to three. They are declared out of order,
    ''' which has no effect at run time.
    ''' </summary>
    Friend WithEvents lblPLeft3 As System.Windows.Forms.Label
    Friend WithEvents lblPLeft1 As System.Windows.Forms.Label
    Friend WithEvents lblPRight3 As System.Windows.Forms.Label
    Friend WithEvents lblPRight1 As System.Windows.Forms.Label
    Friend WithEvents lblPLeft2 As System.Windows.Forms.Label
    Friend WithEvents lblPRight2 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents picWallTemplate As System.Windows.Forms.PictureBox
    Friend WithEvents lblRGrade As System.Windows.Forms.Label
    Friend WithEvents lblLGrade As System.Windows.Forms.Label
    ''' <summary>
    ''' The check box's Checked value is the only record of this setting among these fields. No
    ''' separate Boolean is kept alongside it.
    ''' </summary>
    Friend WithEvents chkDesParaVaild As System.Windows.Forms.CheckBox
    Friend WithEvents txtLFirstSlotWidth As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtLFirstSlotHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents lblLGradeFootToDrain As System.Windows.Forms.Label
    Friend WithEvents lblRGradeFootToDrain As System.Windows.Forms.Label
    ''' <summary>
    ''' The text boxes for the distance from slope foot to drain and from slope top to catch-water,
    ''' on each side, are independent controls. A value typed on one side is not copied to the
    ''' other.
    ''' </summary>
    Friend WithEvents txtLGradeFootToDrain As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRGradeFootToDrain As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLGradeTopToCatch As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtRGradeTopToCatch As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents lblLGradeTopToCatch As System.Windows.Forms.Label
    Friend WithEvents lblRGradeTopToCatch As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' Left and right inner-point height boxes for the drain, each with its own caption label
    ''' declared just below.
    ''' </summary>
    Friend WithEvents txtDLInnerPointHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents txtDRInnerPointHeight As NorvoVel.LanviRioComponent.NumTextBox
    Friend WithEvents lblDLInnerPointHeight As System.Windows.Forms.Label
    Friend WithEvents lblDRInnerPointHeight As System.Windows.Forms.Label
#End Region

End Class
End Namespace
