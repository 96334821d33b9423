' Builds the program's lock check on top of the Sense4 declarations: a shared Sense4Lock context
' is enumerated and opened, the device directory for the selected edition is entered, the user PIN
' is verified, and files on the device are run with S4Execute. LockVersion must be assigned before
' the other routines run, because its setter copies the PIN, path, file name and the three
' directory/file bytes into the Cur* fields they read. CheckSense4Lock opens the lock, checks the
' directory and then calls CheckLimitTime, which sends an encoded current date to the device.
' CalcAreaSecure sends three Singles and reads one back.
Option Compare Text
Option Strict Off
Option Explicit On

Namespace ControlCls
Module Sense4Common
    '路径、文件、容器的上限
    Public Sense4Lock As Sense4.SENSE4_CONTEXT

    ' 枚举
    Public Sense4EnumSize As Integer = 92 ' 92 context list buffer size

    '四套软件锁对应的用户都一样
    Public Const USER_PING_STANDARD As String = "<PIN-01>" '标准版锁密码
    Public Const USER_PING_TOOL As String = "<PIN-02>" '工具版锁密码
    Public Const USER_PING_PROFESSION As String = "" '专业版锁密码

    '软件锁路径
    Public Const USER_PATH_STANDARD As String = "0400"
    '软件锁文件名称
    Public Const FILE_NAME_STANDARD As String = "0402"

    '软件锁路径
    Public Const USER_PATH_TOOL As String = "0600"
    '软件锁文件名称
    Public Const FILE_NAME_TOOL As String = "0602"

    '软件锁最后一字节的目录与文件
    Public Const PRODUCT_DIR_STANDARD As Integer = 4
    ''' <summary>
    ''' These three values become bytes 0, 2 and 4 of the request buffer that CheckLimitTime sends.
    ''' </summary>
    Public Const MODULE_DIR_STANDARD As Integer = 0
    Public Const KEY_FILE_STANDARD As Integer = 4


    '软件锁最后一字节的目录与文件
    Public Const PRODUCT_DIR_TOOL As Integer = 6
    Public Const MODULE_DIR_TOOL As Integer = 0
    Public Const KEY_FILE_TOOL As Integer = 6

    ''' <summary>
    ''' Only the LockVersion setter assigns these fields, so they stay Nothing or 0 until it runs.
    ''' </summary>
    Private CurUserPin As String
    Private CurUserPath As String
    Private CurFileName As String
    Private CurProductDir As Integer
    Private CurModuleDir As Integer
    Private CurKeyFile As Integer

    ''' <summary>
    ''' Defaults to STANDARD, but this initializer does not run the property setter, so the Cur*
    ''' fields are not filled by the default.
    ''' </summary>
    Private LockVersion_A As Common.TLockVersion = Common.TLockVersion.STANDARD

    Public Property LockVersion() As Common.TLockVersion
        Get
            LockVersion = LockVersion_A
        End Get
        Set(ByVal Value As Common.TLockVersion)
            LockVersion_A = Value
            ' TOOL and STANDARD overwrite every Cur* field, while PROFESSIONAL replaces only the
            ' PIN and keeps the path, file name and bytes from the previous selection.
            If Value = Common.TLockVersion.TOOL Then
                CurUserPin = USER_PING_TOOL
                CurUserPath = USER_PATH_TOOL
                CurFileName = FILE_NAME_TOOL
                CurProductDir = PRODUCT_DIR_TOOL
                CurModuleDir = MODULE_DIR_TOOL
                CurKeyFile = KEY_FILE_TOOL
            ElseIf Value = Common.TLockVersion.STANDARD Then
                CurUserPin = USER_PING_STANDARD
                CurUserPath = USER_PATH_STANDARD
                CurFileName = FILE_NAME_STANDARD
                CurProductDir = PRODUCT_DIR_STANDARD
                CurModuleDir = MODULE_DIR_STANDARD
                CurKeyFile = KEY_FILE_STANDARD
            ElseIf Value = Common.TLockVersion.PROFESSIONAL Then
                CurUserPin = USER_PING_PROFESSION
            End If


        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the lock opens, contains the current edition's directory and
    ''' CheckLimitTime reports success. A wrong lock, an expired lock or an exception each shows a
    ''' message box and returns False.
    ''' </summary>
    Public Function CheckSense4Lock(Optional ByVal pCloseLockFirst As Boolean = False) As Boolean
        Dim RetValue As Integer
        Dim BytesReturned As Integer
        Dim bbuff As Object
        Try
            ' RetCode records a failed enumerate or open without stopping, so the LED is still
            ' switched on before the function returns False.
            Dim RetCode As Integer = 0
            '将软件锁全部断开
            If pCloseLockFirst = True Then
                RetValue = Sense4.S4Close(Sense4Lock)
            End If
            ' Enumerate all the contexts on the system. 
            RetValue = Sense4.S4Enum(Sense4Lock, Sense4EnumSize)
            If RetValue <> Sense4.S4_SUCCESS Then
                RetCode = -1
            End If
            ' Open the first context found and verify that it is the correct lock for this application. 
            RetValue = Sense4.S4Open(Sense4Lock)
            Select Case RetValue
                Case Sense4.S4_SUCCESS
                ' S4_DEVICE_BUSY from S4Open is accepted like success.
                Case Sense4.S4_DEVICE_BUSY
                Case Else
                    RetCode = -1
            End Select

            Dim controlCode As Integer

            ' Turn on the sense4's light.
            controlCode = Sense4.S4_LED_UP
            ' bbuff is never assigned and both lengths are 0, so the control call carries no data.
            RetValue = Sense4.S4Control(Sense4Lock, controlCode, bbuff, 0, bbuff, 0, BytesReturned)
            ' Leaving here still runs the Finally block, which switches the LED off again.
            If RetCode = -1 Then
                CheckSense4Lock = False
                Exit Function
            End If
            ' Whether CurUserPath can be entered is the test that this lock belongs to the
            ' selected edition.
            RetValue = Sense4.S4ChangeDir(Sense4Lock, CurUserPath)
            If RetValue <> Sense4.S4_SUCCESS Then
                MessageBox.Show("您插入的不是本软件的软件锁!", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                CheckSense4Lock = False
                Exit Function
            End If

            ' Returns to the root; CheckLimitTime enters the edition directory again, using a path
            ' built from the root.
            RetValue = Sense4.S4ChangeDir(Sense4Lock, "\")

            If CheckLimitTime() = False Then
                MessageBox.Show("软件锁已过期!", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                CheckSense4Lock = False
                Exit Function
            End If

            ' The main form's caption is set only after every check has passed, so the main form
            ' must already exist.
            Main.modMain.gobjMain_Frm.Text = Common.CCaption.APPLICATION_CAPTION

            CheckSense4Lock = True
        Catch ex As Exception
            MsgBox("Clock:CheckSense4Lock Error")
            CheckSense4Lock = False
        Finally
            '灯熄灭
            Dim controlCode As Integer
            controlCode = Sense4.S4_LED_DOWN
            ' Runs on every exit, including the early Exit Function paths and the exception path.
            RetValue = Sense4.S4Control(Sense4Lock, controlCode, bbuff, 0, bbuff, 0, BytesReturned)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when S4Control reports S4_SUCCESS; an exception also gives False.
    ''' Sense4LightOff does the same with S4_LED_DOWN.
    ''' </summary>
    Public Function Sense4LightOn() As Boolean
        Try
            Dim BytesReturned As Integer
            Dim controlCode As Integer
            Dim bbuff As Object
            Dim ret As Integer
            ' Turn on the sense4's light.
            controlCode = Sense4.S4_LED_UP
            ret = Sense4.S4Control(Sense4Lock, controlCode, bbuff, 0, bbuff, 0, BytesReturned)
            If ret <> Sense4.S4_SUCCESS Then
                Sense4LightOn = False
                Exit Function
            Else
                Sense4LightOn = True
                Exit Function
            End If

        Catch ex As Exception
            Sense4LightOn = False
        End Try
    End Function

    Public Function Sense4LightOff() As Boolean
        Try
            Dim ret As Integer
            Dim BytesReturned As Integer
            Dim controlCode As Integer
            Dim bbuff As Object
            ' Turn off the sense4's light.
            controlCode = Sense4.S4_LED_DOWN
            ret = Sense4.S4Control(Sense4Lock, controlCode, bbuff, 0, bbuff, 0, BytesReturned)
            If ret <> Sense4.S4_SUCCESS Then
                Sense4LightOff = False
                Exit Function
            Else
                Sense4LightOff = True
                Exit Function
            End If
        Catch ex As Exception
            Sense4LightOff = False
        End Try
    End Function

    ''' <summary>
    ''' Always closes the context first, so any earlier open is dropped before the device is
    ''' enumerated again.
    ''' </summary>
    Public Function OpenSense4() As Boolean
        Dim ret As Integer

        ' Close the S4Lock.
        ret = Sense4.S4Close(Sense4Lock)

        ' Enumerate all the contexts on the system. 
        ret = Sense4.S4Enum(Sense4Lock, Sense4EnumSize) ' 92 context list buffer size

        If ret <> Sense4.S4_SUCCESS Then
            OpenSense4 = False
            Exit Function
        End If

        ' Open the first context found and verify that it is the correct lock for this application. 
        ret = Sense4.S4Open(Sense4Lock)
        Select Case ret
            Case Sense4.S4_SUCCESS
                GoTo sucopen
            Case Sense4.S4_DEVICE_BUSY
                GoTo sucopen
            Case Else
                OpenSense4 = False
                Exit Function
        End Select
sucopen:
        ' This second S4Open must report S4_DEVICE_BUSY; any other code, including S4_SUCCESS,
        ' makes the function return False.
        ret = Sense4.S4Open(Sense4Lock)
        If ret <> Sense4.S4_DEVICE_BUSY Then
            OpenSense4 = False
            Exit Function
        End If

        ' Verify the Sense4's Password
        ' This following functions can be called from any directory, 
        ' but the verified password will only apply to the directory in which the S4VerifyPin function was called.
        ret = Sense4.S4ChangeDir(Sense4Lock, "\")
        ret = Sense4.S4ChangeDir(Sense4Lock, CurUserPath)
        ' The PIN is verified for CurUserPath, which was entered just above, and the result of
        ' this call alone decides the return value.
        ret = Sense4.S4VerifyPin(Sense4Lock, CurUserPin, 8, Sense4.S4_USER_PIN)

        ' 返回value表明软件锁是否打开成功
        If ret = Sense4.S4_SUCCESS Then
            OpenSense4 = True
        Else
            OpenSense4 = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' pPara must hold at least three Singles. Their 12 raw bytes are sent to CurFileName, and the
    ''' first four bytes of the reply are read back as a Single. For example, {1, 2, 3} goes out as
    ''' 00 00 80 3F 00 00 00 40 00 00 40 40 on a little-endian machine.
    ''' </summary>
    Public Function CalcAreaSecure(ByRef pPara() As Single) As Single
        '-设置执行加密狗程序时需要传入的变量
        Dim lRet As Integer
        Dim lpOutBuffLen As Integer

        Dim rndTemp As New System.Random
        Dim bufTemp(11) As Byte
        Dim buf(4) As Byte
        Dim fResult(0) As Single

        Try
            Dim ptrCOM As IntPtr
            ptrCOM = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(12)
            ' Marshal.Copy has no direct Single-to-Byte overload, so the values pass through a
            ' block of unmanaged memory to reinterpret their bytes.
            System.Runtime.InteropServices.Marshal.Copy(pPara, 0, ptrCOM, 3)
            System.Runtime.InteropServices.Marshal.Copy(ptrCOM, bufTemp, 0, 12)
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(ptrCOM)

            lRet = Sense4.S4Execute(Sense4Lock, CurFileName, bufTemp(0), 12, buf(0), 250, lpOutBuffLen)

            If lRet <> 0 Then
                ' On any nonzero status the result is a random value in [0, 1000) rather than an
                ' error, so the return value alone does not reveal a failed call.
                fResult(0) = rndTemp.NextDouble * 1000
            Else
                Dim ptrResult As IntPtr
                ptrResult = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(4)
                System.Runtime.InteropServices.Marshal.Copy(buf, 0, ptrResult, 4)
                System.Runtime.InteropServices.Marshal.Copy(ptrResult, fResult, 0, 1)
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(ptrResult)
            End If
            CalcAreaSecure = fResult(0)
        Catch ex As Exception
            ' An exception, for example from a pPara with fewer than three elements, gives 0.
            CalcAreaSecure = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the device writes 1 into the first output byte. bufOut starts at 0,
    ''' so a call that writes nothing gives False. The status codes of the three device calls are
    ''' not consulted.
    ''' </summary>
    Public Function CheckLimitTime() As Boolean
        Dim bufSense(13) As Byte
        Dim bufDate() As Byte
        Dim nRet As Integer
        Dim bufOut(0) As Byte '区分加密狗是否工作正常,1:正常,0:不正常
        Dim lpOutBuffLen As Integer
        bufDate = ExchangeDate()

        ' Layout of the 14-byte request: product directory, 0, module directory, 0, key file, 1,
        ' and then the eight bytes from ExchangeDate.
        bufSense(0) = CurProductDir '00表示产品目录，04表示软件锁目录
        bufSense(1) = &H0
        bufSense(2) = CurModuleDir '00表示模块目录
        bufSense(3) = &H0
        bufSense(4) = CurKeyFile '02表示安全锁文件

        bufSense(5) = &H1

        bufSense(6) = bufDate(0)
        bufSense(7) = bufDate(1)
        bufSense(8) = bufDate(2)
        bufSense(9) = bufDate(3)
        bufSense(10) = bufDate(4)
        bufSense(11) = bufDate(5)
        bufSense(12) = bufDate(6)
        bufSense(13) = bufDate(7)

        With Sense4Lock
            ' The path starts at the root, so this works from whatever directory the context is
            ' currently in.
            nRet = Sense4.S4ChangeDir(Sense4Lock, "\" & CurUserPath)
            nRet = Sense4.S4VerifyPin(Sense4Lock, CurUserPin, 8, Sense4.S4_USER_PIN)
            nRet = Sense4.S4Execute(Sense4Lock, CurFileName, bufSense(0), 14, bufOut(0), 250, lpOutBuffLen)

            If bufOut(0) <> &H1 Then '表示加密狗执行不成功
                Return False
            Else
                Return True
            End If
        End With
    End Function

    ''' <summary>
    ''' Encodes the local current date as a day count in bytes 0 to 3, most significant byte first;
    ''' bytes 4 to 7 stay 0.
    ''' </summary>
    Public Function ExchangeDate() As Byte()
        Dim t, T1, t2, t3, t4, T5, t6 As Long
        Dim bufTemp(7) As Byte
        t = 0
        t2 = 0
        With Now
            t6 = .Year - 1
            ' Days in all earlier years: 365 each, plus one for every fourth year, minus one for
            ' every 400th.
            T1 = t6 * 365 + t6 \ 4 - t6 \ 400
            t6 = .Month - 1
            ' Month offset: 30 days for each elapsed month, plus one day for each elapsed 31-day
            ' month, counted as (m+1)\2 before August and (m+2)\2 from August on.
            t = t + (t6) * 30
            If (t6) < 8 Then
                t = t + ((t6) + 1) \ 2
            Else
                t = t + ((t6) + 2) \ 2
            End If

            ' After February, 2 days are taken back for its short length, or only 1 when the year
            ' is divisible by 400.
            If t6 > 1 Then
                If .Year Mod 4 = 0 And .Year Mod 400 = 0 Then
                    t = t - 1
                Else
                    t = t - 2
                End If
            End If

            T1 = T1 - 1
            ' Example for 1 March 2001: T1 = 2000*365 + 500 - 5 = 730495, the month part is 60 + 1
            ' - 2 = 59, T1 becomes 730494, and t = 59 + 730494 + 1 = 730554 = &H000B25BA.
            t = t + T1 + .Day   '天次数

            t2 = .Hour * 3600 + .Minute * 60 + .Second    '换算成秒

            ' Big-endian order, so 730554 is stored as bytes 00 0B 25 BA.
            bufTemp(3) = CByte(t >> 0 And &HFF)
            bufTemp(2) = CByte(t >> 8 And &HFF)
            bufTemp(1) = CByte(t >> 16 And &HFF)
            bufTemp(0) = CByte(t >> 24 And &HFF)
        End With

        Return bufTemp

    End Function


End Module
End Namespace
