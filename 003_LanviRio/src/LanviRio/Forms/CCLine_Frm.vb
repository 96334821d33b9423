' Displays one cross-section peg: it fills the eight fill/dig type labels from the current
' contract and binds the peg list from the global sub-contract. It rebuilds both line lists for
' objCurTraPeg, loads a point table from the design, traverse or current construction line, and
' pushes design and review areas into the paint control. objCurTraPeg must be set before
' BindLines, BindPoints or ShowDesArea are used. BindLines ends by picking a selection with its
' handlers attached, while BindPoints branches on the selected value of lstLineList. Most routines
' catch and discard exceptions, so a failure leaves the controls as far as the routine had got.
Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.Main.modMain
Imports NorvoVel.LanviRioComponent

Namespace LanviRio.Forms
    Partial Public Class CCLine_Frm
        Inherits System.Windows.Forms.UserControl
        Implements IMessageFilter

        ''' <summary>
        ''' Peg whose lines and points BindLines and BindPoints show; both do nothing useful while
        ''' it is Nothing (BindLines returns early, BindPoints fails inside its Try).
        ''' </summary>
        Public objCurTraPeg As CTraPeg

        Friend WithEvents tabCLine As System.Windows.Forms.TabControl
        Friend WithEvents lstConsLines As System.Windows.Forms.ListBox
        Friend WithEvents lstLineList As System.Windows.Forms.ListBox
        Friend WithEvents ucpTransect As NorvoVel.LanviRioComponent.ucPaint
        Friend WithEvents lblDigType4 As System.Windows.Forms.Label
        Friend WithEvents lblDigType3 As System.Windows.Forms.Label
        Friend WithEvents lblDigType2 As System.Windows.Forms.Label
        Friend WithEvents lblDigType1 As System.Windows.Forms.Label
        Friend WithEvents lblFillType4 As System.Windows.Forms.Label
        Friend WithEvents lblFillType3 As System.Windows.Forms.Label
        Friend WithEvents lblFillType2 As System.Windows.Forms.Label
        Friend WithEvents lblFillType1 As System.Windows.Forms.Label
        Friend WithEvents dgLinePoints As NorvoVel.LanviRioComponent.MyDataGrid
        Friend WithEvents lstPegs As System.Windows.Forms.ListBox

#Region "数据集对应列表"
        ''' <summary>
        ''' Point table that BindPoints clears and refills with the text columns PointNo,
        ''' WidthToZero, WidthToPre, Abheight, HeightToZero and HeightToPre; its RowChanged and
        ''' ColumnChanged handlers are detached for the whole load.
        ''' </summary>
        Private WithEvents dtLinePoints As DataTable
#End Region

#Region "DataGrid相关事件"
        ''' <summary>
        ''' Turns a NaN area into an empty string so the paint control shows a blank instead of
        ''' "NaN"; any other value is returned through VB's implicit Double-to-String conversion,
        ''' e.g. 3.5 gives "3.5". Double.Equals treats NaN as equal to NaN, so the check matches
        ''' even though NaN = NaN would be False.
        ''' </summary>
        Private Function GetNotNaNValue(ByVal pValue As Double) As String
            If pValue.Equals(Double.NaN) Then
                Return ""
            Else
                Return pValue
            End If
        End Function

        ''' <summary>
        ''' Decides which review line ShowDesArea reads: False only for a ROAD contract whose design
        ''' parameters exist and whose structure layer has IfCalDustShoulder off. Non-road contracts
        ''' and a missing DesPara both give True. An exception falls through the empty Catch, so the
        ''' function returns the Boolean default False.
        ''' </summary>
        Private Function IsCalcShoulder(ByVal pTraPeg As CTraPeg) As Boolean
            Dim pRoadDesignPara As CRoadDesignPara
            Try
                If pTraPeg.ContractType = TProjectType.ROAD Then
                    pRoadDesignPara = pTraPeg.DesPara
                    If pRoadDesignPara Is Nothing Then
                        Return True
                    End If
                    ' The structure layer is initialised before IfCalDustShoulder is read, so the
                    ' flag is never taken from a layer that has not been set up.
                    pRoadDesignPara.InitialStructureLayer()
                    If Not pRoadDesignPara.StructureLayer.IfCalDustShoulder Then
                        Return False
                    End If
                    Return True
                Else
                    Return True
                End If
            Catch
            End Try
        End Function

        ''' <summary>
        ''' Sets the design fill/dig areas from the peg, then sets the review areas from DesLine
        ''' when IsCalcShoulder is True and from DesShoulderLine otherwise. In either case Vary
        ''' picks the after-vary figures over the before-vary ones. For example, a ROAD peg with
        ''' IfCalDustShoulder off and Vary True shows DesShoulderLine.FillAreaAfterVary as ReviewAT.
        ''' </summary>
        Private Sub ShowDesArea(ByVal pTraPeg As CTraPeg)
            Dim pDesLine As CDesLine
            Dim pDesShoulderLine As CDesLine
            ucpTransect.DesAT = GetNotNaNValue(pTraPeg.DesFillArea)
            ucpTransect.DesAW = GetNotNaNValue(pTraPeg.DesDigArea)
            If IsCalcShoulder(pTraPeg) Then
                pDesLine = pTraPeg.DesLine
                If Not pTraPeg.Vary Then
                    ucpTransect.ReviewAT = GetNotNaNValue(pDesLine.FillAreaBeforeVary)
                    ucpTransect.ReviewAW = GetNotNaNValue(pDesLine.DigAreaBeforeVary)
                Else
                    ucpTransect.ReviewAT = GetNotNaNValue(pDesLine.FillAreaAfterVary)
                    ucpTransect.ReviewAW = GetNotNaNValue(pDesLine.DigAreaAfterVary)

                End If
                pDesLine = Nothing
            Else
                pDesShoulderLine = pTraPeg.DesShoulderLine
                If Not pTraPeg.Vary Then
                    ucpTransect.ReviewAT = GetNotNaNValue(pDesShoulderLine.FillAreaBeforeVary)
                    ucpTransect.ReviewAW = GetNotNaNValue(pDesShoulderLine.DigAreaBeforeVary)
                Else
                    ucpTransect.ReviewAT = GetNotNaNValue(pDesShoulderLine.FillAreaAfterVary)
                    ucpTransect.ReviewAW = GetNotNaNValue(pDesShoulderLine.DigAreaAfterVary)

                End If
                pDesShoulderLine = Nothing
            End If
            ' Redraw after all four values are set, so the control never shows a mix of old and
            ' new areas.
            ucpTransect.Refresh(False)
        End Sub

        ''' <summary>
        ''' Copies the four fill and four dig type names of the current contract into their labels.
        ''' A name that is empty or only spaces is replaced by a placeholder, so no label is left
        ''' blank. An exception stops the copy and leaves the remaining labels as they were.
        ''' </summary>
        Private Sub BindFillDigType()
            Dim pContract As CContract
            Try
                pContract = gobjOperator.CurContract
                '填方类型绑定
                lblFillType1.Text = pContract.FillType1
                If lblFillType1.Text.Trim() = String.Empty Then
                    lblFillType1.Text = "未定义"
                End If
                lblFillType2.Text = pContract.FillType2
                If lblFillType2.Text.Trim() = String.Empty Then
                    lblFillType2.Text = "未定义"
                End If
                lblFillType3.Text = pContract.FillType3
                If lblFillType3.Text.Trim() = String.Empty Then
                    lblFillType3.Text = "未定义"
                End If
                lblFillType4.Text = pContract.FillType4
                If lblFillType4.Text.Trim() = String.Empty Then
                    lblFillType4.Text = "未定义"
                End If

                lblDigType1.Text = pContract.DigType1
                If lblDigType1.Text.Trim() = String.Empty Then
                    lblDigType1.Text = "未定义"
                End If
                lblDigType2.Text = pContract.DigType2
                If lblDigType2.Text.Trim() = String.Empty Then
                    lblDigType2.Text = "未定义"
                End If
                lblDigType3.Text = pContract.DigType3
                If lblDigType3.Text.Trim() = String.Empty Then
                    lblDigType3.Text = "未定义"
                End If
                lblDigType4.Text = pContract.DigType4
                If lblDigType4.Text.Trim() = String.Empty Then
                    lblDigType4.Text = "未定义"
                End If
                pContract = Nothing
            Catch ex As Exception
            End Try

        End Sub


        ''' <summary>
        ''' Fills lstPegs only when a sub-contract object exists and the operator's current
        ''' sub-contract id is zero or more; otherwise the list is left untouched.
        ''' </summary>
        Public Sub BindPegs()
            Try
                If gobjSubContract Is Nothing Then Exit Sub

                If gobjOperator.CurSubContractId >= 0 Then
                    CCommon.BindPegList(lstPegs, gobjSubContract)
                End If

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Rebinds both line lists for objCurTraPeg and, when pResetBookMarkPos is True, moves the
        ''' selection on the active tab so the selection handlers load the chosen line. Passing
        ''' False only refreshes the lists and keeps the handlers silent.
        ''' </summary>
        Public Sub BindLines(Optional ByVal pResetBookMarkPos As Boolean = True)
            Dim i As Integer
            Dim IsPosFlag As Boolean = False
            Try
                If objCurTraPeg Is Nothing Then
                    Exit Sub
                End If

                ' Handlers are detached while the lists are rebound, so filling them does not load
                ' a line part-way through.
                RemoveHandler lstLineList.SelectedIndexChanged, AddressOf lstLineList_SelectedIndexChanged
                RemoveHandler lstConsLines.SelectedIndexChanged, AddressOf lstConsLines_SelectedIndexChanged

                ' Both lists come from the same peg but differ in the fourth argument (False here,
                ' True for lstConsLines), which gives the two tabs different line sets.
                CCommon.BindLineList(lstLineList, objCurTraPeg, True, False, False)
                CCommon.BindLineList(lstConsLines, objCurTraPeg, True, True, False)

                AddHandler lstLineList.SelectedIndexChanged, AddressOf lstLineList_SelectedIndexChanged
                AddHandler lstConsLines.SelectedIndexChanged, AddressOf lstConsLines_SelectedIndexChanged

                If Not pResetBookMarkPos Then
                    Exit Sub
                End If
                ' Only tab 0 and tab 1 get a selection; any other tab index leaves the rebound
                ' lists as the binding left them.
                Select Case Me.tabCLine.SelectedIndex
                    Case 0
                        If lstLineList.Items.Count > 0 Then
                            ' The binding already selected the first item with the handler
                            ' detached; going through -1 makes the selection below raise the event.
                            lstLineList.SelectedIndex = -1
                            ' Scans backwards so the last line whose LineNo lies in the
                            ' construction-line range, bounds included, is chosen. With three
                            ' items where only index 1 is in range, index 1 is selected. With none
                            ' in range, the first item is selected.
                            For i = lstLineList.Items.Count - 1 To 0 Step -1
                                If DirectCast(lstLineList.Items(i), CLine).LineNo >= CLineNo.LINE_MIN_CONSLINE AndAlso DirectCast(lstLineList.Items(i), CLine).LineNo <= CLineNo.LINE_MAX_CONSLINE Then
                                    lstLineList.SelectedIndex = i
                                    IsPosFlag = True
                                    Exit For
                                End If
                            Next
                            If Not IsPosFlag Then
                                lstLineList.SelectedIndex = 0
                            End If
                        End If
                    Case 1
                        ' Same reset through -1 as on tab 0; here the last construction line is
                        ' always selected. An empty list gets no selection and raises no event.
                        If lstConsLines.Items.Count > 0 Then
                            lstConsLines.SelectedIndex = -1
                            lstConsLines.SelectedIndex = lstConsLines.Items.Count - 1
                        End If
                End Select

            Catch ex As Exception
            End Try
        End Sub

        Public Sub BindPoints()
            Dim i As Integer
            Dim dr As DataRow
            Dim strWidthToZero As String = ""
            Dim strWidthToPre As String = ""
            Dim strAbheight As String = ""
            Dim strHtToZero As String = ""
            Dim strHtToPre As String = ""
            Try
                dtLinePoints.Rows.Clear()
                ' The change handlers are removed so adding the loaded rows is not handled as a
                ' user edit; they are added back only after AllowNew is turned off again.
                RemoveHandler dtLinePoints.RowChanged, AddressOf dtLinePoints_RowChanged
                RemoveHandler dtLinePoints.ColumnChanged, AddressOf dtLinePoints_ColumnChanged
                ' AllowNew is on while the rows are loaded: Mono's DataGrid stops taking a current
                ' cell when an empty table with AllowNew off gets its first row.
                dtLinePoints.DefaultView.AllowNew = True

                BindHeightMode()

                Select Case Me.lstLineList.SelectedValue
                    Case CLineNo.LINE_DES
                        CType(Me.dgLinePoints, DataGrid).ReadOnly = True
                        ' A Nothing point array adds no rows and leaves the table empty; an empty
                        ' array also adds none, because UBound gives -1.
                        If objCurTraPeg.DesLine.DesPoints IsNot Nothing Then
                            For i = 0 To UBound(objCurTraPeg.DesLine.DesPoints)
                                dr = dtLinePoints.NewRow()
                                With objCurTraPeg.DesLine.DesPoints(i)

                                    If .WidthToZero.Equals(Double.NaN) Then
                                        strWidthToZero = ""
                                    Else
                                        strWidthToZero = Format(.WidthToZero, "0.000").ToString()
                                    End If
                                    If .WidthToPre.Equals(Double.NaN) Then
                                        strWidthToPre = ""
                                    Else
                                        strWidthToPre = Format(.WidthToPre, "0.000").ToString()
                                    End If

                                    If .AbHeight.Equals(Double.NaN) Then
                                        strAbheight = ""
                                    Else
                                        strAbheight = Format(.AbHeight, "0.000").ToString()
                                    End If
                                    If .HeightToZero.Equals(Double.NaN) Then
                                        strHtToZero = ""
                                    Else
                                        strHtToZero = Format(.HeightToZero, "0.000").ToString()
                                    End If
                                    If .HeightToPre.Equals(Double.NaN) Then
                                        strHtToPre = ""
                                    Else
                                        ' Unlike the other columns this assignment has no
                                        ' ToString, but Format already returns a String, so the
                                        ' cell text is the same.
                                        strHtToPre = Format(.HeightToPre, "0.000")
                                    End If

                                    dr.Item("PointNo") = .PointNo
                                    dr.Item("WidthToZero") = strWidthToZero
                                    dr.Item("WidthToPre") = strWidthToPre
                                    dr.Item("Abheight") = strAbheight
                                    dr.Item("HeightToZero") = strHtToZero
                                    dr.Item("HeightToPre") = strHtToPre
                                End With
                                dtLinePoints.Rows.Add(dr)
                            Next
                        End If
                    Case 0
                        CType(Me.dgLinePoints, DataGrid).ReadOnly = True
                        ' Same conversion as the design branch, applied to the traverse line's
                        ' points.
                        If objCurTraPeg.TraLine.TraPoints IsNot Nothing Then
                            For i = 0 To UBound(objCurTraPeg.TraLine.TraPoints)
                                dr = dtLinePoints.NewRow()
                                With objCurTraPeg.TraLine.TraPoints(i)

                                    If .WidthToZero.Equals(Double.NaN) Then
                                        strWidthToZero = ""
                                    Else
                                        strWidthToZero = Format(.WidthToZero, "0.000").ToString()
                                    End If
                                    If .WidthToPre.Equals(Double.NaN) Then
                                        strWidthToPre = ""
                                    Else
                                        strWidthToPre = Format(.WidthToPre, "0.000").ToString()
                                    End If

                                    If .AbHeight.Equals(Double.NaN) Then
                                        strAbheight = ""
                                    Else
                                        strAbheight = Format(.AbHeight, "0.000").ToString()
                                    End If
                                    If .HeightToZero.Equals(Double.NaN) Then
                                        strHtToZero = ""
                                    Else
                                        strHtToZero = Format(.HeightToZero, "0.000").ToString()
                                    End If
                                    If .HeightToPre.Equals(Double.NaN) Then
                                        strHtToPre = ""
                                    Else
                                        strHtToPre = Format(.HeightToPre, "0.000")
                                    End If

                                    dr.Item("PointNo") = .PointNo
                                    dr.Item("WidthToZero") = strWidthToZero
                                    dr.Item("WidthToPre") = strWidthToPre
                                    dr.Item("Abheight") = strAbheight
                                    dr.Item("HeightToZero") = strHtToZero
                                    dr.Item("HeightToPre") = strHtToPre
                                End With
                                dtLinePoints.Rows.Add(dr)
                            Next
                        End If
                    Case Else
                        ' Only this branch leaves the grid editable, so edits can reach
                        ' dtLinePoints only while a construction line is selected.
                        CType(Me.dgLinePoints, DataGrid).ReadOnly = False
                        If objCurTraPeg.CurConsLine.ConsPoints IsNot Nothing Then
                            For i = 0 To UBound(objCurTraPeg.CurConsLine.ConsPoints)
                                dr = dtLinePoints.NewRow()
                                With objCurTraPeg.CurConsLine.ConsPoints(i)

                                    If .WidthToZero.Equals(Double.NaN) Then
                                        strWidthToZero = ""
                                    Else
                                        strWidthToZero = Format(.WidthToZero, "0.000").ToString()
                                    End If
                                    If .WidthToPre.Equals(Double.NaN) Then
                                        strWidthToPre = ""
                                    Else
                                        strWidthToPre = Format(.WidthToPre, "0.000").ToString()
                                    End If

                                    If .AbHeight.Equals(Double.NaN) Then
                                        strAbheight = ""
                                    Else
                                        strAbheight = Format(.AbHeight, "0.000").ToString()
                                    End If
                                    If .HeightToZero.Equals(Double.NaN) Then
                                        strHtToZero = ""
                                    Else
                                        strHtToZero = Format(.HeightToZero, "0.000").ToString()
                                    End If
                                    If .HeightToPre.Equals(Double.NaN) Then
                                        strHtToPre = ""
                                    Else
                                        strHtToPre = Format(.HeightToPre, "0.000")
                                    End If

                                    dr.Item("PointNo") = .PointNo
                                    dr.Item("WidthToZero") = strWidthToZero
                                    dr.Item("WidthToPre") = strWidthToPre
                                    dr.Item("Abheight") = strAbheight
                                    dr.Item("HeightToZero") = strHtToZero
                                    dr.Item("HeightToPre") = strHtToPre
                                End With
                                dtLinePoints.Rows.Add(dr)
                            Next
                        End If
                End Select

                ' AllowNew goes back off once loading is done, so the grid offers no new-row line
                ' to the user.
                dtLinePoints.DefaultView.AllowNew = False
                AddHandler dtLinePoints.RowChanged, AddressOf dtLinePoints_RowChanged
                AddHandler dtLinePoints.ColumnChanged, AddressOf dtLinePoints_ColumnChanged

            Catch ex As Exception
            End Try
        End Sub

#End Region
    End Class
End Namespace
