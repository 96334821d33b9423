' Base parser for IParaDataFromFile that exposes three stake lists read-only and gives subclasses
' helpers. Its Parse returns the success list unchanged, CreateTraPeg turns one delimited line
' into a CTraPeg whose design line gets one point per X/Y pair through AddTraPegPoint and records
' the stake as unsuccessful when a value fails to convert, and OnParseing raises ParseingEvent.
Option Compare Text

Imports LanviRio.Main.modMain

Namespace ControlCls

Public Class AbstractDesDataFromFile
    Implements IParaDataFromFile
    ''' <summary>
    ''' The three lists start as Nothing and are not created here; CreateTraPeg's failure path adds
    ''' to m_UnSuccessTegs and m_AllTegs, so both must be assigned before it runs.
    ''' </summary>
    Protected m_AllTegs As System.Collections.ArrayList
    Protected m_UnSuccessTegs As System.Collections.ArrayList
    Protected m_SuccessTegs As System.Collections.ArrayList


    Public ReadOnly Property AllTegs() As System.Collections.ArrayList Implements IParaDataFromFile.AllTegs
        Get
            Return m_AllTegs
        End Get
    End Property

    Public ReadOnly Property SuccessTegs() As System.Collections.ArrayList Implements IParaDataFromFile.SuccessTegs
        Get
            Return m_SuccessTegs
        End Get
    End Property


    Public ReadOnly Property UnSuccessTegs() As System.Collections.ArrayList Implements IParaDataFromFile.UnSuccessTegs
        Get
            Return m_UnSuccessTegs
        End Get
    End Property

    ''' <summary>
    ''' Reads no file; FileName and HeightModel go unused unless a subclass overrides this.
    ''' </summary>
    Public Overridable Function Parse(ByVal FileName As String, ByVal HeightModel As Global.LanviRio.Common.THeightMode) As System.Collections.ArrayList Implements IParaDataFromFile.Parse
        Return m_SuccessTegs
    End Function

    Protected Overridable Function CreateTraPeg(ByVal Line As String, ByVal HeightModel As Global.LanviRio.Common.THeightMode, ByVal ParseChar As String) As Entity.CTraPeg
        Dim LineString As String = Line
        Dim Items() As String = LineString.Split(ParseChar)
        ' A line without the separator splits into one item and yields Nothing, with no list
        ' entry.
        If Items Is Nothing Or Items.Length <= 1 Then
            Return Nothing
        End If
        Dim TmpPeg As New Global.LanviRio.Entity.CTraPeg
        ' The stake number is upper-cased and passed through gobjCommon.GetRightPegNo before it is
        ' stored.
        TmpPeg.PegNo = gobjCommon.GetRightPegNo(UCase(Items(0)))
        Try
            ' Items are read as X/Y pairs at each even index until the first blank item;
            ' K1,-5,1.2,0,1.5 gives points (-5, 1.2) and (0, 1.5), and a trailing X without a Y is
            ' ignored.
            For I As Int16 = 1 To Items.Length - 1
                If Items(I).Trim = "" Then Exit For
                If I Mod 2 = 0 Then
                    AddTraPegPoint(TmpPeg, CDbl(Items(I - 1)), CDbl(Items(I)), HeightModel)
                End If
            Next
        Catch e As Exception
            ' On a value CDbl cannot convert, the stake with the points added so far goes to the
            ' unsuccessful list, a Clone of it to m_AllTegs, and the caller gets Nothing; on
            ' success no list is touched here.
            m_UnSuccessTegs.Add(TmpPeg)
            m_AllTegs.Add(TmpPeg.Clone)
            Return Nothing
        End Try
        Return TmpPeg
    End Function

    Protected Overridable Sub AddTraPegPoint(ByVal TraPeg As Entity.CTraPeg, _
                              ByVal X As Double, _
                       ByVal Y As Double, _
                       ByVal HeightModel As Global.LanviRio.Common.THeightMode)

        ' Same field mapping per height mode as CTraDataFileControl's SetPointByMode, but on a
        ' CDesPoint.
        Dim pTraPoint As New Entity.CDesPoint

        Select Case HeightModel
            Case Global.LanviRio.Common.THeightMode.HEIGHT_AB
                pTraPoint.WidthToZero = X
                pTraPoint.AbHeight = Y
            Case Global.LanviRio.Common.THeightMode.HEIGHT_TO_ZERO
                pTraPoint.WidthToZero = X
                pTraPoint.HeightToZero = Y
            Case Global.LanviRio.Common.THeightMode.HEIGHT_TO_PRE
                pTraPoint.WidthToPre = X
                pTraPoint.HeightToPre = Y
        End Select

        Dim Count As Integer
        Count = 0
        If TraPeg.DesLine Is Nothing Then
            TraPeg.DesLine = New Global.LanviRio.Entity.CDesLine
        End If

        If Not TraPeg.DesLine.DesPoints Is Nothing Then

            Count = TraPeg.DesLine.DesPoints.Length
        End If

        With TraPeg.DesLine

            ' The point is appended at the end, after creating DesLine if needed; with two
            ' existing points it goes to index 2 with PointNo 2, and each point gets LineNo
            ' LINE_DES.
            ReDim Preserve .DesPoints(Count)
        End With
        pTraPoint.PointNo = Count
        pTraPoint.LineNo = Common.CLineNo.LINE_DES
        TraPeg.DesLine.DesPoints(Count) = pTraPoint

    End Sub
    Public Event ParseingEvent As ParseingEventHandler Implements IParaDataFromFile.ParseingEvent

    ''' <summary>
    ''' Subclasses call this to raise ParseingEvent; it is Overridable.
    ''' </summary>
    Public Overridable Sub OnParseing(ByVal o As Object, ByVal pe As ParseingEventArgs)
        RaiseEvent ParseingEvent(o, pe)
    End Sub
End Class

End Namespace
