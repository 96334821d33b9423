Imports System.IO
Imports LanviRio.DataBase
Imports Xunit

''' <summary>CDAOBase on a database made by the build from the shipped schema, as the program and 002 use it.</summary>
Public Class DataBaseTests

    <Fact>
    Public Sub OpenConnectionFailsOnAWrongDatabasePath()
        Dim dir As String = NewDatabaseDir()
        Assert.False(New CDAOBase(Path.Combine(dir, "missing"), "NorneRix0.MDB", "").OpenConnection())
        Assert.True(New CDAOBase(dir, "NorneRix0.MDB", "").OpenConnection())
    End Sub
End Class
