Imports System.IO
Imports System.Text
Imports DataImportExport
Imports DataImportExport.EM2
Imports Xunit

''' <summary>EM2ImportExport.Import refuses files that are not EM2 backups of this version.</summary>
Public Class ImportExportFileTests

    Private Shared Function WriteFile(ByVal bytes As Byte()) As String
        Dim path As String = IO.Path.GetTempFileName()
        File.WriteAllBytes(path, bytes)
        Return path
    End Function

    Private Shared Function WithPrefix(ByVal prefix As String) As Byte()
        Dim ms As New MemoryStream()
        ms.WriteByte(CByte(prefix.Length))
        Dim b As Byte() = Encoding.ASCII.GetBytes(prefix)
        ms.Write(b, 0, b.Length)
        ms.Write(New Byte() {0, 0, 0, 0}, 0, 4)
        Return ms.ToArray()
    End Function

    <Fact>
    Public Sub ImportRefusesFilesThatAreNotThisVersionsBackup()
        Dim param As New ImportParam()
        param.Source = WriteFile(Encoding.ASCII.GetBytes("plain text, not a backup"))
        Assert.Throws(Of SourceBrokenException)(Sub() Call New EM2ImportExport().Import(param))

        param.Source = WriteFile(WithPrefix("EMBDD2.2.3.100"))
        Assert.Throws(Of VersionImcompatibleException)(Sub() Call New EM2ImportExport().Import(param))

        param.Source = Path.Combine(Path.GetTempPath(), "no-such-dir-xyz", "a.BDD")
        Assert.Throws(Of SourceFileNotFoundException)(Sub() Call New EM2ImportExport().Import(param))
    End Sub
End Class
