Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text
Imports DataImportExport
Imports DataImportExport.BackupDataImport
Imports DataImportExport.EM2
Imports LanviRio.DataBase
Imports LanviRio.Entity
Imports LanviRio.Forms
Imports LanviRio.Main.modMain
Imports Xunit

''' <summary>002's backup export and import, called as the project tree calls it (gobjDB.cnnEM, the operator's contract).</summary>
<Collection("modMain")>
Public Class BackupTests

    ''' <summary>A contract with a sub-contract, two stations, a ground line with points and a drain per station.</summary>
    Private Shared Function AddProject(ByVal pName As String) As CSubContract
        ' AddContractWithSubContract creates the contract and sub-contract. SetCurrent then makes
        ' them current, and CPeg_Frm and gobjSubContract below work on that current sub-contract.
        Dim objSub As CSubContract = AddContractWithSubContract(pName)
        CProjectTree_Frm.SetCurrent(objSub.ContractId, objSub.SubContractId)
        Dim dtPeg As DataTable = CPeg_Frm.LoadPegTable(objSub.SubContractId)
        For Each strNo As String In New String() {"K0+000", "K0+020"}
            Dim objRow As DataRow = dtPeg.NewRow()
            objRow("pegno") = strNo
            dtPeg.Rows.Add(objRow)
        Next
        ' The stations are saved first and CalculateMile runs after them. The station rows must
        ' exist before the TraPegs loop below can read their ids.
        CPeg_Frm.SavePegs(dtPeg, Nothing)
        CPeg_Frm.CalculateMile()
        gobjDB.OpenConnection()
        For Each objPeg As CTraPeg In gobjSubContract.TraPegs.TraPegs
            ' Each station gets one ground line, numbered 0, with consheight 10.5. That value is
            ' compared after the round trip, under a culture whose decimal separator is a comma.
            gobjDB.Insert("Insert Into line(pegid,lineno,consheight) Values(" & objPeg.PegID & ",0,10.5)")
            For i As Integer = 0 To 2
                ' Each station gets three points. Their pointno runs 0 to 2, abheight 100 to 102
                ' and widthtozero -5, 0, 5. With two stations this gives the 6 point rows checked
                ' at the start of the first test.
                gobjDB.Insert("Insert Into point(pegid,lineno,pointno,abheight,widthtozero) Values(" & objPeg.PegID & ",0," & i & "," & (100 + i) & "," & (i * 5 - 5) & ")")
            Next
            ' There is one drain per station, with 0.4, 0.3 and 1.5 in three of its columns. The
            ' havedrain flag is set on the station alongside it.
            gobjDB.Insert("Insert Into drain(pegid,lbottomwidth,lrnnerPointHeight,leftDtnGrade) Values(" & objPeg.PegID & ",0.4,0.3,1.5)")
            gobjDB.Update("Update peg Set havedrain=True Where pegid=" & objPeg.PegID)
        Next
        Return objSub
    End Function

    Private Shared Function Dump(ByVal pDB As CDAOBase, ByVal pSql As String) As String()
        Dim dt As DataTable = pDB.GetDatatable(pSql)
        ' Each row is flattened to its values joined by "|". Comparing these arrays checks both
        ' the values and the row order. Convert.ToString uses the current culture, so both sides
        ' are dumped under the same culture.
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Convert.ToString(v)))).ToArray()
    End Function

    ''' <summary>
    ''' No id column is selected, so the comparison holds whatever ids the import assigns. The
    ''' contract and sub-contract queries have no order, but each returns a single row. The others
    ''' order by rowno, and by pointno for points.
    ''' </summary>
    Private Shared ReadOnly PROJECT_QUERIES As String() = {
        "Select contractname,contracttype From contract",
        "Select subcontractname,beginpegno,endpegno From subcontract",
        "Select pegno,rowno,pegmile,havedrain From peg Order by rowno",
        "Select peg.pegno,line.lineno,line.consheight From peg,line Where peg.pegid=line.pegid Order by peg.rowno",
        "Select peg.pegno,point.pointno,point.abheight,point.widthtozero From peg,point Where peg.pegid=point.pegid Order by peg.rowno,point.pointno",
        "Select peg.pegno,drain.lbottomwidth,drain.lrnnerPointHeight,drain.leftDtnGrade From peg,drain Where peg.pegid=drain.pegid Order by peg.rowno"}

    Private Shared Function ExportCurrentContract() As String
        ' The backup file goes into a new directory from NewDatabaseDir, named with the .BDD
        ' extension the import tests use.
        Dim strFile As String = Path.Combine(NewDatabaseDir(), "backup.BDD")
        Dim objExport As New EM2ImportExport
        Dim objParam As New ExportParam
        objParam.Connection = gobjDB.cnnEM
        ' Export takes the operator's current contract, which SetCurrent in AddProject chose.
        objParam.ContractID = CInt(gobjOperator.CurContractId)
        objParam.DestinationFileName = strFile
        objExport.Export(objParam)
        Return strFile
    End Function

    Private Shared Sub ImportFile(ByVal pFile As String, Optional ByVal pHandler As ImportExportEventHandler = Nothing, Optional ByVal pOperatorId As Integer = Integer.MinValue)
        Dim objImport As New EM2ImportExport
        Dim objParam As New ImportParam
        ' The handler is attached only when one is given. Tests that expect no naming question
        ' pass none.
        If Not pHandler Is Nothing Then AddHandler objImport.ImportExportEvent, pHandler
        ' Integer.MinValue is the value passed when the caller gives no operator. The first test
        ' passes 7 to import as a different operator.
        objParam.OperatorID = pOperatorId
        objParam.Connection = gobjDB.cnnEM
        objParam.Source = pFile
        objImport.Import(objParam)
    End Sub

    <Fact>
    Public Sub AnExportedContractImportsIntoAnEmptyDatabaseUnchanged()
        LoginAsAdmin()
        AddProject("一标")
        Dim objSource As CDAOBase = gobjDB
        ' The expected rows are read from the exporting database now, before the second login
        ' switches gobjDB.
        Dim strExpected As String()() = PROJECT_QUERIES.Select(Function(q) Dump(objSource, q)).ToArray()
        ' This guards the setup: 2 stations × 3 points must give 6 point rows, or the later
        ' comparison would prove little.
        Assert.Equal(6, strExpected(4).Length)
        Dim strFile As String = ExportCurrentContract()

        ' The second login provides the database the backup is imported into. The rows compared
        ' below come from gobjDB after this point.
        LoginAsAdmin()
        ' imported by an operator who is not the system manager, on a system whose decimal separator is a comma
        Dim objCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE uses a comma as its decimal separator. The comparison after the import shows
        ' values such as 10.5 and 0.4 arrive unchanged even though the import ran under this
        ' culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            ImportFile(strFile, Nothing, 7)
        Finally
            ' The culture is restored in Finally so the rest of the test, and later tests in the
            ' collection, run under the original culture even if Import throws.
            Threading.Thread.CurrentThread.CurrentCulture = objCulture
        End Try
        For i As Integer = 0 To PROJECT_QUERIES.Length - 1
            Assert.Equal(strExpected(i), Dump(gobjDB, PROJECT_QUERIES(i)))
        Next
        ' The imported contract (id 1) is linked to operator 7, the id passed to the import, and
        ' the sub-contract likewise.
        Assert.Equal(New String() {"7|1"}, Dump(gobjDB, "Select operatorid,contractid From conmanager"))
        Assert.Equal(New String() {"7|1"}, Dump(gobjDB, "Select operatorid,subcontractid From subconmanager"))
    End Sub

    <Fact>
    Public Sub ImportingUnderAnExistingNameAsksForANewName()
        LoginAsAdmin()
        AddProject("一标")
        Dim strFile As String = ExportCurrentContract()
        Dim strAsked As New List(Of String)
        gobjDB.OpenConnection()
        ImportFile(strFile, Sub(sender As Object, args As ImportExportEventArgs)
                                ' On StopForNaming the handler records the clashing name, proposes
                                ' a numbered one and sets Retry. With one clash the question comes
                                ' exactly once, and the copy is saved as "一标(1)".
                                If args.Tag = EventTag.StopForNaming Then
                                    strAsked.Add(args.Name)
                                    args.Name = "一标(" & strAsked.Count & ")"
                                    args.Tag = EventTag.Retry
                                End If
                            End Sub)
        Assert.Equal(New String() {"一标"}, strAsked.ToArray())
        Assert.Equal(New String() {"一标", "一标(1)"}, Dump(gobjDB, "Select contractname From contract Order by contractid"))

        ' Breaking off at the question leaves the database as it was.
        Assert.Throws(Of UserBreakException)(Sub() ImportFile(strFile, Sub(sender As Object, args As ImportExportEventArgs)
                                                                           ' Setting Break at the naming question makes Import
                                                                           ' throw UserBreakException. The count of 2
                                                                           ' afterwards shows no third contract was written.
                                                                           If args.Tag = EventTag.StopForNaming Then args.Tag = EventTag.Break
                                                                       End Sub))
        Assert.Equal(2, Dump(gobjDB, "Select contractname From contract").Length)
    End Sub

    <Fact>
    Public Sub AnOldBackupDatabaseImportsWithItsDrainColumnsSet()
        ' A 2.23 backup: the drain table has the inner point height but not the DTN columns.
        LoginAsAdmin()
        AddProject("旧标")
        gobjDB.OpenConnection()
        ' K0+000 has only a left inner point height, K0+020 only a right one.
        gobjDB.Update("Update drain Set lslopefoottodrainwidth=1.5,rslopefoottodrainwidth=1")
        ' The second station (index 1, K0+020) loses its left inner point height and gets a right
        ' one of 0.3, so each station has the inner height on one side only.
        gobjDB.Update("Update drain Set lrnnerPointHeight=Null,rinnerPointHeight=0.3 Where pegid=" & gobjSubContract.TraPegs.TraPegs(1).PegID)
        For Each strCol As String In New String() {"leftDtnInnerWidth", "leftOuterHeight", "leftDtnGrade", "rightDtnInnerWidth", "rightOuterHeight", "rightDtnGrade"}
            ' Dropping these six columns gives the drain table the layout the test treats as a
            ' 2.23 backup.
            gobjDB.Update("ALTER TABLE drain DROP COLUMN " & strCol)
        Next
        ' The connection is closed before the file is handed to the importer. The database file
        ' behind gobjDB then serves as the backup source, through DataSource.
        gobjDB.CloseConnection()
        Dim strBackup As String = gobjDB.cnnEM.DataSource

        LoginAsAdmin()
        ' BackupDataImporter reads the old database file and writes into gobjDB, which after the
        ' new login is the database of the new session.
        Dim objResult As ImportResult = New BackupDataImporter(gobjDB, strBackup).Import()
        Assert.True(objResult.IsSucess, objResult.ResultDescription)
        Assert.Equal(EM2Version.V223, objResult.BackupDataVersion)
        ' Both stations are reported with their contract, sub-contract and station number. The
        ' sub-contract name is the contract name with "-1" appended.
        Assert.Equal(New String() {"旧标|旧标-1|K0+000", "旧标|旧标-1|K0+020"},
                     objResult.AlternativeDrainSlopeWidthInfos.Select(Function(i) i.ContractName & "|" & i.SubcontractName & "|" & i.PegNo).ToArray())
        ' On each station, the side that kept an inner point height ends with a slope-foot width
        ' of 2, while the other side keeps its value (1 at K0+000, 1.5 at K0+020). The new outer
        ' height, inner width and grades are filled with 0.6, 0.6, 1 and 1.
        Assert.Equal(New String() {"K0+000|2|1|0.6|0.6|1|1", "K0+020|1.5|2|0.6|0.6|1|1"},
                     Dump(gobjDB, "Select peg.pegno,drain.lslopefoottodrainwidth,drain.rslopefoottodrainwidth,drain.leftOuterHeight,drain.leftDtnInnerWidth,drain.leftDtnGrade,drain.rightDtnGrade From peg,drain Where peg.pegid=drain.pegid Order by peg.rowno"))
    End Sub

    <Fact>
    Public Sub AFileThatIsNotABackupIsRefused()
        LoginAsAdmin()
        Dim strDir As String = NewDatabaseDir()
        Dim strText As String = Path.Combine(strDir, "text.BDD")
        ' Plain text with no backup header is refused as a broken source.
        File.WriteAllText(strText, "not a backup file")
        Assert.Throws(Of SourceBrokenException)(Sub() ImportFile(strText))

        Dim strOther As String = Path.Combine(strDir, "other.BDD")
        Dim bytPrefix As Byte() = Encoding.ASCII.GetBytes("EMBDD1.0.0")
        ' The file is a length byte followed by that many ASCII bytes of prefix. This prefix is
        ' rejected as an incompatible version rather than as a broken file.
        File.WriteAllBytes(strOther, New Byte() {CByte(bytPrefix.Length)}.Concat(bytPrefix).ToArray())
        Assert.Throws(Of VersionImcompatibleException)(Sub() ImportFile(strOther))

        ' A path that does not exist gets its own exception type, distinct from a broken or
        ' incompatible file.
        Assert.Throws(Of SourceFileNotFoundException)(Sub() ImportFile(Path.Combine(strDir, "missing.BDD")))

        ' The right prefix over an object of a type that no backup holds: refused before that object is built.
        Dim strForeign As String = Path.Combine(strDir, "foreign.BDD")
        bytPrefix = Encoding.ASCII.GetBytes("EMBDD2.2.4.61")
        Using fs As FileStream = File.Create(strForeign)
            ' The header is a length byte, the prefix, then the Int32 1 in BitConverter's byte
            ' order. After it comes a BinaryFormatter stream of a ForeignRecord.
            fs.WriteByte(CByte(bytPrefix.Length)) : fs.Write(bytPrefix, 0, bytPrefix.Length) : fs.Write(BitConverter.GetBytes(1), 0, 4)
            Call New BinaryFormatter().Serialize(fs, New ForeignRecord)
        End Using
        ' Built is Shared and would keep a value from an earlier run, so it is reset just before
        ' the import.
        ForeignRecord.Built = False
        Assert.Throws(Of SourceBrokenException)(Sub() ImportFile(strForeign))
        ' Built stays False only if the OnDeserialized callback never ran, which shows the
        ' ForeignRecord object was not deserialized.
        Assert.False(ForeignRecord.Built)
        ' The refused file leaves no contract behind.
        Assert.Empty(Dump(gobjDB, "Select contractname From contract"))
    End Sub

    <Serializable>
    Public Class ForeignRecord
        ''' <summary>
        ''' Shared, so the test can read the flag without a reference to any instance the import
        ''' might build.
        ''' </summary>
        Public Shared Built As Boolean
        ''' <summary>
        ''' The formatter calls this method once it has finished building the object, so Built turns
        ''' True only if a ForeignRecord is actually deserialized.
        ''' </summary>
        <OnDeserialized>
        Private Sub Deserialized(ByVal pContext As StreamingContext)
            Built = True
        End Sub
    End Class
End Class
