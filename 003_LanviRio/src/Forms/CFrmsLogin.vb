Option Compare Text

Imports LanviRio.Common
Imports LanviRio.Entity
Imports LanviRio.Database
Imports LanviRio.Main.modMain

Namespace Forms
    ''' <summary>
    ''' 登录窗体：首次登录时打开数据库，列出操作员，校验密码后载入该操作员的合同、路段和当前路段
    ''' </summary>
    Public Class CFrmsLogin
        ''数据库文件及密码(与002备份数据库相同)
        Public Const DB_FILE_NAME As String = "NorneRix0.MDB"
        ''' <summary>
        ''' Passed with DB_FILE_NAME to CDAOBase in OpenDataBase.
        ''' </summary>
        Public Const DB_PASSWORD As String = "<database-password>"

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        '-------------------------------------------------------------
        ''描述: 打开数据库并升级
        ''返回: 是否成功
        '-------------------------------------------------------------
        Public Shared Function OpenDataBase(ByVal pPath As String) As Boolean
            ' The connection is stored in the shared gobjDB, and every later database call uses
            ' it.
            gobjDB = New CDAOBase(pPath, DB_FILE_NAME, DB_PASSWORD)
            ' On failure it returns False before any upgrade step runs.
            If Not gobjDB.OpenConnection() Then
                Return False
            End If
            ' Both upgrade steps run, in this order, on every successful open.
            gobjDB.UpgradeDatabase()
            gobjDB.UpgradeDatabaseForCalcMode()
            Return True
        End Function

        Private Sub CFrmsLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim objOperator As COperator
            Dim i As Long

            ' The database is opened only once. On a re-login gobjDB is already set, so the open
            ' connection is reused.
            If gobjDB Is Nothing Then
                If Not OpenDataBase(Application.StartupPath) Then
                    ' End ends the whole program, because nothing works without the database.
                    MessageBox.Show("无法打开数据库，请咨询技术支持或重新安装本软件！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End
                End If
            End If

            ' The operator list is rebuilt on every load, so a re-login sees the latest operators.
            gobjOperatorList = New COperatorList
            gobjOperatorList.InitialList()
            cboOperator.Items.Clear()
            ' With no operators the combo stays empty, so OK only asks the user to pick an
            ' operator.
            If gobjOperatorList.objOperators Is Nothing Then
                MessageBox.Show("数据库中没有操作员！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Items are added in list order, so a combo index is also an index into
            ' gobjOperatorList, which Login relies on.
            For i = 0 To gobjOperatorList.Count - 1
                cboOperator.Items.Add(gobjOperatorList.GetByIndex(i).OperatorName)
            Next
            ' The latest operator is preselected, but on a re-login the current operator is chosen
            ' instead.
            objOperator = gobjOperatorList.GetLatest()
            If gisReLogin Then objOperator = gobjOperator
            ' Matches by OperatorId. If no entry matches, SelectedIndex stays as it was.
            For i = 0 To gobjOperatorList.Count - 1
                If gobjOperatorList.GetByIndex(i).OperatorId = objOperator.OperatorId Then
                    cboOperator.SelectedIndex = CInt(i)
                End If
            Next
            txtPassWord.Text = ""
            txtPassWord.Select()
        End Sub

        '-------------------------------------------------------------
        ''描述: 校验密码并登录
        ''参数: pIndex 操作员序号  pPassWord 密码
        ''返回: 密码正确返回 True
        '-------------------------------------------------------------
        Public Function Login(ByVal pIndex As Integer, ByVal pPassWord As String) As Boolean
            ' pIndex is the combo index, which matches the list order.
            Dim objOperator As COperator = gobjOperatorList.GetByIndex(pIndex)
            ' OrElse skips JudgePassWord when the index gives no operator.
            If objOperator Is Nothing OrElse Not objOperator.JudgePassWord(pPassWord) Then
                Return False
            End If
            ' The global operator is replaced only after the password passes, so a failed re-login
            ' keeps the current operator.
            gobjOperator = objOperator
            ' The login time is set before UpdateInfor, so it is saved with the record.
            gobjOperator.LogDate = Now
            gobjOperator.UpdateInfor()
            LoadOperatorData()
            Return True
        End Function

        '-------------------------------------------------------------
        ''描述: 载入当前操作员的合同、路段及当前路段的中桩
        '-------------------------------------------------------------
        Public Shared Sub LoadOperatorData()
            ' The contract lists are loaded first, and then LoadCurSubContract reads
            ' CurSubContract.
            With gobjOperator
                .InitialMixConList()
                .InitialPureConList()
                .InitialSubConList()
            End With
            LoadCurSubContract()
        End Sub

        '-------------------------------------------------------------
        ''描述: 载入当前路段及其中桩(未选路段时为空路段)
        '-------------------------------------------------------------
        Public Shared Sub LoadCurSubContract()
            ' With no current section, a blank section with SubContractId -1 is used, so
            ' gobjSubContract is never Nothing after this call.
            If gobjOperator.CurSubContract Is Nothing Then
                gobjSubContract = New CSubContract
                gobjSubContract.SubContractId = -1
            Else
                gobjSubContract = gobjOperator.CurSubContract
                ' The pile list is loaded only for a real section.
                gobjSubContract.InitialTraPegList()
            End If
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            ' SelectedIndex is -1 when nothing is selected, for example when no operators were
            ' listed.
            If cboOperator.SelectedIndex < 0 Then
                MessageBox.Show("请选择操作员！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If Login(cboOperator.SelectedIndex, txtPassWord.Text) = False Then
                MessageBox.Show("密码错误，请重新输入！", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtPassWord.SelectAll()
                txtPassWord.Select()
                Exit Sub
            End If
            ' With DialogResult set to OK, the Closing handler lets the form close without ending
            ' the program.
            Me.DialogResult = DialogResult.OK
        End Sub

        Private Sub CFrmsLogin_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
            ' 首次登录取消则结束程序，重新登录取消只关闭窗体
            If Me.DialogResult <> DialogResult.OK AndAlso gisReLogin = False Then
                End
            End If
        End Sub
    End Class
End Namespace
