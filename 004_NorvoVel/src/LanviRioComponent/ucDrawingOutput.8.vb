' Writes transect drawing pages to a DWG file through the functions of dwg.dll. The constructor
' stores the source pages, the frame and the page range, then TransectToDWG copies the chosen
' pages into DWGTransectPage and divides their coordinates by 3.937008, leaving the source
' unchanged. Save opens the file with startdwg and sets scale, text style and layer once. For each
' page it moves the base point along X, calls DrawGraphFrame and then DrawTransect, and finally
' closes the file with enddwg. Colour, line type, text settings and base points set through the
' dll carry over to later entities, so each drawing method sets what it needs before it writes.
Option Strict Off
Option Explicit On

Imports NorvoVel.LanviRioComponent
Namespace LanviRioComponent
Partial Public Class ucDrawingOutput
    Inherits System.Windows.Forms.UserControl

    Partial Private Class CSaveToDWG
        '调用DLL导出DWG函数
        '开始记录数据
        Private Declare Function startdwg Lib "dwg.dll" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal Name As String) As Integer
        ''' <summary>
        ''' enddwg closes the file that startdwg opened. Save calls it after the last page, and
        ''' again from its catch when startdwg returned neither -1 nor 65535.
        ''' </summary>
        Private Declare Sub enddwg Lib "dwg.dll" () '结束记录数据，关闭文件
        Private Declare Sub wsolid Lib "dwg.dll" (ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double)
        ''' <summary>
        ''' A colour or line type set here applies to the entities written after the call until it
        ''' is changed; DrawTransect relies on this by setting the colour once before each polyline.
        ''' </summary>
        Private Declare Sub chgcolor Lib "dwg.dll" (ByVal x1 As Integer) '改变颜色

        Private Declare Sub chgltype Lib "dwg.dll" (ByVal x1 As Integer) '改变线型
        Private Declare Sub colorbylayer Lib "dwg.dll" () 'Bylayer
        Private Declare Sub ltypebylayer Lib "dwg.dll" () 'Bylayer

        Private Declare Sub wpoint Lib "dwg.dll" (ByVal x1 As Double, ByVal y1 As Double)
        Private Declare Sub wcircle Lib "dwg.dll" (ByVal x As Double, ByVal y As Double, ByVal r As Double)
        Private Declare Sub wline Lib "dwg.dll" (ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        Private Declare Sub warc Lib "dwg.dll" (ByVal x As Double, ByVal y As Double, ByVal r As Double, ByVal sa As Double, ByVal ea As Double)
        Private Declare Sub npline Lib "dwg.dll" (ByVal n As Integer, ByVal point() As Single)
        'var.textstyle
        Private Declare Sub settexthigh Lib "dwg.dll" (ByVal h As Double)
        Private Declare Sub settextrotang Lib "dwg.dll" (ByVal rotang As Double)
        Private Declare Sub settextxscale Lib "dwg.dll" (ByVal xs As Double)
        Private Declare Sub settextobliq Lib "dwg.dll" (ByVal obl As Double)
        Private Declare Sub settextstyle Lib "dwg.dll" (ByVal sty As Integer)
        Private Declare Sub settextccstyle Lib "dwg.dll" (ByVal ccsty As Integer)
        Private Declare Sub settextdqstyle Lib "dwg.dll" (ByVal dq As Integer)

        Private Declare Sub cltextset Lib "dwg.dll" ()

        Private Declare Sub setlayer Lib "dwg.dll" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal layname As String, ByVal color As Integer, ByVal linetype As Integer)

        '生成多边形
        Private Declare Sub setplinew Lib "dwg.dll" (ByVal sw As Double, ByVal ew As Double) '设指后写入的多边线高度
        Private Declare Sub wpline Lib "dwg.dll" (ByVal attr2 As Integer)  'attr2=1 封闭
        ''' <summary>
        ''' Vertices belong to the polyline opened by wpline until wseqend ends the sequence;
        ''' DrawTransect keeps that order for every line.
        ''' </summary>
        Private Declare Sub wvertex Lib "dwg.dll" (ByVal x As Double, ByVal y As Double, ByVal attr2 As Integer)
        Private Declare Sub wseqend Lib "dwg.dll" ()
        Private Declare Sub wdoughnut Lib "dwg.dll" (ByVal x As Double, ByVal y As Double, ByVal rr As Double, ByVal ww As Double)

        '三维图形
        Private Declare Sub w3dface Lib "dwg.dll" (ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, ByVal x4 As Double, ByVal y4 As Double)
        Private Declare Sub wrect Lib "dwg.dll" (ByVal sx As Double, ByVal sy As Double, ByVal ex As Double, ByVal ey As Double)

        '修改变量
        Private Declare Sub setbaseXY Lib "dwg.dll" (ByVal x As Double, ByVal y As Double)  '图形起点定位
        ''' <summary>
        ''' Save moves the base point per page with setbaseXY, and DrawTransect moves this relative
        ''' base to each transect's DrawZeroForDWG before writing that transect's points.
        ''' </summary>
        Private Declare Sub setrbase Lib "dwg.dll" (ByVal x As Double, ByVal y As Double)  '设实体的相对基准点
        Private Declare Sub setscale Lib "dwg.dll" (ByVal xsca As Double)
        '手工画图参数
        Private Declare Sub pline Lib "dwg.dll" (ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        Private Declare Function getscale Lib "dwg.dll" () As Double
        Private Declare Function getbasex Lib "dwg.dll" () As Double
        Private Declare Function getbasey Lib "dwg.dll" () As Double
        '文本
        Private Declare Sub wtext1 Lib "dwg.dll" (ByVal x As Double, ByVal y As Double, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal text As String, ByVal dqx As Double, ByVal dqy As Double)

        ''' <summary>
        ''' Passed unchanged to startdwg in Save; the property accepts any value, including an empty
        ''' name.
        ''' </summary>
        Private StrFilenName_A As String = ""
        Public Property FileNameOfDWG() As String
            Get
                Return StrFilenName_A
            End Get
            Set(ByVal Value As String)
                StrFilenName_A = Value
            End Set
        End Property

        ''源数据
        Private TransectPage() As CDataType.TTransectPage
        ''要导出的数据
        Private DWGTransectPage() As CDataType.TTransectPage
        ''' <summary>
        ''' Frame geometry and texts drawn on every page. DrawGraphFrame rewrites the Text of
        ''' numbered frame texts inside this field, so the number of the last page drawn stays in it
        ''' after Save.
        ''' </summary>
        Private DWGFram As TFrameOfDWG

        ''' <summary>
        ''' The setter turns zero or negative values into 1, e.g. -2 becomes 1. The constructor
        ''' writes the field directly, so a non-positive pDrawScale is kept as given.
        ''' </summary>
        Private DrawScale_A As Double = 1.0

        Public Property DrawScale() As Double
            Get
                Return DrawScale_A
            End Get
            Set(ByVal Value As Double)
                DrawScale_A = Value
                If DrawScale_A <= 0 Then DrawScale_A = 1
            End Set
        End Property

        ''' <summary>
        ''' Index of the first page in TransectPage. The setter raises negatives to 0, but the
        ''' constructor writes the field directly. When TransectPage is not Nothing, TransectToDWG
        ''' swaps this with EndPageNo_A if it is larger, e.g. 5 and 2 become 2 and 5.
        ''' </summary>
        Private BeginPegeNo_A As Integer
        Public Property BeginPageNo() As Integer
            Get
                Return BeginPegeNo_A
            End Get
            Set(ByVal Value As Integer)
                BeginPegeNo_A = Value
                If BeginPegeNo_A < 0 Then BeginPegeNo_A = 0
            End Set
        End Property

        ''' <summary>
        ''' Last page index, inclusive: a range of 2 to 4 converts and draws three pages.
        ''' </summary>
        Private EndPageNo_A As Integer
        Public Property EndPageNo() As Integer
            Get
                Return EndPageNo_A
            End Get
            Set(ByVal Value As Integer)
                EndPageNo_A = Value
                If EndPageNo_A < 0 Then EndPageNo_A = 0
            End Set
        End Property

        Private isDrawH1Text As Boolean = False
        Private isDrawTWAreaText As Boolean = False
        ''' <summary>
        ''' When True, DrawTransect calls DrawHeightTriangle for each transect line whose LineID is
        ''' outside 201 to 207 and whose centre height is not NaN.
        ''' </summary>
        Private isDrawHeightTriangle As Boolean = True

        ''' <summary>
        ''' Builds a copy with new arrays at every level, so the division in TransectToDWG never
        ''' changes the source pages. Returns Nothing when the source has no transects. A source
        ''' transect whose TransectLines is Nothing is copied without lines. Border is not copied,
        ''' only the flipped Y limits derived from it.
        ''' </summary>
        Private Function CopyTransectPage(ByVal pSourcePage As CDataType.TTransectPage) As CDataType.TTransectPage
            ' An exception leaves the function result unassigned, so the caller gets the same
            ' default page as for a source without transects.
            Try
                Dim I, J, K As Integer

                If pSourcePage.Transects Is Nothing Then
                    CopyTransectPage = Nothing
                    Exit Function
                End If

                Dim mDestPage As CDataType.TTransectPage

                ReDim mDestPage.Transects(pSourcePage.Transects.GetUpperBound(0))

                For I = 0 To pSourcePage.Transects.GetUpperBound(0)
                    mDestPage.Transects(I).DesH = pSourcePage.Transects(I).DesH
                    mDestPage.Transects(I).H1 = pSourcePage.Transects(I).H1
                    ' The source Border limits are swapped, negated and divided by 3.937008, then
                    ' 3 is added to MaxMinusY and subtracted from MaxPlusY. Example: a
                    ' Border.MaxPlusY of 39.37008 gives MaxMinusY = -10 + 3 = -7. TransectToDWG
                    ' does not divide these again, and DrawTransect replaces both before drawing
                    ' the axis.
                    mDestPage.Transects(I).MaxMinusY = (-1) * pSourcePage.Transects(I).Border.MaxPlusY / 3.937008F + 3
                    mDestPage.Transects(I).MaxPlusY = (-1) * pSourcePage.Transects(I).Border.MaxMinusY / 3.937008F - 3
                    mDestPage.Transects(I).OfCol = pSourcePage.Transects(I).OfCol
                    mDestPage.Transects(I).OfPage = pSourcePage.Transects(I).OfPage
                    mDestPage.Transects(I).PegName = pSourcePage.Transects(I).PegName
                    mDestPage.Transects(I).TA = pSourcePage.Transects(I).TA
                    mDestPage.Transects(I).TA1 = pSourcePage.Transects(I).TA1
                    mDestPage.Transects(I).TextInfoHeight = pSourcePage.Transects(I).TextInfoHeight
                    mDestPage.Transects(I).TW1 = pSourcePage.Transects(I).TW1
                    mDestPage.Transects(I).WA = pSourcePage.Transects(I).WA
                    mDestPage.Transects(I).YB = pSourcePage.Transects(I).YB
                    mDestPage.Transects(I).ZB = pSourcePage.Transects(I).ZB
                    mDestPage.Transects(I).DrawZero.X = pSourcePage.Transects(I).DrawZero.X
                    mDestPage.Transects(I).DrawZero.Y = pSourcePage.Transects(I).DrawZero.Y
                    ' DrawZeroForDWG is copied in source units here; TransectToDWG divides it
                    ' afterwards.
                    mDestPage.Transects(I).DrawZeroForDWG.X = pSourcePage.Transects(I).DrawZeroForDWG.X
                    mDestPage.Transects(I).DrawZeroForDWG.Y = pSourcePage.Transects(I).DrawZeroForDWG.Y

                    mDestPage.Transects(I).Transects.Bound = pSourcePage.Transects(I).Transects.Bound
                    mDestPage.Transects(I).Transects.DrawScale = pSourcePage.Transects(I).Transects.DrawScale
                    mDestPage.Transects(I).Transects.OfPageNo = pSourcePage.Transects(I).Transects.OfPageNo
                    mDestPage.Transects(I).Transects.OfPegID = pSourcePage.Transects(I).Transects.OfPegID
                    mDestPage.Transects(I).Transects.OfPegName = pSourcePage.Transects(I).Transects.OfPegName
                    mDestPage.Transects(I).Transects.Text = pSourcePage.Transects(I).Transects.Text
                    mDestPage.Transects(I).Transects.TraHeight = pSourcePage.Transects(I).Transects.TraHeight

                    If Not pSourcePage.Transects(I).Transects.TransectLines Is Nothing Then
                    ReDim mDestPage.Transects(I).Transects.TransectLines(pSourcePage.Transects(I).Transects.TransectLines.GetUpperBound(0))
                    For J = 0 To mDestPage.Transects(I).Transects.TransectLines.GetUpperBound(0)
                        mDestPage.Transects(I).Transects.TransectLines(J).CenterHeight _
                        = pSourcePage.Transects(I).Transects.TransectLines(J).CenterHeight
                        mDestPage.Transects(I).Transects.TransectLines(J).DigArea _
                        = pSourcePage.Transects(I).Transects.TransectLines(J).DigArea
                        mDestPage.Transects(I).Transects.TransectLines(J).Elevation _
                        = pSourcePage.Transects(I).Transects.TransectLines(J).Elevation
                        mDestPage.Transects(I).Transects.TransectLines(J).FillArea _
                        = pSourcePage.Transects(I).Transects.TransectLines(J).FillArea
                        mDestPage.Transects(I).Transects.TransectLines(J).LineID _
                        = pSourcePage.Transects(I).Transects.TransectLines(J).LineID
                        mDestPage.Transects(I).Transects.TransectLines(J).LineName _
                        = pSourcePage.Transects(I).Transects.TransectLines(J).LineName
                        mDestPage.Transects(I).Transects.TransectLines(J).OfPegID _
                        = pSourcePage.Transects(I).Transects.TransectLines(J).OfPegID

                        ' A line without points keeps Points as Nothing in the copy. TransectToDWG
                        ' and DrawTransect both test for that before looping.
                        If Not pSourcePage.Transects(I).Transects.TransectLines(J).Points Is Nothing Then
                            ReDim mDestPage.Transects(I).Transects.TransectLines(J).Points(pSourcePage.Transects(I).Transects.TransectLines(J).Points.GetUpperBound(0))
                            For K = 0 To mDestPage.Transects(I).Transects.TransectLines(J).Points.GetUpperBound(0)
                                mDestPage.Transects(I).Transects.TransectLines(J).Points(K).OfLineID _
                                = pSourcePage.Transects(I).Transects.TransectLines(J).Points(K).OfLineID
                                mDestPage.Transects(I).Transects.TransectLines(J).Points(K).OfLineName _
                                = pSourcePage.Transects(I).Transects.TransectLines(J).Points(K).OfLineName
                                mDestPage.Transects(I).Transects.TransectLines(J).Points(K).OfPegID _
                                = pSourcePage.Transects(I).Transects.TransectLines(J).Points(K).OfPegID
                                mDestPage.Transects(I).Transects.TransectLines(J).Points(K).PointID _
                                = pSourcePage.Transects(I).Transects.TransectLines(J).Points(K).PointID
                                mDestPage.Transects(I).Transects.TransectLines(J).Points(K).X _
                                = pSourcePage.Transects(I).Transects.TransectLines(J).Points(K).X
                                mDestPage.Transects(I).Transects.TransectLines(J).Points(K).Y _
                                = pSourcePage.Transects(I).Transects.TransectLines(J).Points(K).Y

                                mDestPage.Transects(I).Transects.TransectLines(J).Points(K).UnVisible _
                                  = pSourcePage.Transects(I).Transects.TransectLines(J).Points(K).UnVisible
                            Next
                        End If
                    Next
                    End If
                Next
                CopyTransectPage = mDestPage
            Catch Ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Fills DWGTransectPage with scaled copies of source pages BeginPegeNo_A to EndPageNo_A,
        ''' with index 0 holding page BeginPegeNo_A. Because CopyTransectPage builds new arrays,
        ''' dividing lengths and positions here leaves the source pages with their values.
        ''' </summary>
        Private Sub TransectToDWG()
            Try
                Dim mScale As Single = 3.937008
                Dim I, J, K As Integer

                ' Cleared first, so a missing source leaves no pages from an earlier build.
                DWGTransectPage = Nothing
                If TransectPage Is Nothing Then
                    Exit Sub
                End If

                Dim TmpPageNo, mCount As Integer


                ' Swapping the fields themselves means Save later sees Begin <= End as well.
                If BeginPegeNo_A > EndPageNo_A Then
                    TmpPageNo = BeginPegeNo_A
                    BeginPegeNo_A = EndPageNo_A
                    EndPageNo_A = TmpPageNo
                End If


                ' The first ReDim Preserve shrinks this array to one entry, and each pass grows it
                ' by one. If an exception stops the loop, e.g. at an End index past the last
                ' source page, the array holds only the pages reached, and the last one may be
                ' empty. Save's guard on the upper bound relies on this size.
                ReDim DWGTransectPage(Math.Abs(EndPageNo_A - BeginPegeNo_A))
                mCount = -1
                For I = BeginPegeNo_A To EndPageNo_A
                    mCount = mCount + 1
                    ReDim Preserve DWGTransectPage(mCount)
                    DWGTransectPage(mCount) = CopyTransectPage(TransectPage(I))
                    If Not DWGTransectPage(mCount).Transects Is Nothing Then
                        For J = 0 To DWGTransectPage(mCount).Transects.GetUpperBound(0)
                            ' Example: a point at X = 393.7008 becomes 100, and a TextInfoHeight
                            ' of 19.68504 becomes 5. MaxPlusY and MaxMinusY are not divided here
                            ' because CopyTransectPage already divided them.
                            DWGTransectPage(mCount).Transects(J).TextInfoHeight = DWGTransectPage(mCount).Transects(J).TextInfoHeight / mScale
                            DWGTransectPage(mCount).Transects(J).DrawZeroForDWG.X = DWGTransectPage(mCount).Transects(J).DrawZeroForDWG.X / mScale
                            DWGTransectPage(mCount).Transects(J).DrawZeroForDWG.Y = DWGTransectPage(mCount).Transects(J).DrawZeroForDWG.Y / mScale

                            If Not DWGTransectPage(mCount).Transects(J).Transects.TransectLines Is Nothing Then
                                For K = 0 To DWGTransectPage(mCount).Transects(J).Transects.TransectLines.GetUpperBound(0)
                                    DWGTransectPage(mCount).Transects(J).Transects.TransectLines(K).CenterHeight _
                                    = DWGTransectPage(mCount).Transects(J).Transects.TransectLines(K).CenterHeight / mScale
                                    If Not DWGTransectPage(mCount).Transects(J).Transects.TransectLines(K).Points Is Nothing Then
                                        Dim L As Integer
                                        For L = 0 To DWGTransectPage(mCount).Transects(J).Transects.TransectLines(K).Points.GetUpperBound(0)
                                            DWGTransectPage(mCount).Transects(J).Transects.TransectLines(K).Points(L).X _
                                            = DWGTransectPage(mCount).Transects(J).Transects.TransectLines(K).Points(L).X / mScale

                                            DWGTransectPage(mCount).Transects(J).Transects.TransectLines(K).Points(L).Y _
                                            = DWGTransectPage(mCount).Transects(J).Transects.TransectLines(K).Points(L).Y / mScale
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Stores the inputs and converts the chosen pages at once. The scale and page fields are
        ''' written directly, bypassing the setters' clamps, and TransectToDWG leaves the source
        ''' pages untouched.
        ''' </summary>
        Public Sub New(ByVal pFileName As String, ByVal pFrame As TFrameOfDWG _
                       , ByVal pTransectPage() As CDataType.TTransectPage _
                       , ByVal pDrawScale As Double, ByVal pBeginNo As Integer, ByVal pEndNo As Integer _
                       , ByVal pIsDrawH1Text As Boolean, ByVal pIsDrawTWAreaText As Boolean _
                       , ByVal pIsDrawHeightTriangle As Boolean)
            Me.FileNameOfDWG = pFileName
            DrawScale_A = pDrawScale
            TransectPage = pTransectPage
            DWGFram = pFrame

            isDrawH1Text = pIsDrawH1Text
            isDrawTWAreaText = pIsDrawTWAreaText
            isDrawHeightTriangle = pIsDrawHeightTriangle

            BeginPegeNo_A = pBeginNo
            EndPageNo_A = pEndNo
            ' DWGTransectPage is built only here. A later change to FileNameOfDWG is used by Save,
            ' but a change to BeginPageNo or EndPageNo does not rebuild the converted pages, while
            ' Save still loops over the new range.
            Call TransectToDWG()
        End Sub

        '返回空字符串表示保存成功，否则返回错误信息
        Public Function Save() As String
            ' All pages go into the one file opened by startdwg, side by side along X, each page
            ' with its frame first and its transects after it. Any exception after opening closes
            ' the file and appends Ex.Message to the prefix.
            Dim I As Integer
            ' Stays -1 until startdwg returns, so the catch can tell whether a file was opened. An
            ' exception thrown by startdwg itself leaves it at -1, and enddwg is skipped.
            Dim iPrg As Integer = -1

            Dim mBasX As Double

            Dim mErrMessage As String = "错误信息：" & vbCrLf

            Try
                If TransectPage Is Nothing Then  ''如果未有源数据
                    mErrMessage = mErrMessage & "未发现一个断面，操作被自动取消！"
                    Save = mErrMessage
                    Exit Function
                End If

                iPrg = startdwg(StrFilenName_A)
                If iPrg = -1 Then   '创建文件出错
                    mErrMessage = mErrMessage _
                    & "创建文件" & StrFilenName_A & "出错，操作被自动取消！" & vbCrLf _
                    & "您可以换个日录或名字再次尝试！"
                    Save = mErrMessage
                    Exit Function
                ElseIf iPrg = 65535 Then
                    ' Unlike the other failures, this result is returned as the bare string
                    ' "65535" without the prefix.
                    mErrMessage = "65535"
                    Save = mErrMessage
                    Exit Function
                End If
                ' Scale, text style and layer are set once per file before any entity, so every
                ' page drawn afterwards starts with them unless a drawing method changes them.
                setscale(1)
                settextstyle(0)
                setlayer("示例施工图", 1, 0)

                ' Equal Begin and End means a single page, drawn from DWGTransectPage(0) with
                ' frame page index 0.
                If BeginPegeNo_A = EndPageNo_A Then
                    ' The base X is the page width divided by 3.937008, plus 5; a width of
                    ' 787.4016 gives 205.
                    mBasX = CurPageBound.Width / 3.937008F + 5
                    ''此处起点默认顺横坐标正向，纵坐标正向向下

                    setbaseXY(mBasX, 0)

                    ' A negative index can only come from the constructor, which skips the
                    ' setter's clamp.
                    If BeginPegeNo_A < 0 Then
                        mErrMessage = "系统错误：当前页号<0"
                        Save = mErrMessage
                        Exit Function
                    End If

                    DrawGraphFrame(0)
                    DrawTransect(0)
                Else

                    For I = BeginPageNo To EndPageNo

                        ' Each page is offset by its absolute page index, so pages 2 to 4 with a
                        ' width term of 200 start at X = 410, 615 and 820.
                        mBasX = (CurPageBound.Width / 3.937008F + 5) * I
                        ''此处起点默认顺横坐标正向，纵坐标正向向下

                        setbaseXY(mBasX, 0)

                        ' Stops before reading past the end of DWGTransectPage when the conversion
                        ' produced fewer pages than the range, or when the range was changed after
                        ' construction.
                        If I - BeginPegeNo_A > Me.DWGTransectPage.GetUpperBound(0) Then Exit For

                        ' The frame gets the absolute page index for its page-number text, while
                        ' the transect data is found at its offset from the first page.
                        DrawGraphFrame(I)
                        DrawTransect(I - BeginPegeNo_A)
                    Next
                End If
                enddwg()
                mErrMessage = ""
                Save = mErrMessage
            Catch Ex As Exception
                If iPrg <> -1 AndAlso iPrg <> 65535 Then enddwg()
                Save = mErrMessage & Ex.Message
            End Try
        End Function


        ''顺时针绘图说明：
        ''AB段：缓顺横坐标为正（逆时针为负）
        ''CB段：CD段为缓陡拐点到中心线
        ''EF段：中心线上节点到EF段终点
        ''系统已不考虑缩小比例(暂定ABCDEF线高度为0.2)

        Private Sub DrawGraphFrame(ByVal pCurPageNo As Integer)
            ' Draws the frame rectangles, lines and texts of DWGFram at the current base point in
            ' colour 1 and line type 0. An exception ends the frame early and does not reach
            ' Save's catch.
            Dim I As Integer
            Dim tmptext As String = ""
            Try

                chgcolor(1)
                chgltype(0)

                If Not DWGFram.FramRectangle Is Nothing Then
                    For I = 0 To DWGFram.FramRectangle.GetUpperBound(0)
                        With DWGFram.FramRectangle(I)
                            wrect(.X, .Y, .Width, .Height)
                        End With
                    Next
                End If

                If Not DWGFram.FramLine Is Nothing Then
                    If DWGFram.FramLine.GetUpperBound(0) >= 0 Then
                        For I = 0 To DWGFram.FramLine.GetUpperBound(0)
                            With DWGFram.FramLine(I)
                                wline(.PointBegin.X, .PointBegin.Y, .PointEnd.X, .PointEnd.Y)
                            End With
                        Next
                    End If
                End If

                If Not Me.DWGFram.FramText Is Nothing Then
                    For I = 0 To DWGFram.FramText.GetUpperBound(0)
                        ' Height, obliquity, style and alignment are set again before each text,
                        ' so settings left by earlier drawing do not carry into frame texts.
                        settexthigh(3.5)
                        settextobliq(0)
                        settextstyle(0)
                        settextdqstyle(1)

                        With DWGFram.FramText(I)
                            ' Style 1 writes a three-digit page number, e.g. page index
                            ' 4 becomes "005". Style 2 writes "第5页". Style 3 and any other style
                            ' keep the stored text. Styles 1 and 2 overwrite it for every page.
                            Select Case DWGFram.FramText(I).PageNoOfFramStyle
                                Case 1  '显示三位数的页码
                                    DWGFram.FramText(I).Text = (pCurPageNo + 1).ToString("000")
                                Case 2  '显示第几页格式
                                    DWGFram.FramText(I).Text = "第" & pCurPageNo + 1 & "页"
                                Case 3  '原样显示文本
                                    ' The stored text is kept.
                            End Select

                            ' The text is read back from the array after the page-number rewrite.
                            ' A Nothing text throws here, and the catch skips the remaining frame
                            ' texts.
                            tmptext = CStr(DWGFram.FramText(I).Text.Clone)
                            ' TxtLocate is passed both as the insertion point and as the alignment
                            ' point used with the alignment style set above.
                            wtext1(.TxtLocate.X, .TxtLocate.Y, tmptext, .TxtLocate.X, .TxtLocate.Y)
                        End With
                    Next
                End If
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Writes every transect of one converted page. Each line becomes an open polyline coloured
        ''' by its LineID, with an optional height triangle, and a dash-dot axis at X = 0 spans the
        ''' transect's Y limits before DrawTransectText runs. pCurPageNo indexes DWGTransectPage, so
        ''' it is the offset from the first page, not the page number. An exception abandons the
        ''' remaining transects of the page.
        ''' </summary>
        Private Sub DrawTransect(ByVal pCurPageNo As Integer)

            Try
                Dim I, J, K As Integer
                Dim mTmpPoint As PointF

                ' Transects is not checked for Nothing. A page without it throws, and the catch
                ' leaves that page with its frame only.
                For I = 0 To DWGTransectPage(pCurPageNo).Transects.GetUpperBound(0)
                    '以单元中的理论推出的中心点为坐标原点
                    setrbase(DWGTransectPage(pCurPageNo).Transects(I).DrawZeroForDWG.X _
                             , DWGTransectPage(pCurPageNo).Transects(I).DrawZeroForDWG.Y)
                    ' Resets the line type, since the previous transect ended with the dash-dot
                    ' type 7 for its axis.
                    chgltype(0)

                    If Not DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines Is Nothing Then
                    For J = 0 To DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines.GetUpperBound(0)
                        If Not DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).Points Is Nothing Then
                            ' LineID 0 gives colour 3; LineIDs 201 to 207 and 220 give colour 4.
                            ' Example: an unlisted LineID 300 gets colour 2 after a line with
                            ' LineID 0 and colour 6 after one with LineID 205.
                            Select Case DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).LineID
                                Case 0
                                    chgcolor(3)
                                Case 220
                                    chgcolor(4)
                                Case 205
                                    chgcolor(4)
                                Case 206
                                    chgcolor(4)
                                Case 203
                                    chgcolor(4)
                                Case 204
                                    chgcolor(4)
                                Case 201
                                    chgcolor(4)
                                Case 202
                                    chgcolor(4)
                                Case 207
                                    chgcolor(4)
                                Case Else
                                    ' A LineID not listed above takes its colour from the previous
                                    ' line. The first line has no previous line and takes
                                    ' colour 2.
                                    If J > 0 AndAlso DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J - 1).LineID > 0 Then
                                        chgcolor(6)
                                    Else
                                        chgcolor(2)
                                    End If
                            End Select
                            ' Opens a polyline that is not closed. Each point becomes a vertex, in
                            ' order, until wseqend; a zero-length Points array gives a polyline
                            ' with no vertices.
                            wpline(0)

                            For K = 0 To DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).Points.GetUpperBound(0)
                                wvertex(DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).Points(K).X _
                                        , DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).Points(K).Y, 0)
                            Next
                            wseqend()
                        End If

                        ' Height triangles are skipped for LineIDs 201 to 207 only. Lines with
                        ' LineID 0, 220 or an unlisted ID get one, even when they had no points to
                        ' draw.
                        If (DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).LineID <> 207) _
                           AndAlso (DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).LineID <> 205) _
                           AndAlso (DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).LineID <> 206) _
                           AndAlso (DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).LineID <> 203) _
                            AndAlso (DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).LineID <> 204) _
                            AndAlso (DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).LineID <> 201) _
                             AndAlso (DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).LineID <> 202) Then
                            ' The triangle sits on the axis X = 0 of the relative base, at the
                            ' line's converted centre height.
                            mTmpPoint.X = 0
                            mTmpPoint.Y = DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).CenterHeight
                            If isDrawHeightTriangle Then
                                ' Single.Equals treats NaN as equal to NaN, so these tests do skip
                                ' a NaN height. X is always 0 here, so only the Y test can skip.
                                If Not mTmpPoint.X.Equals(Single.NaN) Then
                                    If Not mTmpPoint.Y.Equals(Single.NaN) Then
                                        ' J Mod 2 passes 0 for even line indexes and 1 for odd
                                        ' ones.
                                        DrawHeightTriangle(mTmpPoint, DWGTransectPage(pCurPageNo).Transects(I).Transects.TransectLines(J).Elevation, J Mod 2)
                                    End If
                                End If

                            End If

                        End If
                    Next
                    End If

                    ' The Y limits from CopyTransectPage are replaced by GetMaxYOfTransect, which
                    ' is called once per limit. Writing through the array element keeps the new
                    ' values in DWGTransectPage for DrawTransectText.
                    With DWGTransectPage(pCurPageNo).Transects(I)
                        .MaxPlusY = GetMaxYOfTransect(DWGTransectPage(pCurPageNo).Transects(I)).MaxPlusY
                        .MaxMinusY = GetMaxYOfTransect(DWGTransectPage(pCurPageNo).Transects(I)).MaxMinusY

                        chgltype(7) ''DASHDOT
                        chgcolor(5)

                        ' Dash-dot axis in colour 5 at X = 0, from the upper to the lower limit.
                        ' These settings are still active when DrawTransectText runs.
                        wline(0, .MaxPlusY, 0, .MaxMinusY)

                        DrawTransectText(DWGTransectPage(pCurPageNo).Transects(I))
                    End With
                Next
            Catch ex As Exception

            End Try
        End Sub

    End Class

End Class
End Namespace
