' Holds the pegs of the current section, a date range and design parameters, and offers helpers
' that build each peg's lines and pick out its construction lines. InitAllConsLinesByDate turns
' mdtBeginDate and mdtEndDate into a pair of LineNo values for one peg. GetConsLines or
' GetAllConsLines then filter a peg's construction lines by that LineNo range. InitLines works
' over mobjTotalPegs, so that array must be filled first, and it drives the main form's progress
' bar through modMain, so the main form must already exist. Each helper shows a message box on an
' exception instead of passing it on.
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Main

Namespace ControlCls
Public Class CTableBase
    Protected objDesPara As CDesignPara               ''设计参数
    Protected intCurrContractType As TProjectType     ''当前标段类型
    Protected objRoadDesPara As CRoadDesignPara       ''路基设计参数
    ''' <summary>
    ''' Must be filled before InitLines runs; when it is Nothing, InitLines does nothing.
    ''' </summary>
    Public mobjTotalPegs() As CTraPeg                 ''关键指标数据 上行
    ''' <summary>
    ''' Exclusive bound: InitAllConsLinesByDate takes only construction lines dated strictly before
    ''' this date for the begin index.
    ''' </summary>
    Public mdtBeginDate As Date                       ''时间范围（始）
    ''' <summary>
    ''' Exclusive bound used the same way for the end index.
    ''' </summary>
    Public mdtEndDate As Date                         ''时间范围（终）

    Public Sub New()
    End Sub

    ''-------------------------------------------------------------
    ''描述: 获得指定桩点施工线方法
    ''功能:
    ''参数: pPegLines 施工线   pLineIndex  里程数
    ''返回:
    ''-------------------------------------------------------------
    Protected Function GetConsLines(ByVal pPegLines() As CConstructLine, ByVal pLineBeginIndex As Integer, ByVal pLineEndIndex As Integer) As CConstructLine()
        Dim i As Integer = 0
        Dim Index As Integer = 0

        Try
            ' Both bounds are LineNo values, not array positions, and the range is inclusive; a
            ' negative end or an end below the begin yields Nothing. Example: lines numbered 0, 1,
            ' 2, 3 with begin 1 and end 2 return the lines numbered 1 and 2, in input order.
            If Not pPegLines Is Nothing And pLineEndIndex >= 0 AndAlso pLineEndIndex >= pLineBeginIndex Then
                Dim GetConsLine() As CConstructLine

                For i = 0 To UBound(pPegLines)
                    If pPegLines(i).LineNo >= pLineBeginIndex AndAlso pPegLines(i).LineNo <= pLineEndIndex Then
                        ' The result grows by one element per match, so its length equals the
                        ' match count and it keeps the input order.
                        ReDim Preserve GetConsLine(Index)
                        GetConsLine(Index) = pPegLines(i)
                        Index = Index + 1
                    End If
                Next

                ' With no match the caller gets Nothing rather than an empty array, so callers
                ' must test for Nothing.
                If Index = 0 Then
                    Return Nothing
                Else
                    Return GetConsLine
                End If
            End If
            Return Nothing
        Catch ex As Exception
            ' After the message box the function falls through and returns Nothing, the same as
            ' for no match.
            MsgBox("CTableBase:GetConsLines" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Function

    ''-------------------------------------------------------------
    ''描述: 获得指定桩点施工线方法
    ''功能:
    ''参数: pPegLines 施工线   pLineIndex  里程数
    ''返回:
    ''-------------------------------------------------------------
    Public Function GetAllConsLines(ByVal pPegLines() As CConstructLine, ByVal pLineEndIndex As Integer) As CConstructLine()
        Dim i As Integer
        Dim Index As Integer = 0

        Try
            ' Same filter as GetConsLines with the lower bound fixed at 1, so a line whose LineNo
            ' is 0 or below is never returned; e.g. LineNo values 0, 1, 2, 5 with end 2 give the
            ' lines numbered 1 and 2.
            If Not pPegLines Is Nothing And pLineEndIndex >= 0 Then
                Dim GetConsLine() As CConstructLine
                For i = 0 To UBound(pPegLines)
                    If pPegLines(i).LineNo >= 1 And pPegLines(i).LineNo <= pLineEndIndex Then
                        ReDim Preserve GetConsLine(Index)
                        GetConsLine(Index) = pPegLines(i)
                        Index = Index + 1
                    End If
                Next
                If Index = 0 Then
                    Return Nothing
                Else
                    Return GetConsLine
                End If
            End If
            Return Nothing
        Catch ex As Exception
            MsgBox("CTableBase:GetAllConsLines" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Function

    ''-------------------------------------------------------------
    ''描述：初始化方法
    ''功能:
    ''参数：pSelectTraLine 初始化设计   pSelectDesLine  初始化地面高程
    ''返回: pSelectConsLine  初始化施工线
    ''-------------------------------------------------------------
    Protected Sub InitLines(ByVal pSelectTraLine As Boolean, ByVal pSelectDesLine As Boolean, ByVal pSelectConsLine As Boolean)
        Dim i As Integer
        Dim IntProcess As Integer
        Try
            If Not mobjTotalPegs Is Nothing Then
                ' The progress maximum is the peg count times the number of selected passes; e.g.
                ' 10 pegs with all three flags set gives 30, one step per peg per pass.
                IntProcess = 0
                If pSelectTraLine Then
                    IntProcess = IntProcess + (UBound(mobjTotalPegs) + 1)
                End If
                If pSelectDesLine Then
                    IntProcess = IntProcess + (UBound(mobjTotalPegs) + 1)
                End If
                If pSelectConsLine Then
                    IntProcess = IntProcess + (UBound(mobjTotalPegs) + 1)
                End If

                modMain.gobjMain_Frm.ucProcess.Value = 0
                modMain.gobjMain_Frm.ucProcess.Minimum = 0
                modMain.gobjMain_Frm.ucProcess.Maximum = IntProcess

                If pSelectTraLine Then
                    For i = 0 To UBound(mobjTotalPegs)
                        mobjTotalPegs(i).InitialTraLine()
                        ' The step is capped so the bar never gets a value above its maximum.
                        If modMain.gobjMain_Frm.ucProcess.Value < IntProcess Then
                            modMain.gobjMain_Frm.ucProcess.Value += 1
                        End If
                    Next
                End If
                If pSelectDesLine Then
                    For i = 0 To UBound(mobjTotalPegs)
                        ' The contract type is read again for every peg, from the operator's
                        ' current contract.
                        intCurrContractType = CInt(modMain.gobjOperator.MixContracts.GetById(modMain.gobjOperator.CurContractId).ContractType)
                        If intCurrContractType = TProjectType.ROAD Then
                            ''如果是路基工程，没有计算加铺层，第一次默认值为无加铺层
                            objRoadDesPara = New CRoadDesignPara()
                            mobjTotalPegs(i).DesPara = objRoadDesPara
                            objRoadDesPara.PegId = mobjTotalPegs(i).PegID
                            objRoadDesPara.InitialStructureLayer()
                            ' Both branches build the design line; the shoulder line is built as
                            ' well only when IfCalDustShoulder is false.
                            If objRoadDesPara.StructureLayer.IfCalDustShoulder Then
                                mobjTotalPegs(i).InitialDesLine()
                            Else
                                mobjTotalPegs(i).InitialDesLine()
                                mobjTotalPegs(i).InitialDesShoulderLine()
                            End If
                        Else
                            mobjTotalPegs(i).InitialDesLine()
                        End If
                        If modMain.gobjMain_Frm.ucProcess.Value < IntProcess Then
                            modMain.gobjMain_Frm.ucProcess.Value += 1
                        End If
                    Next
                End If
                If pSelectConsLine Then
                    For i = 0 To UBound(mobjTotalPegs)
                        Call mobjTotalPegs(i).InitialAllConsLine()
                        modMain.gobjMain_Frm.ucProcess.Value += 1
                    Next
                End If
                ' One further capped step after all passes, then the bar is reset to 0.
                If modMain.gobjMain_Frm.ucProcess.Value < IntProcess Then
                    modMain.gobjMain_Frm.ucProcess.Value += 1
                End If
                modMain.gobjMain_Frm.ucProcess.Value = 0
            End If
        Catch ex As Exception
            MsgBox("CTableBase:InitLines" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
            ' The bar is reset after an error as well, so a failed run does not leave it part
            ' filled.
            modMain.gobjMain_Frm.ucProcess.Value = 0
        End Try
    End Sub

    ''-------------------------------------------------------------
    ''描述:在起止时间范围内初始化该断面所有施工线方法
    ''功能: 
    ''参数: pTraPeg 桩    
    ''返回: pBeginLineIndex 起始时间线索引 pEndLineIndex 中止时间线索引  pSelectTraLine 初始时间线前设计
    ''-------------------------------------------------------------
    Public Sub InitAllConsLinesByDate(ByVal pTraPeg As CTraPeg, ByRef pBeginLineIndex As Integer, ByRef pEndLineIndex As Integer, ByRef pSelectTraLine As Boolean)
        Dim i As Integer
        Dim blnFirstEnd As Boolean = True
        Dim blnFirstBegin As Boolean = True
        Dim dtConsBegin As Date
        Dim dtConsEnd As Date

        Try
            ' Both outputs start at -1 and keep that value when no construction line is dated
            ' before the bound, including when the peg has no construction lines.
            pBeginLineIndex = -1
            pEndLineIndex = -1
            If Not pTraPeg.ConsLines Is Nothing Then
                For i = 0 To UBound(pTraPeg.ConsLines)
                    ' Keeps the line with the latest date strictly before mdtBeginDate: the first
                    ' line that qualifies seeds the search, and later ones replace it only with a
                    ' strictly later date, so among equal dates the earlier one in the array wins.
                    If blnFirstBegin Then
                        If pTraPeg.ConsLines(i).ConstructData < mdtBeginDate Then
                            pBeginLineIndex = pTraPeg.ConsLines(i).LineNo
                            dtConsBegin = pTraPeg.ConsLines(i).ConstructData
                            blnFirstBegin = False
                        End If
                    Else
                        If pTraPeg.ConsLines(i).ConstructData > dtConsBegin And pTraPeg.ConsLines(i).ConstructData < mdtBeginDate Then
                            pBeginLineIndex = pTraPeg.ConsLines(i).LineNo
                            dtConsBegin = pTraPeg.ConsLines(i).ConstructData
                        End If
                    End If
                    ' The same search against mdtEndDate. Example: lines on day 5 (LineNo 1), day
                    ' 40 (LineNo 2) and day 80 (LineNo 3), with the range from day 30 to day 60,
                    ' give begin 1 and end 2.
                    If blnFirstEnd Then
                        If pTraPeg.ConsLines(i).ConstructData < mdtEndDate Then
                            pEndLineIndex = pTraPeg.ConsLines(i).LineNo
                            dtConsEnd = pTraPeg.ConsLines(i).ConstructData
                            blnFirstEnd = False
                        End If
                    Else
                        If pTraPeg.ConsLines(i).ConstructData > dtConsEnd And pTraPeg.ConsLines(i).ConstructData < mdtEndDate Then
                            pEndLineIndex = pTraPeg.ConsLines(i).LineNo
                            dtConsEnd = pTraPeg.ConsLines(i).ConstructData
                        End If
                    End If
                Next
            End If
            ' pSelectTraLine is True only when no construction line precedes the begin date; the
            ' two indexes are LineNo numbers, the same numbering GetConsLines filters on.
            If pBeginLineIndex = -1 Then
                pSelectTraLine = True
            Else
                pSelectTraLine = False
            End If
        Catch ex As Exception
            ' On an exception the indexes keep whatever they had reached, and pSelectTraLine keeps
            ' the caller's value.
            MsgBox("CTableBase:InitAllConsLinesByDate" & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "错误提示！")
        End Try
    End Sub

End Class
End Namespace
