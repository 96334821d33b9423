' Turns profile data into drawing output in two ways. CSaveToDWG emits entities through calls such
' as chgcolor, settexthigh, wpline, wvertex, wseqend and wtext1: an elevation marker triangle, a
' stack of label lines for a cross-section, and the vertical extent used to place those labels.
' CTransectTable paints a grid onto a Graphics, one column of distance and elevation per point,
' wrapping into extra row groups after MaxCols columns. Its cells are CItem objects, stacked into
' columns by CItemCol. A caller must set TransectLine, Left, Top, ValidBound_A and MaxCols before
' Create, and should read Height only after Create has run.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Math
Namespace LanviRioComponent
    Partial Public Class ucDrawingOutput
        Inherits System.Windows.Forms.UserControl

        Partial Private Class CSaveToDWG

            Private Enum TTextAlign As Byte
                [Left] = 0
                Center = 1
                Right = 2
                Align = 3
                Mid = 4
                Fit = 5
            End Enum

            ''' <summary>
            ''' There is no member for 0, so a zero TColor value has no name.
            ''' </summary>
            Private Enum TColor As Byte
                Red = 1
                Yellow = 2
                Green = 3
                Cyan = 4
                Blue = 5
                Magenta = 6
                White = 7
            End Enum
            Private Enum TLineType As Byte
                CONTINUOUS = 0 '连续'
                [DASHED] = 1 '虚线'
                [HIDDEN] = 2 '隐藏线'
                [CENTER] = 3 '中心线'
                [PHANTOM] = 4 '幻影线'
                [DOT] = 5 '点线'
                [DASHDOT] = 6 '点划线'
                [BORDER] = 7 '边界线'
                [DIVIDE] = 8 '等分线'
            End Enum
            ''' <summary>
            ''' The values 2 and 4 are separate bits, so the two modes can be combined with Or.
            ''' </summary>
            Private Enum TBuildMode As Byte
                Bkword = 2 '向后(负方向)搜索数据库'
                Updown = 4 '往下对齐功能'
            End Enum

            Private Enum TFontStyle As Byte
                [STANDARD] = 0 '标准字型:FONT\STANDARD.SPC'
                [HZ_CMPLX] = 1 '汉字字型:FONT\HZ_CMPLX.CHS'
                [CMPLX_VERT] = 2 '竖排字型:FONT\CMPLX_VERT.CED'
                [HZ_ROMS] = 3 '汉字等宽字型:FONT\HZ_ROMS.CHS'
                [ROMS_VERT] = 4 '竖排等宽字型:FONT\ROMS_VERT.CED'
            End Enum

            ''' <summary>
            ''' Rota to Rgnsty each take one bit (1, 2, 4, 8, 16), while Dqsty = 96 takes two bits
            ''' together (32 + 64).
            ''' </summary>
            Private Enum TTextAttrib As Byte
                Rota = 1 '旋转'
                Xscal = 2 '宽度率'
                Obliq = 4 '倾斜角'
                Setsty = 8 '字型'
                Rgnsty = 16 '中文字型线型'
                Dqsty = 96 '道钦字型'
            End Enum

            ''' <summary>
            ''' Draws an open polyline through four points: a small triangle whose apex sits on
            ''' pLocate, 2 units below a 2-unit-wide top edge, plus a tail along that edge that
            ''' leaves room for pTopText. For example, pLocate (10,20) with text "12.5" and nDirect
            ''' 0 gives the path (11,22), (10,20), (9,22), (17,22), and the text starts at (11,23).
            ''' With nDirect 1 the path is (3,22), (11,22), (10,20), (9,22), and the text starts at
            ''' (3,23). Any exception is caught and ignored, so entities already written stay and
            ''' the rest are skipped.
            ''' </summary>
            Private Sub DrawHeightTriangle(ByVal pLocate As PointF, ByVal pTopText As String, Optional ByVal nDirect As Integer = 0)
                Dim i As Integer
                Dim pText As PointF
                Dim pLine(3) As PointF
                Dim pBuf As PointF
                Dim harfLen As Single

                Try
                    chgcolor(1)
                    chgltype(0)
                    settexthigh(2) '文字高度'
                    settextdqstyle(0)

                    pLine(1) = pLocate
                    pLine(0).X = pLocate.X + 1
                    pLine(0).Y = pLocate.Y + 2
                    pLine(2).X = pLocate.X - 1
                    pLine(2).Y = pLine(0).Y
                    If pTopText IsNot Nothing Then
                        ' Half-length is 1.5 units per character, using floating division, so 4
                        ' characters give 6.
                        harfLen = 3 * pTopText.Length / 2
                    Else
                        harfLen = 0
                    End If
                    ' For any nDirect other than 0 or 1, pLine(3).X and pText.X keep their default
                    ' of 0.
                    If nDirect = 0 Then
                        pLine(3).X = pLine(0).X + harfLen
                    ElseIf nDirect = 1 Then
                        pLine(3).X = pLine(2).X - harfLen
                    End If
                    pLine(3).Y = pLine(0).Y


                    If nDirect = 0 Then
                        pText.X = pLine(0).X
                    ElseIf nDirect = 1 Then
                        pText.X = pLine(2).X - harfLen
                    End If

                    pText.Y = pLine(0).Y + 1
                    ' For the left-pointing case the points are rotated, so the tail point comes
                    ' first and the path still has no doubled-back segment.
                    If nDirect = 0 Then
                    ElseIf nDirect = 1 Then
                        pBuf = pLine(3)
                        pLine(3) = pLine(2)
                        pLine(2) = pLine(1)
                        pLine(1) = pLine(0)
                        pLine(0) = pBuf
                    End If

                    ' The vertices go between wpline and wseqend in array order, so the order set
                    ' above is the order of the path.
                    wpline(0)
                    For i = 0 To pLine.GetUpperBound(0)
                        wvertex(pLine(i).X, pLine(i).Y, 0)
                    Next
                    wseqend()
                    If pTopText IsNot Nothing Then
                        wtext1(pText.X, pText.Y, pTopText, pText.X, pText.Y)
                    End If
                Catch ex As Exception

                End Try
            End Sub
            ''' <summary>
            ''' Writes up to six text lines at X = 0, each 4 units below the previous one: peg name,
            ''' H, ZB/YB, TA/WA, then the optional H1 and TA1/WA1 lines. Values are strings
            ''' converted with CSng. A non-numeric value throws, and the catch stops all later
            ''' lines.
            ''' </summary>
            Private Sub DrawTransectText(ByVal pTransect As CDataType.TTransectOut)
                Dim pPoint As PointF
                Dim strBuf As String

                Try
                    chgcolor(2)
                    settexthigh(3) '文字高度'
                    settextdqstyle(1)


                    If pTransect.PegName IsNot Nothing AndAlso pTransect.PegName.Trim <> String.Empty Then
                        pPoint.X = 0
                        ' The first line goes 3 units below MaxMinusY. If PegName is blank this
                        ' line is skipped and pPoint.Y stays 0, so the H line lands at -4 instead.
                        pPoint.Y = pTransect.MaxMinusY - 3
                        wtext1(pPoint.X, pPoint.Y, pTransect.PegName, pPoint.X, pPoint.Y)
                    End If

                    If pTransect.DesH Is Nothing OrElse pTransect.DesH.Trim = String.Empty Then
                        strBuf = "H="
                    Else
                        ' Rounds to three decimals, so "12.3456" is shown as "H=12.346".
                        strBuf = "H=" & Format(CSng(pTransect.DesH), "0.000").ToString
                    End If
                    pPoint.X = 0
                    pPoint.Y = pPoint.Y - 4
                    wtext1(pPoint.X, pPoint.Y, strBuf, pPoint.X, pPoint.Y)

                    strBuf = ""
                    If pTransect.ZB IsNot Nothing AndAlso Trim(pTransect.ZB) <> "" Then
                        ' The five trailing spaces separate the ZB value from the YB part on the
                        ' same line.
                        strBuf = "ZB=" & Format(CSng(pTransect.ZB), "0.00").ToString & Space(5)
                    Else
                        strBuf = "ZB=" & Space(5)
                    End If

                    If pTransect.YB IsNot Nothing AndAlso pTransect.YB <> "" Then
                        If Trim(pTransect.ZB) <> "" Then
                            strBuf = strBuf & "YB=" & Format(CSng(pTransect.YB), "0.00").ToString
                        Else
                            strBuf = strBuf & "YB=" & Format(CSng(pTransect.YB), "0.00").ToString
                        End If
                    Else
                        strBuf = strBuf & "YB="
                    End If

                    pPoint.X = 0
                    pPoint.Y = pPoint.Y - 4
                    wtext1(pPoint.X, pPoint.Y, strBuf, pPoint.X, pPoint.Y)

                    strBuf = ""
                    If pTransect.TA IsNot Nothing AndAlso Trim(pTransect.TA) <> "" Then
                        strBuf = "TA=" & Format(CSng(pTransect.TA), "0.000").ToString & Space(5)
                    End If

                    ' VB's Trim turns Nothing into an empty string, so a missing WA is skipped
                    ' here, not thrown. When TA is blank, WA starts the line on its own.
                    If Trim(pTransect.WA) <> "" Then
                        If Trim(pTransect.TA) <> "" Then
                            strBuf = strBuf & "WA=" & Format(CSng(pTransect.WA), "0.000").ToString
                        Else
                            strBuf = "WA=" & Format(CSng(pTransect.WA), "0.000").ToString
                        End If
                    End If

                    pPoint.X = 0
                    pPoint.Y = pPoint.Y - 4
                    wtext1(pPoint.X, pPoint.Y, strBuf, pPoint.X, pPoint.Y)
                    ' The construction elevation line is written only while the isDrawH1Text flag
                    ' is set. A blank H1 still writes the label with "H1=" and no value.
                    If isDrawH1Text Then
                        If pTransect.H1 Is Nothing OrElse pTransect.H1.Trim = String.Empty Then
                            strBuf = "施工高程  H1="
                        Else
                            strBuf = "施工高程  H1=" & Format(CSng(pTransect.H1), "0.000").ToString
                        End If
                        pPoint.X = 0
                        pPoint.Y = pPoint.Y - 4
                        wtext1(pPoint.X, pPoint.Y, strBuf, pPoint.X, pPoint.Y)
                    End If

                    If isDrawTWAreaText Then
                        strBuf = ""
                        If pTransect.TA1 IsNot Nothing AndAlso Trim(pTransect.TA1) <> "" Then
                            strBuf = "TA1=" & Format(CSng(pTransect.TA1), "0.000").ToString & Space(5)
                        End If
                        If pTransect.TW1 IsNot Nothing AndAlso Trim(pTransect.TW1) <> "" Then
                            If Trim(pTransect.TA1) <> "" Then
                                strBuf = strBuf & "WA1=" & CSng(pTransect.TW1).ToString("0.000")
                            Else
                                strBuf = "WA1=" & CSng(pTransect.TW1).ToString("0.000")
                            End If
                        End If
                        ' The construction area label is always added in this branch, so with TA1
                        ' and TW1 both blank the line holds only the label.
                        strBuf = "施工面积 " & strBuf
                        pPoint.X = 0
                        pPoint.Y = pPoint.Y - 4
                        wtext1(pPoint.X, pPoint.Y, strBuf, pPoint.X, pPoint.Y)
                    End If

                Catch ex As Exception

                End Try
            End Sub

            ''' <summary>
            ''' Scans every point of every transect line for the highest and lowest Y, then pads
            ''' each by 2 units. Only MaxPlusY and MaxMinusY are set on the returned value; all
            ''' other fields keep their defaults.
            ''' </summary>
            Private Function GetMaxYOfTransect(ByVal pTransect As CDataType.TTransectOut) As CDataType.TTransectOut
                Dim nIndex3D As Integer
                Dim nIndexOne As Integer
                Dim dMaxMinusY As Double
                Dim dMaxPlusY As Double
                Dim dMaxX As Double
                Dim FromTo As CDataType.TTransectOut
                Dim ReValue As CDataType.TTransectOut

                Try

                    ' With no lines, the returned value has both extents at 0.
                    If pTransect.Transects.TransectLines Is Nothing Then
                        Return ReValue
                    End If

                    ' Both extremes start at 0, so the results always include the axis: MaxPlusY
                    ' is at least 2 and MaxMinusY at most -2. A point that raises the maximum
                    ' can't also be below a minimum that is at most 0, so the ElseIf misses
                    ' nothing.
                    For nIndex3D = 0 To pTransect.Transects.TransectLines.GetUpperBound(0)
                        If pTransect.Transects.TransectLines(nIndex3D).Points IsNot Nothing Then
                            For nIndexOne = 0 To pTransect.Transects.TransectLines(nIndex3D).Points.GetUpperBound(0)
                                If Math.Abs(pTransect.Transects.TransectLines(nIndex3D).Points(nIndexOne).X) > dMaxX Then
                                    dMaxX = Math.Abs(pTransect.Transects.TransectLines(nIndex3D).Points(nIndexOne).X)
                                End If
                                If pTransect.Transects.TransectLines(nIndex3D).Points(nIndexOne).Y > dMaxPlusY Then
                                    dMaxPlusY = pTransect.Transects.TransectLines(nIndex3D).Points(nIndexOne).Y
                                ElseIf pTransect.Transects.TransectLines(nIndex3D).Points(nIndexOne).Y < dMaxMinusY Then
                                    dMaxMinusY = pTransect.Transects.TransectLines(nIndex3D).Points(nIndexOne).Y
                                End If
                            Next
                        End If
                    Next
                    ' Example: Y values -5, 3 and 8 give MaxPlusY = 10 and MaxMinusY = -7.
                    FromTo.MaxPlusY = CSng(dMaxPlusY + 2)
                    FromTo.MaxMinusY = CSng(dMaxMinusY - 2)
                    ReValue = FromTo
                Catch ex As Exception

                End Try

                Return ReValue

            End Function

        End Class

        ''' <summary>
        ''' Groups the rectangles, line segments and texts that make up a drawing frame, each held
        ''' in its own array.
        ''' </summary>
        Public Structure TFrameOfDWG
            Dim FramRectangle() As RectangleF
            Dim FramLine() As TLine
            Dim FramText() As CDataType.TText
        End Structure
        ''' <summary>
        ''' One straight segment, given by its two endpoints.
        ''' </summary>
        Public Structure TLine
            Dim PointBegin As PointF
            Dim PointEnd As PointF
        End Structure

        ''' <summary>
        ''' Paints a cross-section table onto a Graphics. The header cell shows Name, a label column
        ''' shows the two row titles, then one column per point follows, wrapping into new row
        ''' groups. Create sets Height as a side effect.
        ''' </summary>
        Private Class CTransectTable
            Public Left As Single
            Public Top As Single

            Private ColCount_A As Integer
            Private TransectLine_A As CDataType.TTransectLine
            Public CurZoomScale_A As Single = 1
            Public ValidBound_A As RectangleF

            ''' <summary>
            ''' Most data columns per row group, minus one: a group holds MaxCols + 1 point columns.
            ''' Create lowers this field to what fits in ValidBound_A and keeps the lowered value.
            ''' </summary>
            Public MaxCols As Integer


            ''' <summary>
            ''' Create reads both Points and SourcePoints from this line. SourcePoints must have at
            ''' least as many entries as Points.
            ''' </summary>
            Public WriteOnly Property TransectLine() As CDataType.TTransectLine
                Set(ByVal value As CDataType.TTransectLine)
                    TransectLine_A = value
                End Set
            End Property

            Private Height_A As Single
            ''' <summary>
            ''' Total table height, set at the end of Create to one double-row height per row group.
            ''' </summary>
            Public ReadOnly Property Height() As Single
                Get
                    Return Height_A
                End Get
            End Property
            Public Name As String
            ''' <summary>
            ''' One bordered table cell with centred text. Width, Height, Left and Top must be set
            ''' before Create.
            ''' </summary>
            Private Class CItem
                Public Left As Single
                Public Top As Single
                Public Width As Single
                Public Height As Single
                Public Text As String
                Public Align As New StringFormat
                Public Font As Font
                Private Brush As New SolidBrush(Color.Black)
                ''' <summary>
                ''' The border width is in the Graphics' current page units.
                ''' </summary>
                Private TablePen As New System.Drawing.Pen(Color.Black, 0.15)

                Public Property TextColor() As Color
                    Get
                        Return Brush.Color
                    End Get
                    Set(ByVal value As Color)
                        Brush.Color = value
                    End Set
                End Property

                Public Property TableColor() As Color
                    Get
                        Return TablePen.Color
                    End Get
                    Set(ByVal value As Color)
                        TablePen.Color = value
                    End Set
                End Property


                ''' <summary>
                ''' Both alignments are set to Center, so the text is centred on both axes within
                ''' the cell rectangle.
                ''' </summary>
                Public Sub Create(ByVal pGraphic As Graphics)
                    Dim pRect As RectangleF
                    pRect.X = Left
                    pRect.Y = Top
                    pRect.Width = Width
                    pRect.Height = Height

                    Align.LineAlignment = StringAlignment.Center
                    Align.Alignment = StringAlignment.Center
                    pGraphic.DrawString(Text, Font, Brush, pRect, Align)

                    pGraphic.DrawRectangle(TablePen, pRect.X, pRect.Y, pRect.Width, pRect.Height)
                End Sub

                ''' <summary>
                ''' Releases the format, brush and pen owned by this cell. Font is left alone
                ''' because cells share the table's font, which Create disposes separately.
                ''' </summary>
                Public Sub Dispose()
                    Align.Dispose()
                    Brush.Dispose()
                    TablePen.Dispose()
                End Sub

            End Class

            ''' <summary>
            ''' A vertical column of cells. The column's own Left, Top, Width and Height are copied
            ''' onto each item before drawing.
            ''' </summary>
            Private Class CItemCol
                Inherits CItem
                Public Items() As CItem

                ''' <summary>
                ''' Returns the item count as a Single, with 0 when Items is Nothing or empty.
                ''' </summary>
                Public ReadOnly Property Count() As Single
                    Get
                        If Items IsNot Nothing AndAlso Items.Length > 0 Then
                            Return Items.Length
                        End If
                        Return 0
                    End Get
                End Property

                ''' <summary>
                ''' Overloads with the same signature hides CItem.Create when called through a
                ''' CItemCol. Only the items are drawn, not the column's own Text or border.
                ''' </summary>
                Public Overloads Sub Create(ByVal pGraphic As Graphics)
                    Dim nIndex As Integer
                    If Items IsNot Nothing AndAlso Items.Length > 0 Then
                        For nIndex = 0 To Items.GetUpperBound(0)
                            Items(nIndex).Width = Width
                            Items(nIndex).Height = Height
                            Items(nIndex).Left = Left
                            If nIndex = 0 Then
                                Items(nIndex).Top = Top
                            Else
                                ' All items share the column's Height, so item k sits at Top + k ×
                                ' Height.
                                Items(nIndex).Top = Top + nIndex * Items(nIndex - 1).Height
                            End If

                            Items(nIndex).Create(pGraphic)
                        Next

                    End If
                End Sub
            End Class

            ''' <summary>
            ''' Screen mode scales cells and font by CurZoomScale_A. Print mode uses zoom 1 and
            ''' shrinks cells by 0.254. Because 100/25.4 × 0.254 = 1, a printed cell is 17 × 4
            ''' units, while a screen cell is about 66.93 × 15.75 before zoom. Points must not be
            ''' Nothing, since GetUpperBound would throw here.
            ''' </summary>
            Public Sub Create(ByVal pGraphic As Graphics, ByVal pIsPrint As Boolean)
                Dim nIndex As Integer
                Dim dqCurZoomScale_A As Single
                Dim pItem As New CItem
                Dim itemCol As CItemCol
                Dim itemColTransect As CItemCol
                Dim FontScale As Single
                Dim RecScale As Single
                Dim BeginX As Single

                If pIsPrint = False Then
                    dqCurZoomScale_A = CurZoomScale_A
                    FontScale = CurZoomScale_A
                    RecScale = 1
                    BeginX = 0
                Else
                    dqCurZoomScale_A = 1
                    RecScale = 0.254F
                    FontScale = 1
                    BeginX = 5
                End If

                Dim pRectDef As RectangleF
                If pIsPrint = False Then
                    pRectDef.Width = 100.0F / 25.4F * 17
                    pRectDef.Height = 100.0F / 25.4F * 4
                Else
                    pRectDef.Width = 100.0F / 25.4F * 17 * RecScale
                    pRectDef.Height = 100.0F / 25.4F * 4 * RecScale
                End If

                Dim varColSum As Integer

                ' Columns that fit in the bound width after reserving 50 mm. The \ operator rounds
                ' both operands to Long first. Example on screen: width 1000 gives 803.15 → 803,
                ' the cell width rounds 66.93 → 67, and 803 \ 67 = 11.
                varColSum = (ValidBound_A.Width - 50 * 100.0F / 25.4F) * RecScale \ pRectDef.Width

                Dim nCount As Integer
                nCount = TransectLine_A.Points.GetUpperBound(0)

                If MaxCols > varColSum Then
                    MaxCols = varColSum
                End If


                Dim DefFont As Font

                ' The font height is in millimetres and scaled only on screen, so a printed table
                ' keeps 3.2 mm text.
                DefFont = New System.Drawing.Font("宋体", 3.2 * FontScale, FontStyle.Regular, GraphicsUnit.Millimeter)
                pRectDef.Width = pRectDef.Width * dqCurZoomScale_A
                pRectDef.Height = pRectDef.Height * dqCurZoomScale_A

                Dim itemFirstCol As New CItem
                itemFirstCol.Width = pRectDef.Width
                ' The header cell spans both rows, so it lines up with each two-cell point column.
                itemFirstCol.Height = pRectDef.Height * 2
                itemFirstCol.Left = Left
                itemFirstCol.Top = Top
                itemFirstCol.Text = Name
                itemFirstCol.Font = DefFont


                itemColTransect = New CItemCol
                ' The label column is 5 mm narrower than a data column, scaled the same way as the
                ' cells.
                itemColTransect.Width = pRectDef.Width - 5 * 100.0F / 25.4F * dqCurZoomScale_A * RecScale
                itemColTransect.Height = pRectDef.Height
                itemColTransect.Left = itemFirstCol.Left + itemFirstCol.Width
                itemColTransect.Top = itemFirstCol.Top

                ' Row titles: horizontal distance on top, elevation below. They are reused for
                ' every row group and disposed only at the end.
                itemColTransect.Items = New CItem(1) {}
                itemColTransect.Items(0) = New CItem
                itemColTransect.Items(1) = New CItem

                itemColTransect.Items(0).Text = "平距"
                itemColTransect.Items(0).Font = DefFont
                itemColTransect.Items(1).Text = "高程"
                itemColTransect.Items(1).Font = DefFont

                Dim nGroup As Integer = 1
                Dim nDetailPerGroup As Integer = 0
                itemCol = New CItemCol
                Dim nColCount As Integer = 0
                itemCol.Width = pRectDef.Width
                itemCol.Height = pRectDef.Height
                itemCol.Left = itemColTransect.Left + itemColTransect.Width
                itemCol.Top = itemColTransect.Top
                Dim nTmpIndex1 As Integer
                For nTmpIndex1 = 0 To TransectLine_A.Points.GetUpperBound(0)
                    ' While still in the first group, the header and label column are redrawn in
                    ' the same place on each pass.
                    If nGroup = 1 Then
                        itemFirstCol.Create(pGraphic)
                        itemColTransect.Create(pGraphic)
                    End If

                    ' Example with MaxCols = 2: passes 0 to 2 raise the counter to 3. Pass 3 then
                    ' starts a new group two rows lower, with the header text marked as continued
                    ' and the first point column placed back beside the label column.
                    If nDetailPerGroup > MaxCols Then
                        nDetailPerGroup = 0
                        nGroup += 1
                        itemFirstCol.Text = Name & "(续)"
                        itemFirstCol.Top += itemFirstCol.Height
                        itemColTransect.Left = itemFirstCol.Left + itemFirstCol.Width
                        itemColTransect.Top = itemColTransect.Top + itemColTransect.Height * 2
                        itemCol.Left = itemColTransect.Left + itemColTransect.Width
                        itemCol.Top = itemCol.Top + itemCol.Height * 2
                        itemFirstCol.Create(pGraphic)
                        itemColTransect.Create(pGraphic)

                    Else
                        ' nColCount is 0 on the very first pass, so the first point column sits
                        ' right next to the label column. Each later pass shifts one column width
                        ' to the right.
                        itemCol.Left += nColCount * pRectDef.Width
                    End If

                    nDetailPerGroup += 1
                    nColCount = 1
                    itemCol.Items = New CItem(1) {}
                    itemCol.Items(0) = New CItem
                    ' Cell text comes from SourcePoints, with three decimals.
                    itemCol.Items(0).Text = TransectLine_A.SourcePoints(nTmpIndex1).X.ToString("0.000")
                    itemCol.Items(0).Font = DefFont
                    itemCol.Items(1) = New CItem
                    itemCol.Items(1).Text = TransectLine_A.SourcePoints(nTmpIndex1).Y.ToString("0.000")
                    itemCol.Items(1).Font = DefFont

                    itemCol.Create(pGraphic)
                    ' Each pass gets fresh cells, and their drawing objects are released right
                    ' after drawing.
                    itemCol.Items(0).Dispose()
                    itemCol.Items(1).Dispose()

                Next
                ' itecolEmpty is only an alias of itemEmpty, so setting Left through it places the
                ' first blank column one width to the right of the last point column.
                Dim itemEmpty As New CItemCol
                Dim itecolEmpty As CItemCol = itemEmpty
                itecolEmpty.Width = pRectDef.Width
                itecolEmpty.Height = pRectDef.Height
                itecolEmpty.Left = itemCol.Left + pRectDef.Width

                itecolEmpty = Nothing

                If nDetailPerGroup <= MaxCols Then
                    Dim tmpIndex As Integer
                    Dim nCurCount As Integer
                    ' Pads the last row group with MaxCols − nDetailPerGroup + 1 blank columns.
                    ' With MaxCols = 2 and 4 points the last group holds 1 point, so 2 blanks
                    ' complete its 3 columns. With no points at all, only blanks are drawn and the
                    ' header never is.
                    For tmpIndex = nDetailPerGroup To MaxCols
                        itemEmpty.Left += nCurCount * pRectDef.Width
                        itemEmpty.Top = itemCol.Top
                        nCurCount = 1

                        itemEmpty.Items = New CItem(1) {}
                        itemEmpty.Items(0) = New CItem
                        itemEmpty.Items(0).Text = ""
                        itemEmpty.Items(0).Font = DefFont
                        itemEmpty.Items(1) = New CItem
                        itemEmpty.Items(1).Text = ""
                        itemEmpty.Items(1).Font = DefFont

                        itemEmpty.Create(pGraphic)
                        itemEmpty.Items(0).Dispose()
                        itemEmpty.Items(1).Dispose()

                    Next

                End If


                ' Each group is two rows tall, so 3 groups give 6 row heights.
                Height_A = nGroup * (itemCol.Height * 2)

                itemColTransect.Items(0).Dispose()
                itemColTransect.Items(1).Dispose()
                itemColTransect.Dispose()
                itemFirstCol.Dispose()
                itemCol.Dispose()
                itemEmpty.Dispose()
                pItem.Dispose()
                ' The shared font is disposed last, after every cell that used it has been drawn.
                DefFont.Dispose()
            End Sub

        End Class

        ''' <summary>
        ''' Parameterless delegate type for a preview-close notification.
        ''' </summary>
        Public Delegate Sub ClosePreviewEventHandler()
    End Class
End Namespace
