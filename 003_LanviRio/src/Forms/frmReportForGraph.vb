Option Compare Text

Namespace Forms
    ''' <summary>
    ''' 断面图预览窗体：承载图形输出控件 ucoutGraph（COutput_Frm 设好断面后 Show），
    ''' 打印与保存 DWG 由该控件完成。
    ''' </summary>
    Public Class frmReportForGraph
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Drawing output control filling the form. The form itself only reacts to its ClosePreview
        ''' event.
        ''' </summary>
        Friend WithEvents ucoutGraph As NorvoVel.LanviRioComponent.ucDrawingOutput

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.ucoutGraph = New NorvoVel.LanviRioComponent.ucDrawingOutput
            Me.SuspendLayout()
            '
            'ucoutGraph
            '
            Me.ucoutGraph.Dock = System.Windows.Forms.DockStyle.Fill
            Me.ucoutGraph.Location = New System.Drawing.Point(0, 0)
            Me.ucoutGraph.Name = "ucoutGraph"
            Me.ucoutGraph.TabIndex = 0
            '
            'frmReportForGraph
            '
            Me.ClientSize = New System.Drawing.Size(1000, 700)
            Me.Controls.Add(Me.ucoutGraph)
            Me.Name = "frmReportForGraph"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "图形输出"
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
            Me.ResumeLayout(False)
        End Sub

        ''' <summary>
        ''' Closing the preview from inside the control closes this whole window.
        ''' </summary>
        Private Sub ucoutGraph_ClosePreview() Handles ucoutGraph.ClosePreview
            Me.Close()
        End Sub
    End Class
End Namespace
