' Declares the native entry points and data layouts used to talk to a Sense4 hardware lock through
' sense4.dll, plus the numeric codes those calls take and return. A caller fills a SENSE4_CONTEXT
' with S4Enum, opens it with S4Open, and then passes that same context ByRef to every later call
' such as S4ChangeDir, S4VerifyPin, S4Execute, S4Control and S4Close. Buffer parameters are
' declared ByRef As Byte, so callers hand over the first element of a Byte array together with an
' explicit length. Every function returns an Integer status that callers compare against the
' constants below, with S4_SUCCESS (0) as the success value.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace ControlCls
Module Sense4
    ' Type definition
    ' Structure for Sense4 context List information.
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> Public Structure SENSE4_CONTEXT
        Public deIndex As Integer
        Public dwVersion As Integer
        Public hLock As Integer
        ''' <summary>
        ''' Each VBFixedArray upper bound is one less than its SizeConst, so pp holds 12 bytes, bAtr
        ''' 56 and bID 8, which are the inline sizes the marshaler copies.
        ''' </summary>
        <VBFixedArray(11), MarshalAs(UnmanagedType.ByValArray, SizeConst:=12)> Public pp() As Byte
        <VBFixedArray(55), MarshalAs(UnmanagedType.ByValArray, SizeConst:=56)> Public bAtr() As Byte
        <VBFixedArray(7), MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)> Public bID() As Byte
        Public twAtrLen As Integer

        ''' <summary>
        ''' Allocates the three arrays at their declared sizes; a new structure's array fields start
        ''' as Nothing, because VBFixedArray does not allocate them by itself.
        ''' </summary>
        Public Sub Initialize()
            ReDim pp(11)
            ReDim bAtr(55)
            ReDim bID(7)
        End Sub
    End Structure

    'Sense4 public key structure.
    Public Structure S4_RSA_PUBLIC_KEY
        ''' <summary>
        ''' VBFixedArray(128) gives bounds 0 to 128, which is 129 bytes, one more than
        ''' S4_RSA_MODULUS_LEN.
        ''' </summary>
        <VBFixedArray(128)> Public modulus() As Byte ' 129
        <VBFixedArray(128)> Public exponent() As Byte ' 129

        Public Sub Initialize()
            ReDim modulus(128) '129
            ReDim exponent(128) '129
        End Sub
    End Structure

    'Sense4 private key structure.
    Public Structure S4_RSA_PRIVATE_KEY
        <VBFixedArray(128)> Public modulus() As Byte ' 129
        <VBFixedArray(128)> Public publicExponent() As Byte ' 129
        <VBFixedArray(128)> Public exponent() As Byte ' 129
        ''' <summary>
        ''' Initialize allocates these two-dimensional arrays with bounds (2, 64), so each has rows
        ''' 0 to 2 of 65 bytes.
        ''' </summary>
        <VBFixedArray(2, 64)> Public prime(,) As Byte ' { p, q }
        <VBFixedArray(2, 64)> Public primeExponent(,) As Byte ' { exp1, exp2 }
        <VBFixedArray(64)> Public coefficient() As Byte ' 65

        Public Sub Initialize()
            ReDim modulus(128) '129
            ReDim publicExponent(128) '129
            ReDim exponent(128) '129
            ReDim prime(2, 64)
            ReDim primeExponent(2, 64)
            ReDim coefficient(64)  '65
        End Sub
    End Structure

    Public Structure S4_RSA_KEY_PAIR
        Public pubKey As S4_RSA_PRIVATE_KEY
        Public priKey As S4_RSA_PRIVATE_KEY

        ''' <summary>
        ''' Calls Initialize on both members, which allocates every byte array inside them.
        ''' </summary>
        Public Sub Initialize()
            pubKey.Initialize()
            priKey.Initialize()
        End Sub
    End Structure

    ''' <summary>
    ''' lpCtxListSize is passed ByRef, so the native call can change the value the caller supplied;
    ''' Sense4Common passes Sense4EnumSize here.
    ''' </summary>
    Public Declare Function S4Enum Lib "sense4.dll" (ByRef s4_context As SENSE4_CONTEXT, ByRef lpCtxListSize As Integer) As Integer
    Public Declare Function S4Open Lib "sense4.dll" (ByRef s4_context As SENSE4_CONTEXT) As Integer
    ''' <summary>
    ''' ctlCode is one of the S4_LED_* or S4_GET_* values below; Sense4Common's LED calls pass 0 for
    ''' both buffer lengths, so no data buffer is exchanged.
    ''' </summary>
    Public Declare Function S4Control Lib "sense4.dll" (ByRef s4_context As SENSE4_CONTEXT, ByVal ctlCode As Integer, ByRef inBuffer As Byte, ByVal inBuffLen As Integer, ByRef outBuffer As Byte, ByVal outBuffLen As Integer, ByRef bytesReturned As Integer) As Integer
    Public Declare Function S4CreateDir Lib "sense4.dll" (ByRef s4_context As SENSE4_CONTEXT, ByRef lpszDirID As String, ByVal dwDirsize As Integer, ByVal dwflag As Integer) As Integer
    Public Declare Function S4ChangeDir Lib "sense4.dll" (ByRef s4CtxList As SENSE4_CONTEXT, ByRef lpszPath As String) As Integer
    Public Declare Function S4EraseDir Lib "sense4.dll" (ByRef s4_context As SENSE4_CONTEXT, ByRef lpszPath As String) As Integer
    ''' <summary>
    ''' The PIN goes in as a String with a separate length, and dwPinType selects S4_USER_PIN or
    ''' S4_DEV_PIN.
    ''' </summary>
    Public Declare Function S4VerifyPin Lib "sense4.dll" Alias "S4VerifyPin" (ByRef s4CtxList As SENSE4_CONTEXT, ByRef lpPin As String, ByVal dwPinLen As Integer, ByVal dwPinType As Integer) As Integer
    Public Declare Function S4ChangePin Lib "sense4.dll" Alias "S4ChangePin" (ByRef s4CtxList As SENSE4_CONTEXT, ByRef lpOldPin As String, ByVal dwOldPinLen As Integer, ByRef lpNewPin As String, ByVal dwNewPinLen As Integer, ByVal dwPinType As Integer) As Integer
    ''' <summary>
    ''' Runs the file named by lpszFileID on the device with dwInbufferSize input bytes and up to
    ''' dwOutBufferSize output bytes; the number of bytes produced comes back through
    ''' lpBytesReturned.
    ''' </summary>
    Public Declare Function S4Execute Lib "sense4.dll" Alias "S4Execute" (ByRef s4_context As SENSE4_CONTEXT, ByRef lpszFileID As String, ByRef lpInBuffer As Byte, ByVal dwInbufferSize As Integer, ByRef lpOutBuffer As Byte, ByVal dwOutBufferSize As Integer, ByRef lpBytesReturned As Integer) As Integer
    Public Declare Function S4WriteFile Lib "sense4.dll" Alias "S4WriteFile" (ByRef s4_context As SENSE4_CONTEXT, ByRef lpszFileID As String, ByVal dwOffset As Integer, ByRef lpInBuffer As Byte, ByVal dwInbufferSize As Integer, ByVal dwfilesize As Integer, ByRef lpbyteswrite As Integer, ByVal dwflags As Integer, ByVal dwfiletype As Integer) As Integer
    Public Declare Function S4Close Lib "sense4.dll" (ByRef s4_context As SENSE4_CONTEXT) As Integer

    '*********** define ************
    Public Const S4_RSA_PUBLIC_FILE As Integer = &H6
    Public Const S4_RSA_PRIVATE_FILE As Integer = &H7
    Public Const S4_EXE_FILE As Integer = &H8
    Public Const S4_DATA_FILE As Integer = &H9

    ''' <summary>
    ''' PIN type codes for the dwPinType argument of S4VerifyPin and S4ChangePin.
    ''' </summary>
    Public Const S4_USER_PIN As Integer = &HA1
    Public Const S4_DEV_PIN As Integer = &HA2

    Public Const S4_CREATE_NEW As Integer = &HA5
    Public Const S4_UPDATE_FILE As Integer = &HA6
    Public Const S4_KEY_GEN_RSA_FILE As Integer = &HA7

    Public Const S4_CREATE_ROOT_DIR As Integer = &HAB
    Public Const S4_CREATE_SUB_DIR As Integer = &HAC

    ' Flags for S4CreateFile and S4CreateDir
    Public Const S4_FILE_READ_WRITE As Integer = &H0
    Public Const S4_FILE_EXECUTE_ONLY As Integer = &H100

    ''' <summary>
    ''' Control codes for S4Control; Sense4Common uses S4_LED_UP and S4_LED_DOWN to switch the light
    ''' on and off around its lock checks.
    ''' </summary>
    Public Const S4_LED_UP As Integer = &H4
    Public Const S4_LED_DOWN As Integer = &H8
    Public Const S4_LED_WINK As Integer = &H28
    Public Const S4_GET_DEVICE_TYPE As Integer = &H25
    Public Const S4_GET_SERIAL_NUMBER As Integer = &H26
    Public Const S4_GET_VM_DEVICE_TYPE As Integer = &H27
    Public Const S4_GET_DEVICE_USABLE_SPACE As Integer = &H29

    '  Bit mask definition of the S4_GET_VM_DEVICE_TYPE's device type byte
    '  Bit 0 and bit 1 : Vm51 / Vm251B / Vm251S
    '  Bit 2           : Master / Slave / Local   
    Public Const S4_MASTER_DEVICE As Integer = &H1
    Public Const S4_SLAVE_DEVICE As Integer = &H2
    Public Const S4_LOCAL_DEVICE As Integer = &H0
    ''' <summary>
    ''' Each combined value ORs a role part (&amp;H40 master, &amp;HC0 slave, &amp;H00 local) with a
    ''' model part (0 VM51, 1 VM251B, 2 VM251S); for example &amp;HC0 Or &amp;H1 gives &amp;HC1,
    ''' S4_VM251B_SLAVE_DEVICE.
    ''' </summary>
    Public Const S4_VM51_MASTER_DEVICE As Integer = &H40
    Public Const S4_VM51_SLAVE_DEVICE As Integer = &HC0
    Public Const S4_VM51_LOCAL_DEVICE As Integer = &H0
    Public Const S4_VM251B_MASTER_DEVICE As Integer = &H41
    Public Const S4_VM251B_SLAVE_DEVICE As Integer = &HC1
    Public Const S4_VM251B_LOCAL_DEVICE As Integer = &H1
    Public Const S4_VM251S_MASTER_DEVICE As Integer = &H42
    Public Const S4_VM251S_SLAVE_DEVICE As Integer = &HC2
    Public Const S4_VM251S_LOCAL_DEVICE As Integer = &H2

    ' Return success / error codes returned by S4API descendated function - S4Control.
    Public Const S4_SUCCESS As Integer = &H0
    ''' <summary>
    ''' Only S4_SUCCESS counts as success in Sense4Common, apart from S4_DEVICE_BUSY, which its open
    ''' routines also accept from S4Open.
    ''' </summary>
    Public Const S4_UNPOWERED As Integer = &H1
    Public Const S4_INVALID_PARAMETER As Integer = &H2
    Public Const S4_COMM_ERROR As Integer = &H3
    Public Const S4_PROTOCOL_ERROR As Integer = &H4
    Public Const S4_DEVICE_BUSY As Integer = &H5
    Public Const S4_KEY_REMOVED As Integer = &H6
    Public Const S4_INSUFFICIENT_BUFFER As Integer = &H11
    Public Const S4_NO_LIST As Integer = &H12
    Public Const S4_GENERAL_ERROR As Integer = &H13
    Public Const S4_UNSUPPORTED As Integer = &H14
    Public Const OPEN_LOG_FILE_ERROR As Integer = &H15

    Public Const S4_DEVICE_TYPE_MISMATCH As Integer = &H20
    Public Const S4_FILE_SIZE_CROSS_7FFF As Integer = &H21

    ' Error code returned by S4API descendated function - S4CreateFile, S4CreateDir,
    ' S4EraseDir, S4EraseFile, S4VerifyPin, S4ChangePin, S4Execute, and S4Write/ReadFile function
    Public Const S4_DEVICE_UNSUPPORTED As Integer = &H6A81
    ''' <summary>
    ''' Status values from the file, directory, PIN and execute calls; Sense4Common compares results
    ''' only against S4_SUCCESS and S4_DEVICE_BUSY, never against these.
    ''' </summary>
    Public Const S4_FILE_NOT_FOUND As Integer = &H6A82
    Public Const S4_INSUFFICIENT_SECU_STATE As Integer = &H6982
    Public Const S4_DIRECTORY_EXIST As Integer = &H6901
    Public Const S4_FILE_EXIST As Integer = &H6A80
    Public Const S4_INSUFFICIENT_SPACE As Integer = &H6A84
    Public Const S4_PIN_BLOCK As Integer = &H6983
    Public Const S4_FILE_TYPE_MISMATCH As Integer = &H6981
    Public Const S4_CRYPTO_KEY_NOT_FOUND As Integer = -27645
    Public Const S4_APPLICATION_TEMP_BLOCK As Integer = &H6985
    Public Const S4_APPLICATION_PERM_BLOCK As Integer = -27901

    ' Error code returned by M4 connect Lock
    Public Const S4_CODE_RANGE As Integer = &H10000
    ''' <summary>
    ''' Each of these codes occupies its own single bit above the 16-bit range, from &amp;H10000 to
    ''' &amp;H200000.
    ''' </summary>
    Public Const S4_CODE_RESERVED_INST As Integer = &H20000
    Public Const S4_CODE_RAM_RANGE As Integer = &H40000
    Public Const S4_CODE_BIT_RANGE As Integer = &H80000
    Public Const S4_CODE_SFR_RANGE As Integer = &H100000
    Public Const S4_CODE_XRAM_RANGE As Integer = &H200000

    ''' <summary>
    ''' As an Integer literal, &amp;HFFFFFFFF has the value -1.
    ''' </summary>
    Public Const S4_ERROR_UNKNOWN As Integer = &HFFFFFFFF

    Public Const S4_OFFSET_BEYOND As Integer = &H6B00
    Public Const S4_DATA_BUFFER_LENGTH_ERROR As Integer = &H6700

    ' Modulus length in bytes
    Public Const S4_RSA_MODULUS_LEN As Short = 128
    ' Length of primes in bytes
    Public Const S4_RSA_PRIME_LEN As Short = S4_RSA_MODULUS_LEN / 2

    '*********** define ************

    Private s4_context As SENSE4_CONTEXT

End Module
End Namespace
