Imports System.IO
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Forms
Imports LanviRio.Main.modMain
Imports Xunit

''' <summary>The program's globals (modMain) are shared, so the tests that use them run one at a time.</summary>
<CollectionDefinition("modMain", DisableParallelization:=True)>
Public Class ProgramGlobalsCollection
End Class

''' <summary>The session as Main and the login start it, on a fresh copy of the database the build makes.</summary>
Friend Module ProgramSession
    ''' <summary>
    ''' Each call makes a new temp folder named with a 32-digit GUID and copies the seeded database
    ''' next to the test binaries into it, so every session starts from the same rows and writes
    ''' never reach the build output or another test's copy.
    ''' </summary>
    Friend Function NewDatabaseDir() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "lanvirio-start-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NorneRix0.MDB"), Path.Combine(strDir, "NorneRix0.MDB"))
        Return strDir
    End Function

    ''' <summary>Globals as Main creates them, the database as the login opens it, the operator list loaded.</summary>
    Friend Sub StartSession()
        ' Globals are replaced in the order Main creates them, before the database opens, so no
        ' test sees objects left by an earlier test.
        gobjCommon = New CCommon
        gobjMain_Frm = New CMain_Frm
        gobjOperator = New COperator
        gobjSubContract = New CSubContract
        ' Asserting here stops the test at the open instead of failing later on an empty operator
        ' list.
        Assert.True(CFrmsLogin.OpenDataBase(NewDatabaseDir()))
        ' The operator list is built only after the database is open, since InitialList runs on it
        ' straight away.
        gobjOperatorList = New COperatorList
        gobjOperatorList.InitialList()
    End Sub

    Friend Sub LoginAsAdmin()
        StartSession()
        ' Operator index 0 with an empty password is the seeded administrator, as
        ' LoginAcceptsTheSeededOperatorAndRefusesAWrongPassword shows.
        Assert.True(New CFrmsLogin().Login(0, ""))
    End Sub

    ''' <summary>
    ''' The contract is added before its sub-contract, which is then added under it, so the returned
    ''' sub-contract carries the ContractId that callers read. For example, "一标" yields the
    ''' sub-contract "一标-1", running from K0+000 to K0+000.
    ''' </summary>
    Friend Function AddContractWithSubContract(ByVal pName As String) As CSubContract
        Dim objContract As New CContract
        Dim objSub As New CSubContract
        objContract.ContractName = pName
        objContract.ContractType = TProjectType.ROAD
        CBaseInfo_Frm.AddContract(objContract)
        objSub.SubContractName = pName & "-1"
        objSub.BeginPegNo = "K0+000"
        objSub.EndPegNo = "K1+000"
        CBaseInfo_Frm.AddSubContract(objContract, objSub)
        Return objSub
    End Function
End Module

''' <summary>
''' Joining the collection that has parallel runs turned off keeps these tests from overwriting each
''' other's modMain globals.
''' </summary>
<Collection("modMain")>
Public Class StartTests

    <Fact>
    Public Sub LoginAcceptsTheSeededOperatorAndRefusesAWrongPassword()
        StartSession()
        Dim objLogin As New CFrmsLogin
        Dim objPlaceholder As COperator = gobjOperator

        Assert.False(objLogin.Login(0, "wrong"))
        ' A refused login leaves gobjOperator as the very object StartSession created, which
        ' Assert.Same checks.
        Assert.Same(objPlaceholder, gobjOperator)

        Assert.True(objLogin.Login(0, ""))
        Assert.Equal("admin", gobjOperator.OperatorName)
        Assert.True(gobjOperator.isSysManager)
        Assert.Same(gobjOperatorList.GetByIndex(0), gobjOperator)
        ' The login date is stored in the operator row.
        Dim objList As New COperatorList
        objList.InitialList()
        Assert.Equal(Today, objList.GetByIndex(0).LogDate.Date)
    End Sub

    <Fact>
    Public Sub BaseInfoAddsEditsAndDeletesAContractWithItsSubContract()
        LoginAsAdmin()
        Dim objSub As CSubContract = AddContractWithSubContract("一标")
        Dim objContract As CContract = gobjOperator.MixContracts.GetById(objSub.ContractId)
        Assert.True(objContract.ContractId > 0)
        Assert.True(objSub.SubContractId > 0)
        Assert.Equal(objSub.SubContractId, gobjOperator.SubContracts(0).SubContractId)

        objContract.ContractName = "一标(改)"
        objContract.FillType1 = "土方"
        CBaseInfo_Frm.UpdateContract(objContract)
        objSub.SubContractName = "K0-K2"
        objSub.GrassHeight = 0.3
        CBaseInfo_Frm.UpdateSubContract(objContract, objSub)

        ' A separate list is loaded here, so the checks see the stored values and not the edited
        ' objects.
        Dim objAll As New CContractList
        objAll.isSysManager = True
        objAll.InitialList()
        Dim objRead As CContract = objAll.GetById(objContract.ContractId)
        Assert.Equal("一标(改)", objRead.ContractName)
        Assert.Equal("土方", objRead.FillType1)
        objRead.InitialSubContracts()
        Assert.Equal(1, objRead.GetSubContractsCount())
        Assert.Equal("K0-K2", objRead.GetSubContractByIndex(0).SubContractName)
        Assert.Equal(0.3, objRead.GetSubContractByIndex(0).GrassHeight)

        CBaseInfo_Frm.DelContract(objContract)
        objAll.InitialList()
        Assert.Null(objAll.GetById(objContract.ContractId))
        ' The fresh database has no other sub-contracts, so no rows at all proves that deleting
        ' the contract also removed its sub-contract.
        Assert.False(gobjDB.SelectDB("Select * From subcontract").HasRows)
        Assert.Null(gobjOperator.MixContracts.GetById(objContract.ContractId))
    End Sub

    <Fact>
    Public Sub StationChainageIsComputedForTheSubContractsStations()
        LoginAsAdmin()
        Dim objSub As CSubContract = AddContractWithSubContract("二标")
        CProjectTree_Frm.SetCurrent(objSub.ContractId, objSub.SubContractId)
        Assert.Equal(objSub.SubContractId, gobjSubContract.SubContractId)
        Dim objList As New COperatorList
        objList.InitialList()
        ' Reading the operator list again shows that SetCurrent also stored the current
        ' sub-contract in the operator row.
        Assert.Equal(objSub.SubContractId, objList.GetByIndex(0).CurSubContractId)

        ' K0+100 is a chain break: after it the names start again at K0+080.
        Dim dtPeg As DataTable = CPeg_Frm.LoadPegTable(objSub.SubContractId)
        ' After the break at K0+100, names restart from K0+080. K0+090 therefore lies 10 m past
        ' the break: 100 + (90 − 80) = 110.
        For Each strNo As String In New String() {"K0+000", "K0+050.5", "K0+100", "K0+090"}
            Dim objRow As DataRow = dtPeg.NewRow()
            objRow("pegno") = strNo
            If strNo = "K0+100" Then
                objRow("isbreakpeg") = True
                objRow("breakpegno") = "K0+080"
            End If
            dtPeg.Rows.Add(objRow)
        Next
        CPeg_Frm.SavePegs(dtPeg, Nothing)
        Assert.Equal(4, gobjSubContract.TraPegs.Count)

        ' The test expects -1 from CalculateMile, then reloads the table to read the pegmile
        ' values it wrote.
        Assert.Equal(-1, CPeg_Frm.CalculateMile())
        dtPeg = CPeg_Frm.LoadPegTable(objSub.SubContractId)
        Assert.Equal(New Double() {0, 50.5, 100, 110}, dtPeg.Rows.Cast(Of DataRow)().Select(Function(r) CDbl(r("pegmile"))).ToArray())
        ' Row numbers follow the order the pegs were added, starting at 1.
        Assert.Equal(New Integer() {1, 2, 3, 4}, dtPeg.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("rowno"))).ToArray())
    End Sub

    <Fact>
    Public Sub APasswordChangeIsStored()
        LoginAsAdmin()
        Assert.False(CChangePwd_Frm.ChangePassWord("wrong", "neu"))
        Assert.True(CChangePwd_Frm.ChangePassWord("", "neu"))

        ' Login checks the password against gobjOperatorList, so the list is reloaded before the
        ' old and new passwords are tried.
        gobjOperatorList.InitialList()
        Assert.False(New CFrmsLogin().Login(0, ""))
        Assert.True(New CFrmsLogin().Login(0, "neu"))
    End Sub

    <Fact>
    Public Sub AnOperatorIsAddedAndGivenAContract()
        LoginAsAdmin()
        Dim objSub As CSubContract = AddContractWithSubContract("三标")
        Dim objNew As COperator = CSystem_Frm.AddOperator("李四", "pw", False)
        Assert.True(objNew.OperatorId > gobjOperator.OperatorId)
        ' A second contract with no rights granted makes the counts of 1 below show that the new
        ' operator sees only the contract granted to it.
        AddContractWithSubContract("四标")
        CSystem_Frm.SetContractRight(objNew, objSub.ContractId, True)
        CSystem_Frm.SetSubContractRight(objNew, objSub.SubContractId, True)

        ' The new operator logs in and sees that contract and sub-contract only.
        gobjOperatorList.InitialList()
        Assert.Equal(2L, gobjOperatorList.Count)
        ' The password match is case-sensitive: "PW" is refused where "pw" is accepted.
        Assert.False(New CFrmsLogin().Login(1, "PW"))
        Assert.True(New CFrmsLogin().Login(1, "pw"))
        Assert.Equal("李四", gobjOperator.OperatorName)
        Assert.Equal(1L, gobjOperator.PureContracts.Count)
        Assert.Equal(1L, gobjOperator.MixContracts.Count)
        Assert.Equal("三标", gobjOperator.MixContracts.GetByIndex(0).ContractName)
        Assert.Equal(objSub.SubContractId, Assert.Single(gobjOperator.SubContracts).SubContractId)

        CSystem_Frm.SetContractRight(objNew, objSub.ContractId, False)
        ' The contract lists are only rebuilt when InitialPureConList or InitialMixConList is
        ' called, so each one is re-run after the right changes.
        gobjOperator.InitialPureConList()
        Assert.Equal(0L, gobjOperator.PureContracts.Count)
        ' The sub-contract right alone still shows its contract.
        gobjOperator.InitialMixConList()
        Assert.Equal(1L, gobjOperator.MixContracts.Count)
        Assert.Equal("三标", gobjOperator.MixContracts.GetByIndex(0).ContractName)
    End Sub
End Class
