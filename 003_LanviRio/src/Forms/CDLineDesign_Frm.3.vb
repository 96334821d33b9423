' Helper routines for a line-design control that select every stake in the list, size panels to
' the control and the screen, and switch the left input area between road and railway layouts by
' project type. They also classify which side of the drain, catch-water, side-ditch and wall
' inputs is blank, and build Chinese labels for the side-slope grid. They share isSingleSelect,
' objCurrPeg, objCurrPegs and controls declared in other parts of this partial class. Option
' Compare Text makes the string comparisons here use text rather than binary comparison, including
' the empty-text checks and the project-type Select Case.
Option Compare Text

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Items are cast to Entity.CTraPeg when read, so the list must hold only that type.
    ''' </summary>
    Private WithEvents lstPegs As System.Windows.Forms.ListBox

#Region " 字段，属性 "

#End Region

#Region " Utility Methods "

    ''' <summary>
    ''' 选择所有的Items
    ''' </summary>
    Private Sub SelectLstAllItems()
        ' On an empty list nothing changes, and objCurrPegs keeps its earlier contents.
        If lstPegs.Items.Count > 0 Then
            ' Detaching the handler stops each SetSelected call in the loop from firing
            ' lstPegs_SelectedIndexChanged once per item; it is reattached after the loop.
            RemoveHandler lstPegs.SelectedIndexChanged, AddressOf Me.lstPegs_SelectedIndexChanged

            isSingleSelect = False
            ' The first item becomes the current stake while the whole list is rebuilt into
            ' objCurrPegs in list order.
            objCurrPeg = CType(lstPegs.Items.Item(0), Entity.CTraPeg)
            objCurrPegs.Clear()
            For i As Int32 = 0 To lstPegs.Items.Count - 1
                lstPegs.SetSelected(i, True)
                objCurrPegs.Add(CType(lstPegs.Items.Item(i), Entity.CTraPeg))
                objCurrPegs.TrimToSize()
            Next

            AddHandler lstPegs.SelectedIndexChanged, AddressOf Me.lstPegs_SelectedIndexChanged
        End If
    End Sub

    ''' <summary>
    ''' 重新布局界面元素
    ''' </summary>
    Private Sub ReFormLayout()
        ' The tab takes whatever width the stake list leaves.
        tabDesign.Width = Me.Width - lstPegs.Width
        ' The Double result is converted implicitly to Integer with round-half-to-even, e.g.
        ' height 501 gives 250.5 - 20 = 230.5, stored as 230.
        dgGLinePoints.Height = tabDesign.Height / 2 - 20

        ' Each group box gets half the page width, e.g. 601 gives 300.5, rounded to 300.
        Dim vCatchW As Single = tabDParaItem.Width

        gbLSideSlope.Width = vCatchW / 2
        gbLtrough.Width = vCatchW / 2
        gbLDrain.Width = vCatchW / 2
        gbLGutter.Width = vCatchW / 2
        gbLCatchWater.Width = vCatchW / 2

        ' Screens shorter than 768 pixels get smaller fixed picture heights so the inputs still
        ' fit.
        If Screen.PrimaryScreen.Bounds.Height < 768 Then
            picRoadTemplate.Height = 157
            picStruct.Height = 175
            picCatchWater.Height = 175
            picDrain.Height = 156
            picSideChimb.Height = 175
        Else
            picRoadTemplate.Height = 240
            picStruct.Height = 256
            picCatchWater.Height = 256
            picDrain.Height = 256
            picSideChimb.Height = 256
        End If
    End Sub

    ''' <summary>
    ''' 设置设计界面左边输入区域的显示
    ''' </summary>
    Private Sub SetRoadSurfaceInput(ByVal pProjectType As String)
        ' The project type is compared as a string: "0" selects the road layout, "1" the railway
        ' layout, and anything else only shows an error and leaves the layout unchanged.
        Select Case pProjectType
            Case CStr(0)
                pnlRailway.Visible = False
                ' The hidden panel is also undocked so the panel docked to Fill gets the remaining
                ' space.
                pnlRailway.Dock = DockStyle.None

                gbRoadType.Dock = DockStyle.Top
                gbRoadType.Visible = True

                picRoadTemplate.Dock = DockStyle.Top

                pnlRoad.Dock = DockStyle.Fill
                pnlRoad.Visible = True

                ' Centres pnlMiddle in gbMiddle, e.g. 300 wide and 100 wide give 150 - 50 = 100.
                pnlMiddle.Left = gbMiddle.Width / 2 - pnlMiddle.Width / 2
            Case CStr(1)
                gbRoadType.Visible = False
                gbRoadType.Dock = DockStyle.None

                pnlRoad.Visible = False
                pnlRoad.Dock = DockStyle.None

                picRoadTemplate.Dock = DockStyle.Top

                pnlRailway.Dock = DockStyle.Fill
                pnlRailway.Visible = True

                ' The left group is sized first, so the centring on the next line uses the new
                ' width.
                gbLeftRailway.Width = pnlRailway.Width / 2
                pnlRailLeft.Left = gbLeftRailway.Width / 2 - pnlRailLeft.Width / 2
                pnlRailRight.Left = gbRightRailway.Width / 2 - pnlRailRight.Width / 2
            Case Else
                MessageBox.Show("得到的工程类型不正确或不存在，请重新加载工程后重试", "错误")
        End Select
    End Sub

    ''' <summary>
    ''' 获取排水沟类型
    ''' </summary>
    ''' <returns>排水沟类型</returns>
    Private Function GetDrainEmptyType() As EmptyType
        ' A side counts as empty only when all seven of its fields are exactly blank; a field
        ' holding only spaces counts as filled.
        Dim isLeftEmpty As Boolean = False
        Dim isRightEmpty As Boolean = False

        If txtLSlopeFootToDrain.Text = "" And _
            txtLGradeFootToDrain.Text = "" And _
            txtDLInnerGrade.Text = "" And _
            txtDLInnerHeight.Text = "" And _
            txtDLBottomWidth.Text = "" And _
            txtDLInnerPointHeight.Text = "" And _
            txtDLOuterGrade.Text = "" Then
            isLeftEmpty = True
        End If
        If txtRSlopeFootToDrain.Text = "" And _
            txtRGradeFootToDrain.Text = "" And _
            txtDRInnerGrade.Text = "" And _
            txtDRInnerHeight.Text = "" And _
            txtDRBottomWidth.Text = "" And _
            txtDRInnerPointHeight.Text = "" And _
            txtDROuterGrade.Text = "" Then
            isRightEmpty = True
        End If

        ' Both-empty is checked first, so FullEmpty wins over the one-sided results; OtherType
        ' means each side has at least one filled field.
        If isLeftEmpty And isRightEmpty Then Return EmptyType.FullEmpty
        If isLeftEmpty Then Return EmptyType.LeftEmpty
        If isRightEmpty Then Return EmptyType.RightEmpty

        Return EmptyType.OtherType
    End Function

    ''' <summary>
    ''' 获取截水沟类型
    ''' </summary>
    Private Function GetCatchWaterEmptyType() As EmptyType
        Dim isLeftEmpty As Boolean = False
        Dim isRightEmpty As Boolean = False

        ' Same classification as the drain check, but over five fields per side.
        If txtLSlopeTopToCatch.Text = "" And _
            txtCLInnerGrade.Text = "" And _
            txtCLInnerHeight.Text = "" And _
            txtCLBottomWidth.Text = "" And _
            txtCLOuterGrade.Text = "" Then
            isLeftEmpty = True
        End If
        If txtRSlopeTopToCatch.Text = "" And _
            txtCRInnerGrade.Text = "" And _
            txtCRInnerHeight.Text = "" And _
            txtCRBottomWidth.Text = "" And _
            txtCROuterGrade.Text = "" Then
            isRightEmpty = True
        End If

        If isLeftEmpty And isRightEmpty Then Return EmptyType.FullEmpty
        If isLeftEmpty Then Return EmptyType.LeftEmpty
        If isRightEmpty Then Return EmptyType.RightEmpty

        Return EmptyType.OtherType
    End Function

    ''' <summary>
    ''' 获取边沟类型
    ''' </summary>
    ''' <returns>边沟类型</returns>
    Private Function GetSideChimbEmptyType() As EmptyType
        Dim isLeftEmpty As Boolean = False
        Dim isRightEmpty As Boolean = False

        ' Uses the five side-ditch fields per side, including the outer height that the
        ' catch-water check lacks.
        If txtSLInnerGrade.Text = "" And _
            txtSLInnerHeight.Text = "" And _
            txtSLBottomWidth.Text = "" And _
            txtSLOuterGrade.Text = "" And _
            txtSLOuterHeight.Text = "" Then
            isLeftEmpty = True
        End If
        If txtSRInnerGrade.Text = "" And _
            txtSRInnerHeight.Text = "" And _
            txtSRBottomWidth.Text = "" And _
            txtSROuterGrade.Text = "" And _
            txtSROuterHeight.Text = "" Then
            isRightEmpty = True
        End If

        If isLeftEmpty And isRightEmpty Then Return EmptyType.FullEmpty
        If isLeftEmpty Then Return EmptyType.LeftEmpty
        If isRightEmpty Then Return EmptyType.RightEmpty

        Return EmptyType.OtherType
    End Function

    ''' <summary>
    ''' 获取挡墙类型
    ''' </summary>
    ''' <returns>挡墙类型</returns>
    Private Function GetKeepOutWallEmptyType() As EmptyType
        ' Here each side is judged by its single wall-top height field.
        If txtLWallTopHeight.Text = "" And txtRWallTopHeight.Text = "" Then Return EmptyType.FullEmpty
        If txtLWallTopHeight.Text = "" Then Return EmptyType.LeftEmpty
        If txtRWallTopHeight.Text = "" Then Return EmptyType.RightEmpty

        Return EmptyType.OtherType
    End Function

    ''' <summary>
    ''' 获取边坡的列名
    ''' </summary>
    ''' <param name="pColumn">列类型</param>
    ''' <param name="pFillDigType">填挖类型</param>
    Private Function GetSideSlopeColumn(ByVal pColumn As Int32, ByVal pFillDigType As FillDigType) As String
        ' Columns 1 and 2 depend on fill or dig, e.g. (2, DigType) gives "碎落台宽度"; columns 3 and 4
        ' ignore the type. Any other column or type leaves vColumnName Nothing, which is returned.
        Dim vColumnName As String

        Select Case pColumn
            Case 1
                Select Case pFillDigType
                    Case FillDigType.FillType
                        vColumnName = "平台坡度(X%)"
                    Case FillDigType.DigType
                        vColumnName = "碎落台坡度(X%)"
                End Select
            Case 2
                Select Case pFillDigType
                    Case FillDigType.FillType
                        vColumnName = "平台宽度"
                    Case FillDigType.DigType
                        vColumnName = "碎落台宽度"
                End Select
            Case 3
                vColumnName = "边坡坡度(1:X)"
            Case 4
                vColumnName = "边坡高度"
        End Select

        Return vColumnName
    End Function

    ''' <summary>
    ''' 获取边坡的行名
    ''' </summary>
    ''' <param name="pRow">行号</param>
    Private Function GetSideSlopeRow(ByVal pRow As Int32) As String
        Dim vSN As String

        ' Rows 1 to 20 map to Chinese numerals; any other row leaves vSN Nothing.
        Select Case pRow
            Case 1
                vSN = "一"
            Case 2
                vSN = "二"
            Case 3
                vSN = "三"
            Case 4
                vSN = "四"
            Case 5
                vSN = "五"
            Case 6
                vSN = "六"
            Case 7
                vSN = "七"
            Case 8
                vSN = "八"
            Case 9
                vSN = "九"
            Case 10
                vSN = "十"
            Case 11
                vSN = "十一"
            Case 12
                vSN = "十二"
            Case 13
                vSN = "十三"
            Case 14
                vSN = "十四"
            Case 15
                vSN = "十五"
            Case 16
                vSN = "十六"
            Case 17
                vSN = "十七"
            Case 18
                vSN = "十八"
            Case 19
                vSN = "十九"
            Case 20
                vSN = "二十"
        End Select
        ' String concatenation treats Nothing as empty, so row 3 gives "三级边坡", and an out-of-range
        ' row gives just "级边坡".
        vSN = vSN & "级边坡"

        Return vSN
    End Function

#End Region


End Class
End Namespace
