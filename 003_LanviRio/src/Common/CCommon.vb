Option Compare Text

Imports System.Drawing.Printing
Imports LanviRio.Entity
Imports LanviRio.ControlCls
Imports LanviRio.Main.modMain
Imports NorvoVel.LanviRioComponent

Namespace Common
''' <summary>
''' 公用操作：文本规整、桩号规整、断面点三种高程表达的换算、绑定列表与工程树、按名创建解析器。
''' </summary>
Public Class CCommon

    ''' <summary>
    ''' 存库前的文本：Nothing 为空串，去掉首尾空格，其余不变。
    ''' </summary>
    Public Shared Function GetString(ByVal pValue As String) As String
        ' Returning an empty string for Nothing lets callers chain Replace and ToUpper on the
        ' result without a null check, as GetRightPegNo does.
        If pValue Is Nothing Then Return ""
        Return pValue.Trim
    End Function

    ''' <summary>
    ''' 规整桩号：去空格、大写，"+" 后米数的整数部分补足三位，如 K0+20 为 K0+020，K1+5.5 为 K1+005.5。
    ''' </summary>
    Public Function GetRightPegNo(ByVal pPegNo As String) As String
        ' Spaces are removed before any searching, so "k0 + 20" and "K0+20" end up as the same
        ' text.
        Dim strPegNo As String = GetString(pPegNo).Replace(" ", "").ToUpper
        ' LastIndexOf takes the final "+", so only the metre part after it is padded; a peg number
        ' with no "+" comes back cleaned but unpadded.
        Dim intPlus As Integer = strPegNo.LastIndexOf("+")
        If intPlus < 0 Then Return strPegNo
        Dim strMeter As String = strPegNo.Substring(intPlus + 1)
        Dim intPoint As Integer = strMeter.IndexOf(".")
        ' IIf evaluates both branches even when there is no point, so the Max guard keeps
        ' Substring from being called with a length of -1; for "5.5" strInt is "5", for "20" it is
        ' "20".
        Dim strInt As String = IIf(intPoint < 0, strMeter, strMeter.Substring(0, System.Math.Max(intPoint, 0)))
        ' Zeros go in front of the whole metre text, so any fraction is kept: "5.5" has a
        ' one-digit integer part and gets two zeros, giving "005.5"; integer parts of three or
        ' more digits are left as they are.
        If strInt.Length < 3 Then strMeter = New String("0"c, 3 - strInt.Length) & strMeter
        ' Everything up to and including the "+" is kept unchanged.
        Return strPegNo.Substring(0, intPlus + 1) & strMeter
    End Function

#Region "断面点"
    ''' <summary>
    ''' 由 pHeightMode 指定的一种表达(绝对：距中桩宽度+高程；相对中桩：宽度+相对中桩高；相对前点：相对前点宽、高)
    ''' 推出点的其余两种表达。pHeight 为中桩高程(地面线为地面高程，设计线为设计高程，施工线为施工高程)。
    ''' "前点"是朝中桩方向的相邻点：中桩左侧的点以其右邻为前点，中桩及右侧的点以其左邻为前点，紧邻中桩的点以中桩(0, pHeight)为前点。
    ''' 点按从左到右的顺序给出，顺序与点号不变。高程缺失(NaN)的点其推出的高也缺失。
    ''' pIsPara 表示点由设计参数生成，换算与其他点相同。
    ''' </summary>
    Public Shared Sub RefreshLinePoints(ByVal pPoints() As CSurveyPoint, ByVal pHeight As Double, _
                                        Optional ByVal pHeightMode As THeightMode = THeightMode.HEIGHT_AB, _
                                        Optional ByVal pIsPara As Boolean = False)
        Dim i, intCenter As Integer
        ' Nothing to convert for a missing or empty array.
        If pPoints Is Nothing OrElse pPoints.Length = 0 Then Exit Sub
        For i = 0 To UBound(pPoints)
            ' One missing point stops the whole conversion before anything is written, so every
            ' point is left unchanged.
            If pPoints(i) Is Nothing Then Exit Sub
        Next

        ' In this mode widths and absolute heights are rebuilt by adding the relative steps
        ' outward from the centre peg.
        If pHeightMode = THeightMode.HEIGHT_TO_PRE Then
            '左侧点的前点宽度为负，左侧点在前：最后一个负值之后即为中桩右侧
            intCenter = 0
            ' intCenter ends one past the last point with a negative WidthToPre; for WidthToPre
            ' -3, -2, 2, 4 it is 2. A point with WidthToPre 0 counts as being on the right.
            For i = 0 To UBound(pPoints)
                If pPoints(i).WidthToPre < 0 Then intCenter = i + 1
            Next
            ' The left side is walked from the centre outward, because each point adds onto its
            ' right neighbour, which must already be computed.
            For i = intCenter - 1 To 0 Step -1
                If i = intCenter - 1 Then
                    ' Example with pHeight 100: WidthToPre -2 and HeightToPre 0.5 give -2 and
                    ' 100.5; the next point outward with -3 and -1 gives -5 and 99.5.
                    pPoints(i).WidthToZero = pPoints(i).WidthToPre
                    pPoints(i).AbHeight = pHeight + pPoints(i).HeightToPre
                Else
                    pPoints(i).WidthToZero = pPoints(i + 1).WidthToZero + pPoints(i).WidthToPre
                    pPoints(i).AbHeight = pPoints(i + 1).AbHeight + pPoints(i).HeightToPre
                End If
            Next
            ' The right side is walked left to right, each point adding onto its left neighbour.
            For i = intCenter To UBound(pPoints)
                If i = intCenter Then
                    pPoints(i).WidthToZero = pPoints(i).WidthToPre
                    pPoints(i).AbHeight = pHeight + pPoints(i).HeightToPre
                Else
                    pPoints(i).WidthToZero = pPoints(i - 1).WidthToZero + pPoints(i).WidthToPre
                    ' A NaN step makes this point's height NaN and, through the sum, every point
                    ' further out on the same side.
                    pPoints(i).AbHeight = pPoints(i - 1).AbHeight + pPoints(i).HeightToPre
                End If
            Next
            ' HeightToZero can only be derived once every absolute height is known.
            For i = 0 To UBound(pPoints)
                pPoints(i).HeightToZero = pPoints(i).AbHeight - pHeight
            Next
            ' Leaving here keeps the code below from recomputing WidthToPre from values that were
            ' just derived from it.
            Exit Sub
        End If

        ' In the other two modes WidthToZero is already given, so only the missing height form is
        ' filled in: HEIGHT_TO_ZERO yields AbHeight, any other mode yields HeightToZero.
        For i = 0 To UBound(pPoints)
            If pHeightMode = THeightMode.HEIGHT_TO_ZERO Then
                pPoints(i).AbHeight = pHeight + pPoints(i).HeightToZero
            Else
                pPoints(i).HeightToZero = pPoints(i).AbHeight - pHeight
            End If
        Next

        '中桩右侧(含中桩)的第一个点
        intCenter = pPoints.Length
        ' intCenter starts at Length, so if every point lies left of the centre, all of them take
        ' the left-side branch. Otherwise the first point with WidthToZero >= 0, including one
        ' exactly on the centre, starts the right side.
        For i = 0 To UBound(pPoints)
            If pPoints(i).WidthToZero >= 0 Then
                intCenter = i
                Exit For
            End If
        Next
        For i = 0 To UBound(pPoints)
            ' The two points next to the centre measure from (0, pHeight). For widths -5, -2, 0,
            ' 3, intCenter is 2, so points 1 and 2 get -2 and 0, point 0 gets -3, and point 3 gets
            ' 3.
            If i = intCenter - 1 OrElse i = intCenter Then
                pPoints(i).WidthToPre = pPoints(i).WidthToZero
                pPoints(i).HeightToPre = pPoints(i).AbHeight - pHeight
            ElseIf i < intCenter Then
                ' Left points subtract their right neighbour, so their WidthToPre is negative; the
                ' HEIGHT_TO_PRE branch depends on that sign to find the centre.
                pPoints(i).WidthToPre = pPoints(i).WidthToZero - pPoints(i + 1).WidthToZero
                pPoints(i).HeightToPre = pPoints(i).AbHeight - pPoints(i + 1).AbHeight
            Else
                pPoints(i).WidthToPre = pPoints(i).WidthToZero - pPoints(i - 1).WidthToZero
                pPoints(i).HeightToPre = pPoints(i).AbHeight - pPoints(i - 1).AbHeight
            End If
        Next
    End Sub

    ''' <summary>
    ''' 断面点转为画板点：X 为距中桩宽度，Y 为绝对高程(缺失时画在 pHeight)，PointID 为点的序号。
    ''' </summary>
    Public Shared Function PointsToPaint(ByVal pPoints() As CSurveyPoint, ByVal pHeight As Single) As CDataType.TTransectPoint()
        Dim i As Integer
        Dim arrRet() As CDataType.TTransectPoint
        ' Returns Nothing rather than an empty array, so callers must check for it.
        If pPoints Is Nothing OrElse pPoints.Length = 0 Then Return Nothing
        ReDim arrRet(UBound(pPoints))
        For i = 0 To UBound(pPoints)
            With arrRet(i)
                ' PointID is the position in pPoints rather than any stored point number, so it
                ' can index straight back into the input array.
                .PointID = i
                .OfLineID = pPoints(i).LineNo
                .OfPegID = pPoints(i).Pegid
                .X = CSng(pPoints(i).WidthToZero)
                ' A missing height is drawn at pHeight, so Y is NaN only if pHeight itself is NaN.
                If Double.IsNaN(pPoints(i).AbHeight) Then
                    .Y = pHeight
                Else
                    .Y = CSng(pPoints(i).AbHeight)
                End If
            End With
        Next
        Return arrRet
    End Function
#End Region

#Region "列表与工程树"
    ''' <summary>
    ''' 把标段的全部桩绑定到列表(显示桩号，值为 PegID)，并选中操作员上次的桩(没有则选第一个)。
    ''' </summary>
    Public Shared Sub BindPegList(ByVal pListBox As ListBox, ByVal pSubContract As CSubContract)
        Dim i As Integer
        ' DataSource is released before Items.Clear, because a data-bound ListBox rejects direct
        ' changes to its Items.
        pListBox.DataSource = Nothing
        pListBox.Items.Clear()
        ' With no sub-contract or no pegs, the list stays empty and unbound.
        If pSubContract Is Nothing OrElse pSubContract.TraPegs.TraPegs Is Nothing Then Exit Sub
        pListBox.DisplayMember = "PegNo"
        pListBox.ValueMember = "PegID"
        pListBox.DataSource = pSubContract.TraPegs.TraPegs
        ' Binding can leave the first item selected; clearing the selection lets the search below
        ' decide what is selected.
        pListBox.ClearSelected()
        For i = 0 To pListBox.Items.Count - 1
            ' gobjOperator may be Nothing, and in that case the first peg is selected.
            If Not gobjOperator Is Nothing AndAlso CType(pListBox.Items(i), CTraPeg).PegID = gobjOperator.CurPegId Then
                pListBox.SelectedIndex = i
                Exit Sub
            End If
        Next
        If pListBox.Items.Count > 0 Then pListBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' 把一个桩的线绑定到列表(显示线名，值为线号)。pHasConsLine：列出施工线；pOnlyConsLine：只列施工线，
    ''' 否则依次为地面线、施工线、设计线；pOnlyHavePoints：只列有点的线。
    ''' </summary>
    Public Shared Sub BindLineList(ByVal pListBox As ListBox, ByVal pTraPeg As CTraPeg, ByVal pHasConsLine As Boolean, _
                                   ByVal pOnlyConsLine As Boolean, ByVal pOnlyHavePoints As Boolean)
        Dim arrLines As New ArrayList
        Dim i As Integer
        If Not pTraPeg Is Nothing Then
            ' The call order sets the list order. pOnlyConsLine drops the ground and design lines
            ' whatever pHasConsLine says, so True/False yields an empty list.
            If Not pOnlyConsLine Then AddLine(arrLines, pTraPeg.TraLine, pOnlyHavePoints)
            If pHasConsLine AndAlso Not pTraPeg.ConsLines Is Nothing Then
                For i = 0 To UBound(pTraPeg.ConsLines)
                    AddLine(arrLines, pTraPeg.ConsLines(i), pOnlyHavePoints)
                Next
            End If
            If Not pOnlyConsLine Then AddLine(arrLines, pTraPeg.DesLine, pOnlyHavePoints)
        End If
        BindLines(pListBox, arrLines)
    End Sub

    ''' <summary>
    ''' 多个桩的施工线按线号合并后绑定到列表(同一线号只列一次，按线号排序)。
    ''' </summary>
    Public Shared Sub BindLineList(ByVal pListBox As ListBox, ByVal pTraPegs() As CTraPeg)
        ' A SortedList keyed by LineNo removes duplicates and sorts by number in one step; the
        ' first peg found with a given number supplies the object that is shown.
        Dim objLines As New SortedList
        Dim i, j As Integer
        If Not pTraPegs Is Nothing Then
            For i = 0 To UBound(pTraPegs)
                If Not pTraPegs(i) Is Nothing AndAlso Not pTraPegs(i).ConsLines Is Nothing Then
                    For j = 0 To UBound(pTraPegs(i).ConsLines)
                        If Not objLines.ContainsKey(pTraPegs(i).ConsLines(j).LineNo) Then
                            objLines.Add(pTraPegs(i).ConsLines(j).LineNo, pTraPegs(i).ConsLines(j))
                        End If
                    Next
                End If
            Next
        End If
        ' The values are copied into an ArrayList because DataSource needs an IList.
        BindLines(pListBox, New ArrayList(objLines.Values))
    End Sub

    Private Shared Sub AddLine(ByVal pLines As ArrayList, ByVal pLine As CLine, ByVal pOnlyHavePoints As Boolean)
        If pLine Is Nothing Then Exit Sub
        ' A line with Count 0 is dropped only when pOnlyHavePoints is set.
        If pOnlyHavePoints AndAlso pLine.Count = 0 Then Exit Sub
        pLines.Add(pLine)
    End Sub

    Private Shared Sub BindLines(ByVal pListBox As ListBox, ByVal pLines As ArrayList)
        pListBox.DataSource = Nothing
        pListBox.Items.Clear()
        ' An empty collection is left unbound, with no members set.
        If pLines.Count = 0 Then Exit Sub
        pListBox.DisplayMember = "LineName"
        pListBox.ValueMember = "LineNo"
        pListBox.DataSource = pLines
    End Sub

    ''' <summary>
    ''' 工程树：第一层为合同(Tag 为 ContractId)，其下为该合同的分项工程(Tag 为 SubContractId)。
    ''' </summary>
    Public Sub InitialTreeProject(ByVal pTree As TreeView, ByVal pContracts As CContractList, ByVal pSubContracts() As CSubContract)
        Dim i, j As Integer
        Dim objContract As CContract
        Dim objNode As TreeNode
        ' BeginUpdate stops repainting while the tree is rebuilt; EndUpdate at the end draws it
        ' again.
        pTree.BeginUpdate()
        pTree.Nodes.Clear()
        If Not pContracts Is Nothing Then
            For i = 0 To pContracts.Count - 1
                objContract = pContracts.GetByIndex(i)
                objNode = pTree.Nodes.Add(objContract.ContractName)
                objNode.Tag = objContract.ContractId
                If Not pSubContracts Is Nothing Then
                    ' Every contract scans the whole sub-contract array; a sub-contract whose
                    ' ContractId matches no contract never appears.
                    For j = 0 To UBound(pSubContracts)
                        If pSubContracts(j).ContractId = objContract.ContractId Then
                            ' The id stored in Tag is what SpecifyNodeForTree compares after CLng.
                            objNode.Nodes.Add(pSubContracts(j).SubContractName).Tag = pSubContracts(j).SubContractId
                        End If
                    Next
                End If
            Next
        End If
        pTree.EndUpdate()
    End Sub

    ''' <summary>
    ''' 选中工程树中 Tag 为 pSubContractId 的分项工程节点。
    ''' </summary>
    Public Shared Sub SpecifyNodeForTree(ByVal pTree As TreeView, ByVal pSubContractId As Long)
        Dim objContract, objSub As TreeNode
        ' Only second-level nodes are searched, so a contract node whose Tag holds the same number
        ' never matches; the first match wins.
        For Each objContract In pTree.Nodes
            For Each objSub In objContract.Nodes
                If CLng(objSub.Tag) = pSubContractId Then
                    ' The parent is expanded so the selected node is visible.
                    objContract.Expand()
                    pTree.SelectedNode = objSub
                    Exit Sub
                End If
            Next
        Next
    End Sub
#End Region

    ''' <summary>
    ''' 按类型名(配置文件 ImportDesSection 的值)创建设计线文件解析器；类型不存在时为 Nothing。
    ''' </summary>
    Public Shared Function CreateInstance(ByVal pTypeName As String) As IParaDataFromFile
        If pTypeName Is Nothing OrElse pTypeName.Trim = "" Then Return Nothing
        ' This assembly is searched first, ignoring case (third argument) and without throwing
        ' when the type is not found (second argument).
        Dim objType As Type = GetType(CCommon).Assembly.GetType(pTypeName.Trim, False, True)
        ' Type.GetType is the fallback; an assembly-qualified name lets it reach types in other
        ' assemblies.
        If objType Is Nothing Then objType = Type.GetType(pTypeName.Trim, False, True)
        If objType Is Nothing Then Return Nothing
        ' TryCast gives Nothing when the type does not implement IParaDataFromFile; Activator
        ' needs a public parameterless constructor.
        Return TryCast(Activator.CreateInstance(objType), IParaDataFromFile)
    End Function

    ''' <summary>
    ''' 系统中是否安装了打印机。
    ''' </summary>
    Public Shared Function JudgePrintersExtant() As Boolean
        ' Any failure while querying printers is treated as no printer being installed.
        Try
            Return PrinterSettings.InstalledPrinters.Count > 0
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
End Namespace
