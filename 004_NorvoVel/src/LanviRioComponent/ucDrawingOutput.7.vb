' Builds the title-block geometry for the third drawing-frame style and exports a chosen range of
' transect pages to a DWG file. DWGFrameStyle3 starts a new TFrameOfDWG and lets DWGFrameMain fill
' it. It then adds a 210 by 24 block of lines and text, placed from the first frame rectangle, and
' fills the text from TableInfo. SaveToDwg asks for a file, rebuilds the shared DwgFram with the
' frame routine that matches CurPageFrameStyle_A, and hands it with TransectPage and the output
' options to CSaveToDWG, so a frame routine must run before the saver is built.
Imports System
Imports System.Math
Imports System.Convert
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports NorvoVel.LanviRioComponent.CDataType
Imports NorvoVel.LanviRioComponent.ucDataOutput

Imports NorvoVel.LanviRioComponent.ucDrawingOutput.TFrameOfDWG

Namespace LanviRioComponent
Partial Public Class ucDrawingOutput
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Save dialog used only by SaveToDwg to pick the target path; its chosen name is passed on
    ''' without the extension.
    ''' </summary>
    Friend WithEvents sdlgDWG As System.Windows.Forms.SaveFileDialog

    '一测片处理方式
    '一测是否输出断面线的名称
    '一测是否输出面积和湿周signw
    '一测是否输出水深三角形
    '一测片打印比例
#Region "输出到DWG图纸"

    '断面图纸
    '图框

    ''' <summary>
    ''' 图框样式3
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DWGFrameStyle3()
        ' Any failing statement is skipped and the routine carries on, so a bad index or missing
        ' TableInfo value leaves a partial frame with no error raised.
        On Error Resume Next


        Dim I As Integer
        Dim PointBegin As PointF, PointEnd As PointF, TextP As PointF, Fram As RectangleF, TextS As String
        ' A fresh TFrameOfDWG is created on each call, so nothing from an earlier export survives
        ' in DwgFram before DWGFrameMain refills it.
        DwgFram = New TFrameOfDWG
        DWGFrameMain()
        '画外侧复核审核框
        Fram.X = DwgFram.FramRectangle(0).Width - 210
        ' Example: with a first-rectangle Width of 390, X becomes 180 and the block's right side
        ' lands at 390. The code reads FramRectangle(0), so DWGFrameMain must leave at least one
        ' rectangle there.
        Fram.Y = DwgFram.FramRectangle(0).Y
        ' Width and Height are set to the far-corner coordinates X + 210 and Y + 24, not to 210
        ' and 24.
        Fram.Width = Fram.X + 210
        Fram.Height = Fram.Y + 24
        ' Appending means growing the array by one with ReDim Preserve and writing to the new
        ' upper bound; every later entry uses this same two-step pattern.
        ReDim Preserve DwgFram.FramRectangle(0 To DwgFram.FramRectangle.GetUpperBound(0) + 1)
        DwgFram.FramRectangle(DwgFram.FramRectangle.GetUpperBound(0)) = Fram
        '画单位负责人框
        PointBegin.X = Fram.X + 80
        ' This horizontal line at Y + 16 runs only from X + 80 to X + 170, splitting the middle
        ' columns into three 8-unit rows while the left and right columns keep a 16-unit upper
        ' area.
        PointBegin.Y = Fram.Y + 16
        PointEnd.X = PointBegin.X + 90
        PointEnd.Y = PointBegin.Y
        ' ReDim without Preserve starts FramLine afresh with a single slot, so this line becomes
        ' index 0 and any lines already in the array are dropped.
        ReDim DwgFram.FramLine(0 To 0)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '画复核，审核，批准，校核，工程名称，制图，单位负责人，图号，日期，图名，比例框框
        PointBegin.X = Fram.X
        ' Full-width line at Y + 8 that separates the bottom 8-unit row across all 210 units.
        PointBegin.Y = Fram.Y + 8
        PointEnd.X = Fram.X + 210
        PointEnd.Y = PointBegin.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '输出 单位 到文字
        TextS = TableInfo.UnitName
        TextP.X = Fram.X + 40
        ' Y + 14.25 is the middle of the 8..24 band (16) minus 1.75, half the 3.5 text size; X +
        ' 40 is the middle of the 0..80 span that has no line at Y + 16.
        TextP.Y = Fram.Y + 24 - 8 - 1.75
        ' ReDim Preserve to 0 To 0 cuts FramText down to one element, and the unit name then
        ' overwrites index 0, so all later text entries follow it.
        ReDim Preserve DwgFram.FramText(0 To 0)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        '输出 复核 到文字
        TextS = "复核"
        ' Cell layout for the bottom row: X + 7.5 is the centre of the 0..15 cell, and Y + 2.25 is
        ' the row middle (4) less half the text size.
        TextP.X = Fram.X + 7.5
        TextP.Y = Fram.Y + 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP

        ' Vertical divider only 8 units tall (Y to Y + 8), closing the first bottom-row cell.
        PointBegin.X = Fram.X + 15
        PointBegin.Y = Fram.Y + 8
        PointEnd.X = PointBegin.X
        PointEnd.Y = Fram.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '输出 签名 到文字
        TextS = TableInfo.Reviewer
        ' Reviewer name centred in the 15..40 cell: 15 + 12.5 = 27.5.
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        PointBegin.X = Fram.X + 40
        PointBegin.Y = Fram.Y + 8
        PointEnd.X = PointBegin.X
        PointEnd.Y = Fram.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '输出 审核 到文字
        TextS = "审核"
        TextP.X = PointBegin.X + 7.5
        TextP.Y = Fram.Y + 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        ' Builds on the previous divider at X + 40, giving X + 55; the checker text then sits at
        ' 55 + 12.5 = 67.5, the middle of the 55..80 cell.
        PointBegin.X = PointBegin.X + 15
        PointBegin.Y = Fram.Y + 8
        PointEnd.X = PointBegin.X
        PointEnd.Y = Fram.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '输出 校核 到文字
        TextS = TableInfo.Checker
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        PointBegin.X = Fram.X + 80
        ' Dividers at X + 80, X + 105, X + 170 and X + 185 span the full 24-unit height; those at
        ' X + 130 and X + 145 stop at Y + 16.
        PointBegin.Y = Fram.Y + 24
        PointEnd.X = PointBegin.X
        PointEnd.Y = Fram.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '输出 工程名称 到文字
        TextS = "工程名称"
        TextP.X = PointBegin.X + 12.5
        ' The three labels in the 80..105 column share X + 92.5 and sit in the top, middle and
        ' bottom rows at Y + 18.25, Y + 10.25 and Y + 2.25.
        TextP.Y = Fram.Y + 24 - 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP

        '输出 制图 到文字
        TextS = "制图"
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 16 - 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        '输出 单位负责人 到文字
        TextS = "单位负责人"
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 4 - 1.75

        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP

        PointBegin.X = Fram.X + 105
        PointBegin.Y = Fram.Y + 24
        PointEnd.X = PointBegin.X
        PointEnd.Y = Fram.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '输出 工程名称 到文字
        TextS = TableInfo.ProjectName
        ' Project name is centred across the wider 105..170 top cell: 105 + 32.5 = 137.5.
        TextP.X = PointBegin.X + 32.5
        TextP.Y = Fram.Y + 24 - 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP

        '输出 制表人 到文字
        TextS = TableInfo.Reporter
        ' Reporter and unit principal sit at X + 117.5, the centre of the 105..130 cell, in the
        ' middle and bottom rows.
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 16 - 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        '输出 单位负责人 到文字
        TextS = TableInfo.UnitPrincipal
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP

        PointBegin.X = Fram.X + 130
        PointBegin.Y = Fram.Y + 16
        PointEnd.X = PointBegin.X
        PointEnd.Y = Fram.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '输出 图号 到文字
        TextS = "图号"
        TextP.X = PointBegin.X + 7.5
        TextP.Y = Fram.Y + 16 - 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        '标记图号
        DwgFram.FramText(I).PageNoOfFramStyle = 3
        '输出 日期 到文字

        TextS = "日期"
        TextP.X = PointBegin.X + 7.5
        TextP.Y = Fram.Y + 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        PointBegin.X = Fram.X + 145
        PointBegin.Y = Fram.Y + 16
        PointEnd.X = PointBegin.X
        PointEnd.Y = Fram.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd

        '输出 图号 到文字
        TextS = TableInfo.ReportNo
        ' Drawing number and date values are centred in the 145..170 cell at X + 157.5.
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 16 - 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP

        '输出 日期 到文字
        TextS = TableInfo.ReportDate
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP

        PointBegin.X = Fram.X + 170
        PointBegin.Y = Fram.Y + 24
        PointEnd.X = PointBegin.X
        PointEnd.Y = Fram.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '输出 图名 到文字
        TextS = "图名"
        TextP.X = PointBegin.X + 7.5
        ' Y + 14.25 centres the label in the 8..24 band, matching the left-hand unit name, because
        ' no line at Y + 16 crosses this column.
        TextP.Y = Fram.Y + 24 - 8 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        '输出 比例 到文字
        TextS = "比例"
        TextP.X = PointBegin.X + 7.5
        TextP.Y = Fram.Y + 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        PointBegin.X = Fram.X + 185
        PointBegin.Y = Fram.Y + 24
        PointEnd.X = PointBegin.X
        PointEnd.Y = Fram.Y
        ReDim Preserve DwgFram.FramLine(0 To DwgFram.FramLine.GetUpperBound(0) + 1)
        I = DwgFram.FramLine.GetUpperBound(0)
        DwgFram.FramLine(I).PointBegin = PointBegin
        DwgFram.FramLine(I).PointEnd = PointEnd
        '输出 图名 到文字
        TextS = TableInfo.ReportName
        ' Report name and scale are centred in the last 185..210 cell at X + 197.5.
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 24 - 8 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP
        '输出 比例 到文字
        TextS = TableInfo.ReportScale
        TextP.X = PointBegin.X + 12.5
        TextP.Y = Fram.Y + 4 - 1.75
        ReDim Preserve DwgFram.FramText(0 To DwgFram.FramText.GetUpperBound(0) + 1)
        I = DwgFram.FramText.GetUpperBound(0)
        DwgFram.FramText(I).Text = TextS
        DwgFram.FramText(I).TxtSize = 3.5
        DwgFram.FramText(I).TxtLocate = TextP



    End Sub

    ''' <summary>
    ''' 保存到DWG图纸
    ''' </summary>
    ''' <param name="pBeginNo">起始断面号</param>
    ''' <param name="pEndNo">终止断面号</param>
    ''' <remarks></remarks>
    Private Sub SaveToDwg(ByVal pBeginNo As Integer, ByVal pEndNo As Integer)
        Dim TSaveToDWG As CSaveToDWG
        Dim RCode As String = ""
        Dim FileName As String = ""
        Try
            ' The dialog opens in the application's start-up folder on every call; cancelling
            ' skips the whole export.
            sdlgDWG.InitialDirectory = Application.StartupPath
            If sdlgDWG.ShowDialog = Windows.Forms.DialogResult.OK Then
                FileName = sdlgDWG.FileName
                ' Drops everything from the last dot on, e.g. "D:\out\plan.dwg" becomes
                ' "D:\out\plan". A path with no dot makes Substring throw, and the Catch below
                ' reports it.
                FileName = FileName.Substring(0, FileName.LastIndexOf("."))

                ' DwgFram must be rebuilt before CSaveToDWG is constructed because it is passed
                ' in. A style outside these three leaves DwgFram as the last call set it.
                Select Case Me.CurPageFrameStyle_A
                    Case TDrawStyle.TransectDrawStyle1
                        DWGFrameStyle1()
                    Case TDrawStyle.TransectDrawStyle2
                        DWGFrameStyle2()
                    Case TDrawStyle.TransectDrawStyle3
                        DWGFrameStyle3()
                End Select
                TSaveToDWG = New CSaveToDWG(FileName, DwgFram, Me.TransectPage, DrawingScale_A, pBeginNo, pEndNo, Me.isDrawH1Text_A, Me.isDrawTWAreaText_A, Me.isDrawHeightTriagnel)

                ' Save reports its outcome as a string: empty means success and anything else is
                ' treated as a failure code or message.
                RCode = TSaveToDWG.Save()
                If RCode.Equals(String.Empty) Then
                    MessageBox.Show("所选断面图己成功保存至：" + TSaveToDWG.FileNameOfDWG + " 文件中", "信息", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Select Case RCode
                        ' The code "65535" is silently ignored; every other non-empty result is
                        ' shown as an error.
                        Case "65535"
                        Case Else
                            MessageBox.Show(RCode, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Select

                End If

            End If

        Catch ex As Exception
            ' Any exception from the dialog, the name trimming, a frame routine or the saver ends
            ' the export with its message shown.
            MessageBox.Show(ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region

End Class
End Namespace
