Option Compare Text

Imports LanviRio.Entity

''' <summary>
''' 输出(图形、报表)所取的桩与施工线范围：所选分项工程的全部桩，其中起止桩之间的桩，以及这些桩施工线的线号范围。
''' </summary>
Public Class CTabeleOperate
    ''' <summary>
    ''' 已读入的桩与其所属分项工程号；置 Nothing 时下次 InitAllPegs 重新读库。
    ''' </summary>
    Public gobjNowPegs() As CTraPeg
    ''' <summary>
    ''' Holds a clone, so later changes to the SubContractId array cannot make the cached pegs look
    ''' current.
    ''' </summary>
    Public glngExistSubConId() As Long

    ''' <summary>
    ''' The requested ids; their order decides the order of pegs in gobjNowPegs.
    ''' </summary>
    Private mlngSubContractId() As Long
    Private mobjSubContracts() As CSubContract
    Private mlngContractId As Long
    ''' <summary>
    ''' A slice of gobjNowPegs; it is cleared whenever the pegs are reloaded, because it points into
    ''' the old set.
    ''' </summary>
    Private mobjTotalPegs() As CTraPeg
    ''' <summary>
    ''' Indexes into gobjNowPegs, in either order; InitSelectPegs clamps them.
    ''' </summary>
    Private mintPegBeginIndex As Integer
    Private mintPegEndIndex As Integer
    ''' <summary>
    ''' -1 means no construction line with a number of at least 1 was found.
    ''' </summary>
    Private mintConsLineBeginIndex As Integer = -1
    Private mintConsLineEndIndex As Integer = -1
    ''' <summary>
    ''' Start at -1, the same "none" value that the construction-line range uses.
    ''' </summary>
    Private mintSelectLineBeginIndex As Integer = -1
    Private mintSelectLineEndIndex As Integer = -1
    Private misSelectTraLine As Boolean = True
    Private misSortLineByDate As Boolean
    ''' <summary>
    ''' Today is taken when the instance is created, not when the property is read.
    ''' </summary>
    Private mdtLineBeginDate As Date = Today
    Private mdtLineEndDate As Date = Today

    ''' <summary>
    ''' 桩数组，可按序号取桩(也可写作 .Item(i))，并可当作 CTraPeg() 使用。
    ''' </summary>
    Public Class CPegArray
        ''' <summary>
        ''' Stores the array reference without copying it, so changes made through the wrapper
        ''' change gobjNowPegs itself.
        ''' </summary>
        Private mobjPegs() As CTraPeg
        Public Sub New(ByVal pPegs() As CTraPeg)
            mobjPegs = pPegs
        End Sub
        Default Public ReadOnly Property Item(ByVal pIndex As Integer) As CTraPeg
            Get
                ' An index out of range throws, with no bounds check here.
                Return mobjPegs(pIndex)
            End Get
        End Property
        ''' <summary>
        ''' Widening makes the conversion implicit, so an AllPegs result can be passed wherever
        ''' CTraPeg() is expected.
        ''' </summary>
        Public Shared Widening Operator CType(ByVal pPegs As CPegArray) As CTraPeg()
            If pPegs Is Nothing Then Return Nothing
            Return pPegs.mobjPegs
        End Operator
    End Class

    ''' <summary>
    ''' The array is compared element by element in InitAllPegs, so assigning the same ids again
    ''' keeps the cached pegs.
    ''' </summary>
    Public Property SubContractId() As Long()
        Get
            Return mlngSubContractId
        End Get
        Set(ByVal Value As Long())
            mlngSubContractId = Value
        End Set
    End Property

    Public Property SubContracts() As CSubContract()
        Get
            Return mobjSubContracts
        End Get
        Set(ByVal Value As CSubContract())
            mobjSubContracts = Value
        End Set
    End Property

    Public Property ContractId() As Long
        Get
            Return mlngContractId
        End Get
        Set(ByVal Value As Long)
            mlngContractId = Value
        End Set
    End Property

    ''' <summary>
    ''' 所选分项工程的全部桩(InitAllPegs 读入)；没有桩时为 Nothing。
    ''' </summary>
    Public ReadOnly Property AllPegs() As CPegArray
        Get
            If gobjNowPegs Is Nothing Then Return Nothing
            ' Each read builds a new wrapper, but all of them share the same array.
            Return New CPegArray(gobjNowPegs)
        End Get
    End Property

    ''' <summary>
    ''' 起止桩之间(含两端)的桩(InitSelectPegs 取出)。
    ''' </summary>
    Public ReadOnly Property TotalPegs() As CTraPeg()
        Get
            Return mobjTotalPegs
        End Get
    End Property

    ''' <summary>
    ''' Not validated on set; InitSelectPegs clamps it to the loaded pegs.
    ''' </summary>
    Public Property PegBeginIndex() As Integer
        Get
            Return mintPegBeginIndex
        End Get
        Set(ByVal Value As Integer)
            mintPegBeginIndex = Value
        End Set
    End Property

    Public Property PegEndIndex() As Integer
        Get
            Return mintPegEndIndex
        End Get
        Set(ByVal Value As Integer)
            mintPegEndIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' 所取桩的施工线线号范围(InitAllConsLines 算出)；没有施工线时为 -1。
    ''' </summary>
    Public ReadOnly Property ConsLineBeginIndex() As Integer
        Get
            Return mintConsLineBeginIndex
        End Get
    End Property

    Public ReadOnly Property ConsLineEndIndex() As Integer
        Get
            Return mintConsLineEndIndex
        End Get
    End Property

    Public Property SelectLineBeginIndex() As Integer
        Get
            Return mintSelectLineBeginIndex
        End Get
        Set(ByVal Value As Integer)
            mintSelectLineBeginIndex = Value
        End Set
    End Property

    Public Property SelectLineEndIndex() As Integer
        Get
            Return mintSelectLineEndIndex
        End Get
        Set(ByVal Value As Integer)
            mintSelectLineEndIndex = Value
        End Set
    End Property

    Public Property SelectTraLine() As Boolean
        Get
            Return misSelectTraLine
        End Get
        Set(ByVal Value As Boolean)
            misSelectTraLine = Value
        End Set
    End Property

    Public Property SortLineByDate() As Boolean
        Get
            Return misSortLineByDate
        End Get
        Set(ByVal Value As Boolean)
            misSortLineByDate = Value
        End Set
    End Property

    Public Property LineBeginDate() As Date
        Get
            Return mdtLineBeginDate
        End Get
        Set(ByVal Value As Date)
            mdtLineBeginDate = Value
        End Set
    End Property

    Public Property LineEndDate() As Date
        Get
            Return mdtLineEndDate
        End Get
        Set(ByVal Value As Date)
            mdtLineEndDate = Value
        End Set
    End Property

    ''' <summary>
    ''' 按分项工程号的先后读入其全部桩(各分项工程内按行号)；分项工程号与上次相同时沿用已读入的桩。
    ''' </summary>
    Public Sub InitAllPegs()
        Dim objPegs As New ArrayList
        Dim objList As CTraPegList
        Dim i As Integer
        ' Cached pegs are reused only for the same ids in the same order and a non-empty previous
        ' result; if the last load found no pegs, every call reads the database again.
        If SameIds(mlngSubContractId, glngExistSubConId) AndAlso Not gobjNowPegs Is Nothing Then Exit Sub
        ' Everything is cleared first, so a load with no ids leaves no stale pegs or slice behind.
        gobjNowPegs = Nothing
        glngExistSubConId = Nothing
        mobjTotalPegs = Nothing
        ' glngExistSubConId stays Nothing here, so the next call reloads.
        If mlngSubContractId Is Nothing Then Exit Sub
        For i = 0 To UBound(mlngSubContractId)
            ' A fresh list is made for each id, and its pegs are appended in id order: ids {7, 3}
            ' give all pegs of 7, then all pegs of 3.
            objList = New CTraPegList
            objList.SubContractId = mlngSubContractId(i)
            objList.InitialList()
            If Not objList.TraPegs Is Nothing Then objPegs.AddRange(objList.TraPegs)
        Next
        ' ToArray with the element type gives a real CTraPeg() that CType can cast; with no pegs
        ' the field stays Nothing.
        If objPegs.Count > 0 Then gobjNowPegs = CType(objPegs.ToArray(GetType(CTraPeg)), CTraPeg())
        ' The ids are recorded even when no pegs were found.
        glngExistSubConId = CType(mlngSubContractId.Clone, Long())
    End Sub

    Private Shared Function SameIds(ByVal pIds1() As Long, ByVal pIds2() As Long) As Boolean
        Dim i As Integer
        ' Nothing never matches, even when both arrays are Nothing, so an unset cache always
        ' reloads.
        If pIds1 Is Nothing OrElse pIds2 Is Nothing Then Return False
        If pIds1.Length <> pIds2.Length Then Return False
        For i = 0 To UBound(pIds1)
            If pIds1(i) <> pIds2(i) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' 取出起止桩之间(含两端，起止可颠倒)的桩。
    ''' </summary>
    Public Sub InitSelectPegs()
        Dim i, intBegin, intEnd As Integer
        mobjTotalPegs = Nothing
        If gobjNowPegs Is Nothing Then Exit Sub
        ' Begin 8 and end 3 with six pegs (upper bound 5) give 3 to 5, which is three pegs; a
        ' negative begin is clamped to 0.
        intBegin = Math.Max(0, Math.Min(mintPegBeginIndex, mintPegEndIndex))
        intEnd = Math.Min(UBound(gobjNowPegs), Math.Max(mintPegBeginIndex, mintPegEndIndex))
        ' Both indexes past the end, such as 7 and 9 with upper bound 5, give begin 7 and end 5,
        ' so TotalPegs stays Nothing.
        If intEnd < intBegin Then Exit Sub
        ReDim mobjTotalPegs(intEnd - intBegin)
        For i = intBegin To intEnd
            ' Peg references are copied, so lines loaded later by InitAllConsLines stay on the
            ' shared peg objects.
            mobjTotalPegs(i - intBegin) = gobjNowPegs(i)
        Next
    End Sub

    ''' <summary>
    ''' 读入所取桩的施工线，算出线号范围：起为最小线号，止为最大线号；pCommonOnly 为 True 时止为各桩都有的最大线号。
    ''' </summary>
    Public Sub InitAllConsLines(Optional ByVal pCommonOnly As Boolean = False)
        Dim i, j, intPegMax As Integer
        mintConsLineBeginIndex = -1
        mintConsLineEndIndex = -1
        If mobjTotalPegs Is Nothing Then Exit Sub
        For i = 0 To UBound(mobjTotalPegs)
            ' Lines are loaded only for pegs that have none yet and are then kept on the peg, so
            ' later calls do not read them again.
            If mobjTotalPegs(i).ConsLines Is Nothing Then mobjTotalPegs(i).InitialAllConsLine()
            ' A peg without any line numbered 1 or more reports -1.
            intPegMax = -1
            If Not mobjTotalPegs(i).ConsLines Is Nothing Then
                For j = 0 To UBound(mobjTotalPegs(i).ConsLines)
                    With mobjTotalPegs(i).ConsLines(j)
                        ' Line numbers below 1 are ignored for both ends of the range.
                        If .LineNo >= 1 Then
                            If mintConsLineBeginIndex = -1 OrElse .LineNo < mintConsLineBeginIndex Then mintConsLineBeginIndex = .LineNo
                            If .LineNo > intPegMax Then intPegMax = .LineNo
                        End If
                    End With
                Next
            End If
            ' The first peg seeds the end with its own maximum. With pCommonOnly, later pegs take
            ' the minimum: maxima 4, 6, 3 give 3, against 6 without it. A peg with no lines brings
            ' the end to -1.
            If pCommonOnly AndAlso i > 0 Then
                mintConsLineEndIndex = Math.Min(mintConsLineEndIndex, intPegMax)
            Else
                mintConsLineEndIndex = Math.Max(mintConsLineEndIndex, intPegMax)
            End If
        Next
        ' A range whose end is below 1 or below its start is reset to -1 at both ends.
        If mintConsLineEndIndex < 1 OrElse mintConsLineEndIndex < mintConsLineBeginIndex Then
            mintConsLineBeginIndex = -1
            mintConsLineEndIndex = -1
        End If
    End Sub
End Class
