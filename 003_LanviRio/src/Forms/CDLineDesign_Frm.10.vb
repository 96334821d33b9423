' Clears, snapshots, restores and serialises the cross-section design inputs on the line design
' control. DeleteDesPara walks every station in objCurrPegs, removes the listed parameter kinds
' from each one, and resets the matching form fields through ClearDesPara while stepping the main
' form's progress bar. GetLastText and SetLastText keep one comma-joined string per project type,
' surface type and input type, so the last typed values can be put back when the user switches
' modes. ShowSideSlopePara and DoSideSlope convert between a side slope string (level first, then
' grid cells row by row) and a text box plus grid. Option Compare Text makes every string
' comparison here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On


Imports LanviRio.Entity
Imports LanviRio.Common
Imports LanviRio.RWClass
Imports LanviRio.Main.modMain
Imports LanviRio.DataBase.clsProjMgr
Imports LanviRio.Main

Namespace Forms
Partial Public Class CDLineDesign_Frm
    Inherits System.Windows.Forms.UserControl

#Region "私有方法"

    ''' <summary>
    ''' 删除所有横断面设置参数
    ''' </summary>
    ''' <param name="pDesParaType">设置参数种类，以逗号分隔</param>
    ''' <remarks></remarks>
    ''' <history>20090408 因为在设置半边设置时需要删除挡墙标识</history>
    Private Sub DeleteDesPara(ByVal pDesParaType As String)
        Dim i As Integer, j As Integer
        Dim Peg As CTraPeg

        Try
            ''删除所有的"横断面设置参数"
            Dim arrDesParaType As String() = Split(pDesParaType, ",")
            ' The bar's maximum is one step per station, and each pass adds one to the current
            ' value, so this relies on the bar starting at 0; the value is set back to 0 after the
            ' loop.
            modMain.gobjMain_Frm.ucProcess.Maximum = objCurrPegs.Count
            For i = 0 To objCurrPegs.Count - 1
                modMain.gobjMain_Frm.ucProcess.Value = modMain.gobjMain_Frm.ucProcess.Value + 1
                Peg = objCurrPegs(i)

                ' The station's design parameters are re-initialised once, before the listed kinds
                ' are deleted from it.
                Peg.InitialDesignPara()

                ' pDesParaType is a comma list of TDesParaType codes, such as "3,7". Every code is
                ' applied to every station in list order.
                For j = 0 To UBound(arrDesParaType)
                    ' Each code goes through CInt. A non-numeric code throws, and the Catch
                    ' then ends the run with a message, leaving the later stations untouched.
                    Peg.DelDesignPara(CInt(arrDesParaType(j)))
                    ' The form fields are cleared once per station as well as once per code.
                    ' Because each pass is the same, the result on screen matches a single clear.
                    Call ClearDesPara(CInt(arrDesParaType(j)))

                    ''加载默认的设置内容
                    If CInt(arrDesParaType(j)) = 7 Then
                        Call InitialDefaultKeepOutWall()
                    End If
                Next j
            Next i
            ' The bar is reset only on success. If an exception is caught, the bar keeps its
            ' partial value.
            modMain.gobjMain_Frm.ucProcess.Value = 0
        Catch ex As Exception
            ' Any failure, including a bad code, ends the whole run with one message box. Stations
            ' already handled stay changed.
            MessageBox.Show("CDLineDesign_Frm:DeleteDesPara " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' 获取非空字符串，否则将""转换为0
    ''' </summary>
    ''' <param name="pStr">需要转换的字符串</param>
    ''' <returns>转换后的值</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 20090513
    ''' </history>
    Private Function GetNotEmptyStr(ByVal pStr As String) As String
        ' Or does not short-circuit here, but a Nothing pStr still works: VB treats Nothing as
        ' equal to "", and Trim(Nothing) returns "". Nothing, "" and "   " all become "0".
        If pStr = "" Or Trim(pStr) = "" Then
            GetNotEmptyStr = "0"
        Else
            ' Non-blank input is returned as is, without trimming, so " 5 " stays " 5 ".
            GetNotEmptyStr = pStr
        End If
    End Function

    ''' <summary>
    ''' 计算半边设置的左右侧
    ''' </summary>
    ''' <returns>半边设置类型</returns>
    ''' <remarks></remarks>
    ''' <history> 
    ''' 20090519
    ''' </history>
    Private Function GetHalfSurface() As THalfNum
        ' Only the third left pair and the first right pair decide the side. Other text boxes are
        ' ignored.
        Dim blnHaveLeft As Boolean, blnHaveRight As Boolean
        ' Both boxes of a pair must be non-empty. Whitespace counts as filled, because the text is
        ' not trimmed here.
        If txtLeft3One.Text <> "" And txtLeft3Two.Text <> "" Then
            blnHaveLeft = True
        End If
        If txtRight1One.Text <> "" And txtRight1Two.Text <> "" Then
            blnHaveRight = True
        End If

        ' Example: txtLeft3One and txtLeft3Two are filled and txtRight1One is empty, so the result
        ' is LEFT_SURFACE. If neither pair is complete, the result is OTHER_SURFACE.
        If blnHaveLeft And blnHaveRight Then
            GetHalfSurface = THalfNum.FULL_SURFACE
        ElseIf blnHaveLeft Then
            GetHalfSurface = THalfNum.LEFT_SURFACE
        ElseIf blnHaveRight Then
            GetHalfSurface = THalfNum.RIGHT_SURFACE
        Else
            GetHalfSurface = THalfNum.OTHER_SURFACE
        End If
    End Function

    ''' <summary>
    ''' 将Delemiter分割的string转换为设置界面显示内容
    ''' </summary>
    ''' <param name="pDataGrid">要设置的gdv</param>
    ''' <param name="pTextBox">要设置的txtDelemiter分割的string</param>
    ''' <param name="pStr">nudDelemiter分割的左右坡度</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 20090512
    ''' </history>
    Private Sub ShowSideSlopePara(ByRef pDataGrid As NorvoVel.LanviRioComponent.MyDataGrid, ByVal pTextBox As NorvoVel.LanviRioComponent.UDNumTextBox, ByVal pStr As String)
        ' A Nothing string leaves both the grid and the text box unchanged, unlike an empty
        ' string, which resets them below.
        If pStr Is Nothing Then Exit Sub
        Try
            ' The NaN test uses the current culture's text for NaN. Under Option Compare Text it
            ' also matches any letter case. Either match, or a blank string, empties the bound
            ' table and shows 0 as the level.
            If Trim(pStr) = Double.NaN.ToString Or pStr.Trim.Equals("") Then
                If Not IsNothing(CType(pDataGrid.DataSource, DataTable)) Then
                    CType(pDataGrid.DataSource, DataTable).Clear()
                End If
                pTextBox.Text = "0"
                Exit Sub
            End If

            Dim i As Integer, j As Integer, k As Integer

            Dim arrStr As String() = Split(pStr, ",")
            ' The first field is the level, such as a slope level count, and goes to the text box
            ' unchanged. The fields after it fill the grid four per row.
            pTextBox.Text = arrStr(0)

            '' 更新pDataGrid的值
            '' i=1, j=0,1,2,3 ; i=2, j=0,1,2,3 ; i=3, j=0,1,2,3 ...
            For i = 1 To UBound(arrStr)
                ' k is the grid row and j the column. i=1..4 map to row 0, columns 0..3, and i=5
                ' maps to row 1, column 0. When i is a multiple of 4, i\4 is one row too far and i
                ' Mod 4 - 1 gives -1, so the branch below pulls it back: i=4 gives k=1, j=-1,
                ' which becomes k=0, j=3.
                k = i \ 4
                j = i Mod 4 - 1
                If i Mod 4 = 0 Then
                    k = k - 1
                    j = 3
                End If

                ' Blank fields show as empty cells, so a missing value survives a round trip
                ' through DoSideSlope.
                If Trim(arrStr(i)) = "" Then
                    pDataGrid.Item(k, j) = ""
                Else
                    ' Values are shown with two decimals, so "1.5" appears as "1.50". A
                    ' non-numeric field makes CDbl throw, and the Catch below reports it, leaving
                    ' the cells already written in place.
                    pDataGrid.Item(k, j) = Format(CDbl(arrStr(i)), "0.00")
                End If
            Next i
        Catch
            MessageBox.Show("CDLineDesign_Frm:ShowSideSlopePara " & Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' 判断是否含有左右坡
    ''' </summary>
    ''' <param name="pStr">左右坡字符串</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 20090514
    ''' </history>
    Private Function HaveSideSlope(ByVal pStr As String) As Boolean
        Try
            ' The test is on text, not on number: "" and "0" mean no side slope, but "0.0" or "00"
            ' count as having one. Trim(Nothing) gives "", so Nothing also returns False.
            If Trim(pStr) = "" Or Trim(pStr) = "0" Then
                HaveSideSlope = False
            Else
                HaveSideSlope = True
            End If
        Catch
            MessageBox.Show("CDLineDesign_Frm:HaveSideSlope " & Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Builds the inverse of the string that ShowSideSlopePara reads: pLevel first, then every cell
    ''' of the bound DataTable, row by row, all comma-separated. ShowSideSlopePara puts four values
    ''' back per row, so the round trip only lines up when the table has four columns.
    ''' </summary>
    Private Function DoSideSlope(ByVal pLevel As String, ByVal pDataGrid As NorvoVel.LanviRioComponent.MyDataGrid) As String
        Try
            Dim tblSlope As DataTable = CType(pDataGrid.DataSource, DataTable)
            Dim i As Integer, j As Integer
            Dim strTmp As String = ""
            strTmp = strTmp & pLevel & ","
            For i = 0 To tblSlope.Rows.Count - 1
                For j = 0 To tblSlope.Columns.Count - 1
                    ' A DBNull cell becomes an empty field. Example: level 2 and one row of 1.5,
                    ' DBNull, 0.75, 1 give "2,1.5,,0.75,1".
                    If IsDBNull(pDataGrid.Item(i, j)) Then
                        strTmp = strTmp & ","
                    Else
                        strTmp = strTmp & Trim(pDataGrid.Item(i, j)) & ","
                    End If

                Next
            Next
            ' Each item is written with a trailing comma, so the last comma is cut off here. With
            ' an empty table only the level remains, such as "2".
            strTmp = Microsoft.VisualBasic.Left(strTmp, Len(strTmp) - 1)
            DoSideSlope = strTmp
        Catch
            MessageBox.Show("CDLineDesign_Frm:DoSideSlope " & Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' 获取上一次设置
    ''' </summary>
    ''' <param name="pProjectType">要设置的合同方式</param>
    ''' <param name="pSurfaceType">要设置的路面类型</param>
    ''' <param name="pInputType">要设置的参数类型</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 20090523
    ''' </history>
    Private Sub GetLastText(ByVal pProjectType As TProjectType, ByVal pSurfaceType As TSurfaceType, ByVal pInputType As TInputType)
        ' Snapshots the current text boxes into the stored string for one project type, surface
        ' type and input type. SetLastText must split the stored strings back in exactly this
        ' field order.
        Dim arr() As String
        Select Case pProjectType
            Case TProjectType.RAILROAD
                arr = Nothing
                ' ReDim arr(4) makes five slots. Only 0..3 are filled, so the joined string ends
                ' with an empty fifth field, which SetLastText never reads.
                ReDim arr(4)
                arr(0) = txtLRailwayWidth.Text
                arr(1) = txtLRailwayGrade.Text
                arr(2) = txtRRailwayWidth.Text
                arr(3) = txtRRailwayGrade.Text

                Select Case pInputType
                    Case TInputType.WIDTHANDGRADE
                        strRailWH = Join(arr, ",")
                    Case TInputType.XANDY
                        strRailXY = Join(arr, ",")
                End Select
            Case TProjectType.ROAD
                Select Case pSurfaceType
                    ' Two-surface and four-surface roads share one 14-field layout, which includes
                    ' the middle pair, but are stored in separate strings. ReDim arr(14) again
                    ' leaves a trailing empty slot.
                    Case TSurfaceType.TWO_SURFACE, TSurfaceType.FOUR_SURFACE
                        arr = Nothing
                        ReDim arr(14)
                        arr(0) = txtLeft1One.Text
                        arr(1) = txtLeft1Two.Text
                        arr(2) = txtLeft2One.Text
                        arr(3) = txtLeft2Two.Text
                        arr(4) = txtLeft3One.Text
                        arr(5) = txtLeft3Two.Text
                        arr(6) = txtMiddleOne.Text
                        arr(7) = txtMiddleTwo.Text
                        arr(8) = txtRight1One.Text
                        arr(9) = txtRight1Two.Text
                        arr(10) = txtRight2One.Text
                        arr(11) = txtRight2Two.Text
                        arr(12) = txtRight3One.Text
                        arr(13) = txtRight3Two.Text

                        Select Case pSurfaceType
                            Case TSurfaceType.TWO_SURFACE
                                Select Case pInputType
                                    Case TInputType.WIDTHANDGRADE
                                        strTwoWH = Join(arr, ",")
                                    Case TInputType.XANDY
                                        strTwoXY = Join(arr, ",")
                                End Select
                            Case TSurfaceType.FOUR_SURFACE
                                Select Case pInputType
                                    Case TInputType.WIDTHANDGRADE
                                        strFourWH = Join(arr, ",")
                                    Case TInputType.XANDY
                                        strFourXY = Join(arr, ",")
                                End Select
                        End Select
                    Case TSurfaceType.THREE_SURFACE
                        arr = Nothing
                        ' The three-surface layout has no middle pair, so its 12 fields shift
                        ' down: right-side values start at index 6, not 8. SetLastText follows the
                        ' same shift.
                        ReDim arr(12)
                        arr(0) = txtLeft1One.Text
                        arr(1) = txtLeft1Two.Text
                        arr(2) = txtLeft2One.Text
                        arr(3) = txtLeft2Two.Text
                        arr(4) = txtLeft3One.Text
                        arr(5) = txtLeft3Two.Text
                        arr(6) = txtRight1One.Text
                        arr(7) = txtRight1Two.Text
                        arr(8) = txtRight2One.Text
                        arr(9) = txtRight2Two.Text
                        arr(10) = txtRight3One.Text
                        arr(11) = txtRight3Two.Text

                        Select Case pInputType
                            Case TInputType.WIDTHANDGRADE
                                strThreeWH = Join(arr, ",")
                            Case TInputType.XANDY
                                strThreeXY = Join(arr, ",")
                        End Select
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' 设置上一次设置（带入初始化需要的变量）
    ''' </summary>
    ''' <param name="pLastProjectType">要设置的上一次合同方式</param>
    ''' <param name="pLastSurfaceType">要设置的上一次路面类型</param>
    ''' <param name="pLastInputType">要设置的上一次参数类型</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' 20090523
    ''' </history>
    Private Sub SetLastText(ByVal pLastProjectType As TProjectType, ByVal pLastSurfaceType As TSurfaceType, ByVal pLastInputType As TInputType)
        ' Restores the text boxes from the string that GetLastText stored for the given mode. A
        ' mode that was never stored falls back to ClearDesPara.
        Dim arr() As String

        Select Case pLastProjectType
            Case TProjectType.RAILROAD
                Select Case pLastInputType
                    Case TInputType.WIDTHANDGRADE
                        arr = Split(strRailWH, ",")
                    Case TInputType.XANDY
                        arr = Split(strRailXY, ",")
                End Select

                ' Splitting an empty or unset string gives a one-element array with UBound 0. That
                ' case, meaning nothing saved for this mode, clears the surface fields instead of
                ' indexing fields 1..3.
                If UBound(arr) > 0 Then
                    txtLRailwayWidth.Text = arr(0)
                    txtLRailwayGrade.Text = arr(1)
                    txtRRailwayWidth.Text = arr(2)
                    txtRRailwayGrade.Text = arr(3)
                Else
                    ' ClearDesPara picks which surface boxes to empty from intCurrContractType,
                    ' not from pLastProjectType. The two must agree for the right boxes to be
                    ' cleared.
                    Call ClearDesPara(TDesParaType.DES_SURFACE)
                End If
            Case TProjectType.ROAD
                Select Case pLastSurfaceType
                    Case TSurfaceType.TWO_SURFACE, TSurfaceType.FOUR_SURFACE
                        Select Case pLastSurfaceType
                            Case TSurfaceType.TWO_SURFACE
                                Select Case pLastInputType
                                    Case TInputType.WIDTHANDGRADE
                                        arr = Split(strTwoWH, ",")
                                    Case TInputType.XANDY
                                        arr = Split(strTwoXY, ",")
                                End Select
                            Case TSurfaceType.FOUR_SURFACE
                                Select Case pLastInputType
                                    Case TInputType.WIDTHANDGRADE
                                        arr = Split(strFourWH, ",")
                                    Case TInputType.XANDY
                                        arr = Split(strFourXY, ",")
                                End Select
                        End Select

                        ' Only indices 0..13 are read, so the trailing empty slot left by
                        ' GetLastText is ignored.
                        If UBound(arr) > 0 Then
                            txtLeft1One.Text = arr(0)
                            txtLeft1Two.Text = arr(1)
                            txtLeft2One.Text = arr(2)
                            txtLeft2Two.Text = arr(3)
                            txtLeft3One.Text = arr(4)
                            txtLeft3Two.Text = arr(5)

                            txtMiddleOne.Text = arr(6)
                            txtMiddleTwo.Text = arr(7)

                            txtRight1One.Text = arr(8)
                            txtRight1Two.Text = arr(9)
                            txtRight2One.Text = arr(10)
                            txtRight2Two.Text = arr(11)
                            txtRight3One.Text = arr(12)
                            txtRight3Two.Text = arr(13)
                        Else
                            Call ClearDesPara(TDesParaType.DES_SURFACE)
                        End If
                    Case TSurfaceType.THREE_SURFACE
                        Select Case pLastInputType
                            Case TInputType.WIDTHANDGRADE
                                arr = Split(strThreeWH, ",")
                            Case TInputType.XANDY
                                arr = Split(strThreeXY, ",")
                        End Select

                        ' Indices 6..11 here are the right-side pairs, matching the three-surface
                        ' order in GetLastText.
                        If UBound(arr) > 0 Then
                            txtLeft1One.Text = arr(0)
                            txtLeft1Two.Text = arr(1)
                            txtLeft2One.Text = arr(2)
                            txtLeft2Two.Text = arr(3)
                            txtLeft3One.Text = arr(4)
                            txtLeft3Two.Text = arr(5)

                            txtRight1One.Text = arr(6)
                            txtRight1Two.Text = arr(7)
                            txtRight2One.Text = arr(8)
                            txtRight2Two.Text = arr(9)
                            txtRight3One.Text = arr(10)
                            txtRight3Two.Text = arr(11)
                        Else
                            Call ClearDesPara(TDesParaType.DES_SURFACE)
                        End If
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' 恢复默认设计
    ''' </summary>
    ''' <param name="pDesParaType">恢复的设计类型编号</param>
    ''' <remarks>
    ''' 根据传入的pDesParaType，恢复默认到界面上
    ''' </remarks>
    ''' <history> 
    ''' 20090513
    ''' </history>
    Private Sub ClearDesPara(ByVal pDesParaType As TDesParaType)
        ' Resets the form fields for one design parameter kind. Text fields become empty, while
        ' the slope level boxes become "0". Codes not listed leave the form untouched. There is no
        ' Try here, so a cast failure reaches the caller, as in DeleteDesPara's Catch.
        Select Case pDesParaType
            Case TDesParaType.DES_SURFACE
                ' The surface boxes that are emptied depend on the current contract type. Any
                ' other type clears nothing.
                Select Case intCurrContractType
                    Case TProjectType.RAILROAD
                        txtLRailwayWidth.Text = ""
                        txtLRailwayGrade.Text = ""
                        txtRRailwayWidth.Text = ""
                        txtRRailwayGrade.Text = ""
                    Case TProjectType.ROAD
                        txtLeft1One.Text = ""
                        txtLeft1Two.Text = ""
                        txtLeft2One.Text = ""
                        txtLeft2Two.Text = ""
                        txtLeft3One.Text = ""
                        txtLeft3Two.Text = ""
                        txtMiddleOne.Text = ""
                        txtMiddleTwo.Text = ""
                        txtRight1One.Text = ""
                        txtRight1Two.Text = ""
                        txtRight2One.Text = ""
                        txtRight2Two.Text = ""
                        txtRight3One.Text = ""
                        txtRight3Two.Text = ""
                End Select
            Case TDesParaType.DES_SIDESLOPE
                ' The side slope levels are set to "0", not "", which matches what
                ' ShowSideSlopePara shows for an empty slope string.
                nudLeftFill.Text = "0"
                nudLeftDig.Text = "0"
                nudRightFill.Text = "0"
                nudRightDig.Text = "0"

                ''路基设计
                If Not IsNothing(dgdLeftFill.DataSource) Then
                    CType(dgdLeftFill.DataSource, DataTable).Clear()
                End If
                If Not IsNothing(dgdLeftDig.DataSource) Then
                    CType(dgdLeftDig.DataSource, DataTable).Clear()
                End If
                If Not IsNothing(dgdRightFill.DataSource) Then
                    CType(dgdRightFill.DataSource, DataTable).Clear()
                End If
                If Not IsNothing(dgdRightDig.DataSource) Then
                    CType(dgdRightDig.DataSource, DataTable).Clear()
                End If
            Case TDesParaType.DES_STRUCTURELAYER
                txtLSlotToLBaseEdge.Text = ""
                txtLFirstSlotWidth.Text = ""
                txtLFirstSlotHeight.Text = ""
                txtLSecondSlotHeight.Text = ""
                txtLSecondSlotWidth.Text = ""
                txtLThirdSlotHeight.Text = ""

                txtRSlotToRBaseEdge.Text = ""
                txtRFirstSlotWidth.Text = ""
                txtRFirstSlotHeight.Text = ""
                txtRSecondSlotHeight.Text = ""
                txtRSecondSlotWidth.Text = ""
                txtRThirdSlotHeight.Text = ""
            ' The drain case also empties the grade-foot gaps and the ditch inner, outer and
            ' height boxes, so none of the earlier drain values remain on screen.
            Case TDesParaType.DES_DRAIN
                ''排水沟的设置
                txtLSlopeFootToDrain.Text = ""   'Left Drain and Slope Gap
                txtDLInnerGrade.Text = ""       'Left Drain Inner Grade
                txtDLInnerHeight.Text = ""      'Left Drain Inner Height
                txtDLBottomWidth.Text = ""      'Left Drain Bottom Width
                txtDLOuterGrade.Text = ""       'Left Drain Outer Grade

                txtRSlopeFootToDrain.Text = ""   'Right Drain and Slope Gap
                txtDRInnerGrade.Text = ""       'Right Drain Inner Grade
                txtDRInnerHeight.Text = ""      'Right Drain Inner Height
                txtDRBottomWidth.Text = ""      'Right Drain Bottom Width
                txtDROuterGrade.Text = ""       'Right Drain Outer Grade

                txtLGradeFootToDrain.Text = ""
                txtRGradeFootToDrain.Text = ""
                txtDLInnerPointHeight.Text = ""  '左沟里沟底高
                txtDRInnerPointHeight.Text = ""  '右沟里沟底高
                txtLeftOuterHeight.Text = ""     '左沟外侧高
                txtLeftDtnInnerWidth.Text = ""   '左沟内边坡宽
                txtRightOuterHeight.Text = ""    '右沟外侧高
                txtRightDtnInnerWidth.Text = ""  '右沟内边坡宽
                txtLeftDtnGrade.Text = ""        '左沟外侧坡率
                txtRightDtnGrade.Text = ""       '右沟外侧坡率

            Case TDesParaType.DES_CATCHWATER
                txtLSlopeTopToCatch.Text = ""    'Left Catch and Slope Gap
                txtCLInnerGrade.Text = ""       'Left Catch Inner Grade
                txtCLInnerHeight.Text = ""      'Left Catch Inner Height
                txtCLBottomWidth.Text = ""      'Left Catch Bottom Width
                txtCLOuterGrade.Text = ""       'Left Catch Outer Grade

                txtRSlopeTopToCatch.Text = ""    'Right Catch and Slope Gap
                txtCRInnerGrade.Text = ""       'Right Catch Inner Grade
                txtCRInnerHeight.Text = ""      'Right Catch Inner Height
                txtCRBottomWidth.Text = ""      'Right Catch Bottom Width
                txtCROuterGrade.Text = ""       'Right Catch Outer Grade

                txtLGradeTopToCatch.Text = ""
                txtRGradeTopToCatch.Text = ""
            Case TDesParaType.DES_SIDECHIMB
                txtSLInnerGrade.Text = ""    'Left Bank Inner Grade
                txtSLInnerHeight.Text = ""   'Left Bank Inner Height
                txtSLBottomWidth.Text = ""   'Left Bank Bottom Width
                txtSLOuterGrade.Text = ""    'Left Bank Outer Grade
                txtSLOuterHeight.Text = ""   'Left Bank Outer Height

                txtSRInnerGrade.Text = ""    'Right Bank Inner Grade
                txtSRInnerHeight.Text = ""   'Right Bank Inner Height
                txtSRBottomWidth.Text = ""   'Right Bank Bottom Width
                txtSROuterGrade.Text = ""    'Right Bank Outer Grade
                txtSROuterHeight.Text = ""   'Right Bank Outer Height
            ' Both walls are emptied field by field. DeleteDesPara reloads defaults through
            ' InitialDefaultKeepOutWall only for code 7, after this clear.
            Case TDesParaType.DES_KEEPOUTDUSTWALL
                txtLWallTopHeight.Text = ""      'Left Dust Wall Top Height
                txtLWallTopWidth.Text = ""       'Left Dust Wall Top Width
                txtLWallBackGrade.Text = ""      'Left Dust Wall Back Grade
                txtLPoiseWeightStageWidth.Text = ""       'left Keep Out Dust Wall PoiseWeightStage Width

                txtLWallChestGrade.Text = ""     'Left Dust Wall Chest Grade
                txtLWallHeightH1.Text = ""       'Left Dust Wall Height H1
                txtLWallHeightH2.Text = ""       'Left Dust Wall Height H2
                txtLWallToeHeight.Text = ""      'Left Dust Wall Toe Height
                txtLWallToeWidth.Text = ""       'Left Dust Wall Toe Width
                txtLWallBottomGrade.Text = ""    'Left Dust Wall Bottom Grade

                txtRWallTopHeight.Text = ""      'Right Dust Wall Top Height
                txtRWallTopWidth.Text = ""       'Right Dust Wall Top Width
                txtRWallBackGrade.Text = ""      'Right Dust Wall Back Grade
                txtRPoiseWeightStageWidth.Text = ""   'Right Keep Out Dust Wall  PoiseWeightStage Width

                txtRWallChestGrade.Text = ""     'Right Dust Wall Chest Grade
                txtRWallHeightH1.Text = ""       'Right Dust Wall Height H1
                txtRWallHeightH2.Text = ""       'Right Dust Wall Height H2
                txtRWallToeHeight.Text = ""      'Right Dust Wall Toe Height
                txtRWallToeWidth.Text = ""       'Right Dust Wall Toe Width
                txtRWallBottomGrade.Text = ""    'Right Dust Wall Bottom Grade

        End Select
    End Sub

#End Region



End Class
End Namespace
