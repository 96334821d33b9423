' Shared constants, enumerations and value-type records for cross-section drawings, quantity
' reports and print setup. Drawing data nests: a TTransectPage holds TTransectOut entries, each
' wrapping one TTransect, which holds TTransectLine arrays of TTransectPoint values plus TText
' labels. Report rows are flat records of Strings and Singles, one kind per TReportStyle value.
' Little logic lives here: TPoint rounds its coordinates when read, and TPrintSet fills itself
' from the default printer when built with its Boolean constructor.
Option Strict On
Imports System.Drawing.Printing
Namespace LanviRioComponent
   ''' <summary>
   ''' Serves only as a container: every member is a Const, nested enumeration or structure, reached
   ''' as CDataType.TPoint and the like.
   ''' </summary>
   Public Class CDataType
#Region "常量定义"
      '像素转换
      Public Const INCH_TO_PIXEL As Single = 0.96
      Public Const INCH_TO_MILLIMETER As Single = 2.54
      Public Const MILLMETER_TO_INCH As Single = 3.937008
      Public Const METER_TO_INCH As Single = 3937.008
#End Region
#Region "枚举定义"
      ''' <summary>
      ''' 米, m and dM share one value, so they compare equal and ToString on that value may give any
      ''' of the three names; no member is 0, so an unassigned field matches none.
      ''' </summary>
      Enum TDrawingUnits
         米 = 3780       '1米=3780缇：用于报表打印
         缇 = 1          '缇：用于Twips
         象素 = 2          '像素（96DPI/72=0.9524毫米）
         英寸 = 3         '1英寸=2.54厘米
         m = 米
         dM = 米
      End Enum

      ''' <summary>
      ''' Values run 1 through 10 and the second group only aliases the first, so a Select Case
      ''' needs just the ten base names; no member is 0.
      ''' </summary>
      Enum TReportStyle
         DigAmountReport = 1     '挖方工程量
         FillAmountReport = 2     '填方工程量
         CountCheckReport = 3     '横断面图复核表
         ConsAmountReport = 4     '施工控制工程量
         ProChangeReport1 = 5     '工程造价
         ProChangeReport2 = 6     '工程变更
         ClearSurAmountReport = 7    '清表检查工程量
         '（施工=临时便道+临时便桥通道+生活营地+弃土场）
         PriTraDataReport1 = 8     '施工便道横断面土方量计算表
         PriTraDataReport2 = 9     '施工便桥横断面土方量计算表
         PriTraDataReport3 = 10    '施工通道横断面土方量计算表
         DigitalReport = DigAmountReport
         FillReport = FillAmountReport
         ProChangReportA = ProChangeReport1
         ProChangReportB = ProChangeReport2
         PriTraReport1 = PriTraDataReport1
         PriTraReport2 = PriTraDataReport2
         PriTraReport3 = PriTraDataReport3
      End Enum

      ''' <summary>
      ''' No member is 0, so a default TDrawStyle field matches none of the three styles.
      ''' </summary>
      Enum TDrawStyle
         TransectDrawStyle1 = 1    '红线和白线向上
         TransectDrawStyle2 = 2    '红线和白线向下
         TransectDrawStyle3 = 3    '仅绘制一条折线

      End Enum

#End Region

#Region "报表结构定义"
      ''' <summary>
      ''' Report records are plain value types: Strings start as Nothing and Singles as 0 until
      ''' assigned, and assignment copies every field.
      ''' </summary>
      Structure TClearSurAmountReport
         Dim strPegNo As String
         Dim sngWidth As Single
         Dim sngDistance As Single
         Dim sngArea As Single
         Dim sngHight As Single
         Dim sngProAmount As Single
         Dim strCommont As String
      End Structure

      Structure TConsAmountReport
         Dim strPegNo As String
         Dim sngDesignHeight As Single
         Dim sngPreConsHeight As Single
         Dim sngNowConsHeight As Single
         Dim sngNowMeasureAreaFill As Single
         Dim sngNowMeasureAreaDig As Single
         Dim sngDistance As Single
         Dim sngAveAreaFill As Single
         Dim sngAveAreaDig As Single
         Dim sngProTotalAmount As Single
         Dim sngProAmountFill As Single
         Dim sngProAmountDig As Single
         Dim strComment As String
      End Structure

      Structure TCountCheckReport
         Dim strPegNo As String
         Dim sngDesignHeight As Single
         Dim sngTraHeight As Single
         Dim sngBreakAreaFill As Single
         Dim sngBreakAreaDig As Single
         Dim sngDistance As Single
         Dim sngAveAreaFill As Single
         Dim sngAveAreaDig As Single
         Dim sngProTotalAmount As Single
         Dim sngProAmountFill As Single
         Dim sngProAmountDig As Single
         Dim strCommont As String
      End Structure

      Structure TDigFillReport
         Dim strPegNo As String
         Dim sngDesignHeight As Single
         Dim sngPreConsHeight As Single
         Dim sngNowConsHeight As Single
         Dim sngNowMeasureArea As Single
         Dim sngDistance As Single
         Dim sngDesignAmount As Single
         Dim sngAddUpAmount As Single
         Dim sngProTotalAmount As Single
         Dim sngType1 As Single
         Dim sngType2 As Single
         Dim sngType3 As Single
         Dim sngType4 As Single
         Dim strComment As String
      End Structure

      Structure TProChangeReport1
         Dim strPegNo As String
         Dim sngDesignHeight As Single
         Dim sngBreakAreaFill As Single
         Dim sngBreakAreaDig As Single
         Dim sngDistance As Single
         Dim sngAveAreaFill As Single
         Dim sngAveAreaDig As Single
         Dim sngProTotalAmount As Single
         Dim sngProAmountFill As Single
         Dim sngProAmountDig As Single
         Dim strComment As String
      End Structure

      Structure TProChangeReport2
         Dim strProChangeNo As String
         Dim strProChangeNum As String
         Dim strPegNo As String
         Dim strProChangeContent As String
         Dim sngProAmount As Single
         Dim strUnit As String
         Dim strCommont As String
      End Structure

      ''' <summary>
      ''' Both point arrays start as Nothing and need ReDim before use; copying this structure
      ''' copies the array references, so both copies share the same points.
      ''' </summary>
      Structure TTraDataReport
         Dim strPegNo As String
         Dim LeftTraLine() As TPoint
         Dim RightTraLine() As TPoint
         Dim MiddlePeg As TPoint
         Dim LineNum As Integer
      End Structure
#End Region

#Region "桩号结构定义"
      'transect struct definition
      Enum TLineName
         ''' <summary>
         ''' TraLine is 0, the default of an unassigned TLineName; the other names sit at 201 to 207
         ''' and 220, so casting any other integer gives an unnamed value.
         ''' </summary>
         TraLine = 0     '施工原地面线
         LeftWall = 201    '左侧墙
         RightWall = 202    '右侧墙
         LeftDrain = 203    '左侧排水沟
         RightDrain = 204    '右侧排水沟
         LeftCatchWater = 205    '左侧截水沟
         RightCatchWater = 206    '右侧截水沟
         Surface = 207    '表面地形线
         DesLine = 220    '设计线
      End Enum

      Public Structure TFillType
         Dim strType1 As String    '线边沟
         Dim strType2 As String    '天沟
         Dim strType3 As String    '边沟
         Dim strType4 As String
      End Structure

      Public Structure TDigType
         Dim strType1 As String    '开挖边坡
         Dim strType2 As String    '天沟
         Dim strType3 As String    '边沟
         Dim strType4 As String    '其他
      End Structure

      Public Structure TPaperSize '自定义纸张结构
         Dim PaperName As String
         Dim Width As Single
         Dim Height As Single
      End Structure
      Public Structure TMargin
         Dim Left As Integer
         Dim Right As Integer
         Dim Top As Integer
         Dim Bottom As Integer
      End Structure
      ''' <summary>
      ''' Every field is a String, page numbers and date included, so callers format values before
      ''' storing them.
      ''' </summary>
      Public Structure TTableInfo
         Dim ProjectName As String
         Dim ReportName As String
         Dim UnitName As String
         Dim UnitPrincipal As String
         Dim ReportNo As String
         Dim CurPage As String
         Dim TotalPage As String
         Dim Reporter As String
         Dim Reviewer As String
         Dim Checker As String
         Dim ReportScale As String
         Dim ReportDate As String
      End Structure
      ''' <summary>
      ''' Keeps full precision internally but rounds on each read by formatting to text and parsing
      ''' back: X to two decimals, Y to three; 2.71828 stored reads back as 2.72 for X and 2.718 for
      ''' Y.
      ''' </summary>
      Structure TPoint
         Private sngX_A As Single
         Private sngY_A As Single
         Public Property X() As Single
            Get
               Return CSng(Format(sngX_A, "0.00"))
            End Get
            Set(ByVal Value As Single)
               sngX_A = Value
            End Set
         End Property

         Public Property Y() As Single
            Get
               Return CSng(Format(sngY_A, "0.000"))
            End Get
            Set(ByVal Value As Single)
               sngY_A = Value
            End Set
         End Property
      End Structure
      Structure THeaderAndFooter
         Dim strHeader1 As String
         Dim strHeader1Content As String
         Dim strHeader2 As String
         Dim strHeader2Content As String
         Dim strHeader3 As String
         Dim strHeader3Content As String
         Dim strHeader4 As String
         Dim strHeader4Content As String
         Dim strHeader5 As String
         Dim strHeader5Content As String
         Dim strFooter1 As String
         Dim strFooter1Content As String
         Dim strFooter2 As String
         Dim strFooter2Content As String
         Dim strFooter3 As String
         Dim strFooter3Content As String
      End Structure

      ''' <summary>
      ''' Transects starts as Nothing; a page holds as many TTransectOut entries as the array is
      ''' sized to.
      ''' </summary>
      Structure TTransectPage
         Dim Transects() As TTransectOut
      End Structure

      Structure TTranRectangleF
         Dim Bound As RectangleF
         'the maximum scale value for the output
         Dim MaxPlusY As Single
         Dim MaxMinusY As Single
         Dim MaxPlusX As Single
         Dim MaxMinusX As Single
         Dim DesMaxMinusX As Single
         Dim DesMaxPlusX As Single
      End Structure

      ''' <summary>
      ''' Pairs one TTransect with its page placement and the label text printed beside it; the
      ''' label fields are Strings, so numbers are formatted before storing.
      ''' </summary>
      Structure TTransectOut
         ''for the border
         Dim Border As TTranRectangleF
         Dim OfPage As Integer  '页码
         Dim OfCol As Integer '列号
         ' the numer of column for the page
         Dim DrawZero As PointF '零点
         Dim DrawZeroForDWG As PointF ''the display zoom of a page of pics

         Dim MaxPlusY As Single '最大正高程
         'the maximum high of the cross section for the output
         Dim MaxMinusY As Single '最大负高程

         Dim TextInfoHeight As Single '页眉页脚高

         ''' <summary>
         ''' A single TTransect; copying a TTransectOut copies scalar fields but shares the arrays
         ''' inside this member.
         ''' </summary>
         Dim Transects As TTransect
         'the transect for the output
         Dim PegName As String        '桩号
         Dim DesH As String     '设计高（填土高）
         Dim ZB As String
         Dim YB As String
         Dim TA As String       '挖方面积
         Dim WA As String
         Dim H1 As String
         Dim TA1 As String
         Dim TW1 As String
      End Structure

      ''' <summary>
      ''' Points and SourcePoints are separate array fields, and LineID and OfPegID are not kept in
      ''' step with the OfLineID and OfPegID of each point by this structure.
      ''' </summary>
      Structure TTransectLine
         Dim Points() As TTransectPoint
         Dim SourcePoints() As TTransectPoint
         Dim LineID As Integer   '线号
         Dim LineName As String  '线名
         Dim OfPegID As Long     '测点号
         Dim TextOnTop As TText  '顶部文字
         Dim TextOnBottom As TText 'Bottom side Text
         Dim FillArea As Single ' 填方面积
         Dim DigArea As Single  '开挖面积
         Dim CenterHeight As Single     '线的中间高程（红、蓝，白线各自的中点）
         Dim Elevation As String  '高程

      End Structure

      ''' <summary>
      ''' DrawPen is a reference, so every copy of a point shares the same Pen object; the same
      ''' holds for TText's font and brush.
      ''' </summary>
      Structure TTransectPoint
         'fot vessel point
         Dim PointID As Integer
         Dim OfLineID As Integer
         Dim OfLineName As String
         Dim OfPegID As Long ''the id of peg this transect belonged to
         Dim Modifiable As Boolean
         Dim UnVisible As Boolean

         Dim DrawPen As Pen
         Dim X As Single
         Dim Y As Single
      End Structure

      Structure TText
         Dim Text As String
         Dim TxtFont As Font
         Dim TxtSize As Single
         Dim TxtBrush As Brush
         Dim TxtLocate As PointF
         Dim TxtSlope As Single
         Dim PageNoOfFramStyle As Integer
      End Structure

      ''' <summary>
      ''' Bound here is an integer Rectangle, unlike the RectangleF in TTranRectangleF.
      ''' </summary>
      Structure TTransect
         Dim TransectLines() As TTransectLine
         Dim Text() As TText

         ''the id of peg this transect belonged to
         Dim OfPegID As Long
         Dim OfPegName As String
         Dim OfPageNo As Integer
         Dim Bound As Rectangle
         Dim DrawScale As Single
         'the zoom for the tranct draw
         Dim DrawZero As PointF
         'the zero point for draw the transect
         Dim TraHeight As Single        '施工原地面高程
      End Structure

#End Region

#Region "打印设置结构"
      '打印设置(Print Setting)
      Structure TPrintSet
         ''' <summary>
         ''' A structure cannot declare a parameterless Sub New, so New TPrintSet() leaves every
         ''' field at its default; only the Boolean constructor fills them.
         ''' </summary>
         Dim PrinterName As String
         Dim PaperSize As PaperSize '纸张大小设置
         Dim LandScape As Boolean   '纸张方向设置
         Dim PaperMargins As Margins  '纸张边距（单位：1/100英寸）
         Dim Copies As Integer   '纸张打印份数
         ''' <summary>
         ''' Reads printer name, paper size and copy count from a temporary PrintDocument, always
         ''' sets landscape, then picks margins; if any step throws, fields set earlier keep their
         ''' values and later ones stay at defaults.
         ''' </summary>
         Public Sub New(ByVal pIsReportForText As Boolean)
            Dim prtTmp As New PrintDocument
            Try
               '初始值
               '默认打印机名
               Me.PrinterName = prtTmp.DefaultPageSettings.PrinterSettings.PrinterName
               Me.LandScape = True
               Me.PaperSize = prtTmp.DefaultPageSettings.PrinterSettings.DefaultPageSettings.PaperSize '纸张大小设置
               Me.Copies = prtTmp.DefaultPageSettings.PrinterSettings.Copies
               If pIsReportForText Then
                  '对于表格打印
                  Me.PaperMargins = New Margins(39, 39, 39, 39)
               Else
                  ' Margins takes left, right, top, bottom in that order, so only the left edge
                  ' widens here, from 39 to 98.
                  Me.PaperMargins = New Margins(98, 39, 39, 39)

               End If

               '(a4=827×1169纸张的左边距是31.5点   右边距是21.55点  上边距37.5点  下边距39.95点)
            Catch ex As Exception
            End Try
         End Sub
      End Structure
#End Region

   End Class
End Namespace
