' Builds the title-block layout for one drawing-frame style as geometry records, without drawing
' anything. DwgFram is recreated and its outer frame set up. Then DWGFrameStyle2 appends
' rectangles, line segments and text anchors to FramRectangle, FramLine and FramText, in a fixed
' order. Every position is an offset from FramRectangle(0), whose Width and Height this code uses
' as the far X and far Y coordinates, not as sizes. Text values come from TableInfo (scale, report
' name, people, project and unit) and TableInfo_A (current and total page).
Imports NorvoVel.LanviRioComponent.CDataType

Namespace LanviRioComponent

    ''' <summary>
    ''' 统一出图
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class ucDrawingOutput
        Inherits System.Windows.Forms.UserControl

#Region "附属类型定义"
        '框架
#End Region

#Region "全局变量定义"
#End Region
        ''' <summary>
        ''' 产生图框样式。
        ''' </summary>
        Private Sub DWGFrameStyle2()
            ' Any statement that raises an error, such as indexing an empty array or reading a
            ' field of a missing TableInfo, is skipped and execution goes on, so the method does
            ' not throw but can leave a partly built frame.
            On Error Resume Next
            ' A fresh TFrameOfDWG is made on every call, so records from an earlier layout are not
            ' appended to again.
            DwgFram = New TFrameOfDWG()
            ' Everything below reads FramRectangle(0) as the outer frame and appends to FramLine
            ' and FramText by their upper bound, so all three arrays must be allocated when this
            ' call returns; otherwise every following statement fails and is skipped.
            DWGFrameMain()
            Dim PointBegin As New PointF          '本线的起点
            Dim PointEnd As New PointF            '本线的终点
            Dim Rectang As New RectangleF         '本方框的大小
            Dim txtlocate As New PointF           '页码的位置
            Dim Str As String
            Dim TextHeight As Single

            '*****************************************
            '文件绘制
            '*****************************************
            '一、图框外形第一个边框(左下)
            Rectang.X = DwgFram.FramRectangle(0).X                 '第一句
            Rectang.Y = DwgFram.FramRectangle(0).Height - 8
            Rectang.Width = Rectang.X + 40
            Rectang.Height = DwgFram.FramRectangle(0).Height '本方框外框的高度
            ' Append idiom used throughout: ReDim Preserve grows the array by one and the new last
            ' slot is filled, so records keep the order in which they are added.
            ReDim Preserve DwgFram.FramRectangle(DwgFram.FramRectangle.GetUpperBound(0) + 1)
            DwgFram.FramRectangle(DwgFram.FramRectangle.GetUpperBound(0)) = Rectang
            '　　1、第一行的竖线
            PointBegin.X = Rectang.X + 15
            PointBegin.Y = Rectang.Y
            PointEnd.X = PointBegin.X
            PointEnd.Y = Rectang.Y + 8
            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '　　2、第一行文字的描述
            Str = "比例"
            ' Each text anchor sits at the horizontal center of its cell and at Y + 2.5 (half the
            ' 8-unit row height minus 1.5); here 15/2 centers the label.
            txtlocate.X = Rectang.X + (15 / 2)
            txtlocate.Y = Rectang.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            Str = TableInfo.ReportScale
            ' This is the center of the 25-wide value column, X + 15 + 12.5 = X + 27.5; Y is kept
            ' from the label above.
            txtlocate.X = Rectang.X + 15 + (Math.Abs(40 - 15) / 2)
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate
            '
            '　　2、第二行
            Rectang.X = DwgFram.FramRectangle(0).Width - 40
            Rectang.Y = DwgFram.FramRectangle(0).Height - 16
            Rectang.Width = Rectang.X + 40
            Rectang.Height = Rectang.Y + 16

            ReDim Preserve DwgFram.FramRectangle(DwgFram.FramRectangle.GetUpperBound(0) + 1)
            DwgFram.FramRectangle(DwgFram.FramRectangle.GetUpperBound(0)) = Rectang

            '　　2-1、从左到右的横线
            PointBegin.X = Rectang.X
            PointBegin.Y = Rectang.Y + 8
            PointEnd.X = Rectang.Width
            PointEnd.Y = PointBegin.Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '　　2-2、第一行的竖线
            PointBegin.X = Rectang.X + 20
            PointBegin.Y = Rectang.Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = Rectang.Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '2-3
            Str = "第" & TableInfo_A.CurPage & "页"
            txtlocate.X = Rectang.X + (20 / 2)
            txtlocate.Y = Rectang.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate
            '特殊的内容
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).PageNoOfFramStyle = 2

            '2-4
            Str = "共" & TableInfo_A.TotalPage & "页"
            ' Only X changes: X + 30 centers the text in the right half (20..40), and Y is still
            ' the first-row Y + 2.5 from the current-page text.
            txtlocate.X = Rectang.X + 30

            '添加
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str

            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate


            '　3、第三行。
            '　3-1、横线
            PointBegin.X = DwgFram.FramRectangle(0).X
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = DwgFram.FramRectangle(0).Width
            PointEnd.Y = PointBegin.Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '　3-2、竖线
            PointBegin.X = DwgFram.FramRectangle(0).Width - MaxTextHeight
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '3-3、文字
            Str = TableInfo.ReportName
            ' PointEnd.X is the divider just added, so the text is offset from it; each text in
            ' this row is placed this way, right after its own divider.
            txtlocate.X = PointEnd.X + (12.5)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            '　3-4、竖线
            PointBegin.X = DwgFram.FramRectangle(0).Width - 40
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '　3-5、图名
            Str = "图名"
            txtlocate.X = PointEnd.X + (15 / 2)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            '　3-6、竖线
            PointBegin.X = DwgFram.FramRectangle(0).Width - 65
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '3-7、文字的内容 OK
            Str = TableInfo.Checker
            ' The checker's value cell spans W − 65..W − 40, and 25/2 puts its anchor at W − 52.5.
            txtlocate.X = PointEnd.X + (25 / 2)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            ''''''''' 审核者
            '3-8、竖线
            PointBegin.X = DwgFram.FramRectangle(0).Width - 80
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '3-9  文字的内容
            Str = "审核"
            txtlocate.X = PointEnd.X + (15 / 2)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            '3-10、竖线
            PointBegin.X = DwgFram.FramRectangle(0).Width - 105
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '3-11、文字的内容
            Str = TableInfo.Reviewer
            txtlocate.X = PointEnd.X + (25 / 2)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            '3-12、竖线
            PointBegin.X = DwgFram.FramRectangle(0).Width - 120
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '3-13、文字的内容
            Str = "复核"
            txtlocate.X = PointEnd.X + (15 / 2)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            '3-14、竖线
            PointBegin.X = DwgFram.FramRectangle(0).Width - 145
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '3-15、文字的内容
            Str = TableInfo.Reporter
            txtlocate.X = PointEnd.X + (25 / 2)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            ''3-16、竖线
            PointBegin.X = DwgFram.FramRectangle(0).Width - 160
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '3-17、文字的内容
            Str = "绘图"
            txtlocate.X = PointEnd.X + (15 / 2)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            '3-18、竖线
            PointBegin.X = DwgFram.FramRectangle(0).Width - 200
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            '3-19、文字的内容
            Str = "路基施工断面图"
            txtlocate.X = PointEnd.X + 20
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            '然后是 工程的名称
            ' ||          ProjectName       ||   '第一个后面的竖线
            TextHeight = PointBegin.X
            ' The free space from the frame's left X to W − 200 is halved by a new divider; e.g. X
            ' = 10 and W = 410 put the divider at 10 + 200/2 = 110.
            PointBegin.X = DwgFram.FramRectangle(0).X + (Math.Abs(PointBegin.X - DwgFram.FramRectangle(0).X) / 2)
            PointBegin.Y = DwgFram.FramRectangle(0).Y + 8
            PointEnd.X = PointBegin.X
            PointEnd.Y = DwgFram.FramRectangle(0).Y

            ReDim Preserve DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0) + 1)
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointBegin = PointBegin
            DwgFram.FramLine(DwgFram.FramLine.GetUpperBound(0)).PointEnd = PointEnd

            Str = TableInfo.ProjectName
            ' The project name is centered between the new divider and the W − 200 divider, at 110
            ' + 100/2 = 160 in the example.
            txtlocate.X = PointEnd.X + (Math.Abs(PointEnd.X - TextHeight) / 2)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate

            '以下是  建设单位
            Str = TableInfo.UnitName
            ' The unit name is centered between the frame's X and the new divider, at 10 + 100/2 =
            ' 60 in the example; no further divider is added.
            txtlocate.X = DwgFram.FramRectangle(0).X + (Math.Abs(DwgFram.FramRectangle(0).X - PointEnd.X) / 2)
            txtlocate.Y = PointEnd.Y + (8 / 2) - 1.5
            ReDim Preserve DwgFram.FramText(DwgFram.FramText.GetUpperBound(0) + 1)
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).Text = Str
            DwgFram.FramText(DwgFram.FramText.GetUpperBound(0)).TxtLocate = txtlocate
        End Sub
    End Class
End Namespace
