' Draws and records the title block of a drawing page. PageFrame3 paints the block straight onto a
' Graphics. It first lets PageFrame draw the page, then rules a 210 by 24 grid in the bottom-right
' corner of PageFrameRect and writes TableInfo fields into its cells, scaled by zoom on screen or
' left in raw units for printing. DWGFrameStyle1 instead stores a 120 by 24 block as rectangle,
' line and text entries in the DwgFram arrays. Before adding them it calls DWGFrameMain, which
' resets the rectangle array and stores the valid area and page bounds in it.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms

Imports NorvoVel.LanviRioComponent.CDataType

Namespace LanviRioComponent
Partial Public Class ucDrawingOutput
    Inherits System.Windows.Forms.UserControl




    ''' <summary>
    ''' Works entirely in frame units multiplied by Scale, so every offset below is a position
    ''' inside the 210 by 24 block. The empty Catch drops any exception, so a failure leaves a
    ''' partly drawn block and the caller is not told. Finally disposes the pen, the brush and any
    ''' font on both paths.
    ''' </summary>
    Protected Sub PageFrame3(ByVal pGraphic As Graphics, Optional ByVal pIsPrint As Boolean = False)
        Dim Pen1 As New Pen(Color.Black)
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim CurFont As Font = Nothing
        Try

            ' Runs before any title block geometry is computed, so the block's lines and text
            ' paint over what PageFrame draws, and PageFrameRect is read only after this call
            ' returns.
            PageFrame(pGraphic, pIsPrint, True)

            ' One StringFormat serves every cell. Vertical centring never changes, while
            ' horizontal alignment switches to Near for the unit name and back to Center for all
            ' later cells.
            Dim frmat As New StringFormat
            frmat.LineAlignment = StringAlignment.Center
            frmat.Alignment = StringAlignment.Center

            Dim RectFrame As System.Drawing.RectangleF
            Dim TextRect As System.Drawing.RectangleF
            Dim Scale As Single
            ' Scale multiplies every layout number below. On screen it is 3.937008 times
            ' CurZoomScale, so zoom 2 gives about 7.874 and the 210-wide frame becomes about
            ' 1653.5 units. When printing it is 1, so the numbers are used unchanged, and the font
            ' size also follows zoom only on screen.
            If Not pIsPrint Then
                Scale = 3.937008! * Me.CurZoomScale
                CurFont = New Font("宋体", 12 * Me.CurZoomScale)
            Else
                Scale = 1.0#
                CurFont = New Font("宋体", 12 * 1)
            End If


            ' Pen for the outer border is 1 on screen and 0.5 when printing. The inner grid later
            ' uses half of each.
            If Not pIsPrint Then
                Pen1.Width = 1.0#
            Else
                Pen1.Width = 0.5
            End If
            If Not pIsPrint Then
                Pen1.Width = 1.0#
            Else
                Pen1.Width = 0.5
            End If


            ' Anchors the block to the bottom-right corner of PageFrameRect, so its right and
            ' bottom edges coincide with the page frame's. Example with Scale 1, X 10, Width 277:
            ' RectFrame.X = 10 + 277 - 210 = 77.
            RectFrame.X = PageFrameRect.X + PageFrameRect.Width - 210 * Scale
            RectFrame.Y = PageFrameRect.Y + PageFrameRect.Height - 24 * Scale
            RectFrame.Width = 210 * Scale
            RectFrame.Height = 24.0! * Scale
            pGraphic.DrawRectangle(Pen1, RectFrame.X, RectFrame.Y, RectFrame.Width, RectFrame.Height)

            If Not pIsPrint Then
                Pen1.Width = 0.5
            Else
                Pen1.Width = 0.25
            End If

            ' Column grid in frame units: lines at 15, 40 and 55 start at 16, so they divide only
            ' the bottom row. Lines at 80, 105, 170 and 185 run full height, and those at 130 and
            ' 145 start at 8, splitting only the lower two rows of the middle block.
            Dim LnBegin As PointF
            Dim LnEnd As PointF
            LnBegin.X = RectFrame.X + 15.0! * Scale
            LnBegin.Y = RectFrame.Y + 16 * Scale
            LnEnd.X = RectFrame.X + 15.0! * Scale
            LnEnd.Y = RectFrame.Y + RectFrame.Height
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)

            LnBegin.X = RectFrame.X + 40.0! * Scale
            LnBegin.Y = RectFrame.Y + 16 * Scale
            LnEnd.X = RectFrame.X + 40.0! * Scale
            LnEnd.Y = RectFrame.Y + RectFrame.Height
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)

            LnBegin.X = RectFrame.X + 55.0! * Scale
            LnBegin.Y = RectFrame.Y + 16 * Scale
            LnEnd.X = RectFrame.X + 55.0! * Scale
            LnEnd.Y = RectFrame.Y + RectFrame.Height
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)

            LnBegin.X = RectFrame.X + 80.0! * Scale
            LnBegin.Y = RectFrame.Y
            LnEnd.X = RectFrame.X + 80.0! * Scale
            LnEnd.Y = RectFrame.Y + RectFrame.Height
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)


            LnBegin.X = RectFrame.X + 105.0! * Scale
            LnBegin.Y = RectFrame.Y
            LnEnd.X = RectFrame.X + 105.0! * Scale
            LnEnd.Y = RectFrame.Y + RectFrame.Height
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)

            LnBegin.X = RectFrame.X + 130.0! * Scale
            LnBegin.Y = RectFrame.Y + 8.0! * Scale
            LnEnd.X = RectFrame.X + 130.0! * Scale
            LnEnd.Y = RectFrame.Y + RectFrame.Height
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)

            LnBegin.X = RectFrame.X + 145.0! * Scale
            LnBegin.Y = RectFrame.Y + 8.0! * Scale
            LnEnd.X = RectFrame.X + 145.0! * Scale
            LnEnd.Y = RectFrame.Y + RectFrame.Height
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)


            LnBegin.X = RectFrame.X + 170.0! * Scale
            LnBegin.Y = RectFrame.Y
            LnEnd.X = RectFrame.X + 170.0! * Scale
            LnEnd.Y = RectFrame.Y + RectFrame.Height
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)

            LnBegin.X = RectFrame.X + 185.0! * Scale
            LnBegin.Y = RectFrame.Y
            LnEnd.X = RectFrame.X + 185.0! * Scale
            LnEnd.Y = RectFrame.Y + RectFrame.Height
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)

            ' Horizontal line across 80..170 at 8 separates the middle block's first row. The
            ' full-width line at 16 then cuts off the bottom row and closes the 0..80 top cell at
            ' 16 units tall.
            LnBegin.X = RectFrame.X + 80.0! * Scale
            LnBegin.Y = RectFrame.Y + 8.0! * Scale
            LnEnd.X = RectFrame.X + 170.0! * Scale
            LnEnd.Y = RectFrame.Y + 8.0! * Scale
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)

            LnBegin.X = RectFrame.X
            LnBegin.Y = RectFrame.Y + 16.0! * Scale
            LnEnd.X = RectFrame.X + 210.0! * Scale
            LnEnd.Y = RectFrame.Y + 16.0! * Scale
            pGraphic.DrawLine(Pen1, LnBegin, LnEnd)

            ' The unit name fills the 80 by 16 top-left cell and is the only left-aligned text in
            ' the block.
            frmat.Alignment = StringAlignment.Near
            Dim TitleText As String
            Dim TextForDraw As String
            TextForDraw = TableInfo.UnitName
            TextRect.X = RectFrame.X
            TextRect.Y = RectFrame.Y
            TextRect.Width = 80 * Scale
            TextRect.Height = 16.0! * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)

            ' Bottom-left pair: label in the 0..15 cell, Reviewer just after it. The value's X is
            ' computed from the label rectangle's X, so the label must be placed first. Its width
            ' comes from MaxTextHeight rather than from the grid lines.
            TitleText = "复核"
            frmat.Alignment = StringAlignment.Center
            TextRect.X = RectFrame.X
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = 15 * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TitleText, CurFont, MyBrush, TextRect, frmat)

            TextForDraw = TableInfo.Reviewer
            TextRect.X = TextRect.X + 15 * Scale
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = MaxTextHeight * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)

            ' Same label and value pattern, starting at column 40 with Checker at 55.
            TitleText = "审核"
            frmat.Alignment = StringAlignment.Center
            TextRect.X = RectFrame.X + 40 * Scale
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = 15 * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TitleText, CurFont, MyBrush, TextRect, frmat)

            TextForDraw = TableInfo.Checker
            TextRect.X = TextRect.X + 15 * Scale
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = MaxTextHeight * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)

            '工程名称
            TitleText = "工程名称"
            frmat.Alignment = StringAlignment.Center

            TextForDraw = TableInfo.ProjectName

            ' Label cell at 80 in the top row. The project name follows at 80 plus MaxTextHeight
            ' with a fixed width of 65, reaching toward the 170 line.
            TextRect.X = RectFrame.X + 80 * Scale
            TextRect.Y = RectFrame.Y
            TextRect.Width = MaxTextHeight * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TitleText, CurFont, MyBrush, TextRect, frmat)

            TextForDraw = TableInfo.ProjectName

            TextRect.X = TextRect.X + MaxTextHeight * Scale
            TextRect.Y = RectFrame.Y
            TextRect.Width = 65 * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)


            ' Second row of the middle block: label at 80, Reporter placed relative to it.
            frmat.Alignment = StringAlignment.Center
            TitleText = "制图"
            TextRect.X = RectFrame.X + 80 * Scale
            TextRect.Y = RectFrame.Y + 8 * Scale
            TextRect.Width = MaxTextHeight * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TitleText, CurFont, MyBrush, TextRect, frmat)

            TextForDraw = TableInfo.Reporter
            TextRect.X = TextRect.X + MaxTextHeight * Scale
            TextRect.Y = RectFrame.Y + 8 * Scale
            TextRect.Width = MaxTextHeight * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)

            '图号
            frmat.Alignment = StringAlignment.Center
            ' Label over the 130..145 cell of the second row. ReportNo starts at 145.
            TitleText = "图号"
            TextRect.X = RectFrame.X + 130 * Scale
            TextRect.Y = RectFrame.Y + 8 * Scale
            TextRect.Width = 15 * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TitleText, CurFont, MyBrush, TextRect, frmat)

            TextForDraw = TableInfo.ReportNo
            TextRect.X = TextRect.X + 15 * Scale
            TextRect.Y = RectFrame.Y + 8 * Scale
            TextRect.Width = MaxTextHeight * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)

            frmat.Alignment = StringAlignment.Center
            ' Bottom row of the middle block: label at 80, UnitPrincipal after it.
            TitleText = "单位负责人"
            TextRect.X = RectFrame.X + 80 * Scale
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = MaxTextHeight * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TitleText, CurFont, MyBrush, TextRect, frmat)

            TextForDraw = TableInfo.UnitPrincipal
            TextRect.X = TextRect.X + MaxTextHeight * Scale
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = MaxTextHeight * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)

            ' Bottom row at 130, with ReportDate following at 145.
            TitleText = "日期"
            TextRect.X = RectFrame.X + 130 * Scale
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = 15 * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TitleText, CurFont, MyBrush, TextRect, frmat)

            TextForDraw = TableInfo.ReportDate
            TextRect.X = TextRect.X + 15 * Scale
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = MaxTextHeight * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)

            ' The 170..185 column has no line at 8, so this label cell spans the upper 16 units.
            TitleText = "图名"
            TextRect.X = RectFrame.X + 170 * Scale
            TextRect.Y = RectFrame.Y
            TextRect.Width = 15 * Scale
            TextRect.Height = 16.0! * Scale
            pGraphic.DrawString(TitleText, CurFont, MyBrush, TextRect, frmat)

            TextForDraw = TableInfo.ReportName
            ' TextRect.Y is not reset here and keeps the value set for the label, so this value
            ' shares the label's top edge.
            TextRect.X = TextRect.X + 15 * Scale
            TextRect.Width = MaxTextHeight * Scale
            TextRect.Height = 16.0! * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)


            ' Last pair in the bottom row: label in 170..185, ReportScale in the final cell from
            ' 185.
            TitleText = "比例"
            TextRect.X = RectFrame.X + 170 * Scale
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = 15 * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TitleText, CurFont, MyBrush, TextRect, frmat)

            TextForDraw = TableInfo.ReportScale
            TextRect.X = TextRect.X + 15 * Scale
            TextRect.Y = RectFrame.Y + 16 * Scale
            TextRect.Width = MaxTextHeight * Scale
            TextRect.Height = 8.0! * Scale
            pGraphic.DrawString(TextForDraw, CurFont, MyBrush, TextRect, frmat)
        Catch ex As Exception
        Finally
            ' CurFont is still Nothing if PageFrame throws before the font is created, hence the
            ' check.
            If CurFont IsNot Nothing Then CurFont.Dispose()
            MyBrush.Dispose()
            Pen1.Dispose()
        End Try
    End Sub

#Region "DWGFram"
    ''' <summary>
    ''' Resets FramRectangle to exactly two entries, dividing by 3.937008, the screen factor
    ''' PageFrame3 multiplies by. Entry 0 comes from ValidBound_A and stores Width and Height as far
    ''' edges (X plus width). Entry 1 comes from the shared CurPageBound and stores them as sizes.
    ''' Example: ValidBound_A X 39.37008 and Width 787.4016 give X 10 and Width 210. Code reading
    ''' the array must treat the two entries differently.
    ''' </summary>
    Private Sub DWGFrameMain()
        ' ReDim without Preserve discards every earlier rectangle, so anything added before this
        ' call is lost.
        ReDim DwgFram.FramRectangle(1)
        Dim Idx As Integer
        Idx = 0
        DwgFram.FramRectangle(Idx).X = ValidBound_A.X / 3.937008!
        DwgFram.FramRectangle(Idx).Y = ValidBound_A.Y / 3.937008!
        DwgFram.FramRectangle(Idx).Width = DwgFram.FramRectangle(Idx).X + ValidBound_A.Width / 3.937008!
        DwgFram.FramRectangle(Idx).Height = DwgFram.FramRectangle(Idx).Y + ValidBound_A.Height / 3.937008!
        Idx = 1
        DwgFram.FramRectangle(Idx).X = ucDrawingOutput.CurPageBound.X / 3.937008!
        DwgFram.FramRectangle(Idx).Y = ucDrawingOutput.CurPageBound.Y / 3.937008!
        DwgFram.FramRectangle(Idx).Width = ucDrawingOutput.CurPageBound.Width / 3.937008!
        DwgFram.FramRectangle(Idx).Height = ucDrawingOutput.CurPageBound.Height / 3.937008!
    End Sub
    ''' <summary>
    ''' Stores the style-1 title block as data instead of drawing it. It empties the line and text
    ''' arrays, rebuilds the base rectangles through DWGFrameMain, then appends one rectangle, eight
    ''' lines and fifteen text entries. With On Error Resume Next, a failing statement is skipped
    ''' and the rest still run, leaving a missing or partly filled entry rather than stopping.
    ''' </summary>
    Private Sub DWGFrameStyle1()
        On Error Resume Next
        ReDim DwgFram.FramRectangle(0)
        ' An upper bound of -1 makes an empty array whose GetUpperBound(0) is -1, so the first
        ' append below lands at index 0.
        ReDim DwgFram.FramLine(-1)
        ReDim DwgFram.FramText(-1)
        Call DWGFrameMain()
        Dim LnBegin As PointF, LnEnd As PointF
        Dim Txt As String, TxtBegin As PointF
        Dim IdxRect As Integer, IdxLn As Integer, IdxRLT As Integer
        Dim Rect As RectangleF
        ' Follows entry 0's far-edge convention. X is its far edge minus 120, and Width and Height
        ' also hold far edges, X + 120 and Y + 24. Example: entry 0 with Y 5 and far edge 220
        ' gives X 100, Width 220, Y 5, Height 29.
        Rect.X = DwgFram.FramRectangle(0).Width - 120.0
        Rect.Y = DwgFram.FramRectangle(0).Y
        Rect.Width = Rect.X + 120.0
        Rect.Height = Rect.Y + 24.0
        ' Append pattern used throughout: grow by one with Preserve, then write at the new upper
        ' bound. After DWGFrameMain's two entries, Rect becomes index 2.
        ReDim Preserve DwgFram.FramRectangle(DwgFram.FramRectangle.GetUpperBound(0) + 1)
        IdxRect = DwgFram.FramRectangle.GetUpperBound(0)
        DwgFram.FramRectangle(IdxRect) = Rect

        ' Four full-height lines at offsets 15, 40, 80 and 95. The end Y is read from Rect.Height
        ' because it holds the far edge, not a size.
        LnBegin.X = Rect.X + 15.0
        LnBegin.Y = Rect.Y
        LnEnd.X = Rect.X + 15.0
        LnEnd.Y = Rect.Height
        ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
        IdxLn = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(IdxLn).PointBegin = LnBegin
        DwgFram.FramLine(IdxLn).PointEnd = LnEnd

        LnBegin.X = Rect.X + 40.0
        LnBegin.Y = Rect.Y
        LnEnd.X = Rect.X + 40.0
        LnEnd.Y = Rect.Height
        ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
        IdxLn = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(IdxLn).PointBegin = LnBegin
        DwgFram.FramLine(IdxLn).PointEnd = LnEnd

        LnBegin.X = Rect.X + 80.0
        LnBegin.Y = Rect.Y
        LnEnd.X = Rect.X + 80.0
        LnEnd.Y = Rect.Height
        ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
        IdxLn = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(IdxLn).PointBegin = LnBegin
        DwgFram.FramLine(IdxLn).PointEnd = LnEnd

        LnBegin.X = Rect.X + 95.0
        LnBegin.Y = Rect.Y
        LnEnd.X = Rect.X + 95.0
        LnEnd.Y = Rect.Height
        ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
        IdxLn = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(IdxLn).PointBegin = LnBegin
        DwgFram.FramLine(IdxLn).PointEnd = LnEnd

        ' Lines at offsets 8 and 16 split the 0..40 and 80..120 parts into three 8-unit rows. The
        ' 40..80 part stays one undivided 24-unit cell.
        LnBegin.X = Rect.X
        LnBegin.Y = Rect.Y + 8.0
        LnEnd.X = Rect.X + 40.0
        LnEnd.Y = Rect.Y + 8.0
        ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
        IdxLn = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(IdxLn).PointBegin = LnBegin
        DwgFram.FramLine(IdxLn).PointEnd = LnEnd

        LnBegin.X = Rect.X
        LnBegin.Y = Rect.Y + 16.0
        LnEnd.X = Rect.X + 40.0
        LnEnd.Y = Rect.Y + 16.0
        ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
        IdxLn = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(IdxLn).PointBegin = LnBegin
        DwgFram.FramLine(IdxLn).PointEnd = LnEnd

        LnBegin.X = Rect.X + 80.0
        LnBegin.Y = Rect.Y + 8.0
        LnEnd.X = Rect.X + 120
        LnEnd.Y = Rect.Y + 8.0
        ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
        IdxLn = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(IdxLn).PointBegin = LnBegin
        DwgFram.FramLine(IdxLn).PointEnd = LnEnd

        LnBegin.X = Rect.X + 80.0
        LnBegin.Y = Rect.Y + 16.0
        LnEnd.X = Rect.X + 120.0
        LnEnd.Y = Rect.Y + 16.0
        ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
        IdxLn = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(IdxLn).PointBegin = LnBegin
        DwgFram.FramLine(IdxLn).PointEnd = LnEnd

        ' Each text point puts X at the centre of its column (7.5 for 0..15, 27.5 for 15..40). Y
        ' is the row centre minus 1.75, half the 3.5 TxtSize. Example: row 16..24 has centre 20,
        ' giving Rect.Y + 18.25.
        Txt = "绘图"
        TxtBegin.X = Rect.X + 7.5
        TxtBegin.Y = Rect.Y + 24.0 - 4.0 - 1.75
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        ' Value entries change only X and reuse the label's TxtBegin.Y, so each value must come
        ' right after its label.
        Txt = TableInfo.Reporter
        TxtBegin.X = Rect.X + 15.0 + 12.5
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        Txt = "复核"
        TxtBegin.X = Rect.X + 7.5
        TxtBegin.Y = Rect.Y + 16.0 - 4.0 - 1.75
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        Txt = TableInfo.Reviewer
        TxtBegin.X = Rect.X + 15.0 + 12.5
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        ' Row 0..8 has centre 4, so Y is Rect.Y + 2.25.
        Txt = "审核"
        TxtBegin.X = Rect.X + 7.5
        TxtBegin.Y = Rect.Y + 4.0 - 1.75
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        Txt = TableInfo.Checker
        TxtBegin.X = Rect.X + 15.0 + 12.5
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        ' The right part mirrors the left. Labels centre on 87.5 in the 80..95 column, values on
        ' 107.5 in 95..120, with rows at offsets 18.25, 10.25 and 2.25.
        Txt = "图号"
        TxtBegin.X = Rect.X + 80.0 + 7.5
        TxtBegin.Y = Rect.Y + 24.0 - 4.0 - 1.75
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        Txt = TableInfo.ReportNo
        TxtBegin.X = Rect.X + 95.0 + 12.5
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin
        ' Only the ReportNo entry sets PageNoOfFramStyle, and it sets it to 1.
        DwgFram.FramText(IdxRLT).PageNoOfFramStyle = 1

        Txt = "比例"
        TxtBegin.X = Rect.X + 80.0 + 7.5
        TxtBegin.Y = Rect.Y + 16 - 4.0 - 1.75
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        Txt = TableInfo.ReportScale
        TxtBegin.X = Rect.X + 95.0 + 12.5
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        Txt = "日期"
        TxtBegin.X = Rect.X + 80.0 + 7.5
        TxtBegin.Y = Rect.Y + 4.0 - 1.75
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        Txt = TableInfo.ReportDate
        TxtBegin.X = Rect.X + 95.0 + 12.5
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

        ' Centred in the undivided 40..80 cell: X offset 40 + 20 = 60, Y offset 12 - 1.75 = 10.25.
        Txt = TableInfo.ProjectName
        TxtBegin.X = Rect.X + 40.0 + 20
        TxtBegin.Y = Rect.Y + 12 - 1.75
        ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
        IdxRLT = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(IdxRLT).Text = Txt
        DwgFram.FramText(IdxRLT).TxtSize = 3.5
        DwgFram.FramText(IdxRLT).TxtLocate = TxtBegin

    End Sub


#End Region


End Class
End Namespace
