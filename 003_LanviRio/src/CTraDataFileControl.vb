' Moves stake cross-section data between text files and the stake objects held in TraPegs.
' InputTraData and InputDesData read a whole TXT or CSV file into memory. For each held stake they
' scan the lines for a matching stake number, store and save the parsed values, and list in the
' given ListBox each stake that got no usable line. InputDesLineData hands parsing to an
' IParaDataFromFile, binds each parsed stake to a held one with the same number and saves its
' design line. OutputTraData writes surveyed points in the two-row layout InputTraData reads, and
' ReCurrentSort renumbers rowno in the database. The three imports drive the shared progress bar
' ucProcess, and all four file methods catch every exception and show its message.
Option Compare Text

Imports LanviRio.Entity
Imports LanviRio.Main.modMain
Imports LanviRio.Common
Imports LanviRio.ControlCls
Imports System.IO
Public Class CTraDataFileControl
    ''' <summary>
    ''' Stakes that every import and export method walks through; it has to be set before any of
    ''' them is called, since each reads its elements or Length.
    ''' </summary>
    Private objTraPegs_A() As CTraPeg

    ''' <summary>
    ''' Process and Descript are only stored and returned; no method in this class reads or writes
    ''' them.
    ''' </summary>
    Private intProcess_A As Integer
    Private strDescript_A As String
	Public Property TraPegs() As CTraPeg()
		Get
			Return objTraPegs_A
		End Get
		Set(ByVal value As CTraPeg())
			objTraPegs_A = value
		End Set
	End Property
	Public Property Process() As Integer
		Get
			Return intProcess_A
		End Get
		Set(ByVal value As Integer)
			intProcess_A = value
		End Set
	End Property
	Public Property Descript() As String
		Get
			Return strDescript_A
		End Get
		Set(ByVal value As String)
			strDescript_A = value
		End Set
	End Property

    '根据点的类型设置点的数据
    Private Sub SetPointByMode(ByRef pTraPoint As CTraPoint, ByVal pX As Double, ByVal pY As Double, ByVal pHeightMode As THeightMode)
        ' Each height mode writes a different pair of CTraPoint fields: HEIGHT_AB and
        ' HEIGHT_TO_ZERO both take X as WidthToZero but put Y in AbHeight or HeightToZero, and
        ' HEIGHT_TO_PRE uses the ToPre pair; any other mode leaves the point untouched.
        Select Case pHeightMode
            Case THeightMode.HEIGHT_AB
                pTraPoint.WidthToZero = pX
                pTraPoint.AbHeight = pY
            Case THeightMode.HEIGHT_TO_ZERO
                pTraPoint.WidthToZero = pX
                pTraPoint.HeightToZero = pY
            Case THeightMode.HEIGHT_TO_PRE
                pTraPoint.WidthToPre = pX
                pTraPoint.HeightToPre = pY
        End Select
    End Sub

    '根据点的类型获取点的形象数据
    Private Sub GetPointByMode(ByVal pTraPoint As CTraPoint, ByVal pHeight As THeightMode, ByRef pX As Double, ByRef pY As Double)
        ' Reads back exactly the pair SetPointByMode writes for the same mode, so an export in one
        ' mode gives what an import in that mode stored; for any other mode pX and pY keep the
        ' caller's values.
        Select Case pHeight
            Case THeightMode.HEIGHT_AB
                pX = pTraPoint.WidthToZero
                pY = pTraPoint.AbHeight
            Case THeightMode.HEIGHT_TO_ZERO
                pX = pTraPoint.WidthToZero
                pY = pTraPoint.HeightToZero
            Case THeightMode.HEIGHT_TO_PRE
                pX = pTraPoint.WidthToPre
                pY = pTraPoint.HeightToPre
        End Select
    End Sub
    '导入地形数据
    Public Sub InputTraData(ByVal pFullFileName As String, _
                            ByVal pHeightMode As THeightMode, _
                            ByVal pFileFormat As TFileFormat, _
                            ByRef pListBox As System.Windows.Forms.ListBox)
        ' intTmp counts the lines read and intPoint is the index of the next point to add; both
        ' start at 0, and intPoint goes back to 0 after each stake is stored or abandoned.
        Dim intTmp As Integer, aryStr() As String, strTmp As String, strTra() As String, strTra2() As String, i As Integer, j As Integer, k As Integer, intPoint As Integer
        Dim pTraPeg As CTraPeg, X As Double, Y As Double
        ' Any exception ends the whole import with its message. Stakes saved before the failure
        ' stay saved.
        Try
            Select Case pFileFormat
                Case TFileFormat.TXT_FORMAT, TFileFormat.CSV_FORMAT
                    ' The whole file is kept in aryStr, one element per line, because every stake
                    ' rescans all lines; an empty file or the XLS format leaves aryStr Nothing, so
                    ' UBound raises on the first stake and the outer Catch ends the import.
                    Dim fileIO As New IO.StreamReader(pFullFileName)

                    While fileIO.Peek <> -1
                        ReDim Preserve aryStr(intTmp)
                        aryStr(intTmp) = fileIO.ReadLine
                        intTmp = intTmp + 1
                    End While
                    fileIO.Close()
                Case TFileFormat.XLS_FORMAT
                    '未完成
            End Select

            pListBox.Items.Clear()
            ' One progress step per held stake; Value is set back to 0 only after the last stake.
            gobjMain_Frm.ucProcess.Maximum = objTraPegs_A.Length
            For i = 0 To objTraPegs_A.Length - 1
                gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Value + 1
                pTraPeg = objTraPegs_A(i)
                ' InitialTraLine is called before TraLine is used below, and the shared connection
                ' is closed and reopened for every stake before its line is saved.
                pTraPeg.InitialTraLine()
                gobjDB.CloseConnection()
                gobjDB.OpenConnection()
                ' Lines are scanned from the top for each stake; j also carries the result, ending
                ' at UBound+1 when no line matched or a value failed to convert, which the check
                ' after this loop turns into a ListBox entry.
                For j = 0 To UBound(aryStr)
                    Select Case pFileFormat
                        ' CSV accepts one line of PegNo,X1,Y1,X2,Y2,... pairs, or a
                        ' PegNo,X1,X2,... line followed by a line that starts with a comma and
                        ' holds the Y values; that next line is taken as the Y row, and skipped by
                        ' the scan through j = j + 1, only when its second field is not blank.
                        Case TFileFormat.CSV_FORMAT
                            strTra = Split(aryStr(j), ",")
                            strTra2 = Nothing
                            If aryStr.Length > j + 1 Then
                                If aryStr(j + 1).StartsWith(",") Then
                                    strTra2 = Split(aryStr(j + 1), ",")
                                    If Not strTra2(1).Trim = "" Then
                                        j = j + 1
                                    Else
                                        strTra2 = Nothing
                                    End If
                                Else
                                    strTra2 = Nothing
                                End If
                            End If
                        ' In TXT the next line is taken as the Y row when its first cell is blank.
                        Case TFileFormat.TXT_FORMAT
                            strTra = Split(aryStr(j), vbTab)
                            Dim iValue As Integer = 1
                            Dim jValue As Integer = 1
                            If aryStr.Length > (j + 1) Then
                                strTra2 = Split(aryStr(j + 1), vbTab)
                                If strTra2(0).Trim = "" Then
                                    iValue = 1
                                    jValue = 1
                                    ' Blank cells are squeezed out of the Y row by moving each
                                    ' non-blank cell down to index iValue; for example cells "",
                                    ' "", "1.2", "", "3.4" become "", "1.2", "3.4" with iValue
                                    ' ending at 3, so the Y values sit at indexes 1, 2, ... even
                                    ' when the row held extra tabs.
                                    For jValue = 1 To strTra2.Length - 1
                                        If Not strTra2(jValue).Trim = "" Then
                                            If iValue <> jValue Then
                                                strTra2(iValue) = strTra2(jValue).Trim
                                            End If
                                            '如果iValue要和jValue相同，继续递增
                                            iValue = iValue + 1
                                        End If
                                    Next
                                    ' iValue starts at 1 and only grows, so this branch keeps the
                                    ' compacted row and consumes the line.
                                    If iValue > 0 Then
                                        ReDim Preserve strTra2(0 To iValue - 1)
                                        j = j + 1
                                    Else
                                        strTra2 = Nothing
                                    End If
                                Else
                                    strTra2 = Nothing
                                End If
                            End If
                    End Select
                    ' Only the file's stake number is upper-cased, and String.Equals compares
                    ' case-sensitively regardless of Option Compare Text. A line matches when it
                    ' equals PegNo or PegNo plus a trailing 0, or when PegNo equals it plus ".00"
                    ' or ".000"; for example K1+200 matches PegNo K1+200.00, and K1+200.000
                    ' matches the same PegNo through the trailing 0.
                    strTmp = UCase(strTra(0))
                    Dim strCurPeg As String = UCase(pTraPeg.PegNo) & "0"
                    Dim strPegNo1 As String = strTmp & ".00"
                    Dim strPegNo2 As String = strTmp & ".000"
                    If (strTmp.Equals(pTraPeg.PegNo)) Or _
                       (strTmp.Equals(strCurPeg)) Or _
                       (pTraPeg.PegNo.Equals(strPegNo1)) Or _
                       (pTraPeg.PegNo.Equals(strPegNo2)) Then
                        '定义测量线由点号是否为0000和测点是否是0 0组合组成

                        pTraPeg.TraLine.TraPoints = Nothing
                        ' Cells from index 1 are read until the first blank one, which ends the
                        ' stake's points.
                        For k = 1 To UBound(strTra)
                            If strTra(k).Trim.Equals("") Then
                                ' In single-row mode a blank at an even k means the X at k-1 has
                                ' no Y; the ReDim keeps exactly the (k-2)/2 complete pairs, e.g. a
                                ' blank at k=6 after pairs at k=2 and k=4 keeps upper bound 1, and
                                ' a blank at k=2 leaves an empty array.
                                If strTra2 Is Nothing AndAlso k Mod 2 = 0 Then
                                    With pTraPeg.TraLine
                                        ReDim Preserve .TraPoints((k - 2) / 2 - 1)
                                    End With
                                End If
                                Exit For
                            Else
                                If strTra2 Is Nothing Then
                                    ' Points are built in pairs at each even k from cells k-1 and
                                    ' k; an odd k only holds an X that is read on the next pass.
                                    If k Mod 2 = 0 Then
                                        With pTraPeg.TraLine
                                            ReDim Preserve .TraPoints(intPoint)
                                            .TraPoints(intPoint) = New CTraPoint
                                            .TraPoints(intPoint).Pegid = pTraPeg.PegID
                                            .TraPoints(intPoint).LineNo = 0
                                            .TraPoints(intPoint).PointNo = intPoint
                                            Try
                                                ' A cell CDbl cannot convert abandons this stake: j
                                                ' is pushed past the last line so the scan stops and
                                                ' the stake is listed, and the partly filled TraLine
                                                ' is never saved.
                                                X = CDbl(strTra(k - 1))
                                                Y = CDbl(strTra(k))
                                            Catch
                                                j = UBound(aryStr) + 1
                                                intPoint = 0
                                                Exit For
                                            End Try
                                            SetPointByMode(.TraPoints(intPoint), X, Y, pHeightMode)
                                            intPoint = intPoint + 1
                                        End With
                                    End If
                                Else
                                    ' In two-row mode X comes from the first line and Y from the
                                    ' same column of the Y row; a blank Y cell ends the stake's
                                    ' points.
                                    If strTra2(k).Trim.Equals("") Then
                                        Exit For
                                    Else
                                        With pTraPeg.TraLine
                                            ReDim Preserve .TraPoints(intPoint)
                                            .TraPoints(intPoint) = New CTraPoint
                                            .TraPoints(intPoint).Pegid = pTraPeg.PegID
                                            .TraPoints(intPoint).LineNo = 0
                                            .TraPoints(intPoint).PointNo = intPoint
                                            Try
                                                X = CDbl(strTra(k))
                                                Y = CDbl(strTra2(k))
                                            Catch
                                                j = UBound(aryStr) + 1
                                                intPoint = 0
                                                Exit For
                                            End Try
                                            SetPointByMode(.TraPoints(intPoint), X, Y, pHeightMode)
                                            intPoint = intPoint + 1
                                        End With
                                    End If
                                End If

                            End If
                        Next
                        ' Only a conversion failure reaches this value, because a matched line
                        ' leaves the scan with j at most UBound.
                        If j = UBound(aryStr) + 1 Then Exit For
                        intPoint = 0
                        ' The complete points go through CCommon.RefreshLinePoints with the
                        ' stake's TraHeight and the height mode, then the line is saved and
                        ' DeleteAllDesLine(True) is called for the same stake.
                        CCommon.RefreshLinePoints(pTraPeg.TraLine.TraPoints, pTraPeg.TraHeight, pHeightMode)
                        pTraPeg.TraLine.SaveTraLine(True)
                        pTraPeg.DeleteAllDesLine(True)
                        ' Only the first matching line is used for a stake.
                        Exit For
                    Else
                        '中桩不符
                    End If
                Next
                ' True both when no line matched and when a value failed to convert, so the
                ' ListBox collects both kinds of stake.
                If j = UBound(aryStr) + 1 Then
                    pListBox.Items.Add(pTraPeg.PegNo)
                End If
            Next
            gobjMain_Frm.ucProcess.Value = 0
        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try
    End Sub




    '导入设计线数据
    Public Sub InputDesLineData(ByVal pFullFileName As String, _
                                ByVal pHeightMode As THeightMode, _
                                ByVal ParseInterface As IParaDataFromFile, _
                                ByRef pListBox As System.Windows.Forms.ListBox)

        Try
            Dim TegList As System.Collections.ArrayList
            ' The parser fills SuccessTegs and UnSuccessTegs; the failures are bound straight to
            ' the ListBox and shown by PegNo, and the progress bar counts only the successes.
            ParseInterface.Parse(pFullFileName, pHeightMode)
            gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Minimum
            gobjMain_Frm.ucProcess.Maximum = ParseInterface.SuccessTegs.Count
            TegList = ParseInterface.SuccessTegs
            pListBox.DataSource = ParseInterface.UnSuccessTegs
            pListBox.DisplayMember = "PegNo"
            ' With no parsed stake nothing is saved, but the ListBox still shows the failures.
            If TegList.Count = 0 Then
                Exit Sub
            End If
            For Each obj As Object In TegList
                Dim TmpPeg As CTraPeg = obj
                Dim HasEntity As Boolean = False
                ' Each parsed stake gets the operator's current subcontract and Bed = True before
                ' it is matched.
                TmpPeg.SubContractId = gobjOperator.CurSubContractId
                TmpPeg.Bed = True
                For Each obj2 As Object In objTraPegs_A
                    Dim pTraPeg As CTraPeg = obj2
                    ' Unlike the Equals tests in the other imports, = here follows Option Compare
                    ' Text, so stake numbers match without regard to case.
                    If pTraPeg.PegNo = TmpPeg.PegNo Then  '绑定测量中桩
                        Try
                            ' When the held stake has a design line with points, those points are
                            ' replaced by the parsed ones and the held object is saved in place of
                            ' the parsed one, so the SubContractId and Bed set above apply only
                            ' when it has no design line or no points.
                            If pTraPeg.DesLine Is Nothing Then Exit For
                            If pTraPeg.DesLine.DesPoints Is Nothing Then Exit For
                            pTraPeg.DesLine.DesPoints = TmpPeg.DesLine.DesPoints '新线替换旧线
                            TmpPeg = pTraPeg
                        Catch e As Exception
                            ' A failure while binding only shows the stake number; the loop goes
                            ' on and saves whatever TmpPeg then holds.
                            MessageBox.Show("中桩：" & pTraPeg.PegNo & "原数据不可保存")
                        End Try
                        Exit For            '绑定测量中桩
                    End If
                Next

                ' ClearRedundancy runs on the points with the height mode before each design line
                ' is saved.
                CLineCalControl.ClearRedundancy(TmpPeg.DesLine.DesPoints, pHeightMode)
                TmpPeg.SaveDesLine(True)

                gobjMain_Frm.ucProcess.Value += 1
            Next

        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try
    End Sub

    '导出地形数据
    Public Sub OutputTraData(ByVal pFullFileName As String, ByVal pHeightMode As THeightMode, ByVal pFileFormat As TFileFormat)
        Dim X, Y As Double, i, j As Integer, pTraPeg As CTraPeg, strTmp1 As String, strTmp2 As String, strSplite As String

        Try
            ' The StreamWriter creates or overwrites the file before the format is checked, so the
            ' XLS branch leaves an empty file.
            Using fileIO As New System.IO.StreamWriter(pFullFileName)
            Select Case pFileFormat
                Case TFileFormat.TXT_FORMAT, TFileFormat.CSV_FORMAT
                    ' Each stake with points becomes two lines: PegNo followed by the X values,
                    ' then the Y values in the same columns, each with three decimals. In CSV the
                    ' second line starts with the separator, as InputTraData's CSV branch expects;
                    ' in TXT its first cell is spaces as wide as PegNo, which Trim turns blank so
                    ' the TXT import takes it as a Y row.
                    If pFileFormat = TFileFormat.CSV_FORMAT Then
                        strSplite = ","
                    ElseIf pFileFormat = TFileFormat.TXT_FORMAT Then
                        strSplite = vbTab
                    End If

                    For i = 0 To (objTraPegs_A.Length - 1)
                        pTraPeg = objTraPegs_A(i)
                        ' InitialTraLine is called on every stake first; a stake whose TraLine or
                        ' TraPoints is still Nothing writes no lines.
                        pTraPeg.InitialTraLine()
                        If (Not (pTraPeg.TraLine) Is Nothing) Then
                            If (Not (pTraPeg.TraLine.TraPoints) Is Nothing) Then
                                With pTraPeg.TraLine
                                    strTmp1 = pTraPeg.PegNo
                                    If strSplite = "," Then
                                        strTmp2 = String.Empty
                                    ElseIf strSplite = vbTab Then
                                        strTmp2 = New String(" "c, strTmp1.Length)
                                    End If
                                    For j = 0 To UBound(.TraPoints)
                                        GetPointByMode(.TraPoints(j), pHeightMode, X, Y)

                                        strTmp1 = strTmp1 & strSplite & X.ToString("0.000")
                                        strTmp2 = strTmp2 & strSplite & Y.ToString("0.000")
                                        ' TXT rows are padded with spaces after each column so
                                        ' both reach the same length and the columns line up: with
                                        ' PegNo K1, X = 12.5 and Y = 3 the rows are K1, tab,
                                        ' 12.500 (9 characters) and two spaces, tab, 3.000 (8), so
                                        ' one space is added to the Y row.
                                        If strSplite = vbTab Then
                                            If strTmp1.Length > strTmp2.Length Then
                                                strTmp2 = strTmp2 & New String(" "c, strTmp1.Length - strTmp2.Length)
                                            Else
                                                strTmp1 = strTmp1 & New String(" "c, strTmp2.Length - strTmp1.Length)
                                            End If
                                        End If
                                    Next
                                End With
                                fileIO.WriteLine(strTmp1)
                                fileIO.WriteLine(strTmp2)
                            End If
                        End If
                    Next
                    fileIO.Close()
                Case TFileFormat.XLS_FORMAT
                    '未完成
            End Select
            End Using
        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try
    End Sub
    '导入设计数据
    Public Sub InputDesData(ByVal pFullFileName As String, _
                            ByVal pFileFormat As TFileFormat, _
                            ByRef pListBox As System.Windows.Forms.ListBox)
        ' i first counts the lines read and is then reused as the stake index.
        Dim i, j As Integer
        Dim aryStr() As String
        Dim strTmp As String
        Dim strTra() As String
        Dim strStationName As String
        Dim pTraPeg As CTraPeg
        Try
            Select Case pFileFormat
                Case TFileFormat.TXT_FORMAT, TFileFormat.CSV_FORMAT
                    Dim fileIO As New IO.StreamReader(pFullFileName)
                    While fileIO.Peek <> -1
                        ReDim Preserve aryStr(i)
                        aryStr(i) = fileIO.ReadLine
                        i = i + 1
                    End While
                    fileIO.Close()
                Case TFileFormat.XLS_FORMAT
                    '未完成
            End Select

            pListBox.Items.Clear()
            gobjMain_Frm.ucProcess.Maximum = objTraPegs_A.Length
            For i = 0 To (objTraPegs_A.Length - 1)
                gobjMain_Frm.ucProcess.Value = gobjMain_Frm.ucProcess.Value + 1
                pTraPeg = objTraPegs_A(i)

                ' Each line holds stake number, design height, fill area and dig area; the stake
                ' number is not upper-cased and matches only PegNo or PegNo plus a trailing 0,
                ' narrower than in InputTraData.
                For j = 0 To UBound(aryStr)
                    Select Case pFileFormat
                        Case TFileFormat.CSV_FORMAT
                            strTra = Split(aryStr(j), ",")
                        Case TFileFormat.TXT_FORMAT
                            strTra = Split(aryStr(j), vbTab)
                    End Select
                    strTmp = strTra(0)
                    strStationName = pTraPeg.PegNo & "0"
                    If (strTmp.Equals(pTraPeg.PegNo)) Or (strTmp.Equals(strStationName)) Then
                        '定义测量线由点号是否为0000和测点是否是0 0组合组成
                        pTraPeg.DesTraHeight = CDbl(strTra(1))
                        pTraPeg.DesFillArea = CDbl(strTra(2))
                        pTraPeg.DesDigArea = CDbl(strTra(3))
                        pTraPeg.SavePegDesInfor()
                        Exit For
                    Else
                        '中桩不符
                    End If
                Next
                '未成功匹配
                If j = UBound(aryStr) + 1 Then
                    pListBox.Items.Add(pTraPeg.PegNo)
                End If
            Next
            gobjMain_Frm.ucProcess.Value = 0
        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Returns the stake's current fill or dig area minus the design area stored on it, preferring
    ''' the value after variation and falling back to the one before; it is NaN when both are NaN,
    ''' and any exception is swallowed so the function returns 0.
    ''' </summary>
    Private Function CalcDifArea(ByVal pTraPeg As CTraPeg, ByVal isFill As Boolean) As Double
        Dim pDesLine As CDesLine
        Try
            ' DesLine is used when IsCalcShoulder is true and DesShoulderLine otherwise; a missing
            ' line is created through the matching Initial method, and a line without points gets
            ' InitialDesLine called.
            If gobjDesign_Frm.IsCalcShoulder(pTraPeg) Then
                pDesLine = pTraPeg.DesLine
            Else
                pDesLine = pTraPeg.DesShoulderLine
            End If
            If pDesLine Is Nothing Then
                If gobjDesign_Frm.IsCalcShoulder(pTraPeg) Then
                    pTraPeg.InitialDesLine()
                    pDesLine = pTraPeg.DesLine
                Else
                    pTraPeg.InitialDesShoulderLine()
                    pDesLine = pTraPeg.DesShoulderLine
                End If
            Else
                If pDesLine.DesPoints Is Nothing Then
                    pDesLine.InitialDesLine()
                End If
            End If

            If isFill Then
                ' Double.Equals counts NaN as equal to NaN, whereas an = comparison with NaN is
                ' always false. Example: FillAreaAfterVary 12.5 and DesFillArea 10 give 2.5.
                If (pDesLine.FillAreaBeforeVary.Equals(Double.NaN)) And (pDesLine.FillAreaAfterVary.Equals(Double.NaN)) Then
                    Return Double.NaN
                ElseIf pDesLine.FillAreaAfterVary.Equals(Double.NaN) Then
                    Return pDesLine.FillAreaBeforeVary - pTraPeg.DesFillArea
                Else
                    Return pDesLine.FillAreaAfterVary - pTraPeg.DesFillArea
                End If
            Else
                If (pDesLine.DigAreaAfterVary.Equals(Double.NaN)) And (pDesLine.DigAreaBeforeVary.Equals(Double.NaN)) Then
                    Return Double.NaN
                ElseIf pDesLine.DigAreaAfterVary.Equals(Double.NaN) Then
                    Return pDesLine.DigAreaBeforeVary - pTraPeg.DesDigArea
                Else
                    Return pDesLine.DigAreaAfterVary - pTraPeg.DesDigArea
                End If
            End If
        Catch
        End Try
    End Function
    '根据设计标高重新计算中桩排序
    Public Sub ReCurrentSort()
        Dim strSql As String, lngSubcontractId As Long
        Dim curDt As DataTable
        Dim curRowIndex As Integer
        Dim sqlstr As Object
        lngSubcontractId = gobjOperator.CurSubContractId
        ' The current subcontract's stakes are read in the database's order of pegNO, and each
        ' gets its 1-based position in rowno, so the first in that order gets 1.
        strSql = "select * from peg where subcontractid=" & lngSubcontractId.ToString & " order by pegNO"
        curDt = gobjDB.GetDatatable(strSql)
        ' A missing or empty result leaves rowno unchanged.
        If curDt Is Nothing OrElse curDt.Rows.Count <= 0 Then
            Exit Sub
        End If
        For curRowIndex = 0 To curDt.Rows.Count - 1
            ' Single quotes in the stake number are doubled so the value stays one SQL string
            ' literal, e.g. K1'A is sent as 'K1''A'.
            sqlstr = " upDate peg set rowno = " & Convert.ToString(curRowIndex + 1) & _
                                             " where PegNO='" + Replace(GetNotNullStr(curDt.Rows(curRowIndex)("PegNO")), "'", "''")
            sqlstr = sqlstr + "'"
            gobjDB.Update(sqlstr)
        Next
    End Sub
End Class
