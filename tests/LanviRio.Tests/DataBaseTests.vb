Imports System.Data.OleDb
Imports System.IO
Imports LanviRio.DataBase
Imports Xunit

''' <summary>CDAOBase on a database made by the build from the shipped schema, as the program and 002 use it.</summary>
Public Class DataBaseTests

    Private Shared Function OpenDatabase() As CDAOBase
        Dim db As New CDAOBase(NewDatabaseDir(), "NorneRix0.MDB", "")
        Assert.True(db.OpenConnection())
        Return db
    End Function

    <Fact>
    Public Sub RowInsertedWithParametersIsReadBackWithJetTypes()
        Dim db As CDAOBase = OpenDatabase()
        Dim cmd As New OleDbCommand
        cmd.CommandText = "Insert Into operator(operatorname,passwords,issysmanager,logdate,contractid,subcontractid,pegid,disposaltype) Values (?,?,?,?,?,?,?,?)"
        cmd.Parameters.Add("@operatorname", OleDbType.VarChar).Value = "张三"
        cmd.Parameters.Add("@passwords", OleDbType.VarChar).Value = "pw"
        cmd.Parameters.Add("@issysmanager", OleDbType.Boolean).Value = True
        cmd.Parameters.Add("@logdate", OleDbType.DBDate).Value = New Date(2009, 3, 5, 14, 30, 0)
        cmd.Parameters.Add("@contractid", OleDbType.Integer).Value = 7L
        cmd.Parameters.Add("@subcontractid", OleDbType.Integer).Value = DBNull.Value
        cmd.Parameters.Add("@pegid", OleDbType.Integer).Value = -1L
        cmd.Parameters.Add("@disposaltype", OleDbType.Integer).Value = 2
        db.Insert(cmd)
        Dim cmd2 As New OleDbCommand
        cmd2.CommandText = "Insert Into subcontract (subcontractname,contractid,grassheight) Values (?,?,?)"
        cmd2.Parameters.Add("@subcontractname", OleDbType.VarChar).Value = "K0-K10"
        cmd2.Parameters.Add("@contractid", OleDbType.Integer).Value = 7L
        cmd2.Parameters.Add("@grassheight", OleDbType.Double).Value = 0.15
        db.Insert(cmd2)

        Dim r As OleDbDataReader = db.SelectDB("Select * From operator Where operatorname='张三'")
        Assert.True(r.Read())
        Assert.IsType(Of Integer)(r("OperatorID"))
        Assert.Equal(True, r("issysmanager"))
        Assert.Equal(New Date(2009, 3, 5), r("logdate"))
        Assert.Equal(7, r("contractid"))
        Assert.Equal(DBNull.Value, r("subcontractid"))
        Assert.Equal("pw", r("passwords"))
        Assert.False(r.Read())

        r = db.SelectDB("Select Max(subcontractid) As maxsubcontractid, grassheight From subcontract Where contractid=7")
        Assert.True(r.Read())
        Assert.Equal(1, r("maxsubcontractid"))
        Assert.Equal(0.15, r("grassheight"))
    End Sub

    <Fact>
    Public Sub UpdateAndDeleteChangeWhatSelectReturns()
        Dim db As CDAOBase = OpenDatabase()
        db.Insert("Insert Into peg(subcontractid,rowno,pegno,pegmile,isbed,breakpegno) Values(3,1,'K1+000',1000,False,'')")
        db.Insert("Insert Into line(pegid,lineno,consheight) Values(1,0,12.5)")
        ' Jet takes True as -1 and a number glued to the next keyword.
        db.Update("Update peg Set isbreakpeg=True,desheight=2.5 Where subcontractid = 3and pegno='k1+000'")
        db.Update("Update line Set consheight=13 Where pegid = 1and lineno = 0")

        Dim r As OleDbDataReader = db.SelectDB("Select pegno,desheight From peg Where subcontractid=3 and isbreakpeg=-1 Order by rowno")
        Assert.True(r.Read())
        Assert.Equal("K1+000", r("PegNO"))
        Assert.Equal(2.5, r("desheight"))
        r = db.SelectDB("Select consheight From line Where pegid = 1and lineno = 0")
        Assert.True(r.Read())
        Assert.Equal(13.0, r("consheight"))

        db.Delete("Delete From peg Where pegno='K1+000'")
        Assert.False(db.SelectDB("Select * From peg").HasRows)
    End Sub

    <Fact>
    Public Sub GetDatatableFillsTheFirstTable()
        Dim db As CDAOBase = OpenDatabase()
        db.Insert("Insert Into peg(subcontractid,rowno,pegno) Values(1,2,'K2')")
        db.Insert("Insert Into peg(subcontractid,rowno,pegno) Values(1,1,'K1')")
        db.CloseConnection()

        Dim dt As DataTable = db.GetDatatable("Select * From peg Where subcontractid=1 order by rowno")
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("K1", dt.Rows(0)("PegNO"))
        Assert.Equal(GetType(Integer), dt.Columns("pegid").DataType)
        Assert.False(db.isConnectionOpen)

        dt = db.GetDatatable("Select * From peg Where subcontractid=9")
        Assert.Equal(0, dt.Rows.Count)
    End Sub

    <Fact>
    Public Sub DeleteStarAndIdentityWorkAsInJet()
        Dim db As CDAOBase = OpenDatabase()
        db.Insert("Insert Into drain(pegid,lbottomwidth) Values(5,0.4)")
        db.Insert("Insert Into drain(pegid,lbottomwidth) Values(6,0.4)")
        db.Delete("Delete * From drain where pegid=5")
        Dim r As OleDbDataReader = db.SelectDB("Select pegid From drain")
        Assert.True(r.Read())
        Assert.Equal(6, r("pegid"))
        Assert.False(r.Read())

        ' 002 reads the new AutoNumber through the connection, as an Int32.
        Dim cmd As IDbCommand = CType(db.cnnEM, IDbConnection).CreateCommand()
        cmd.CommandText = "Insert Into Contract (contractname,contracttype)Values(""合同一"",0)"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "Insert Into Contract (contractname,contracttype)Values(""合同二"",1)"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "Select @@Identity"
        Dim id As Integer = DirectCast(cmd.ExecuteScalar(), Integer)
        Assert.Equal(2, id)
        r = db.SelectDB("Select contracttype From contract Where contractid=" & id)
        Assert.True(r.Read())
        Assert.Equal(1, r("contracttype"))
    End Sub


    <Fact>
    Public Sub OpenConnectionFailsOnAWrongDatabasePath()
        Dim dir As String = NewDatabaseDir()
        Assert.False(New CDAOBase(Path.Combine(dir, "missing"), "NorneRix0.MDB", "").OpenConnection())
        Assert.True(New CDAOBase(dir, "NorneRix0.MDB", "").OpenConnection())
    End Sub
End Class
