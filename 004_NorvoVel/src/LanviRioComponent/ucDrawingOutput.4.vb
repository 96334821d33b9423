' Draws the annotation text of a road cross-section and the page frame with its title blocks onto
' a Graphics surface, for either the on-screen view or printing. Each routine takes a print flag.
' On screen, coordinates are multiplied by the current zoom. In print, DrawTransectText multiplies
' by 0.254 and subtracts 5, and PageFrame divides ValidBound_A by 3.937008 and also shifts it by
' 5. PageFrame computes the shared PageFrameRect field, and PageFrame1 and PageFrame2 call it
' first so they can place their title cells against its edges. GetValidDrawBound recomputes that
' rectangle in screen coordinates and derives the plotting area that those blocks leave free.
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports NorvoVel.LanviRioComponent.CDataType
Imports System.Math
Namespace LanviRioComponent
Partial Public Class ucDrawingOutput
    Inherits UserControl
    ''' <summary>
    ''' Outer page border in whichever coordinates last computed it. It is written by PageFrame
    ''' (screen or print) and by GetValidDrawBound (screen only), and read by PageFrame1 and
    ''' PageFrame2 to anchor their cells.
    ''' </summary>
    Private PageFrameRect As RectangleF
    ''' <summary>
    ''' 标注桩号，填方面积，挖方面积，中桩高程等
    ''' </summary>
    ''' <param name="pGraphic">绘图面</param>
    ''' <param name="pTransect">断面数据</param>
    ''' <remarks></remarks>
    Protected Sub DrawTransectText(ByVal pGraphic As Graphics, ByVal pTransect As TTransectOut, ByVal pIsPrint As Boolean)
        Dim TmpBrush As New SolidBrush(Color.Black)
        Dim TextPtr As PointF
        Dim TmpAlignment As New StringFormat
        Dim sText As String
        Dim CoordX, CoordY As Single
        Dim MyFont As Font
        Dim TextBound As RectangleF
        Dim FontSize, K2 As Single
        Dim k1 As Single

        ' Any statement that raises an error, such as CSng on a non-numeric field, is skipped.
        ' Drawing then continues, so a bad value leaves sText holding its previous content instead
        ' of stopping the remaining rows.
        On Error Resume Next
        ' Screen mode scales by zoom with no shift. Print mode works at unit scale, multiplies
        ' positions by K2 = 0.254 and subtracts 5. Because 0.254 × 3.937008 ≈ 1, a spacing of Size
        ' × 3.937008 × K2 reduces to Size itself when printing.
        If pIsPrint = False Then
            CoordX = CurZoomScale_A
            CoordY = CurZoomScale_A
            K2 = 1
            k1 = 0
        Else
            CoordX = 1
            K2 = 0.254
            CoordY = 1
            k1 = 5
        End If

        ' The font is sized in millimetres, so Size is 3.5 at zoom 1 on screen. The row spacing
        ' below is Size × 3.937008, about 13.78 at zoom 1.
        MyFont = New Font("宋体", 3.5 * CoordY, FontStyle.Regular, GraphicsUnit.Millimeter)
        TmpAlignment.LineAlignment = StringAlignment.Center
        ' The screen height 14.566929 equals 3.7 × 3.937008, so at zoom 1 the two boxes differ by
        ' that same factor. Likewise 150 × 0.254 gives a print box 38.1 wide.
        If pIsPrint = False Then
            TextBound.Width = 150 * CoordX
            TextBound.Height = 14.566929244995118 * CoordX
        Else
            TextBound.Width = 150 * K2
            TextBound.Height = 3.7
        End If
        ' Shifts the station name left so the '+' sits near DrawZero.X. Example: "K12+345" has '+'
        ' at index 3, so at zoom 1 the shift is 3.5 × 1.75 × 3.937008 ≈ 24.1. With no '+', IndexOf
        ' returns -1 and the factor becomes -0.25, which moves the text slightly right.
        FontSize = MyFont.Size * ((pTransect.PegName.IndexOf("+") + 0.5) / 2) * 3.937008F
        TextPtr.X = ((pTransect.DrawZero.X * CoordX - FontSize) * K2 - k1)
        ' The base Y is the bottom of the border minus TextInfoHeight. Every row below is offset
        ' from this value.
        TextPtr.Y = ((pTransect.Border.Bound.Y + pTransect.Border.Bound.Height - pTransect.TextInfoHeight) * CoordX * K2 - k1)
        pGraphic.DrawString(pTransect.PegName, MyFont, TmpBrush, TextPtr)
        ' A blank or missing design elevation prints as "H=" alone. Otherwise it is shown with
        ' three decimals.
        If pTransect.DesH IsNot Nothing AndAlso pTransect.DesH.Trim <> "" Then
            sText = "H=" & CSng(pTransect.DesH).ToString("0.000").ToString
        Else
            sText = "H="
        End If
        ' Applies the same centring idea as the station name, keyed on the '=' position. For
        ' "H=..." the index is 1, giving a factor of 0.75.
        FontSize = MyFont.Size * ((sText.IndexOf("=") + 0.5) / 2) * 3.937008F
        TextPtr.X = ((pTransect.DrawZero.X * CoordX - FontSize) * K2 - k1)
        TextPtr.Y = ((pTransect.Border.Bound.Y + pTransect.Border.Bound.Height - pTransect.TextInfoHeight) * CoordX * K2 - k1)

        TextPtr.Y = TextPtr.Y + 1 * MyFont.Size * 3.937008F * K2
        pGraphic.DrawString(sText, MyFont, TmpBrush, TextPtr)

        sText = ""
        ' Present values are left-aligned inside the box. The fallback branches switch to centred
        ' alignment.
        TmpAlignment.Alignment = StringAlignment.Near
        If pTransect.ZB IsNot Nothing AndAlso Trim(pTransect.ZB) <> "" Then
            ' Padding each value to 8 characters keeps the following label at a fixed column. For
            ' example, 12.5 becomes "12.50" plus three spaces.
            sText = "ZB=" & CSng(pTransect.ZB).ToString("0.00").ToString.PadRight(8, " "c)
        Else
            sText = "ZB=" & Space(8)
            TmpAlignment.Alignment = StringAlignment.Center
        End If
        If pTransect.YB IsNot Nothing AndAlso Trim(pTransect.YB) <> "" Then
            If Trim(pTransect.ZB) <> "" Then
                sText = sText & "YB=" & CSng(pTransect.YB).ToString("0.00").ToString.PadRight(8, " "c)
            Else
                sText = "YB=" & Space(8)
                TmpAlignment.Alignment = StringAlignment.Center
            End If
        Else
            sText = sText & "YB=" & Space(8)
        End If
        ' Centres the 150-wide box on DrawZero.X, then nudges it right by 10 zoom units. This X is
        ' not reset for the next row, so the TA/WA row inherits the nudge.
        TextPtr.X = (pTransect.DrawZero.X * CoordX * K2 - TextBound.Width / 2 - k1)
        TextPtr.Y = (pTransect.Border.Bound.Y + pTransect.Border.Bound.Height - pTransect.TextInfoHeight) * CoordX * K2 - k1
        TextPtr.Y = TextPtr.Y + 2 * MyFont.Size * 3.937008F * K2
        TextPtr.X = TextPtr.X + 10 * CoordX * K2
        TextBound.Location = TextPtr
        pGraphic.DrawString(sText, MyFont, TmpBrush, TextBound, TmpAlignment)

        sText = ""
        TmpAlignment.Alignment = StringAlignment.Near
        ' A zero area is treated the same as a blank one: nothing is added and the alignment
        ' becomes centred.
        If pTransect.TA IsNot Nothing AndAlso Trim(pTransect.TA) <> "" AndAlso CSng(pTransect.TA) <> 0 Then
            sText = "TA=" & CSng(pTransect.TA).ToString("0.000").ToString.PadRight(8, " "c)
        Else
            TmpAlignment.Alignment = StringAlignment.Center
        End If
        If pTransect.WA IsNot Nothing AndAlso Trim(pTransect.WA) <> "" AndAlso CSng(pTransect.WA) <> 0 Then
            If Trim(pTransect.TA) <> "" Then
                sText = sText & "WA=" & CSng(pTransect.WA).ToString("0.000").ToString.PadRight(8, " "c)
            Else
                TmpAlignment.Alignment = StringAlignment.Center
            End If
        Else
            TmpAlignment.Alignment = StringAlignment.Center
        End If
        ' Row 3. The print shift k1 is applied inside the added offset rather than in the base,
        ' which gives the same Y as the other rows.
        TextPtr.Y = ((pTransect.Border.Bound.Y + pTransect.Border.Bound.Height - pTransect.TextInfoHeight) * CoordX * K2)
        TextPtr.Y = TextPtr.Y + (3 * MyFont.Size * 3.937008F * K2 - k1)
        TextBound.Location = TextPtr
        pGraphic.DrawString(sText, MyFont, TmpBrush, TextBound, TmpAlignment)

        sText = ""
        TmpAlignment.Alignment = StringAlignment.Near
        '施工高程
        If isDrawH1Text_A Then
            If pTransect.H1 Is Nothing OrElse pTransect.H1.Trim.Equals(String.Empty) Then
                sText = "施工高程 H1=" & Space(8)
            Else
                sText = "施工高程 H1=" & CSng(pTransect.H1).ToString("0.000").PadRight(8, " "c)
            End If
            TextPtr.Y = ((pTransect.Border.Bound.Y + pTransect.Border.Bound.Height - pTransect.TextInfoHeight) * CoordX * K2)
            TextPtr.Y = TextPtr.Y + (4 * MyFont.Size * 3.937008F * K2 - k1)

            ' Removes the +10 nudge inherited from the ZB/YB row, so this box is centred exactly
            ' on DrawZero.X.
            TextPtr.X = TextPtr.X - 10 * CoordX * K2

            TextBound.Location = TextPtr
            pGraphic.DrawString(sText, MyFont, TmpBrush, TextBound, TmpAlignment)
        End If

        ' The final row carries a prefix plus two values, so its box is widened from 150 to 220
        ' units.
        If pIsPrint = False Then
            TextBound.Width = 220 * CoordX
        Else
            TextBound.Width = 220 * K2
        End If
        sText = ""
        TmpAlignment.Alignment = StringAlignment.Near
        ' The TW1 value is printed under the "WA1=" label. This row takes the fifth slot when the
        ' H1 row is drawn and the fourth otherwise.
        If isDrawTWAreaText_A Then
            If pTransect.TA1 IsNot Nothing AndAlso pTransect.TA1.Trim <> "" Then
                sText = "TA1=" & CSng(pTransect.TA1).ToString("0.000").ToString.PadRight(8, " "c)
            End If

            If pTransect.TW1 IsNot Nothing AndAlso pTransect.TW1.Trim <> "" Then
                If pTransect.TW1.Trim <> "" Then
                    sText = sText & "WA1=" & CSng(pTransect.TW1).ToString("0.000").ToString.PadRight(8, " "c)
                Else
                    sText = "WA1=" & Space(8)
                End If
            End If
            ' The construction-area prefix (施工面积) is added even when both values are blank, so the
            ' row still appears with just its label.
            sText = "施工面积 " & sText

            TextPtr.Y = ((pTransect.Border.Bound.Y + pTransect.Border.Bound.Height - pTransect.TextInfoHeight) * CoordX * K2)
            If isDrawH1Text_A Then
                TextPtr.Y = TextPtr.Y + (5 * MyFont.Size * 3.937008F * K2 - k1)
            Else
                TextPtr.Y = TextPtr.Y + (4 * MyFont.Size * 3.937008F * K2 - k1)
            End If
            TextBound.Location = TextPtr
            pGraphic.DrawString(sText, MyFont, TmpBrush, TextBound, TmpAlignment)
        End If
        ' These disposals come after every drawing call. The error handler above keeps them
        ' reachable even when an earlier statement has failed.
        If MyFont IsNot Nothing Then MyFont.Dispose()
        TmpBrush.Dispose()
        TmpAlignment.Dispose()
    End Sub
    ''' <summary>
    ''' Recomputes PageFrameRect in screen coordinates and stores the inner plotting area in
    ''' ValidDrawBound and GriddrawBound. Any exception is swallowed and leaves the fields partly
    ''' updated.
    ''' </summary>
    Protected Sub GetValidDrawBound(ByVal pFrameStyle As TDrawStyle)
        Try
            ' The same zoom scaling and -1 offset as the screen branch of PageFrame, so both
            ' methods produce the same frame on screen.
            Me.PageFrameRect.X = Me.ValidBound_A.X * Me.CurZoomScale - 1
            Me.PageFrameRect.Y = Me.ValidBound_A.Y * Me.CurZoomScale - 1
            Me.PageFrameRect.Width = Me.ValidBound_A.Width * Me.CurZoomScale
            Me.PageFrameRect.Height = Me.ValidBound_A.Height * Me.CurZoomScale
            ' K matches the factor PageFrame1 and PageFrame2 use at zoom 1. Here 24 × K ≈ 94.49
            ' and 16 × K ≈ 62.99, and neither is multiplied by the zoom.
            Dim K As Single = 3.937008
            ' Styles 1 and 3 reserve a 24-unit strip at the bottom. Style 2 starts 16 units lower
            ' and is 24 units shorter, leaving 16 units at the top and 8 at the bottom. Any other
            ' style leaves ValidDrawBound as it was.
            Select Case pFrameStyle
                Case TDrawStyle.TransectDrawStyle1
                    Me.ValidDrawBound.X = Me.PageFrameRect.X
                    Me.ValidDrawBound.Y = Me.PageFrameRect.Y
                    Me.ValidDrawBound.Width = Me.PageFrameRect.Width
                    Me.ValidDrawBound.Height = Me.PageFrameRect.Height - 24 * K
                Case TDrawStyle.TransectDrawStyle2
                    Me.ValidDrawBound.X = Me.PageFrameRect.X
                    Me.ValidDrawBound.Y = Me.PageFrameRect.Y + 16 * K
                    Me.ValidDrawBound.Width = Me.PageFrameRect.Width
                    Me.ValidDrawBound.Height = Me.PageFrameRect.Height - 24 * K
                Case TDrawStyle.TransectDrawStyle3
                    Me.ValidDrawBound.X = Me.PageFrameRect.X
                    Me.ValidDrawBound.Y = Me.PageFrameRect.Y
                    Me.ValidDrawBound.Width = Me.PageFrameRect.Width
                    Me.ValidDrawBound.Height = Me.PageFrameRect.Height - 24 * K
            End Select
            ' The grid area is set to the same rectangle as the plotting area.
            Me.GriddrawBound = Me.ValidDrawBound
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sets PageFrameRect for the chosen mode and, when pIfVisual is set, draws it as the outer
    ''' border. The rectangle is updated even when nothing is drawn, so callers can use this method
    ''' only to compute the frame.
    ''' </summary>
    Protected Sub PageFrame(ByVal pGraphic As Graphics, _
                            Optional ByVal pIsPrint As Boolean = False, _
                            Optional ByVal pIfVisual As Boolean = True)
        Dim Framepan As New Pen(Color.Black)
        ' The screen border is 2 wide. The print border is 0.7, and the inner lines drawn later
        ' are thinner still.
        If pIsPrint = False Then
            Framepan.Width = 2
            Me.PageFrameRect.X = Me.ValidBound_A.X * Me.CurZoomScale - 1
            Me.PageFrameRect.Y = Me.ValidBound_A.Y * Me.CurZoomScale - 1
            Me.PageFrameRect.Width = Me.ValidBound_A.Width * Me.CurZoomScale
            Me.PageFrameRect.Height = Me.ValidBound_A.Height * Me.CurZoomScale
        Else
            Framepan.Width = 0.7
            ' Print coordinates divide by 3.937008 and subtract 5, which matches the k1 shift in
            ' DrawTransectText. For example, a ValidBound_A width of 1000 becomes about 254.
            Me.PageFrameRect.X = Me.ValidBound_A.X / 3.937008F - 5
            Me.PageFrameRect.Y = Me.ValidBound_A.Y / 3.937008F - 5
            Me.PageFrameRect.Width = Me.ValidBound_A.Width / 3.937008F
            Me.PageFrameRect.Height = Me.ValidBound_A.Height / 3.937008F
        End If

        If pIfVisual = True Then
            pGraphic.DrawRectangle(Framepan, Me.PageFrameRect.X, Me.PageFrameRect.Y, Me.PageFrameRect.Width, Me.PageFrameRect.Height)
        End If
        Framepan.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the frame plus a 120 × 24 title block in the bottom-right corner. The block has
    ''' sign-off cells on the left, drawing number, scale and date on the right, and the project
    ''' name in the middle.
    ''' </summary>
    Protected Sub PageFrame1(ByVal pGraphic As Graphics, Optional ByVal pIsPrint As Boolean = False)
        Dim Framepan As New Pen(Color.Black)
        Dim tmpx As Double
        Dim myBrush As New SolidBrush(Color.Black)

        Dim tmppoint1, tmppoint2 As PointF
        Dim tmpText As String
        Dim TmpAlignment As New StringFormat
        Dim TmpRect, t As RectangleF
        Dim tmpMyFont As Font
        Dim CoordX As Single
        Try

            TmpAlignment.LineAlignment = StringAlignment.Center
            TmpAlignment.Alignment = StringAlignment.Center

            ' PageFrameRect must be current before the block is positioned against it, so the
            ' frame is drawn first.
            PageFrame(pGraphic, pIsPrint, True)
            ' On screen, tmpx is 3.937008 × zoom, making the block about 472.4 × 94.5 at zoom 1.
            ' In print, the block is 120 × 24 in the same units as the frame computed by
            ' PageFrame.
            If pIsPrint = False Then
                tmpx = 3.937008F * Me.CurZoomScale
                CoordX = Me.CurZoomScale
            Else
                tmpx = 1
                CoordX = 1
            End If

            ' The two-argument Font constructor measures size in points, unlike the millimetre
            ' font used in DrawTransectText.
            tmpMyFont = New Font("宋体", 12 * CoordX)
            If pIsPrint = False Then
                Framepan.Width = 1
            Else
                Framepan.Width = 0.5
            End If
            ' The block's right and bottom edges coincide with the frame's right and bottom edges.
            TmpRect.X = Me.PageFrameRect.X + Me.PageFrameRect.Width - 120 * tmpx
            TmpRect.Y = Me.PageFrameRect.Y + Me.PageFrameRect.Height - 24 * tmpx
            TmpRect.Width = 120 * tmpx
            TmpRect.Height = 24 * tmpx
            pGraphic.DrawRectangle(Framepan, TmpRect.X, TmpRect.Y, TmpRect.Width, TmpRect.Height)
            If pIsPrint = False Then
                Framepan.Width = 0.5
            Else
                Framepan.Width = 0.25
            End If
            ' Vertical dividers at 15, 40, 80 and 95 split the block into label, value,
            ' project-name, label and value columns.
            tmppoint1.X = TmpRect.X + 15 * tmpx
            tmppoint1.Y = TmpRect.Y
            tmppoint2.X = TmpRect.X + 15 * tmpx
            tmppoint2.Y = TmpRect.Y + TmpRect.Height
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            tmppoint1.X = TmpRect.X + 40 * tmpx
            tmppoint1.Y = TmpRect.Y
            tmppoint2.X = TmpRect.X + 40 * tmpx
            tmppoint2.Y = TmpRect.Y + TmpRect.Height
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            tmppoint1.X = TmpRect.X + 80 * tmpx
            tmppoint1.Y = TmpRect.Y
            tmppoint2.X = TmpRect.X + 80 * tmpx
            tmppoint2.Y = TmpRect.Y + TmpRect.Height
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            tmppoint1.X = TmpRect.X + 95 * tmpx
            tmppoint1.Y = TmpRect.Y
            tmppoint2.X = TmpRect.X + 95 * tmpx
            tmppoint2.Y = TmpRect.Y + TmpRect.Height
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)

            ' Row dividers at 8 and 16 cross only columns 0–40 and 80–120. The middle 40–80 column
            ' stays one full-height cell.
            tmppoint1.X = TmpRect.X
            tmppoint1.Y = TmpRect.Y + 8 * tmpx
            tmppoint2.X = TmpRect.X + 40 * tmpx
            tmppoint2.Y = TmpRect.Y + 8 * tmpx
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)

            tmppoint1.X = TmpRect.X
            tmppoint1.Y = TmpRect.Y + 16 * tmpx
            tmppoint2.X = TmpRect.X + 40 * tmpx
            tmppoint2.Y = TmpRect.Y + 16 * tmpx
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)

            tmppoint1.X = TmpRect.X + 80 * tmpx
            tmppoint1.Y = TmpRect.Y + 8 * tmpx
            tmppoint2.X = TmpRect.X + 120 * tmpx
            tmppoint2.Y = TmpRect.Y + 8 * tmpx
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)

            tmppoint1.X = TmpRect.X + 80 * tmpx
            tmppoint1.Y = TmpRect.Y + 16 * tmpx
            tmppoint2.X = TmpRect.X + 120 * tmpx
            tmppoint2.Y = TmpRect.Y + 16 * tmpx
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)

            ' Left group, three rows. The labels are drawn by (绘图), re-checked by (复核) and
            ' approved by (审核), with each value in the 25-wide cell beside its label.
            tmpText = "绘图"
            t.X = TmpRect.X
            t.Y = TmpRect.Y
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)
            tmpText = Me.TableInfo.Reporter
            t.X = t.X + 15 * tmpx
            t.Width = 25 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)

            tmpText = "复核"
            t.X = TmpRect.X
            t.Y = TmpRect.Y + 8 * tmpx
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)
            tmpText = Me.TableInfo.Reviewer
            t.X = t.X + 15 * tmpx
            t.Width = 25 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)

            tmpText = "审核"
            t.X = TmpRect.X
            t.Y = TmpRect.Y + 16 * tmpx
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)
            tmpText = Me.TableInfo.Checker
            t.X = t.X + 15 * tmpx
            t.Width = 25 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)

            ' Right group, three rows. The labels are drawing number (图号), scale (比例) and date
            ' (日期), laid out the same way.
            tmpText = "图号"
            t.X = TmpRect.X + 80 * tmpx
            t.Y = TmpRect.Y
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)
            tmpText = Me.TableInfo.ReportNo
            t.X = t.X + 15 * tmpx
            t.Width = 25 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)

            tmpText = "比例"
            t.X = TmpRect.X + 80 * tmpx
            t.Y = TmpRect.Y + 8 * tmpx
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)
            tmpText = Me.TableInfo.ReportScale
            t.X = t.X + 15 * tmpx
            t.Width = 25 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)

            tmpText = "日期"
            t.X = TmpRect.X + 80 * tmpx
            t.Y = TmpRect.Y + 16 * tmpx
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)
            tmpText = Me.TableInfo.ReportDate
            t.X = t.X + 15 * tmpx
            t.Width = 25 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)

            ' The project name is left-aligned and vertically centred across the full 24-unit
            ' height of the middle column.
            TmpAlignment.Alignment = StringAlignment.Near
            tmpText = Me.TableInfo.ProjectName
            t.X = TmpRect.X + 40 * tmpx
            t.Y = TmpRect.Y
            t.Width = 40 * tmpx
            t.Height = 24 * tmpx
            pGraphic.DrawString(tmpText, tmpMyFont, myBrush, t, TmpAlignment)
        Catch ex As Exception
        Finally
            Framepan.Dispose()
            myBrush.Dispose()
            TmpAlignment.Dispose()
            ' The font may be Nothing if an exception occurred before it was created.
            If tmpMyFont IsNot Nothing Then tmpMyFont.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Draws the frame plus three pieces: a scale box at the top left, a page-count box at the top
    ''' right and a full-width footer strip. The footer cells are laid out from right to left.
    ''' </summary>
    Protected Sub PageFrame2(ByVal pGraphic As Graphics, Optional ByVal pIsPrint As Boolean = False)
        Dim Framepan As New Pen(Color.Black)
        Dim myBrush As New SolidBrush(Color.Black)
        Dim tmppoint1, tmppoint2 As PointF
        Dim TmpAlignment As New StringFormat
        Dim TmpRect, t As RectangleF
        Try
            PageFrame(pGraphic, pIsPrint, True)
            TmpAlignment.LineAlignment = StringAlignment.Center
            TmpAlignment.Alignment = StringAlignment.Center

            Dim tmpx, tmpy As Single
            If pIsPrint = False Then
                tmpx = 3.937008F * Me.CurZoomScale
                tmpy = Me.CurZoomScale
            Else
                tmpx = 1
                tmpy = 1
            End If
            Dim tmpMyFont As New Font("宋体", 12 * tmpy)
            If pIsPrint = False Then
                Framepan.Width = 1
            Else
                Framepan.Width = 0.5
            End If
            ' Top-left box, 40 × 8. It holds a 15-wide label cell for the scale and a value cell
            ' whose width comes from MaxTextHeight.
            TmpRect.X = Me.PageFrameRect.X
            TmpRect.Y = Me.PageFrameRect.Y
            TmpRect.Width = 40 * tmpx
            TmpRect.Height = 8 * tmpx
            pGraphic.DrawRectangle(Framepan, TmpRect.X, TmpRect.Y, TmpRect.Width, TmpRect.Height)
            If pIsPrint = False Then
                Framepan.Width = 1
            Else
                Framepan.Width = 0.25
            End If
            pGraphic.DrawLine(Framepan, TmpRect.X + 15 * tmpx, TmpRect.Y, TmpRect.X + 15 * tmpx, TmpRect.Y + 8 * tmpx)
            t.X = TmpRect.X
            t.Y = TmpRect.Y
            t.Width = 15 * tmpx
            t.Height = TmpRect.Height
            pGraphic.DrawString("比例", tmpMyFont, myBrush, t, TmpAlignment)
            t.X = t.X + 15 * tmpx
            t.Width = MaxTextHeight * tmpx
            pGraphic.DrawString(Me.TableInfo.ReportScale, tmpMyFont, myBrush, t, TmpAlignment)

            ' Top-right box, 40 × 16. Only its lower half is split into two cells, which hold the
            ' current page and the page total.
            TmpRect.X = Me.PageFrameRect.X + Me.PageFrameRect.Width - 40 * tmpx
            TmpRect.Y = Me.PageFrameRect.Y
            TmpRect.Width = 40 * tmpx
            TmpRect.Height = 16 * tmpx
            pGraphic.DrawRectangle(Framepan, TmpRect.X, TmpRect.Y, TmpRect.Width, TmpRect.Height)
            If pIsPrint = False Then
                Framepan.Width = 1
            Else
                Framepan.Width = 0.25
            End If
            pGraphic.DrawLine(Framepan, TmpRect.X, TmpRect.Y + 8 * tmpx, TmpRect.X + TmpRect.Width, TmpRect.Y + 8 * tmpx)
            pGraphic.DrawLine(Framepan, TmpRect.X + TmpRect.Width / 2, TmpRect.Y + 8 * tmpx, TmpRect.X + TmpRect.Width / 2, TmpRect.Y + 16 * tmpx)
            t.X = TmpRect.X
            t.Y = TmpRect.Y + 8 * tmpx
            t.Width = TmpRect.Width / 2
            t.Height = 8 * tmpx
            ' With no TransectPage array, the page text is blank. Otherwise PageCurNo_A is
            ' zero-based, so page index 0 prints as page 1 of TransectPage.Length.
            If Me.TransectPage Is Nothing Then
                pGraphic.DrawString("第  页", tmpMyFont, myBrush, t, TmpAlignment)
                t.X = t.X + t.Width
                pGraphic.DrawString("共  页", tmpMyFont, myBrush, t, TmpAlignment)
            Else
                pGraphic.DrawString("第" & CStr(Me.PageCurNo_A + 1) & "页", tmpMyFont, myBrush, t, TmpAlignment)
                t.X = t.X + t.Width
                pGraphic.DrawString("共" & CStr(Me.TransectPage.Length) & "页", tmpMyFont, myBrush, t, TmpAlignment)
            End If
            ' Footer strip 8 units tall along the bottom of the frame. Its cells are cut by moving
            ' tmppoint1 leftward from the right edge.
            TmpRect.X = Me.PageFrameRect.X
            TmpRect.Y = Me.PageFrameRect.Y + Me.PageFrameRect.Height - 8 * tmpx
            TmpRect.Width = Me.PageFrameRect.Width
            TmpRect.Height = 8 * tmpx
            pGraphic.DrawRectangle(Framepan, TmpRect.X, TmpRect.Y, TmpRect.Width, TmpRect.Height)
            If pIsPrint = False Then
                Framepan.Width = 1
            Else
                Framepan.Width = 0.25
            End If
            ' Each cell pair consists of a MaxTextHeight-wide value cell and a 15-wide label cell
            ' to its left. The order from right to left is drawing name, approved by, re-checked
            ' by and drawn by.
            tmppoint1.X = TmpRect.X + TmpRect.Width - MaxTextHeight * tmpx
            tmppoint1.Y = TmpRect.Y
            tmppoint2.X = tmppoint1.X
            tmppoint2.Y = tmppoint1.Y + 8 * tmpx
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            tmppoint1.X = tmppoint1.X - 15 * tmpx
            tmppoint2.X = tmppoint1.X
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            t.X = tmppoint1.X
            t.Y = tmppoint1.Y
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString("图名", tmpMyFont, myBrush, t, TmpAlignment)
            t.X = t.X + 15 * tmpx
            t.Width = MaxTextHeight * tmpx
            pGraphic.DrawString(Me.TableInfo.ReportName, tmpMyFont, myBrush, t, TmpAlignment)

            tmppoint1.X = tmppoint1.X - MaxTextHeight * tmpx
            tmppoint2.X = tmppoint1.X
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            tmppoint1.X = tmppoint1.X - 15 * tmpx
            tmppoint2.X = tmppoint1.X
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            t.X = tmppoint1.X
            t.Y = tmppoint1.Y
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString("审核", tmpMyFont, myBrush, t, TmpAlignment)
            t.X = t.X + 15 * tmpx
            t.Width = MaxTextHeight * tmpx
            pGraphic.DrawString(Me.TableInfo.Checker, tmpMyFont, myBrush, t, TmpAlignment)

            tmppoint1.X = tmppoint1.X - MaxTextHeight * tmpx
            tmppoint2.X = tmppoint1.X
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            tmppoint1.X = tmppoint1.X - 15 * tmpx
            tmppoint2.X = tmppoint1.X
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            t.X = tmppoint1.X
            t.Y = tmppoint1.Y
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString("复核", tmpMyFont, myBrush, t, TmpAlignment)
            t.X = t.X + 15 * tmpx
            t.Width = MaxTextHeight * tmpx
            pGraphic.DrawString(Me.TableInfo.Reviewer, tmpMyFont, myBrush, t, TmpAlignment)

            tmppoint1.X = tmppoint1.X - MaxTextHeight * tmpx
            tmppoint2.X = tmppoint1.X
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            tmppoint1.X = tmppoint1.X - 15 * tmpx
            tmppoint2.X = tmppoint1.X
            pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            t.X = tmppoint1.X
            t.Y = tmppoint1.Y
            t.Width = 15 * tmpx
            t.Height = 8 * tmpx
            pGraphic.DrawString("绘图", tmpMyFont, myBrush, t, TmpAlignment)
            t.X = t.X + 15 * tmpx
            t.Width = MaxTextHeight * tmpx
            pGraphic.DrawString(Me.TableInfo.Reporter, tmpMyFont, myBrush, t, TmpAlignment)

            ' A 40-wide title cell for the subgrade construction cross-section drawing (路基施工断面图).
            ' Its divider and text are drawn only if they start inside the frame, so a narrow
            ' frame drops them.
            tmppoint1.X = tmppoint1.X - 40 * tmpx
            tmppoint2.X = tmppoint1.X
            If tmppoint1.X >= Me.PageFrameRect.X Then
                pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            End If
            t.X = tmppoint1.X
            t.Y = tmppoint1.Y
            t.Width = 40 * tmpx
            t.Height = 8 * tmpx
            If t.X >= Me.PageFrameRect.X Then
                pGraphic.DrawString("路基施工断面图", tmpMyFont, myBrush, t, TmpAlignment)
            End If

            ' The divider is placed halfway across the space left of the title cell. The project
            ' name goes in the right half of that space and the unit name at the frame's left
            ' edge.
            tmppoint1.X = (tmppoint1.X - Me.PageFrameRect.X) / 2 + Me.PageFrameRect.X
            tmppoint2.X = tmppoint1.X

            If tmppoint1.X >= Me.PageFrameRect.X Then
                pGraphic.DrawLine(Framepan, tmppoint1, tmppoint2)
            End If
            t.X = tmppoint1.X
            ' Both remaining text cells are half of the frame width minus 200 units.
            t.Width = (Me.PageFrameRect.Width - 200 * tmpx) / 2
            t.Height = 8 * tmpx
            If t.X >= Me.PageFrameRect.X Then
                pGraphic.DrawString(Me.TableInfo.ProjectName, tmpMyFont, myBrush, t, TmpAlignment)
            End If
            t.X = Me.PageFrameRect.X
            If t.X >= Me.PageFrameRect.X Then
                pGraphic.DrawString(Me.TableInfo.UnitName, tmpMyFont, myBrush, t, TmpAlignment)
            End If
            ' Disposed inside the Try block, so it is only reached when no exception occurred.
            tmpMyFont.Dispose()
        Catch ex As Exception
        Finally
            Framepan.Dispose()
            myBrush.Dispose()
            TmpAlignment.Dispose()
        End Try
    End Sub
End Class
End Namespace
