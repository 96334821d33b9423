' Validates the slope, drain and catch-water inputs of the line design control before a save. The
' three Boolean functions each return False at the first problem they find, after showing a
' message. For the drain and catch-water pages, each side passes if its boxes are all empty or all
' filled. A mixed side selects the matching tab, focuses the first empty box in a fixed order and
' names it in the message. Text comparison mode is set for the file; it changes nothing for the
' tests against an empty string used here.
Option Compare Text

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

#Region "保存相关操作"

    ''' <summary>
    ''' 判断边坡数据结构项是否都有值
    ''' </summary>
    Private Function IsSaveSideSlope() As Boolean
        ' Each check receives these two variables, and they are then used to name the offending
        ' cell in the message; the +1 on each is what GetSideSlopeRow and GetSideSlopeColumn are
        ' given.
        Dim intRow As Integer
        Dim intCol As Integer
        ' Or rather than OrElse, so all four HaveSideSlope calls run. When none of the four
        ' reports a slope, the whole block is skipped and the function returns True without
        ' looking at any grid.
        If HaveSideSlope(nudLeftFill.Text) Or HaveSideSlope(nudLeftDig.Text) Or HaveSideSlope(nudRightFill.Text) Or HaveSideSlope(nudRightDig.Text) Then
            ' All four format checks come before any emptiness check. A badly typed cell in the
            ' right dig grid is therefore reported before an empty cell in the left fill grid, and
            ' a later grid is examined only if every earlier one passed.
            If JudgeDgdIsRight(nudLeftFill.Text, dgdLeftFill, intRow, intCol) = False Then
                MessageBox.Show("您输入的有误,请正确输入左侧填方边坡" & GetSideSlopeRow(intRow + 1) & GetSideSlopeColumn(intCol + 1, FillDigType.FillType), "信息")
                Return False
            ElseIf JudgeDgdIsRight(nudLeftDig.Text, dgdLeftDig, intRow, intCol) = False Then
                ' The left dig message contains a doubled 坡 character, unlike the other three
                ' format messages.
                MessageBox.Show("您输入的有误,请正确输入左侧挖方边坡坡" & GetSideSlopeRow(intRow + 1) & GetSideSlopeColumn(intCol + 1, FillDigType.DigType), "信息")
                Return False
            ElseIf JudgeDgdIsRight(nudRightFill.Text, dgdRightFill, intRow, intCol) = False Then
                MessageBox.Show("您输入的有误,请正确输入右侧填方边坡" & GetSideSlopeRow(intRow + 1) & GetSideSlopeColumn(intCol + 1, FillDigType.FillType), "信息")
                Return False
            ElseIf JudgeDgdIsRight(nudRightDig.Text, dgdRightDig, intRow, intCol) = False Then
                MessageBox.Show("您输入的有误,请正确输入右侧挖方边坡" & GetSideSlopeRow(intRow + 1) & GetSideSlopeColumn(intCol + 1, FillDigType.DigType), "信息")
                Return False
            ElseIf JudgeDgdIsNull(nudLeftFill.Text, dgdLeftFill, FillDigType.FillType, intRow, intCol) Then
                MessageBox.Show("请输入左侧填方边坡" & GetSideSlopeRow(intRow + 1) & GetSideSlopeColumn(intCol + 1, FillDigType.FillType), "信息")
                Return False
            ElseIf JudgeDgdIsNull(nudLeftDig.Text, dgdLeftDig, FillDigType.DigType, intRow, intCol) Then
                MessageBox.Show("请输入左侧挖方边坡" & GetSideSlopeRow(intRow + 1) & GetSideSlopeColumn(intCol + 1, FillDigType.DigType), "信息")
                Return False
            ElseIf JudgeDgdIsNull(nudRightFill.Text, dgdRightFill, FillDigType.FillType, intRow, intCol) Then
                MessageBox.Show("请输入右侧填方边坡" & GetSideSlopeRow(intRow + 1) & GetSideSlopeColumn(intCol + 1, FillDigType.FillType), "信息")
                Return False
            ElseIf JudgeDgdIsNull(nudRightDig.Text, dgdRightDig, FillDigType.DigType, intRow, intCol) Then
                MessageBox.Show("请输入右侧挖方边坡" & GetSideSlopeRow(intRow + 1) & GetSideSlopeColumn(intCol + 1, FillDigType.DigType), "信息")
                Return False
            End If
        End If
        ' Reached when no side has a slope or when all eight grid checks passed.
        Return True
    End Function

    ''' <summary>
    ''' 判断是否都输入了正确的排水沟数据
    ''' </summary>
    Private Function IsSaveDrain() As Boolean
        ' Starts True and is only ever set to True below; every failing path returns False
        ' directly, so the final return yields True whenever it is reached.
        Dim blnIsSave As Boolean = True
        '左边
        If (txtLGradeFootToDrain.Text = "") And (txtDLInnerGrade.Text = "") And (txtDLInnerHeight.Text = "") And (txtLSlopeFootToDrain.Text = "") And (txtDLInnerPointHeight.Text = "") And (txtDLBottomWidth.Text = "") And (txtDLOuterGrade.Text = "") And (txtLeftOuterHeight.Text = "") And (txtLeftDtnGrade.Text = "") And (txtLeftDtnInnerWidth.Text = "") Then
            blnIsSave = True
        ElseIf (txtLSlopeFootToDrain.Text <> "") And (txtLGradeFootToDrain.Text <> "") And (txtDLInnerGrade.Text <> "") And (txtDLInnerHeight.Text <> "") And (txtDLInnerPointHeight.Text <> "") And (txtDLBottomWidth.Text <> "") And (txtDLOuterGrade.Text <> "") And (txtLeftOuterHeight.Text <> "") And (txtLeftDtnGrade.Text <> "") And (txtLeftDtnInnerWidth.Text <> "") Then
            blnIsSave = True
        Else
            ' Anything else is a partly filled side. The drain tab is shown first so the box about
            ' to be focused is on the visible page; WinForms does not move focus to a control that
            ' is not visible.
            tabDParaItem.SelectedTab = tabDrain
            ' Reports the first empty box in this order, which differs from the order in the
            ' conditions above. If only the bottom width were filled, the message would name the
            ' slope-foot distance.
            If txtLSlopeFootToDrain.Text = "" Then
                txtLSlopeFootToDrain.Focus()
                MessageBox.Show("请输入排水沟左侧" & lblLSlopeFootToDrain.Text, "信息")
                Return False
            ElseIf txtLGradeFootToDrain.Text = "" Then
                txtLGradeFootToDrain.Focus()
                MessageBox.Show("请输入排水沟左侧" & lblLGradeFootToDrain.Text, "信息")
                Return False
            ElseIf txtDLInnerGrade.Text = "" Then
                txtDLInnerGrade.Focus()
                MessageBox.Show("请输入排水沟左侧" & lblDLInnerGrade.Text, "信息")
                Return False
            ElseIf txtDLInnerHeight.Text = "" Then
                txtDLInnerHeight.Focus()
                MessageBox.Show("请输入排水沟左侧" & lblDLInnerHeight.Text, "信息")
                Return False
            ElseIf txtDLBottomWidth.Text = "" Then
                txtDLBottomWidth.Focus()
                MessageBox.Show("请输入排水沟左侧" & lblDLBottomWidth.Text, "信息")
                Return False
            ElseIf txtDLOuterGrade.Text = "" Then
                txtDLOuterGrade.Focus()
                MessageBox.Show("请输入排水沟左侧" & lblDLOuterGrade.Text, "信息")
                Return False
            ElseIf txtDLInnerPointHeight.Enabled = True And txtDLInnerPointHeight.Text = "" Then
                txtDLInnerPointHeight.Focus()
                MessageBox.Show("请输入排水沟左侧" & lblDLInnerPointHeight.Text, "信息")
                Return False
            ElseIf txtLeftOuterHeight.Text = "" Then
                txtLeftOuterHeight.Focus()
                ' These three messages use fixed wording instead of the label text used above.
                MessageBox.Show("请输入左边排水沟 最小外侧高度", "信息")
                Return False
            ElseIf txtLeftDtnInnerWidth.Text = "" Then
                txtLeftDtnInnerWidth.Focus()
                MessageBox.Show("请输入左边排水沟 挡土埝内侧宽度", "信息")
                Return False
            ElseIf txtLeftDtnGrade.Text = "" Then
                txtLeftDtnGrade.Focus()
                MessageBox.Show("请输入左边排水沟 挡土埝的坡度", "信息")
                Return False
            End If
        End If
        '右边
        If (txtRSlopeFootToDrain.Text = "") And (txtRGradeFootToDrain.Text = "") And (txtDRInnerGrade.Text = "") And (txtDRInnerHeight.Text = "") And (txtDRBottomWidth.Text = "") And (txtDRInnerPointHeight.Text = "") And (txtDROuterGrade.Text = "") And (txtRightOuterHeight.Text = "") And (txtRightDtnGrade.Text = "") And (txtRightDtnInnerWidth.Text = "") Then
            blnIsSave = True
        ElseIf (txtRSlopeFootToDrain.Text <> "") And (txtRGradeFootToDrain.Text <> "") And (txtDRInnerGrade.Text <> "") And (txtDRInnerHeight.Text <> "") And (txtDRBottomWidth.Text <> "") And (txtDRInnerPointHeight.Text <> "") And (txtDROuterGrade.Text <> "") And (txtRightOuterHeight.Text <> "") And (txtRightDtnGrade.Text <> "") And (txtRightDtnInnerWidth.Text <> "") Then
            blnIsSave = True
        Else
            ' Same tab switch as the left side, so focus lands on a visible box.
            tabDParaItem.SelectedTab = tabDrain
            If txtRSlopeFootToDrain.Text = "" Then
                txtRSlopeFootToDrain.Focus()
                MessageBox.Show("请输入排水沟右侧" & lblRSlopeFootToDrain.Text, "信息")
                Return False
            ElseIf txtRGradeFootToDrain.Text = "" Then
                txtRGradeFootToDrain.Focus()
                MessageBox.Show("请输入排水沟右侧" & lblRGradeFootToDrain.Text, "信息")
                Return False
            ElseIf txtDRInnerGrade.Text = "" Then
                txtDRInnerGrade.Focus()
                MessageBox.Show("请输入排水沟右侧" & lblDRInnerGrade.Text, "信息")
                Return False
            ElseIf txtDRInnerHeight.Text = "" Then
                txtDRInnerHeight.Focus()
                MessageBox.Show("请输入排水沟右侧" & lblDRInnerHeight.Text, "信息")
                Return False
            ElseIf txtDRBottomWidth.Text = "" Then
                txtDRBottomWidth.Focus()
                MessageBox.Show("请输入排水沟右侧" & lblDRBottomWidth.Text, "信息")
                Return False
            ElseIf txtDROuterGrade.Text = "" Then
                txtDROuterGrade.Focus()
                MessageBox.Show("请输入排水沟右侧" & lblDROuterGrade.Text, "信息")
                Return False
            ElseIf txtDRInnerPointHeight.Enabled = True And txtDRInnerPointHeight.Text = "" Then
                txtDRInnerPointHeight.Focus()
                MessageBox.Show("请输入排水沟右侧" & lblDRInnerPointHeight.Text, "信息")
                Return False
            ElseIf txtRightOuterHeight.Text = "" Then
                txtRightOuterHeight.Focus()
                MessageBox.Show("请输入右边排水沟 最小外侧高度", "信息")
                Return False
            ElseIf txtRightDtnInnerWidth.Text = "" Then
                txtRightDtnInnerWidth.Focus()
                MessageBox.Show("请输入右边排水沟 挡土埝内侧宽度", "信息")
                Return False
            ElseIf txtRightDtnGrade.Text = "" Then
                txtRightDtnGrade.Focus()
                MessageBox.Show("请输入右边排水沟 挡土埝坡度", "信息")
                Return False
            End If
        End If

        ' Always True when reached, because all failures have already returned.
        Return blnIsSave

    End Function

    ''' <summary>
    ''' 判断是否都输入了正确的截水沟数据
    ''' </summary>
    Private Function IsSaveCatchWater() As Boolean
        ' Left at its default of False, but each path that does not return sets it to True.
        Dim blnIsSave As Boolean
        '左边
        If (txtLSlopeTopToCatch.Text = "") And (txtLGradeTopToCatch.Text = "") And (txtCLInnerGrade.Text = "") And (txtCLInnerHeight.Text = "") And (txtCLBottomWidth.Text = "") And (txtCLOuterGrade.Text = "") Then
            blnIsSave = True
        ElseIf (txtLSlopeTopToCatch.Text <> "") And (txtLGradeTopToCatch.Text <> "") And (txtCLInnerGrade.Text <> "") And (txtCLInnerHeight.Text <> "") And (txtCLBottomWidth.Text <> "") And (txtCLOuterGrade.Text <> "") Then
            blnIsSave = True
        Else
            ' A mixed side means at least one of the six boxes is empty. The chain below tests all
            ' six, so one test always fires and this branch always returns False with a message.
            ' There is no enabled-state exception here, unlike the drain page.
            tabDParaItem.SelectedTab = tabCatchWater
            If txtLSlopeTopToCatch.Text = "" Then
                txtLSlopeTopToCatch.Focus()
                MessageBox.Show("请输入截水沟左侧" & lblLSlopeTopToCatch.Text, "信息")
                Return False
            ElseIf txtLGradeTopToCatch.Text = "" Then
                txtLGradeTopToCatch.Focus()
                MessageBox.Show("请输入截水沟左侧" & lblLGradeTopToCatch.Text, "信息")
                Return False
            ElseIf txtCLInnerGrade.Text = "" Then
                txtCLInnerGrade.Focus()
                MessageBox.Show("请输入截水沟左侧" & lblCLInnerGrade.Text, "信息")
                Return False
            ElseIf txtCLInnerHeight.Text = "" Then
                txtCLInnerHeight.Focus()
                MessageBox.Show("请输入截水沟左侧" & lblCLInnerHeight.Text, "信息")
                Return False
            ElseIf txtCLBottomWidth.Text = "" Then
                txtCLBottomWidth.Focus()
                MessageBox.Show("请输入截水沟左侧" & lblCLBottomWidth.Text, "信息")
                Return False
            ElseIf txtCLOuterGrade.Text = "" Then
                txtCLOuterGrade.Focus()
                MessageBox.Show("请输入截水沟左侧" & lblCLOuterGrade.Text, "信息")
                Return False
            End If
        End If
        '右边
        If (txtRSlopeTopToCatch.Text = "") And (txtRGradeTopToCatch.Text = "") And (txtCRInnerGrade.Text = "") And (txtCRInnerHeight.Text = "") And (txtCRBottomWidth.Text = "") And (txtCROuterGrade.Text = "") Then
            ' The right side is checked only after the left side passed, using the same six-box
            ' all-or-nothing rule.
            blnIsSave = True
        ElseIf (txtRSlopeTopToCatch.Text <> "") And (txtRGradeTopToCatch.Text <> "") And (txtCRInnerGrade.Text <> "") And (txtCRInnerHeight.Text <> "") And (txtCRBottomWidth.Text <> "") And (txtCROuterGrade.Text <> "") Then
            blnIsSave = True
        Else
            ' Switches to the catch-water tab before focusing, for the same visibility reason as
            ' on the drain page.
            tabDParaItem.SelectedTab = tabCatchWater
            If txtRSlopeTopToCatch.Text = "" Then
                txtRSlopeTopToCatch.Focus()
                MessageBox.Show("请输入截水沟右侧" & lblRSlopeTopToCatch.Text, "信息")
                Return False
            ElseIf txtRGradeTopToCatch.Text = "" Then
                txtRGradeTopToCatch.Focus()
                MessageBox.Show("请输入截水沟右侧" & lblRGradeTopToCatch.Text, "信息")
                Return False
            ElseIf txtCRInnerGrade.Text = "" Then
                txtCRInnerGrade.Focus()
                MessageBox.Show("请输入截水沟右侧" & lblCRInnerGrade.Text, "信息")
                Return False
            ElseIf txtCRInnerHeight.Text = "" Then
                txtCRInnerHeight.Focus()
                MessageBox.Show("请输入截水沟右侧" & lblCRInnerHeight.Text, "信息")
                Return False
            ElseIf txtCRBottomWidth.Text = "" Then
                txtCRBottomWidth.Focus()
                MessageBox.Show("请输入截水沟右侧" & lblCRBottomWidth.Text, "信息")
                Return False
            ElseIf txtCROuterGrade.Text = "" Then
                txtCROuterGrade.Focus()
                MessageBox.Show("请输入截水沟右侧" & lblCROuterGrade.Text, "信息")
                Return False
            End If
        End If

        ' Only reached with blnIsSave set to True by both sides.
        Return blnIsSave
    End Function


#End Region

End Class
End Namespace
