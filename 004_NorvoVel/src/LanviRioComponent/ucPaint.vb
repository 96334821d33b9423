Imports System.Drawing.Drawing2D
Namespace LanviRioComponent
   ''' <summary>
   ''' 横断面画板：画出 TransectLines 中的各条线（点 i 的 DrawPen 画点 i 到点 i+1 的线段），
   ''' 可缩放、平移，鼠标拾取热点（PointSelected）、拖动可修改的点（PointMoved）、
   ''' 手工画点（UserPointsDrawed），显示坐标轴、面积和填挖区域。
   ''' 坐标：X 为距中桩距离，Y 为绝对高程；Zero 是 (0, TraHeight) 在控件上的像素位置，
   ''' 比例为 DrawingUnit（每米像素数）/ DefaultDrawScale × ZoomScale。
   ''' </summary>
   Public Class ucPaint
      Inherits UserControl

#Region "事件"
      ''' <summary>
      ''' PointSelected fires on a left click near a point. PointMoved fires after a real drag.
      ''' UserPointsDrawed fires on each click in drawing mode. MouseOnLine fires when the set of
      ''' lines under the mouse changes. LineSelected fires on a click that hits a line but no
      ''' point.
      ''' </summary>
      Public Event PointSelected(ByVal Point As CDataType.TTransectPoint)
      Public Event PointMoved(ByVal Point As CDataType.TTransectPoint)
      Public Event UserPointsDrawed(ByVal Point As CDataType.TTransectPoint)
      Public Event MouseOnLine(ByVal SelectLines() As CDataType.TTransectLine)
      Public Event LineSelected(ByVal SelectLine As CDataType.TTransectLine)
      '双击：距中桩距离和绝对高程
      Public Shadows Event MouseDoubleClick(ByVal WidthToZero As Double, ByVal AbHeight As Double)
#End Region

#Region "工具栏"
      Private WithEvents tsTools As ToolStrip
      Private WithEvents btnZoomIn As ToolStripButton
      Private WithEvents btnZoomOut As ToolStripButton
      Private WithEvents cboScale As ToolStripComboBox
      Private WithEvents btnPre As ToolStripButton
      Private WithEvents btnNext As ToolStripButton
      Private WithEvents btnLineCap As ToolStripButton
      Private WithEvents btnUserPen As ToolStripButton
      Private tipInfo As ToolTip
      ''' <summary>
      ''' Fixed zoom steps used by the +/- buttons and the scale combo. Wheel zoom and typed values
      ''' can leave the zoom between these steps.
      ''' </summary>
      Private ReadOnly ZoomScales() As String = {"10%", "25%", "50%", "75%", "100%", "150%", "200%", "300%", "400%", "500%"}
#End Region

#Region "字段"
      ''' <summary>
      ''' Holds the caller's array reference without copying it. Dragging writes the new coordinates
      ''' straight into its point arrays.
      ''' </summary>
      Private arrLines() As CDataType.TTransectLine
      ''' <summary>
      ''' World height that maps to ptZero.Y. BaseHeight treats NaN as 0.
      ''' </summary>
      Private sngTraHeight As Single
      Private thmHeightMode As THMode = THMode.AbHeight
      Private tduDrawingUnit As CDataType.TDrawingUnits = CDataType.TDrawingUnits.米
      ''' <summary>
      ''' Drawing scale 1:n. Together with DrawingUnit and ZoomScale, it sets the pixels per unit in
      ''' PixelsPerUnit.
      ''' </summary>
      Private intDefaultDrawScale As Integer = 250
      Private sngZoomScale As Single = 1
      ''' <summary>
      ''' Pixel position of world point (0, TraHeight). Panning, zooming and BestScale all work by
      ''' moving it.
      ''' </summary>
      Private ptZero As Point
      Private blnAutoBestScale As Boolean = True
      ''' <summary>
      ''' Holds a LineID, not an array index. It decides pick priority, which line shows small
      ''' markers, and the second line for DrawConArea.
      ''' </summary>
      Private intCurLineNo As Integer

      Private clrCoordinate As Color = Color.White
      Private dsCoordinate As DashStyle = DashStyle.Solid
      Private intCoordinateWidth As Integer = 1
      Private blnCoordinateVisible As Boolean = True
      Private blnCoorLableVisible As Boolean
      Private blnCoordinateOnPaint As Boolean

      Private clrHotDot As Color = Color.Red
      Private dsHotDot As DashStyle = DashStyle.Solid
      ''' <summary>
      ''' Pick radius in pixels for HitPoint and HitLines. It is also the marker radius for hot and
      ''' selected points.
      ''' </summary>
      Private intHotDotPrecise As Integer = 5
      Private tsHotDotStyle As TShape = TShape.CIRCLE
      Private blnHotDotVisable As Boolean

      Private blnAreaOnPaint As Boolean
      Private blnDrawDesArea As Boolean
      Private blnDrawConArea As Boolean
      Private blnDisplayCap As Boolean
      Private strDesAT As String = "", strDesAW As String = ""
      Private strReviewAT As String = "", strReviewAW As String = ""
      Private strToolTip As String = ""

      Private blnUserDrawAble As Boolean
      Private blnHasUserLast As Boolean
      ''' <summary>
      ''' World position of the last hand-drawn point. It is the start of the rubber-band line when
      ''' blnHasUserLast is True.
      ''' </summary>
      Private ptUserLast As PointF

      '选中点、热点（鼠标下的点）：线序号与点序号
      Private intSelLine As Integer = -1, intSelPoint As Integer = -1
      ''' <summary>
      ''' Selection and hot-point fields store array indices into arrLines and Points, unlike
      ''' CurLineNo. -1 means none.
      ''' </summary>
      Private intHotLine As Integer = -1, intHotPoint As Integer = -1
      ''' <summary>
      ''' blnDragMoved separates a click from a drag. PointMoved is raised only when it is True.
      ''' </summary>
      Private blnDragging As Boolean, blnDragMoved As Boolean
      Private blnPanning As Boolean
      ''' <summary>
      ''' ptMouseDown is the press position, used for the drag threshold and the pan offset.
      ''' ptZeroStart is Zero at the moment panning began.
      ''' </summary>
      Private ptMouseDown As Point, ptZeroStart As Point
      ''' <summary>
      ''' (-1, -1) marks the mouse as outside. DrawTexts tests rc.Contains, so the readout and
      ''' rubber band are hidden.
      ''' </summary>
      Private ptMouse As Point = New Point(-1, -1)
      ''' <summary>
      ''' Comma-joined LineIDs under the mouse, such as "3,7,". MouseOnLine is raised only when this
      ''' key changes.
      ''' </summary>
      Private strLinesOnMouse As String = ""
#End Region

      Public Sub New()
         MyBase.New()
         ' Double buffering with full user painting avoids flicker. ResizeRedraw repaints the
         ' whole control when it is resized.
         Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or _
            ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
         tipInfo = New ToolTip
         tsTools = New ToolStrip
         btnZoomIn = New ToolStripButton("+")
         btnZoomOut = New ToolStripButton("-")
         cboScale = New ToolStripComboBox
         btnPre = New ToolStripButton("<")
         btnNext = New ToolStripButton(">")
         btnLineCap = New ToolStripButton("线名")
         btnUserPen = New ToolStripButton("画笔")
         btnZoomIn.ToolTipText = "放大"
         btnZoomOut.ToolTipText = "缩小"
         btnPre.ToolTipText = "左移"
         btnNext.ToolTipText = "右移"
         btnLineCap.ToolTipText = "显示线名"
         btnLineCap.CheckOnClick = True
         btnUserPen.ToolTipText = "手工画地面线"
         btnUserPen.CheckOnClick = True
         cboScale.Items.AddRange(ZoomScales)
         cboScale.Size = New Size(60, 21)
         cboScale.Text = "100%"
         tsTools.GripStyle = ToolStripGripStyle.Hidden
         tsTools.Dock = DockStyle.Top
         tsTools.Items.AddRange(New ToolStripItem() {btnZoomIn, btnZoomOut, cboScale, btnPre, btnNext, btnLineCap, btnUserPen})
         Me.Controls.Add(tsTools)
         MyBase.BackColor = Color.FromArgb(64, 64, 64)
         ' At construction the size is still the default. BestScale, XRange or the Zero property
         ' place the origin properly later.
         ptZero = New Point(Me.Width \ 2, Me.Height \ 2)
      End Sub

      Protected Overrides Sub Dispose(ByVal disposing As Boolean)
         ' The ToolTip is a component, not a child control, so it is disposed explicitly here.
         If disposing Then tipInfo.Dispose()
         MyBase.Dispose(disposing)
      End Sub

#Region "数据属性"
      Public Property TransectLines() As CDataType.TTransectLine()
         Get
            Return arrLines
         End Get
         Set(ByVal Value As CDataType.TTransectLine())
            ' The old indices point into the previous array, so selection, hot point and drag
            ' state are all cleared.
            arrLines = Value
            intSelLine = -1 : intSelPoint = -1
            intHotLine = -1 : intHotPoint = -1
            blnDragging = False
            Me.Invalidate()
         End Set
      End Property

      '施工原地面高程：高程的零点
      Public Property TraHeight() As Single
         Get
            Return sngTraHeight
         End Get
         Set(ByVal Value As Single)
            sngTraHeight = Value
            Me.Invalidate()
         End Set
      End Property

      '当前线号（该线的点优先拾取）
      Public Property CurLineNo() As Integer
         Get
            Return intCurLineNo
         End Get
         Set(ByVal Value As Integer)
            intCurLineNo = Value
            Me.Invalidate()
         End Set
      End Property

      '高程显示方式：绝对高程或相对于 TraHeight 的高度
      Public Property HeightMode() As THMode
         Get
            Return thmHeightMode
         End Get
         Set(ByVal Value As THMode)
            thmHeightMode = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property DesAT() As String
         Get
            Return strDesAT
         End Get
         Set(ByVal Value As String)
            strDesAT = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property DesAW() As String
         Get
            Return strDesAW
         End Get
         Set(ByVal Value As String)
            strDesAW = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property ReviewAT() As String
         Get
            Return strReviewAT
         End Get
         Set(ByVal Value As String)
            strReviewAT = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property ReviewAW() As String
         Get
            Return strReviewAW
         End Get
         Set(ByVal Value As String)
            strReviewAW = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property ToolTip() As String
         Get
            Return strToolTip
         End Get
         Set(ByVal Value As String)
            If Value Is Nothing Then Value = ""
            ' Skips SetToolTip when the text has not changed.
            If Value = strToolTip Then Exit Property
            strToolTip = Value
            tipInfo.SetToolTip(Me, Value)
         End Set
      End Property
#End Region

#Region "比例与缩放"
      '绘图单位：每米（每单位）的像素数
      Public Property DrawingUnit() As CDataType.TDrawingUnits
         Get
            Return tduDrawingUnit
         End Get
         Set(ByVal Value As CDataType.TDrawingUnits)
            tduDrawingUnit = Value
            Me.Invalidate()
         End Set
      End Property

      '默认绘图比例 1:DefaultDrawScale
      Public Property DefaultDrawScale() As Integer
         Get
            Return intDefaultDrawScale
         End Get
         Set(ByVal Value As Integer)
            ' Non-positive values become 1, which keeps BasePixels from dividing by zero.
            If Value <= 0 Then Value = 1
            intDefaultDrawScale = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property AutoBestScale() As Boolean
         Get
            Return blnAutoBestScale
         End Get
         Set(ByVal Value As Boolean)
            ' Only the parameterless Refresh reads this flag. With True, that Refresh refits the
            ' view and discards the user's zoom and pan.
            blnAutoBestScale = Value
         End Set
      End Property

      '(0, TraHeight) 在控件上的位置
      Public Property Zero() As Point
         Get
            Return ptZero
         End Get
         Set(ByVal Value As Point)
            ptZero = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property ZoomScale() As Single
         Get
            Return sngZoomScale
         End Get
         Set(ByVal Value As Single)
            ' Non-positive values are ignored.
            If Value <= 0 Then Exit Property
            sngZoomScale = Value
            cboScale.Text = ZoomScaleValue
            Me.Invalidate()
         End Set
      End Property

      Public Property ZoomScaleIndex() As Integer
         Get
            ' Returns -1 when the zoom is not exactly one of the preset steps, for example 125%
            ' after a wheel step.
            Return Array.IndexOf(ZoomScales, ZoomScaleValue)
         End Get
         Set(ByVal Value As Integer)
            If Value >= 0 AndAlso Value < ZoomScales.Length Then ZoomScaleValue = ZoomScales(Value)
         End Set
      End Property

      '缩放比例文字，如 "100%"
      Public Property ZoomScaleValue() As String
         Get
            ' Example: 1.5 → "150%".
            Return Format(sngZoomScale * 100, "0") & "%"
         End Get
         Set(ByVal Value As String)
            Dim sngValue As Single = ParseZoom(Value)
            If sngValue > 0 Then ZoomScale = sngValue
         End Set
      End Property

      ''' <summary>
      ''' Example: "200%" → 2 and " 50 " → 0.5. Nothing or unparsable text returns 0, which every
      ''' caller treats as "do nothing".
      ''' </summary>
      Private Shared Function ParseZoom(ByVal pValue As String) As Single
         Dim dblValue As Double
         If pValue Is Nothing Then Return 0
         If Double.TryParse(pValue.Replace("%", "").Trim, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblValue) Then
            Return CSng(dblValue / 100)
         End If
         Return 0
      End Function

      '按给定的缩放比例（如 "200%"）缩放，画面中心不动
      Public Sub Zoom(ByVal pZoomScaleValue As String)
         Dim sngValue As Single = ParseZoom(pZoomScaleValue)
         If sngValue > 0 Then ZoomAt(sngValue, DrawCenter())
      End Sub

      '使 -pWidth..pWidth 的宽度正好布满画面（手工画线前调用）
      Public Sub XRange(ByVal pWidth As Single)
         If pWidth <= 0 Then Exit Sub
         Dim rc As Rectangle = DrawArea()
         ' Chooses the zoom so that PixelsPerUnit equals width / (2 × pWidth). Example: an
         ' 800-pixel area with pWidth 20 gives 20 pixels per unit.
         sngZoomScale = CSng(rc.Width / (2 * pWidth) / BasePixels())
         cboScale.Text = ZoomScaleValue
         ' Centres the origin, so X = 0 is in the middle and TraHeight is at mid-height.
         ptZero = New Point(rc.Left + rc.Width \ 2, rc.Top + rc.Height \ 2)
         Me.Invalidate()
      End Sub

      '按 pAutoScale 决定是否先按最佳比例布满画面，再重画
      Public Overloads Sub Refresh(ByVal pAutoScale As Boolean)
         ' The scale is refit before the repaint, so the repaint already uses the new zoom and
         ' origin.
         If pAutoScale Then BestScale()
         MyBase.Refresh()
      End Sub

      Public Overrides Sub Refresh()
         ' Every parameterless Refresh call follows AutoBestScale.
         Refresh(blnAutoBestScale)
      End Sub

      Private Function UnitPixels() As Double
         Select Case tduDrawingUnit
            Case CDataType.TDrawingUnits.英寸
               ' 96 pixels per inch at 96 DPI.
               Return 96
            Case CDataType.TDrawingUnits.象素
               Return 1
            Case CDataType.TDrawingUnits.缇
               ' A twip is 1/1440 inch, so 96/1440 pixels at 96 DPI.
               Return 96 / 1440
            Case Else
               '米：96DPI 下每米 3780 像素
               Return CDataType.TDrawingUnits.米
         End Select
      End Function

      '缩放前每单位的像素数
      Private Function BasePixels() As Double
         ' Example: inches at 1:250 → 96 / 250 = 0.384 pixels per unit before zoom.
         Return UnitPixels() / intDefaultDrawScale
      End Function

      Private Function PixelsPerUnit() As Double
         ' Final pixels per world unit. ToScreen, ToWorld, ZoomAt and painting all go through this
         ' value.
         Return BasePixels() * sngZoomScale
      End Function

      Private Function BaseHeight() As Single
         If Single.IsNaN(sngTraHeight) Then Return 0
         Return sngTraHeight
      End Function

      Private Function DrawArea() As Rectangle
         Dim rc As Rectangle = Me.ClientRectangle
         If tsTools.Visible Then
            ' The toolbar is docked at the top, so the drawing area starts below it when it is
            ' visible.
            rc.Y += tsTools.Height
            rc.Height -= tsTools.Height
         End If
         Return rc
      End Function

      Private Function DrawCenter() As Point
         Dim rc As Rectangle = DrawArea()
         Return New Point(rc.Left + rc.Width \ 2, rc.Top + rc.Height \ 2)
      End Function

      Private Function ToScreen(ByVal pX As Single, ByVal pY As Single) As PointF
         Dim k As Double = PixelsPerUnit()
         ' Screen Y grows downward, so height above the base moves up. Example: k = 10, Zero (400,
         ' 300), TraHeight 100, point (5, 102) → (450, 280).
         Return New PointF(CSng(ptZero.X + pX * k), CSng(ptZero.Y - (pY - BaseHeight()) * k))
      End Function

      '屏幕点换算为 (距中桩距离, 绝对高程)
      Private Function ToWorld(ByVal pPoint As Point) As PointF
         Dim k As Double = PixelsPerUnit()
         ' Inverse of ToScreen, rounded to 0.01 in X and 0.001 in height. Example: with the
         ' numbers above, (450, 280) → (5, 102).
         Return New PointF(CSng(Math.Round((pPoint.X - ptZero.X) / k, 2)), CSng(Math.Round(BaseHeight() + (ptZero.Y - pPoint.Y) / k, 3)))
      End Function

      '以 pAnchor 为不动点缩放
      Private Sub ZoomAt(ByVal pScale As Single, ByVal pAnchor As Point)
         If pScale <= 0 Then Exit Sub
         Dim k As Double = PixelsPerUnit()
         ' World offsets of the anchor from the origin, taken at the old scale.
         Dim wx As Double = (pAnchor.X - ptZero.X) / k, wy As Double = (ptZero.Y - pAnchor.Y) / k
         sngZoomScale = pScale
         k = PixelsPerUnit()
         ' Recomputes the origin so the same world point stays under the anchor. Example: an
         ' anchor 100 px right of Zero at k = 10 gives wx = 10. Doubling to k = 20 puts Zero.X at
         ' anchor.X − 200.
         ptZero = New Point(CInt(pAnchor.X - wx * k), CInt(pAnchor.Y + wy * k))
         cboScale.Text = ZoomScaleValue
         Me.Invalidate()
      End Sub

      '最佳比例：所有可见点布满画面（留边 30 像素）
      Private Sub BestScale()
         Dim blnAny As Boolean
         Dim minX, maxX, minY, maxY As Single
         If arrLines IsNot Nothing Then
            For Each ln As CDataType.TTransectLine In arrLines
               If ln.Points Is Nothing Then Continue For
               For Each pt As CDataType.TTransectPoint In ln.Points
                  ' Points marked UnVisible are left out of the fit and the point pick. DrawLines
                  ' still draws segments through them.
                  If pt.UnVisible Then Continue For
                  If Not blnAny Then
                     minX = pt.X : maxX = pt.X : minY = pt.Y : maxY = pt.Y
                     blnAny = True
                  Else
                     minX = Math.Min(minX, pt.X) : maxX = Math.Max(maxX, pt.X)
                     minY = Math.Min(minY, pt.Y) : maxY = Math.Max(maxY, pt.Y)
                  End If
               Next
            Next
         End If
         ' With no visible point, the current scale and origin stay as they are.
         If Not blnAny Then Exit Sub
         Dim rc As Rectangle = DrawArea()
         rc.Inflate(-30, -30)
         ' Leaves a 30-pixel margin. If the control is too small for that margin, nothing changes.
         If rc.Width <= 0 OrElse rc.Height <= 0 Then Exit Sub
         Dim w As Double = maxX - minX, h As Double = maxY - minY
         Dim k As Double
         ' A single point (no extent) uses zoom 1. A purely vertical or purely horizontal spread
         ' fits only the dimension that has extent.
         If w <= 0 AndAlso h <= 0 Then
            k = BasePixels()
         ElseIf w <= 0 Then
            k = rc.Height / h
         ElseIf h <= 0 Then
            k = rc.Width / w
         Else
            ' Takes the smaller ratio so that both width and height fit.
            k = Math.Min(rc.Width / w, rc.Height / h)
         End If
         sngZoomScale = CSng(k / BasePixels())
         cboScale.Text = ZoomScaleValue
         ' Places the origin so the box midpoint lands in the rectangle centre. Example: X −10..10
         ' and Y 95..105 with base 100 in a 740×440 rectangle give k = min(37, 44) = 37, and Zero
         ' sits exactly at the centre.
         ptZero = New Point(CInt(rc.Left + rc.Width / 2 - (minX + maxX) / 2 * k), _
            CInt(rc.Top + rc.Height / 2 + ((minY + maxY) / 2 - BaseHeight()) * k))
      End Sub
#End Region

#Region "外观属性"
      Public Property PaintBackColor() As Color
         Get
            Return MyBase.BackColor
         End Get
         Set(ByVal Value As Color)
            ' The background brightness also picks black or white text in DrawTexts.
            MyBase.BackColor = Value
         End Set
      End Property

      Public Property CoordinateColor() As Color
         Get
            Return clrCoordinate
         End Get
         Set(ByVal Value As Color)
            clrCoordinate = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property CoordinateStyle() As DashStyle
         Get
            Return dsCoordinate
         End Get
         Set(ByVal Value As DashStyle)
            dsCoordinate = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property CoordinateWidth() As Integer
         Get
            Return intCoordinateWidth
         End Get
         Set(ByVal Value As Integer)
            intCoordinateWidth = Value
            Me.Invalidate()
         End Set
      End Property

      '坐标轴
      Public Property CoordinateVisible() As Boolean
         Get
            Return blnCoordinateVisible
         End Get
         Set(ByVal Value As Boolean)
            blnCoordinateVisible = Value
            Me.Invalidate()
         End Set
      End Property

      '坐标轴刻度文字
      Public Property CoorLableVisible() As Boolean
         Get
            Return blnCoorLableVisible
         End Get
         Set(ByVal Value As Boolean)
            blnCoorLableVisible = Value
            Me.Invalidate()
         End Set
      End Property

      '在画板上显示鼠标处的坐标
      Public Property CoordinateOnPaint() As Boolean
         Get
            Return blnCoordinateOnPaint
         End Get
         Set(ByVal Value As Boolean)
            blnCoordinateOnPaint = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property HotDotColor() As Color
         Get
            Return clrHotDot
         End Get
         Set(ByVal Value As Color)
            clrHotDot = Value
            Me.Invalidate()
         End Set
      End Property

      Public Property HotDotLineStyle() As DashStyle
         Get
            Return dsHotDot
         End Get
         Set(ByVal Value As DashStyle)
            dsHotDot = Value
            Me.Invalidate()
         End Set
      End Property

      '拾取精度（像素）
      Public Property HotDotPrecise() As Integer
         Get
            Return intHotDotPrecise
         End Get
         Set(ByVal Value As Integer)
            ' No repaint here. The new radius takes effect at the next mouse move or paint.
            intHotDotPrecise = Value
         End Set
      End Property

      Public Property HotDotStyle() As TShape
         Get
            Return tsHotDotStyle
         End Get
         Set(ByVal Value As TShape)
            tsHotDotStyle = Value
            Me.Invalidate()
         End Set
      End Property

      '在所有点上画出热点标记
      Public Property HotDotVisable() As Boolean
         Get
            Return blnHotDotVisable
         End Get
         Set(ByVal Value As Boolean)
            blnHotDotVisable = Value
            Me.Invalidate()
         End Set
      End Property

      '在画板上显示面积
      Public Property AreaOnPaint() As Boolean
         Get
            Return blnAreaOnPaint
         End Get
         Set(ByVal Value As Boolean)
            blnAreaOnPaint = Value
            Me.Invalidate()
         End Set
      End Property

      '画出地面线（0）与设计线（220）之间的填挖区域
      Public Property DrawDesArea() As Boolean
         Get
            Return blnDrawDesArea
         End Get
         Set(ByVal Value As Boolean)
            blnDrawDesArea = Value
            Me.Invalidate()
         End Set
      End Property

      '画出地面线（0）与当前施工线之间的填挖区域
      Public Property DrawConArea() As Boolean
         Get
            Return blnDrawConArea
         End Get
         Set(ByVal Value As Boolean)
            blnDrawConArea = Value
            Me.Invalidate()
         End Set
      End Property

      '在线的末端显示线名
      Public Property DisplayCap() As Boolean
         Get
            Return blnDisplayCap
         End Get
         Set(ByVal Value As Boolean)
            blnDisplayCap = Value
            btnLineCap.Checked = Value
            Me.Invalidate()
         End Set
      End Property

      '手工画点方式
      Public Property UserDrawAble() As Boolean
         Get
            Return blnUserDrawAble
         End Get
         Set(ByVal Value As Boolean)
            ' Entering drawing mode forgets the previous point, so no rubber band starts from an
            ' earlier session.
            If Value AndAlso Not blnUserDrawAble Then blnHasUserLast = False
            blnUserDrawAble = Value
            ' Keeps the button in step when the mode is set from code. A button click comes back
            ' here through btnUserPen_Click.
            btnUserPen.Checked = Value
            Me.Cursor = If(Value, Cursors.Cross, Cursors.Default)
            Me.Invalidate()
         End Set
      End Property
#End Region

#Region "工具栏属性"
      Public Property ToolbarVisible() As Boolean
         Get
            Return tsTools.Visible
         End Get
         Set(ByVal Value As Boolean)
            tsTools.Visible = Value
         End Set
      End Property

      Public Property ToolbarEnabled() As Boolean
         Get
            Return tsTools.Enabled
         End Get
         Set(ByVal Value As Boolean)
            tsTools.Enabled = Value
         End Set
      End Property

      Public Property ZoomVisible() As Boolean
         Get
            Return btnZoomIn.Available
         End Get
         Set(ByVal Value As Boolean)
            ' Available also frees the item's space on the toolbar. Both zoom buttons change
            ' together.
            btnZoomIn.Available = Value
            btnZoomOut.Available = Value
         End Set
      End Property

      Public Property ZoomInEnable() As Boolean
         Get
            Return btnZoomIn.Enabled
         End Get
         Set(ByVal Value As Boolean)
            btnZoomIn.Enabled = Value
         End Set
      End Property

      Public Property ZoomOutEnable() As Boolean
         Get
            Return btnZoomOut.Enabled
         End Get
         Set(ByVal Value As Boolean)
            btnZoomOut.Enabled = Value
         End Set
      End Property

      Public Property ScaleVisible() As Boolean
         Get
            Return cboScale.Available
         End Get
         Set(ByVal Value As Boolean)
            cboScale.Available = Value
         End Set
      End Property

      Public Property ScaleEnable() As Boolean
         Get
            Return cboScale.Enabled
         End Get
         Set(ByVal Value As Boolean)
            cboScale.Enabled = Value
         End Set
      End Property

      Public Property ArrowVisible() As Boolean
         Get
            Return btnPre.Available
         End Get
         Set(ByVal Value As Boolean)
            btnPre.Available = Value
            btnNext.Available = Value
         End Set
      End Property

      Public Property ArrowPreEnable() As Boolean
         Get
            Return btnPre.Enabled
         End Get
         Set(ByVal Value As Boolean)
            btnPre.Enabled = Value
         End Set
      End Property

      Public Property ArrowNextEnable() As Boolean
         Get
            Return btnNext.Enabled
         End Get
         Set(ByVal Value As Boolean)
            btnNext.Enabled = Value
         End Set
      End Property

      Public Property LineCapVisible() As Boolean
         Get
            Return btnLineCap.Available
         End Get
         Set(ByVal Value As Boolean)
            btnLineCap.Available = Value
         End Set
      End Property

      Public Property LineCapEnable() As Boolean
         Get
            Return btnLineCap.Enabled
         End Get
         Set(ByVal Value As Boolean)
            btnLineCap.Enabled = Value
         End Set
      End Property

      Public Property UserPenVisible() As Boolean
         Get
            Return btnUserPen.Available
         End Get
         Set(ByVal Value As Boolean)
            btnUserPen.Available = Value
         End Set
      End Property

      Public Property UserPenEnabled() As Boolean
         Get
            Return btnUserPen.Enabled
         End Get
         Set(ByVal Value As Boolean)
            btnUserPen.Enabled = Value
         End Set
      End Property

      Private Sub btnZoomIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZoomIn.Click
         Dim i As Integer
         For i = 0 To ZoomScales.Length - 1
            ' Picks the first preset strictly above the current zoom, with 0.001 tolerance for
            ' float error. Example: 120% → 150%. At 500% or above, nothing happens.
            If ParseZoom(ZoomScales(i)) > sngZoomScale + 0.001 Then
               ZoomAt(ParseZoom(ZoomScales(i)), DrawCenter())
               Exit Sub
            End If
         Next
      End Sub

      Private Sub btnZoomOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnZoomOut.Click
         Dim i As Integer
         For i = ZoomScales.Length - 1 To 0 Step -1
            ' Picks the nearest preset below the current zoom. At 10% or below, nothing happens.
            If ParseZoom(ZoomScales(i)) < sngZoomScale - 0.001 Then
               ZoomAt(ParseZoom(ZoomScales(i)), DrawCenter())
               Exit Sub
            End If
         Next
      End Sub

      Private Sub cboScale_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboScale.SelectedIndexChanged
         '程序设置 cboScale.Text 时也会触发本事件：比例不变则不再缩放
         If cboScale.SelectedIndex >= 0 AndAlso Math.Abs(ParseZoom(ZoomScales(cboScale.SelectedIndex)) - sngZoomScale) > 0.001 Then
            ' Goes through Zoom, so the centre of the drawing area stays fixed.
            Zoom(ZoomScales(cboScale.SelectedIndex))
         End If
      End Sub

      Private Sub cboScale_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cboScale.KeyDown
         ' Lets typed values such as "120" or "120%" zoom on Enter.
         If e.KeyCode = Keys.Enter Then Zoom(cboScale.Text)
      End Sub

      Private Sub btnPre_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPre.Click
         ' Moving the origin right by a quarter of the width brings content further left into
         ' view. btnNext does the opposite.
         Me.Zero = New Point(ptZero.X + DrawArea.Width \ 4, ptZero.Y)
      End Sub

      Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
         Me.Zero = New Point(ptZero.X - DrawArea.Width \ 4, ptZero.Y)
      End Sub

      Private Sub btnLineCap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLineCap.Click
         Me.DisplayCap = btnLineCap.Checked
      End Sub

      Private Sub btnUserPen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUserPen.Click
         Me.UserDrawAble = btnUserPen.Checked
      End Sub
#End Region

#Region "方法"
      Public Sub ClearTransectLines()
         ' Goes through the setter, so selection and drag state are cleared as well.
         Me.TransectLines = Nothing
      End Sub

      '选中线号为 pLineID 的线上第 pPointIndex 个点（不触发 PointSelected）
      Public Sub SelectPoint(ByVal pLineID As Integer, ByVal pPointIndex As Integer)
         Dim i As Integer = FindLine(pLineID)
         ' CurLineNo is set even when no line with that ID exists.
         intCurLineNo = pLineID
         ' The line must exist and the index must lie within its points. Otherwise the selection
         ' is cleared.
         If i >= 0 AndAlso arrLines(i).Points IsNot Nothing AndAlso pPointIndex >= 0 AndAlso pPointIndex <= UBound(arrLines(i).Points) Then
            intSelLine = i : intSelPoint = pPointIndex
         Else
            intSelLine = -1 : intSelPoint = -1
         End If
         Me.Invalidate()
      End Sub

      '结束手工画点
      Public Sub EndUserDrawPoint()
         Me.UserDrawAble = False
      End Sub

      '拾取到的点：PointID 为它在线中的序号，OfLineID 为所在线的线号（调用者按这两项找回数据行）
      Private Function PickedPoint(ByVal pLine As Integer, ByVal pPoint As Integer) As CDataType.TTransectPoint
         Dim pt As CDataType.TTransectPoint = arrLines(pLine).Points(pPoint)
         pt.PointID = pPoint
         pt.OfLineID = arrLines(pLine).LineID
         Return pt
      End Function

      Private Function FindLine(ByVal pLineID As Integer) As Integer
         Dim i As Integer
         If arrLines Is Nothing Then Return -1
         For i = 0 To UBound(arrLines)
            ' With duplicate LineIDs, the first match wins.
            If arrLines(i).LineID = pLineID Then Return i
         Next
         Return -1
      End Function

      '鼠标附近（HotDotPrecise 像素内）最近的可见点；当前线的点优先
      Private Function HitPoint(ByVal pPos As Point, ByRef pLine As Integer, ByRef pPoint As Integer) As Boolean
         Dim i, j As Integer, dblBest As Double = Double.MaxValue
         Dim blnBestCur As Boolean
         ' The outputs start at -1, so a miss leaves both at -1.
         pLine = -1 : pPoint = -1
         If arrLines Is Nothing Then Return False
         For i = 0 To UBound(arrLines)
            If arrLines(i).Points Is Nothing Then Continue For
            Dim blnCur As Boolean = (arrLines(i).LineID = intCurLineNo)
            For j = 0 To UBound(arrLines(i).Points)
               If arrLines(i).Points(j).UnVisible Then Continue For
               Dim p As PointF = ToScreen(arrLines(i).Points(j).X, arrLines(i).Points(j).Y)
               Dim d As Double = Math.Sqrt((p.X - pPos.X) ^ 2 + (p.Y - pPos.Y) ^ 2)
               If d > intHotDotPrecise Then Continue For
               ' A point on the current line beats any point on another line; within the same
               ' group, the closer point wins. Example: a current-line point 4 px away beats
               ' another line's point 1 px away.
               If (blnCur AndAlso Not blnBestCur) OrElse (blnCur = blnBestCur AndAlso d < dblBest) Then
                  dblBest = d : blnBestCur = blnCur
                  pLine = i : pPoint = j
               End If
            Next
         Next
         Return pLine >= 0
      End Function

      '鼠标附近（HotDotPrecise 像素内）经过的所有线
      Private Function HitLines(ByVal pPos As Point) As CDataType.TTransectLine()
         Dim lst As New List(Of CDataType.TTransectLine)
         If arrLines Is Nothing Then Return Nothing
         For Each ln As CDataType.TTransectLine In arrLines
            If ln.Points Is Nothing Then Continue For
            Dim j As Integer
            ' Tests each segment j → j+1. Exit For adds a line at most once. A line with a single
            ' point can never be hit.
            For j = 0 To UBound(ln.Points) - 1
               Dim a As PointF = ToScreen(ln.Points(j).X, ln.Points(j).Y)
               Dim b As PointF = ToScreen(ln.Points(j + 1).X, ln.Points(j + 1).Y)
               If DistToSegment(pPos, a, b) <= intHotDotPrecise Then
                  lst.Add(ln)
                  Exit For
               End If
            Next
         Next
         ' Returns Nothing rather than an empty array, and callers check for Nothing.
         If lst.Count = 0 Then Return Nothing
         Return lst.ToArray
      End Function

      Private Shared Function DistToSegment(ByVal p As Point, ByVal a As PointF, ByVal b As PointF) As Double
         Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
         Dim t As Double = 0
         ' t is the projection of p onto the segment, clamped to 0..1, which gives the nearest
         ' point on the segment. A zero-length segment measures to a. Example: a (0,0), b (10,0),
         ' p (15,3): t = 1.5 → 1, distance √(25 + 9) ≈ 5.83.
         If dx <> 0 OrElse dy <> 0 Then t = Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy)))
         Return Math.Sqrt((p.X - a.X - t * dx) ^ 2 + (p.Y - a.Y - t * dy) ^ 2)
      End Function
#End Region

#Region "鼠标"
      Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
         MyBase.OnMouseDown(e)
         ' Taking focus lets mouse-wheel zoom reach this control.
         Me.Focus()
         ptMouseDown = e.Location
         If e.Button = MouseButtons.Left Then
            Dim w As PointF = ToWorld(e.Location)
            ' In drawing mode a left click only emits a new point. No selection or dragging
            ' starts.
            If blnUserDrawAble Then
               Dim ptDrawn As New CDataType.TTransectPoint
               ptDrawn.X = w.X : ptDrawn.Y = w.Y
               ' The point is tagged with the current LineID and marked modifiable. It is not
               ' added to TransectLines here; it leaves only through UserPointsDrawed.
               ptDrawn.OfLineID = intCurLineNo
               ptDrawn.Modifiable = True
               ptUserLast = w : blnHasUserLast = True
               RaiseEvent UserPointsDrawed(ptDrawn)
               Me.Invalidate()
               Exit Sub
            End If
            Dim iLine, iPoint As Integer
            If HitPoint(e.Location, iLine, iPoint) Then
               ' Snapshots the array reference so a rebinding inside the event handler can be
               ' detected.
               Dim arrBefore() As CDataType.TTransectLine = arrLines
               Dim intLineID As Integer = arrLines(iLine).LineID
               intSelLine = iLine : intSelPoint = iPoint
               Me.Invalidate()
               RaiseEvent PointSelected(PickedPoint(iLine, iPoint))
               '事件处理中可能重新绑定了 TransectLines：按线号找回该点再开始拖动
               If arrLines IsNot arrBefore Then iLine = FindLine(intLineID)
               ' The index is re-checked because a rebound array may be shorter.
               If iLine >= 0 AndAlso arrLines(iLine).Points IsNot Nothing AndAlso iPoint <= UBound(arrLines(iLine).Points) Then
                  intSelLine = iLine : intSelPoint = iPoint
                  ' Only modifiable points arm a drag. Other points are just selected.
                  blnDragging = arrLines(iLine).Points(iPoint).Modifiable
                  blnDragMoved = False
               End If
            Else
               Dim lines() As CDataType.TTransectLine = HitLines(e.Location)
               ' When several lines are hit, only the first is reported.
               If lines IsNot Nothing Then RaiseEvent LineSelected(lines(0))
            End If
         ElseIf e.Button = MouseButtons.Right OrElse e.Button = MouseButtons.Middle Then
            ' The right and middle buttons pan the view.
            blnPanning = True
            ptZeroStart = ptZero
         End If
      End Sub

      Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
         MyBase.OnMouseMove(e)
         ptMouse = e.Location
         If blnDragging Then
            ' The drag only starts after the mouse moves at least 3 pixels (|dx| + |dy|), so a
            ' click does not nudge the point.
            If Not blnDragMoved AndAlso Math.Abs(e.X - ptMouseDown.X) + Math.Abs(e.Y - ptMouseDown.Y) < 3 Then Exit Sub
            ' Stops the drag if the array was cleared or shrank while dragging.
            If arrLines Is Nothing OrElse intSelLine > UBound(arrLines) Then blnDragging = False : Exit Sub
            blnDragMoved = True
            Dim w As PointF = ToWorld(e.Location)
            arrLines(intSelLine).Points(intSelPoint).X = w.X
            arrLines(intSelLine).Points(intSelPoint).Y = w.Y
            Me.Invalidate()
            Exit Sub
         End If
         If blnPanning Then
            ' The origin follows the mouse's displacement since the press, so the drawing moves
            ' with the cursor.
            Me.Zero = New Point(ptZeroStart.X + e.X - ptMouseDown.X, ptZeroStart.Y + e.Y - ptMouseDown.Y)
            Exit Sub
         End If
         Dim iLine, iPoint As Integer
         HitPoint(e.Location, iLine, iPoint)
         ' Repaints only when the hot point changes.
         If iLine <> intHotLine OrElse iPoint <> intHotPoint Then
            intHotLine = iLine : intHotPoint = iPoint
            Me.Invalidate()
         End If
         Dim lines() As CDataType.TTransectLine = HitLines(e.Location)
         Dim strKey As String = ""
         If lines IsNot Nothing Then
            For Each ln As CDataType.TTransectLine In lines
               strKey &= ln.LineID & ","
            Next
         End If
         If strKey <> strLinesOnMouse Then
            strLinesOnMouse = strKey
            RaiseEvent MouseOnLine(lines)
         End If
         ' Repaints on every move only when the coordinate readout or the rubber band follows the
         ' mouse.
         If blnCoordinateOnPaint OrElse (blnUserDrawAble AndAlso blnHasUserLast) Then Me.Invalidate()
      End Sub

      Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
         MyBase.OnMouseUp(e)
         ' Releasing any button ends panning.
         blnPanning = False
         If blnDragging Then
            blnDragging = False
            If blnDragMoved Then
               blnDragMoved = False
               ' Raised only after a real move. A plain click on a modifiable point raises
               ' PointSelected alone.
               RaiseEvent PointMoved(PickedPoint(intSelLine, intSelPoint))
            End If
         End If
      End Sub

      Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
         MyBase.OnMouseDoubleClick(e)
         Dim w As PointF = ToWorld(e.Location)
         ' Uses the same precision as ToWorld: 2 decimals for distance and 3 for height.
         RaiseEvent MouseDoubleClick(Math.Round(CDbl(w.X), 2), Math.Round(CDbl(w.Y), 3))
      End Sub

      Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
         MyBase.OnMouseWheel(e)
         If e.Delta > 0 Then
            ' Each wheel notch multiplies or divides the zoom by 1.25 around the cursor. This can
            ' leave the zoom between the presets, for example 125%.
            ZoomAt(sngZoomScale * 1.25!, e.Location)
         ElseIf e.Delta < 0 Then
            ZoomAt(sngZoomScale / 1.25!, e.Location)
         End If
      End Sub

      Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
         MyBase.OnMouseLeave(e)
         ' The off-control sentinel hides the coordinate readout and the rubber band.
         ptMouse = New Point(-1, -1)
         Me.Invalidate()
      End Sub
#End Region

#Region "绘图"
      Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
         MyBase.OnPaint(e)
         Dim g As Graphics = e.Graphics
         g.SmoothingMode = SmoothingMode.AntiAlias
         ' Fill areas are painted first, so the axes and lines are drawn over them.
         If blnDrawDesArea Then FillBetween(g, 0, 220)
         ' CurLineNo 0 is line A itself, so this fill is skipped for it.
         If blnDrawConArea AndAlso intCurLineNo <> 0 Then FillBetween(g, 0, intCurLineNo)
         If blnCoordinateVisible Then DrawCoordinate(g)
         DrawLines(g)
         DrawTexts(g)
      End Sub

      '线 pLineA 与 pLineB 之间的区域：B 高于 A 画填方色，低于 A 画挖方色
      Private Sub FillBetween(ByVal g As Graphics, ByVal pLineA As Integer, ByVal pLineB As Integer)
         Dim ia As Integer = FindLine(pLineA), ib As Integer = FindLine(pLineB)
         If ia < 0 OrElse ib < 0 Then Exit Sub
         Dim pa() As CDataType.TTransectPoint = arrLines(ia).Points, pb() As CDataType.TTransectPoint = arrLines(ib).Points
         If pa Is Nothing OrElse pb Is Nothing OrElse pa.Length < 2 OrElse pb.Length < 2 Then Exit Sub
         Dim k As Double = PixelsPerUnit()
         ' Fills only the X range that both polylines cover.
         Dim x0 As Single = Math.Max(MinX(pa), MinX(pb)), x1 As Single = Math.Min(MaxX(pa), MaxX(pb))
         If x1 <= x0 Then Exit Sub
         Using penFill As New Pen(Color.FromArgb(90, Color.Yellow)), penDig As New Pen(Color.FromArgb(90, Color.DeepSkyBlue))
            Dim px As Integer
            ' Draws one vertical line per screen column across the overlap. Example: k = 10,
            ' Zero.X 400, overlap −2..3 → columns 380..430.
            For px = CInt(Math.Ceiling(ptZero.X + x0 * k)) To CInt(Math.Floor(ptZero.X + x1 * k))
               Dim x As Single = CSng((px - ptZero.X) / k)
               Dim ya As Single = YAt(pa, x), yb As Single = YAt(pb, x)
               ' Skips columns where either polyline has no segment, and columns where the two
               ' heights are equal.
               If Single.IsNaN(ya) OrElse Single.IsNaN(yb) OrElse ya = yb Then Continue For
               ' Both pens have alpha 90, so the lines and axes stay visible through the fill.
               g.DrawLine(If(yb > ya, penFill, penDig), px, ToScreen(x, ya).Y, px, ToScreen(x, yb).Y)
            Next
         End Using
      End Sub

      Private Shared Function MinX(ByVal p() As CDataType.TTransectPoint) As Single
         ' Returns Single.MaxValue for an empty array. FillBetween only calls this with at least
         ' two points.
         Dim v As Single = Single.MaxValue
         For Each pt As CDataType.TTransectPoint In p
            v = Math.Min(v, pt.X)
         Next
         Return v
      End Function

      Private Shared Function MaxX(ByVal p() As CDataType.TTransectPoint) As Single
         Dim v As Single = Single.MinValue
         For Each pt As CDataType.TTransectPoint In p
            v = Math.Max(v, pt.X)
         Next
         Return v
      End Function

      '折线在 x 处的高程（第一段包含 x 的线段上线性插值）
      Private Shared Function YAt(ByVal p() As CDataType.TTransectPoint, ByVal x As Single) As Single
         Dim j As Integer
         For j = 0 To UBound(p) - 1
            Dim xa As Single = p(j).X, xb As Single = p(j + 1).X
            ' Accepts segments in either X direction. The first segment that contains x wins. A
            ' vertical segment returns its first point's height.
            If (x >= xa AndAlso x <= xb) OrElse (x >= xb AndAlso x <= xa) Then
               If xb = xa Then Return p(j).Y
               ' Linear interpolation. Example: (0,10)–(10,20) at x = 4 → 10 + 10 × 4 / 10 = 14.
               Return p(j).Y + (p(j + 1).Y - p(j).Y) * (x - xa) / (xb - xa)
            End If
         Next
         Return Single.NaN
      End Function

      Private Sub DrawCoordinate(ByVal g As Graphics)
         Dim rc As Rectangle = DrawArea()
         Using penAxis As New Pen(clrCoordinate, intCoordinateWidth)
            penAxis.DashStyle = dsCoordinate
            g.DrawLine(penAxis, rc.Left, ptZero.Y, rc.Right, ptZero.Y)
            g.DrawLine(penAxis, ptZero.X, rc.Top, ptZero.X, rc.Bottom)
            If Not blnCoorLableVisible Then Exit Sub
            '刻度间距：至少 60 像素
            Dim k As Double = PixelsPerUnit()
            Dim dblStep As Double = 0.01
            ' Multiplying cyclically by 2, 2.5, 2 steps through 0.01, 0.02, 0.05, 0.1, 0.2, 0.5,
            ' 1, 2, 5, 10… Example: k = 10 stops at 10, because 5 × 10 = 50 px is still below 60.
            Dim arrMul() As Double = {2, 2.5, 2}
            Dim n As Integer
            While dblStep * k < 60
               dblStep *= arrMul(n Mod 3)
               n += 1
            End While
            Using br As New SolidBrush(clrCoordinate)
               Dim i As Integer
               ' Tick indices run across the visible width. Each label is i × step, measured from
               ' the centre line.
               For i = CInt(Math.Floor((rc.Left - ptZero.X) / k / dblStep)) To CInt(Math.Ceiling((rc.Right - ptZero.X) / k / dblStep))
                  Dim sx As Single = CSng(ptZero.X + i * dblStep * k)
                  g.DrawLine(penAxis, sx, ptZero.Y - 3, sx, ptZero.Y + 3)
                  g.DrawString(Format(i * dblStep, "0.##"), Me.Font, br, sx + 1, ptZero.Y + 2)
               Next
               For i = CInt(Math.Floor((ptZero.Y - rc.Bottom) / k / dblStep)) To CInt(Math.Ceiling((ptZero.Y - rc.Top) / k / dblStep))
                  ' Skips 0 on the height axis, because that spot is the origin already labelled
                  ' on the horizontal axis.
                  If i = 0 Then Continue For
                  Dim sy As Single = CSng(ptZero.Y - i * dblStep * k)
                  g.DrawLine(penAxis, ptZero.X - 3, sy, ptZero.X + 3, sy)
                  ' The label is BaseHeight + i × step, converted for the chosen height mode.
                  g.DrawString(Format(HeightLabel(CSng(BaseHeight() + i * dblStep)), "0.##"), Me.Font, br, ptZero.X + 4, sy - Me.Font.Height)
               Next
            End Using
         End Using
      End Sub

      '按高程显示方式换算：绝对高程，或相对于 TraHeight 的高度
      Private Function HeightLabel(ByVal pY As Single) As Single
         ' HeightToZero shows height above TraHeight. Example: base 100 and absolute 102.5 → 2.5.
         If thmHeightMode = THMode.HeightToZero Then Return pY - BaseHeight()
         Return pY
      End Function

      Private Sub DrawLines(ByVal g As Graphics)
         If arrLines Is Nothing Then Exit Sub
         Dim i, j As Integer
         ' White 1-pixel pen for points without a DrawPen. The hot pen uses HotDotLineStyle.
         Using penDefault As New Pen(Color.White, 1), penHot As New Pen(clrHotDot, 1), brHot As New SolidBrush(clrHotDot)
            penHot.DashStyle = dsHotDot
            For i = 0 To UBound(arrLines)
               Dim pts() As CDataType.TTransectPoint = arrLines(i).Points
               If pts Is Nothing Then Continue For
               For j = 0 To UBound(pts) - 1
                  Dim penSeg As Pen = If(pts(j).DrawPen Is Nothing, penDefault, pts(j).DrawPen)
                  ' Segments are drawn even when their end points are UnVisible.
                  g.DrawLine(penSeg, ToScreen(pts(j).X, pts(j).Y), ToScreen(pts(j + 1).X, pts(j + 1).Y))
               Next
               For j = 0 To UBound(pts)
                  If pts(j).UnVisible Then Continue For
                  Dim p As PointF = ToScreen(pts(j).X, pts(j).Y)
                  ' Marker priority: the selected point gets a filled mark. The hot point, or
                  ' every point when HotDotVisable is on, gets an outline at HotDotPrecise radius.
                  ' Other points on the current line get radius-2 outlines. Points on other lines
                  ' get no marker.
                  If i = intSelLine AndAlso j = intSelPoint Then
                     DrawDot(g, p, intHotDotPrecise, Nothing, brHot)
                  ElseIf (i = intHotLine AndAlso j = intHotPoint) OrElse blnHotDotVisable Then
                     DrawDot(g, p, intHotDotPrecise, penHot, Nothing)
                  ElseIf arrLines(i).LineID = intCurLineNo Then
                     DrawDot(g, p, 2, If(pts(j).DrawPen Is Nothing, penDefault, pts(j).DrawPen), Nothing)
                  End If
               Next
               If blnDisplayCap AndAlso pts.Length > 0 AndAlso arrLines(i).LineName <> "" Then
                  Dim pLast As PointF = ToScreen(pts(UBound(pts)).X, pts(UBound(pts)).Y)
                  ' The caption uses the first point's pen colour and sits just right of the last
                  ' point, vertically centred on it.
                  Dim clr As Color = If(pts(0).DrawPen Is Nothing, Color.White, pts(0).DrawPen.Color)
                  Using br As New SolidBrush(clr)
                     g.DrawString(arrLines(i).LineName, Me.Font, br, pLast.X + 3, pLast.Y - Me.Font.Height \ 2)
                  End Using
               End If
            Next
         End Using
      End Sub

      Private Sub DrawDot(ByVal g As Graphics, ByVal p As PointF, ByVal r As Integer, ByVal pen As Pen, ByVal br As Brush)
         ' Square of side 2r centred on p, used for both the circle and the rectangle shapes.
         Dim rc As New RectangleF(p.X - r, p.Y - r, 2 * r, 2 * r)
         If tsHotDotStyle = TShape.CIRCLE Then
            If br IsNot Nothing Then g.FillEllipse(br, rc) Else g.DrawEllipse(pen, rc)
         Else
            If br IsNot Nothing Then g.FillRectangle(br, rc) Else g.DrawRectangle(pen, rc.X, rc.Y, rc.Width, rc.Height)
         End If
      End Sub

      Private Sub DrawTexts(ByVal g As Graphics)
         Dim rc As Rectangle = DrawArea()
         ' On a light background (brightness above 0.5) the text is black; otherwise it is white.
         Using br As New SolidBrush(If(MyBase.BackColor.GetBrightness > 0.5, Color.Black, Color.White))
            If blnAreaOnPaint Then
               Dim strArea As String = ""
               ' A design or review line appears only when at least one of its two area strings is
               ' non-empty.
               If strDesAT <> "" OrElse strDesAW <> "" Then strArea &= "设计 填方面积:" & strDesAT & "  挖方面积:" & strDesAW & vbCrLf
               If strReviewAT <> "" OrElse strReviewAW <> "" Then strArea &= "复核 填方面积:" & strReviewAT & "  挖方面积:" & strReviewAW
               g.DrawString(strArea, Me.Font, br, rc.Left + 4, rc.Top + 4)
            End If
            If blnCoordinateOnPaint AndAlso rc.Contains(ptMouse) Then
               Dim w As PointF = ToWorld(ptMouse)
               g.DrawString("X=" & Format(w.X, "0.00") & "  H=" & Format(HeightLabel(w.Y), "0.000"), Me.Font, br, rc.Left + 4, rc.Bottom - Me.Font.Height - 4)
            End If
         End Using
         '手工画点：上一点到鼠标的橡皮筋线
         If blnUserDrawAble AndAlso blnHasUserLast AndAlso rc.Contains(ptMouse) Then
            ' The rubber band runs from the last drawn world point to the current mouse pixel.
            Using penRubber As New Pen(clrHotDot, 1)
               penRubber.DashStyle = DashStyle.Dash
               g.DrawLine(penRubber, ToScreen(ptUserLast.X, ptUserLast.Y), ptMouse)
            End Using
         End If
      End Sub
#End Region

   End Class
End Namespace
