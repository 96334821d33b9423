Imports System.IO
Imports LanviRio.DataBase
Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.ControlCls
Imports LanviRio.Main.modMain
Imports Xunit

''' <summary>
''' The shared logic under the modules: a station's ground and design lines saved through CTraPeg,
''' CTraLine and CDesLine and read back (with CCommon.RefreshLinePoints keeping the three height
''' forms in step).
''' </summary>
<Collection("modMain")>
Public Class CommonTests
    Private ReadOnly mDir As String

    Public Sub New()
        mDir = NewDatabaseDir()
        gobjDB = New CDAOBase(mDir, "NorneRix0.MDB", "")
        Assert.True(gobjDB.OpenConnection())
        gobjCommon = New CCommon
    End Sub

    Private Shared Function TraPoint(ByVal pWidthToPre As Double, ByVal pHeightToPre As Double) As CTraPoint
        Dim objPoint As New CTraPoint
        objPoint.WidthToPre = pWidthToPre
        objPoint.HeightToPre = pHeightToPre
        Return objPoint
    End Function

    Private Shared Function DesPoint(ByVal pWidthToZero As Double, ByVal pAbHeight As Double) As CDesPoint
        Dim objPoint As New CDesPoint
        objPoint.WidthToZero = pWidthToZero
        objPoint.AbHeight = pAbHeight
        objPoint.LineNo = 220
        Return objPoint
    End Function

    Private Shared Sub AssertPoint(ByVal pPoint As CSurveyPoint, ByVal pWidthToZero As Double, ByVal pAbHeight As Double, _
                                   ByVal pHeightToZero As Double, ByVal pWidthToPre As Double, ByVal pHeightToPre As Double)
        Assert.Equal(pWidthToZero, pPoint.WidthToZero, 6)
        Assert.Equal(pAbHeight, pPoint.AbHeight, 6)
        Assert.Equal(pHeightToZero, pPoint.HeightToZero, 6)
        Assert.Equal(pWidthToPre, pPoint.WidthToPre, 6)
        Assert.Equal(pHeightToPre, pPoint.HeightToPre, 6)
    End Sub

    <Fact>
    Public Sub StationLinesAreSavedAndReadBackWithMissingHeightKeptMissing()
        ' A station with a ground height and no design height yet.
        Dim objPeg As New CTraPeg
        objPeg.SubContractId = 1
        objPeg.PegNo = "K0+020"
        objPeg.Mileage = 20
        objPeg.TraHeight = 100.5F
        objPeg.DesHeight = Single.NaN
        objPeg.InsertPeg()
        Assert.True(objPeg.PegID > 0)

        ' The ground line typed as offsets from the previous point, outward from the centre.
        Dim arrTra() As CTraPoint = {TraPoint(-5, -0.5), TraPoint(-5, 0.2), TraPoint(0, 0), TraPoint(6, 1)}
        CCommon.RefreshLinePoints(arrTra, objPeg.TraHeight, THeightMode.HEIGHT_TO_PRE)
        For i As Integer = 0 To UBound(arrTra)
            arrTra(i).Pegid = objPeg.PegID
            arrTra(i).PointNo = i
        Next
        objPeg.TraLine = New CTraLine
        objPeg.TraLine.PegID = objPeg.PegID
        objPeg.TraLine.TraPoints = arrTra
        objPeg.SaveTraLine()

        ' The design line in absolute heights; with no design height its heights to the centre
        ' are missing.
        Dim arrDes() As CDesPoint = {DesPoint(-6, 101), DesPoint(0, 101.2), DesPoint(6, 101)}
        CCommon.RefreshLinePoints(arrDes, objPeg.DesHeight, THeightMode.HEIGHT_AB, True)
        For i As Integer = 0 To UBound(arrDes)
            arrDes(i).Pegid = objPeg.PegID
            arrDes(i).PointNo = i
        Next
        objPeg.DesLine = New CDesLine
        objPeg.DesLine.PegId = objPeg.PegID
        objPeg.DesLine.LineNo = 220
        objPeg.DesLine.DesPoints = arrDes
        objPeg.SaveDesLine(True)

        ' Read back as the modules load a station.
        Dim objList As New CTraPegList
        objList.SubContractId = 1
        objList.InitialList()
        Assert.Equal(1L, objList.Count)
        Dim objRead As CTraPeg = objList.GetByIndex(0)
        Assert.Equal("K0+020", objRead.PegNo)
        Assert.Equal(100.5F, objRead.TraHeight)
        Assert.True(Single.IsNaN(objRead.DesHeight))

        Assert.True(objRead.InitialTraLine())
        Dim arrRead() As CTraPoint = objRead.TraLine.TraPoints
        Assert.Equal(4, arrRead.Length)
        ' Left points take the point nearer the centre as the previous one, the first one the
        ' centre itself; right points likewise.
        AssertPoint(arrRead(0), -10, 100.2, -0.3, -5, -0.5)
        AssertPoint(arrRead(1), -5, 100.7, 0.2, -5, 0.2)
        AssertPoint(arrRead(2), 0, 100.5, 0, 0, 0)
        AssertPoint(arrRead(3), 6, 101.5, 1, 6, 1)

        ' The other two forms give the same line back.
        Dim arrZero() As CTraPoint = objRead.TraLine.CloneTraPoints()
        For Each objPoint As CTraPoint In arrZero
            objPoint.AbHeight = 0 : objPoint.WidthToPre = 0 : objPoint.HeightToPre = 0
        Next
        CCommon.RefreshLinePoints(arrZero, objRead.TraHeight, THeightMode.HEIGHT_TO_ZERO)
        Dim arrAb() As CTraPoint = objRead.TraLine.CloneTraPoints()
        For Each objPoint As CTraPoint In arrAb
            objPoint.HeightToZero = 0 : objPoint.WidthToPre = 0 : objPoint.HeightToPre = 0
        Next
        CCommon.RefreshLinePoints(arrAb, objRead.TraHeight, THeightMode.HEIGHT_AB)
        For i As Integer = 0 To 3
            With arrRead(i)
                AssertPoint(arrZero(i), .WidthToZero, .AbHeight, .HeightToZero, .WidthToPre, .HeightToPre)
                AssertPoint(arrAb(i), .WidthToZero, .AbHeight, .HeightToZero, .WidthToPre, .HeightToPre)
            End With
        Next

        Assert.True(objRead.InitialDesLine())
        Dim arrDesRead() As CDesPoint = objRead.DesLine.DesPoints
        Assert.Equal(3, arrDesRead.Length)
        Assert.Equal(-6.0, arrDesRead(0).WidthToZero)
        Assert.Equal(101.2, arrDesRead(1).AbHeight)
        Assert.Equal(6.0, arrDesRead(2).WidthToPre)
        Assert.Equal(-0.2, arrDesRead(2).HeightToPre, 6)
        Assert.True(Double.IsNaN(arrDesRead(1).HeightToZero))
        Assert.True(Double.IsNaN(arrDesRead(1).HeightToPre))
    End Sub
End Class
