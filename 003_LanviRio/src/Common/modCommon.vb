Option Compare Text

Imports System.Data.OleDb
Imports System.Globalization
Imports LanviRio.Main.modMain
Imports LanviRio.ControlCls

Namespace Common
''' <summary>
''' 公用函数：SQL 字面值、读库取值、坡度换算、计算方式等。
''' </summary>
Module modCommon
    ''' <summary>
    ''' 程序所在目录，以 "\" 结尾。
    ''' </summary>
    Public Function GetAppPath() As String
        Dim strPath As String = Application.StartupPath
        ' Ensures a trailing backslash, so callers can append a file name directly, as GetIniFile
        ' does.
        If Not strPath.EndsWith("\") Then strPath = strPath & "\"
        Return strPath
    End Function

    ''' <summary>
    ''' 文件是否存在。
    ''' </summary>
    Public Function GetFile(ByVal pFileName As String) As Boolean
        ' For an empty or Nothing name (Nothing equals "" in VB), this returns False without
        ' checking the disk.
        Return pFileName <> "" AndAlso IO.File.Exists(pFileName)
    End Function

    ''' <summary>
    ''' 把一个值写成 SQL 字面值：文本加引号，布尔为 -1/0，日期为 #…#，NaN、Nothing 与 DBNull 为 Null。
    ''' 除最后一个值(pIsLast=True)外，后面带一个逗号，以便接下一个值或字段。
    ''' </summary>
    Public Function GetStr(ByVal pValue As Object, Optional ByVal pIsLast As Boolean = False) As String
        Dim strRet As String
        ' Nothing and DBNull both become the literal Null.
        If pValue Is Nothing OrElse IsDBNull(pValue) Then
            strRet = "Null"
        ElseIf TypeOf pValue Is String OrElse TypeOf pValue Is Char Then
            ' Embedded single quotes are doubled, so ab'c becomes 'ab''c'.
            strRet = "'" & Replace(CStr(pValue), "'", "''") & "'"
        ElseIf TypeOf pValue Is Boolean Then
            ' -1 and 0 are the numeric boolean literals that Access/Jet SQL uses.
            strRet = IIf(CBool(pValue), "-1", "0")
        ElseIf TypeOf pValue Is Date Then
            ' The fixed format and the invariant culture keep the literal independent of regional
            ' date settings.
            strRet = "#" & CDate(pValue).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "#"
        ElseIf TypeOf pValue Is Double OrElse TypeOf pValue Is Single Then
            Dim dblValue As Double = CDbl(pValue)
            ' Infinity is written as Null too, because it has no SQL literal.
            If Double.IsNaN(dblValue) OrElse Double.IsInfinity(dblValue) Then
                strRet = "Null"
            ElseIf TypeOf pValue Is Single Then
                ' A Single is formatted as a Single: 0.1F widened to Double would print
                ' 0.100000001490116 instead of 0.1.
                strRet = CSng(pValue).ToString("R", CultureInfo.InvariantCulture)
            Else
                strRet = dblValue.ToString("R", CultureInfo.InvariantCulture)
            End If
        ElseIf TypeOf pValue Is [Enum] Then
            ' An enum is written as its numeric value, not its name.
            strRet = CLng(pValue).ToString(CultureInfo.InvariantCulture)
        Else
            ' The invariant culture keeps "." as the decimal separator for other numeric types.
            strRet = Convert.ToString(pValue, CultureInfo.InvariantCulture)
        End If
        ' For example, GetStr("a") & GetStr(1, True) gives 'a',1.
        If Not pIsLast Then strRet = strRet & ","
        Return strRet
    End Function

    ''' <summary>
    ''' 读库取值转为文本。空值(DBNull)得 NaN 的文本，使缺失的数值读回仍为 NaN。
    ''' </summary>
    Public Function GetNotNullStr(ByVal pValue As Object) As String
        ' Uses the current culture's text for NaN.
        If pValue Is Nothing OrElse IsDBNull(pValue) Then Return Double.NaN.ToString()
        Return CStr(pValue)
    End Function

    ''' <summary>
    ''' 读库取值转为文本。空值(DBNull)：文本字段(pIsText=True)得空串，其他(如整数)得 "0"。
    ''' </summary>
    Public Function GetNotNullStr(ByVal pValue As Object, ByVal pIsText As Boolean) As String
        ' Nothing is handled the same way as DBNull.
        If pValue Is Nothing OrElse IsDBNull(pValue) Then
            If pIsText Then Return ""
            Return "0"
        End If
        Return CStr(pValue)
    End Function

    ''' <summary>
    ''' 百分比坡度(X%)转为斜率 X/100；坡度缺失(NaN)时取 pDefault。
    ''' </summary>
    Public Function GetSlopeByPer(ByVal pPer As Double, Optional ByVal pDefault As Double = 0) As Double
        If Double.IsNaN(pPer) Then Return pDefault
        ' For example, 2.5 percent gives 0.025.
        Return pPer / 100
    End Function

    ''' <summary>
    ''' 坡比 1:X 转为斜率 1/X；X 为 0(竖直面)时为 NaN。
    ''' </summary>
    Public Function GetSlopeByScale(ByVal pScale As Double) As Double
        ' For example, 1:1.5 gives 0.6667; only an exact 0 gives NaN.
        If pScale = 0 Then Return Double.NaN
        Return 1 / pScale
    End Function

    Public Function GetMin(ByVal pValue1 As Double, ByVal pValue2 As Double) As Double
        Return Math.Min(pValue1, pValue2)
    End Function

    Public Function GetMax(ByVal pValue1 As Double, ByVal pValue2 As Double) As Double
        Return Math.Max(pValue1, pValue2)
    End Function

#Region "计算方式"
    Private Const CALC_SECTION As String = "CALC"
    Private Const CALC_KEY As String = "CALCMODE"

    Private Function GetIniFile() As CFileControl
        Dim objFile As New CFileControl
        objFile.FileName = GetAppPath() & "LanviRio.ini"
        Return objFile
    End Function

    ''' <summary>
    ''' 计算方式名称("Average"/"Prism")；库中存数字或名称均可。
    ''' </summary>
    Private Function CalcModeName(ByVal pValue As String) As String
        Try
            ' The parse ignores case and also accepts numeric strings; a number with no named
            ' member still parses, and ToString then gives its digits. Nothing, blank or unknown
            ' text falls to Average.
            Return CType([Enum].Parse(GetType(TCalcMode), pValue.Trim, True), TCalcMode).ToString()
        Catch
            Return TCalcMode.Average.ToString()
        End Try
    End Function

    ''' <summary>
    ''' 最近一次选用的计算方式(存于 LanviRio.ini)。
    ''' </summary>
    Public Function LoadCalcMode() As TCalcMode
        ' Average is the default when the key is missing; the value is normalised by CalcModeName
        ' before it is parsed back.
        Return [Enum].Parse(GetType(TCalcMode), CalcModeName(GetIniFile().GetIniString(CALC_SECTION, CALC_KEY, TCalcMode.Average.ToString())))
    End Function

    Public Sub SetCalcMode(ByVal pCalcMode As String)
        ' The ini file stores the name, while the per-peg column below stores the number.
        GetIniFile().SetIniString(CALC_SECTION, CALC_KEY, CalcModeName(pCalcMode))
    End Sub

    ''' <summary>
    ''' 该桩算量所用的计算方式名称(peg.CalcMode)。
    ''' </summary>
    Public Function LoadCalcMode(ByVal pPegId As Long) As String
        Dim objCmd As New OleDbCommand
        Dim objReader As OleDbDataReader
        Dim strMode As String = TCalcMode.Average.ToString()
        ' OleDb parameters are bound by position to "?"; the names are only labels.
        objCmd.CommandText = "Select CalcMode From peg Where pegid=?"
        objCmd.Parameters.Add("@pegid", OleDbType.Integer).Value = pPegId
        ' The shared connection is opened on demand and is not closed here.
        If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
        objReader = gobjDB.SelectDB(objCmd)
        If objReader Is Nothing Then Return strMode
        ' No row or a DBNull value leaves the default Average.
        If objReader.Read() AndAlso Not IsDBNull(objReader(0)) Then strMode = CalcModeName(CStr(objReader(0)))
        objReader.Close()
        Return strMode
    End Function

    Public Sub SetCalcMode(ByVal pPegId As Long, ByVal pCalcMode As TCalcMode)
        Dim objCmd As New OleDbCommand
        ' The parameters must be added in the order of the "?" marks: the mode, then the peg id.
        objCmd.CommandText = "Update peg set CalcMode=? Where pegid=?"
        ' Stored as the numeric value in text; CalcModeName turns it back into a name when read.
        objCmd.Parameters.Add("@calcmode", OleDbType.VarChar).Value = CInt(pCalcMode).ToString()
        objCmd.Parameters.Add("@pegid", OleDbType.Integer).Value = pPegId
        If Not gobjDB.isConnectionOpen Then gobjDB.OpenConnection()
        gobjDB.Update(objCmd)
    End Sub
#End Region
End Module
End Namespace
