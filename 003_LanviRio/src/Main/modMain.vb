' Starts the application and holds the global forms, shared entities and table objects that the
' rest of the program reaches through modMain. It also has helpers that place controls in the main
' form's desk panel. Main creates every global before the splash and login steps, then runs the
' main form until it closes. A failed software lock check only adds a demo marker to the caption,
' and startup goes on either way. Option Compare Text makes the string comparisons in this module
' case-insensitive.
Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Forms
Imports LanviRio.ControlCls
Imports LanviRio.Database


Namespace Main
Module modMain
    ''' <summary>
    ''' Enabled with a 30 second interval by IsRegistered when the registration check fails.
    ''' </summary>
    Public objTimer As Timer
    ''窗体定义
    Public gobjProjectTree_Frm As CProjectTree_Frm
    Public gobjDesign_Frm As CDLineDesign_Frm
    Public gobjShowArea_Frm As CShowArea_Frm
    Public gobjCLine_Frm As Global.LanviRio.LanviRio.Forms.CCLine_Frm
    Public gobjPeg_Frm As CPeg_Frm
    Public gobjOutput_Frm As COutput_Frm
    Public gobjBaseInfo_Frm As CBaseInfo_Frm
    Public gobjSystem_Frm As CSystem_Frm
    Public gobjProChange_Frm As CProjectChange_Frm
    Public gobjMain_Frm As CMain_Frm
    Public gobjSelDesPara_Frm As CDSelectDesPara_Form
    Public gobjHeightMode_Frm As CHeightMode_Form
    Public gobjLogin_Frm As CFrmsLogin
    Public gobjChangePwd_Frm As CChangePwd_Frm

    ''公用实体类定义
    Public gobjOperatorList As COperatorList
    Public gobjOperator As COperator
    Public gobjSubContract As CSubContract

    ''公用类定义
    Public gobjCommon As CCommon
    Public gisReLogin As Boolean

    ''数据库操作定义
    Public gobjDB As CDAOBase

    Public gobjTableDig As CTableDig
    Public gobjTableFill As CTableFill
    Public gobjTableMeasure As CTableMeasure
    Public gobjTableContract As CTableContract
    Public gobjTableChange2 As CTableChange2
    Public gobjTableChange1 As CTableChange1
    Public gobjTableClear As CTableClear
    Public gobjTableOld1 As CTableOld1
    Public gobjTableOld2 As CTableOld2
    Public gobjTableOld3 As CTableOld3
    Public gLockType As TLockType
    Public Desktop As ApplicationContext ''桌面窗体    
    Public gisPegChanged As Boolean = False
#Region "函数模块 直接调用"
    '-------------------------------------------------------------
    ''描述: Msub Main
    ''功能: 启动函数
    ''参数:
    ''返回:
    '-------------------------------------------------------------
    Public Sub Main()
        Dim lngBegintime As Long
        Dim strPath As String
        Dim frmImage As Form
        Dim lngTimeSpan As Integer
        Dim strError As String = ""
        Application.EnableVisualStyles()
        ' 数值一律以小数点书写和读取：SQL 语句与导入导出文件都以小数点为准
        Dim objCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture.Clone()
        objCulture.NumberFormat = Globalization.NumberFormatInfo.InvariantInfo
        Threading.Thread.CurrentThread.CurrentCulture = objCulture

        ' Every global is created here before any form is shown; code such as CTableBase.InitLines
        ' relies on gobjMain_Frm and gobjOperator through this module.
        objTimer = New Timer
        gobjProjectTree_Frm = New CProjectTree_Frm
        gobjDesign_Frm = New CDLineDesign_Frm
        gobjShowArea_Frm = New CShowArea_Frm
        gobjCLine_Frm = New Global.LanviRio.LanviRio.Forms.CCLine_Frm
        gobjPeg_Frm = New CPeg_Frm
        gobjOutput_Frm = New COutput_Frm
        gobjBaseInfo_Frm = New CBaseInfo_Frm
        gobjSystem_Frm = New CSystem_Frm
        gobjProChange_Frm = New CProjectChange_Frm
        gobjMain_Frm = New CMain_Frm
        gobjSelDesPara_Frm = New CDSelectDesPara_Form
        gobjHeightMode_Frm = New CHeightMode_Form
        gobjLogin_Frm = New CFrmsLogin
        gobjChangePwd_Frm = New CChangePwd_Frm
        gobjOperatorList = New COperatorList
        gobjOperator = New COperator
        gobjSubContract = New CSubContract
        gobjCommon = New CCommon
        gobjTableDig = New CTableDig
        gobjTableFill = New CTableFill
        gobjTableMeasure = New CTableMeasure
        gobjTableContract = New CTableContract
        gobjTableChange2 = New CTableChange2
        gobjTableChange1 = New CTableChange1
        gobjTableClear = New CTableClear
        gobjTableOld1 = New CTableOld1
        gobjTableOld2 = New CTableOld2
        gobjTableOld3 = New CTableOld3
        Desktop = New ApplicationContext

        frmImage = New Form

        strPath = ""
        ' The lock type is set here and decides which lock check runs below.
        gLockType = TLockType.SENSE4
        Sense4Common.LockVersion = TLockVersion.TOOL
        Try
            ' Makes strPath end in a backslash so file names can be appended directly.
            If Not Application.StartupPath.Substring(Application.StartupPath.Length - 1) = "\" Then
                strPath = Application.StartupPath & "\"
            Else
                strPath = Application.StartupPath
            End If

            ' Dir returns an empty string when no file matches; startup then ends the process
            ' after the message.
            If Dir(strPath & "NorneRix0.MDB", FileAttribute.Normal) = "" Then
                MessageBox.Show("未发现数据库，请咨询技术支持或重新安装本软件！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End

                Exit Sub
            End If

            ' Sets both database files to normal attributes; a missing sample database makes
            ' SetAttributes throw, which the outer Catch reports as a startup error.
            System.IO.File.SetAttributes(strPath & "NorneRix0.MDB", IO.FileAttributes.Normal)
            System.IO.File.SetAttributes(strPath & "例子数据库.MDB", IO.FileAttributes.Normal)

                ' A failed check does not stop startup; it only appends the demo marker to the
                ' application caption.
                If gLockType = TLockType.SENSE3 Then
                    If IsRegistered() = False Then
                        MessageBox.Show("未发现软件锁，启用演示版！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CCaption.APPLICATION_CAPTION = CCaption.APPLICATION_CAPTION & "（演示版）"
                    End If
                ElseIf gLockType = TLockType.SENSE4 Then
                    ' The lock library is initialized before it is checked.
                    Sense4Common.Sense4Lock.Initialize()
                    If Sense4Common.CheckSense4Lock(False) = False Then
                        MessageBox.Show("未发现软件锁，启用演示版！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        CCaption.APPLICATION_CAPTION = CCaption.APPLICATION_CAPTION & "（演示版）"
                    End If
                End If


            With frmImage
                ' The splash window takes the size of the logo image, has no border or taskbar
                ' entry and stays on top.
                .Width = Drawing.Image.FromFile(Application.StartupPath & "/PICTURE/StartLogo.JPG").Width
                .Height = Drawing.Image.FromFile(Application.StartupPath & "/PICTURE/StartLogo.JPG").Height
                .BackgroundImage = Drawing.Image.FromFile(Application.StartupPath & "/PICTURE/StartLogo.JPG")
                .ShowInTaskbar = False
                .FormBorderStyle = FormBorderStyle.None
                .StartPosition = FormStartPosition.CenterScreen
                .TopMost = True
                .Show()
            End With

            ' DateTime ticks are 100 ns, so 2 * 10,000,000 ticks is 2 seconds; the loop polls
            ' every 100 ms and closes the splash once that time has passed.
            lngBegintime = DateTime.Now.Ticks
            lngTimeSpan = 2 * 10000000
            Do
                If DateTime.Now.Ticks - lngBegintime > lngTimeSpan Then
                    frmImage.Close()
                    frmImage.Dispose()
                    Exit Do
                End If
                System.Threading.Thread.Sleep(100)
            Loop

            frmImage.Close()
            frmImage.Dispose()

            ' The login dialog is modal, so the main form is not started until it closes.
            gobjLogin_Frm.ShowDialog()



            If gLockType = TLockType.SENSE4 Then
                Sense4Common.Sense4LightOff()
            End If

                ' Application.Run returns when the context's main form closes; the Finally then
                ' disposes the context, also after a startup error.
                Desktop.MainForm = gobjMain_Frm
                Application.Run(Desktop)

        Catch ex As Exception
            strError = "软件启动发生异常，请重新启动本软件！" & vbLf & "错误：" & ex.Message
            MessageBox.Show(strError, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Desktop.Dispose()
        End Try
    End Sub

    ''添加背景
    Public Sub AddBackground(ByVal pModule As Control)
        Dim objControl As Control
        ' Only the children of pModule get the image, not pModule itself, and the walk goes down
        ' every level, loading the file again for each control; nothing happens when the file
        ' check fails.
        If GetFile(GetAppPath() & "picture\main_bk.jpg") = True Then
            For Each objControl In pModule.Controls
                objControl.BackgroundImage = Image.FromFile(GetAppPath() & "picture\main_bk.jpg")
                AddBackground(objControl)
            Next
        End If
    End Sub
    '--------------------------------------------------------------
    ''描述: 建立树形结构
    ''功能:
    ''参数:
    ''返回:
    '-------------------------------------------------------------
    Public Sub AddPrjTreeModuleForm(ByVal pModule As UserControl)
        ' Adds on top of what the panel already holds without removing anything, unlike
        ' ShowMainForm.
        gobjMain_Frm.pnlDesk.Controls.Add(pModule)
        pModule.BringToFront()
    End Sub

    '-------------------------------------------------------------
    ''描述: 分区面板显示窗体
    ''功能:
    ''参数:
    ''返回:
    '-------------------------------------------------------------
    Public Sub ShowMainForm(ByVal pModule As Control)
        With gobjMain_Frm
            ' Compares by Name against the first control in the panel only, case-insensitively
            ' under Option Compare Text; showing the same control again does nothing.
            If .pnlDesk.Controls.Count > 0 Then
                If pModule.Name = gobjMain_Frm.pnlDesk.Controls(0).Name Then
                    Exit Sub
                End If
            End If
            With pModule
                .Dock = DockStyle.Fill
                .Show()
            End With
            ' Clear removes the previous controls without disposing them, so those instances can
            ' be shown again later.
            gobjMain_Frm.pnlDesk.Controls.Clear()
            gobjMain_Frm.pnlDesk.Controls.Add(pModule)
        End With
    End Sub

    Public Function GetFormWorkSize(ByVal pFrmObj As Form) As Size
        Dim intControlHeight As Integer = 0
        Dim objControl As Control
        ' Created only for its type, so that MDI client areas are left out of the height sum.
        Dim objMdiClient As New MdiClient
        Dim wsSize As Size

        ' On an exception the function returns the default Size, zero by zero.
        Try
            For Each objControl In pFrmObj.Controls
                If objControl.GetType Is objMdiClient.GetType Then
                Else
                    intControlHeight += objControl.Height
                End If
            Next
            ' The progress bar height is taken back out of the sum. Example: summed heights of 75
            ' and a bar of 20 give 55, so a client area 600 high and 800 wide yields 541 by 796,
            ' with 4 kept as a margin on each dimension.
            intControlHeight -= gobjMain_Frm.ucProcess.Height
            wsSize.Height = pFrmObj.ClientSize.Height - intControlHeight - 4
            wsSize.Width = pFrmObj.ClientSize.Width - 4
            Return wsSize
        Catch ex As Exception
        End Try
    End Function

    '-------------------------------------------------------------
    ''描述: 退出系统
    ''功能:
    ''参数:
    ''返回:
    '-------------------------------------------------------------
    Public Function ExitSystem() As Boolean
        ' Yes, which is the default button, returns True; No returns False.
        If MessageBox.Show("是否要退出系统？      ", "问题", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function
    '-------------------------------------------------------------
    ''描述:检查是否有软件锁
    ''功能:
    ''参数:
    ''返回:
    '-------------------------------------------------------------
    Public Function IsRegistered() As Boolean
        Dim objCLock As New CLock
        ' The Tick handler is attached each time this function runs.
        AddHandler objTimer.Tick, AddressOf Timer_Tick
        Try
            ' ReadReg returning 1 counts as registered and stops the timer; any other value or an
            ' exception starts it with a 30000 ms, that is 30 second, interval.
            If objCLock.ReadReg(Application.StartupPath & "\LanviRio.dat") = 1 Then ''is Registered
                IsRegistered = True
                objTimer.Enabled = False
            Else
                IsRegistered = False
                objTimer.Enabled = True
                objTimer.Interval = 30000
            End If

        Catch ex As Exception
            objTimer.Enabled = True
            objTimer.Interval = 30000
            IsRegistered = False
        End Try
    End Function
    

    ''********************************************************************
    '' 操作：所有计时器事件
    '' 参数：
    ''     myObject -- 参数情况未知？？？
    ''     myEventArgs -- 参数情况未知
    '' 返回：无
    ''********************************************************************
    Private Sub Timer_Tick(ByVal myObject As Object, ByVal myEventArgs As EventArgs)

    End Sub
#End Region

End Module
End Namespace
