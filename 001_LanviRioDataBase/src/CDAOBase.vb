Imports System.Data
Imports System.Data.OleDb
Public Class CDAOBase

    ''' <summary>
    ''' Full file path built by the constructor. OpenConnection places it in the Jet connection
    ''' string as the data source.
    ''' </summary>
    Private strDataBaseFullName As String
    ''' <summary>
    ''' Password that OpenConnection places in the connection string. The string has the password
    ''' part even when the password is left at its default.
    ''' </summary>
    Private strDataBasePassWord As String
    ''' <summary>
    ''' This is the only reader the class keeps track of. Every command method closes it before
    ''' running, because the connection cannot run a new command while a reader is still open on it.
    ''' So a reader that a caller got from SelectDB is closed by the next call to any of these
    ''' methods.
    ''' </summary>
    Private odrEM As OleDbDataReader
    Private cnnEM_A As OleDbConnection

    ''' <summary>
    ''' The getter closes the pending reader before it hands out the connection. Exc takes the
    ''' connection through this property, so the reader is always out of the way when Exc runs.
    ''' </summary>
    Public Property cnnEM() As OleDbConnection
        Get
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            Return cnnEM_A
        End Get
        Set(ByVal value As OleDbConnection)
            cnnEM_A = value
        End Set
    End Property

    ''' <summary>
    ''' 数据库连接是否在打开的状态
    ''' </summary>
    Public ReadOnly Property isConnectionOpen() As Boolean
        Get
            Try
                ' If the connection field is Nothing, reading State throws. The message box is
                ' shown, and the property then reaches its end without a Return, so it gives
                ' False.
                If cnnEM_A.State = ConnectionState.Open Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                MsgBox("CDAOBase:isConnectionOpen" & ex.Message, MsgBoxStyle.Exclamation, "错误提示！")
            End Try
        End Get
    End Property

    ''' <summary>
    ''' 构造函数
    ''' </summary>
    ''' <param name="pDataBasePath">数据库路径</param>
    ''' <param name="pDataBaseName">数据库名字</param>
    ''' <param name="pDataBasePassWord">数据库密码</param>
    Public Sub New(ByVal pDataBasePath As String, ByVal pDataBaseName As String, Optional ByVal pDataBasePassWord As String = "")
        Try
            ' Example: path "C:\data" and name "a.mdb" give "C:\data\a.mdb". A path that already
            ' ends in a backslash is used as it is. Any error in the constructor is swallowed,
            ' which leaves whatever fields were already set.
            If Right(pDataBasePath, 1) <> "\" Then
                pDataBasePath = pDataBasePath + "\"
            End If
            strDataBaseFullName = pDataBasePath + pDataBaseName
            strDataBasePassWord = pDataBasePassWord
            ' The connection is created without a connection string. It only gets one in
            ' OpenConnection, so nothing can open it before that method has run.
            cnnEM_A = New OleDbConnection()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 打开与数据库的连接
    ''' </summary>
    Public Function OpenConnection() As Boolean
        Try
            '解决可能报错：当前的连接已经是打开的问题
            If cnnEM_A.State = ConnectionState.Open Then
                ' The connection string can only be set while the connection is closed, so an open
                ' connection is closed first and then reopened with the same settings.
                cnnEM_A.Close()
            End If
            With cnnEM_A
                .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password=" & strDataBasePassWord & ";Data Source=" & strDataBaseFullName
                .Open()
            End With
            ' Any failure, such as a missing file or a wrong password, comes back as False instead
            ' of an exception.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 关闭连接
    ''' </summary>
    Public Sub CloseConnection()
        Try
            ' Errors are swallowed, so closing twice, or closing a connection that never opened,
            ' does nothing the caller can see.
            cnnEM_A.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' SQL查询
    ''' </summary>
    ''' <param name="pCommand">命令对象</param>
    ''' <returns>返回数据查询</returns>
    Public Function SelectDB(ByVal pCommand As OleDbCommand) As OleDbDataReader
        ' This overload does not open the connection, so OpenConnection must be called first.
        ' An error is passed on to the caller.
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            With pCommand
                .Connection = cnnEM_A
                ' The reader stays open on the connection until the caller finishes with it or
                ' another method of this class closes it. Keeping it in the field is what lets
                ' those methods close it.
                odrEM = .ExecuteReader
            End With
            Return odrEM
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' SQL查询
    ''' </summary>
    ''' <param name="pSelectString">SQL语句</param>
    ''' <returns>返回数据查询</returns>
    Public Function SelectDB(ByVal pSelectString As String) As OleDbDataReader
        Dim cmdDataBase As New OleDbCommand()
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = pSelectString
                ' Only this overload opens the connection itself. It reuses the connection string
                ' that OpenConnection set, so OpenConnection must have run at least once before.
                If cmdDataBase.Connection.State <> ConnectionState.Open Then
                    cmdDataBase.Connection.Open()
                End If
                odrEM = .ExecuteReader
            End With
            Return odrEM
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' 插入数据
    ''' </summary>
    ''' <param name="pCommand">命令对象</param>
    Public Sub Insert(ByVal pCommand As OleDbCommand)
        Dim oleDA As New OleDbDataAdapter()
        ' The connection must already be open. An error is passed on to the caller; use Exc
        ' when the row count matters.
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            With pCommand
                .Connection = cnnEM_A
                oleDA.InsertCommand = pCommand
                ' The command runs directly on the connection, and the count of affected rows is
                ' discarded.
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' 插入数据
    ''' </summary>
    ''' <param name="pInsertString">SQL语句</param>
    Public Sub Insert(ByVal pInsertString As String)
        Dim cmdDataBase As New OleDbCommand()
        Dim oleDA As New OleDbDataAdapter()
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            With cmdDataBase
                .Connection = cnnEM_A
                ' This is the same path as the command overload, with the SQL text run exactly as
                ' given.
                .CommandText = pInsertString
                oleDA.InsertCommand = cmdDataBase
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' 删除数据
    ''' </summary>
    ''' <param name="pCommand">命令对象</param>
    Public Sub Delete(ByVal pCommand As OleDbCommand)
        Dim oleDA As New OleDbDataAdapter()
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            With pCommand
                .Connection = cnnEM_A
                oleDA.DeleteCommand = pCommand
                ' The connection must already be open. Any error, including a failed delete, is
                ' passed on to the caller.
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' 删除数据
    ''' </summary>
    ''' <param name="pDeleteString">SQL语句</param>
    Public Sub Delete(ByVal pDeleteString As String)
        Dim cmdDataBase As New OleDbCommand()
        Dim oleDA As New OleDbDataAdapter()
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = pDeleteString
                oleDA.DeleteCommand = cmdDataBase
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 更新数据
    ''' </summary>
    ''' <param name="pCommand">命令对象</param>
    Public Sub Update(ByVal pCommand As OleDbCommand)
        Dim oleDA As New OleDbDataAdapter()
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            With pCommand
                .Connection = cnnEM_A
                oleDA.UpdateCommand = pCommand
                ' The row count is discarded, so an update that matches no rows looks the same as
                ' one that changes rows. Use Exc when the count matters.
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other command methods, this one opens the connection when needed and closes it in
    ''' the Finally block, whether the command succeeds or throws. Afterwards the shared connection
    ''' is closed, so the methods that expect an open connection need OpenConnection to be called
    ''' again.
    ''' </summary>
    Public Function Exc(ByVal pCommand As OleDbCommand) As Integer
        Try
            ' Going through the property closes the pending reader before the command runs.
            pCommand.Connection = cnnEM
            If pCommand.Connection.State <> ConnectionState.Open Then
                pCommand.Connection.Open()
            End If

            ' Number of affected rows. An error is passed on to the caller.
            Dim cn As Integer = pCommand.ExecuteNonQuery()
            Return cn
        Catch ex As Exception
            Throw
        Finally
            ' This closing also runs after a successful ExecuteNonQuery, not only after errors.
            If pCommand.Connection.State = ConnectionState.Open Then
                pCommand.Connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 获取一个数据表，注意，只取第一个
    ''' </summary>
    ''' <param name="CommandText">SQl查询语句</param>
    Public Function GetDatatable(ByVal CommandText As String) As DataTable
        Dim pCommand As New OleDbCommand()
        Dim dtaresult As DataTable
        Dim oleDA As New OleDbDataAdapter()
        Dim dsData As New DataSet
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            With pCommand
                .Connection = cnnEM_A
                .CommandText = CommandText
                oleDA.SelectCommand = pCommand
            End With
            ' If the connection is closed, Fill opens it and closes it again afterwards. So this
            ' method works without OpenConnection, but only once a connection string has been set.
            oleDA.Fill(dsData)
            ' Only the first table of the result is returned. Any error, including bad SQL, is
            ' swallowed and gives Nothing.
            If dsData Is Nothing Or dsData.Tables.Count <= 0 Then
                dtaresult = Nothing
            Else
                Return dsData.Tables(0)
            End If
        Catch ex As Exception

        End Try
        Return dtaresult
    End Function

    ''' <summary>
    ''' 更新数据
    ''' </summary>
    ''' <param name="pUpdateString">SQL语句</param>
    Public Sub Update(ByVal pUpdateString As String)
        Dim cmdDataBase As New OleDbCommand()
        Dim oleDA As New OleDbDataAdapter()
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = pUpdateString
                oleDA.UpdateCommand = cmdDataBase
                ' The connection must already be open. Any error is passed on to the caller.
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Public Sub UpgradeDatabase()
        Dim cmdDataBase As New OleDbCommand()
        Dim oleDA As New OleDbDataAdapter()
        Dim sqlstr As String
        Try
            ' Each pair of new columns is followed by an update that sets both columns to 0, so
            ' existing rows hold 0 instead of Null. If an ALTER fails, for example because the
            ' columns already exist, the rest of this block is skipped and the error is swallowed.
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            sqlstr = "ALTER TABLE drain ADD COLUMN lslopefoottodraingrade DOUBLE,rslopefoottodraingrade DOUBLE"
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = sqlstr
                oleDA.UpdateCommand = cmdDataBase
                .ExecuteNonQuery()
            End With
            sqlstr = "Update drain set lslopefoottodraingrade=0,rslopefoottodraingrade=0"
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = sqlstr
                oleDA.UpdateCommand = cmdDataBase
                .ExecuteNonQuery()
            End With

            ' The catchwater change runs only if both drain statements above succeeded, because
            ' they share one Try block.
            sqlstr = "ALTER TABLE catchwater ADD COLUMN lslopetoptocatchgrade DOUBLE,rslopetoptocatchgrade DOUBLE"
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = sqlstr
                oleDA.UpdateCommand = cmdDataBase
                .ExecuteNonQuery()
            End With
            sqlstr = "Update catchwater set lslopetoptocatchgrade=0,rslopetoptocatchgrade=0"
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = sqlstr
                oleDA.UpdateCommand = cmdDataBase
                .ExecuteNonQuery()
            End With
        Catch ex As Exception

        End Try
        ' This block has its own Try, so the second pair of drain columns is still tried when the
        ' first block failed. Calling the method again on a file that is already upgraded
        ' therefore ends without an error reaching the caller.
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            sqlstr = "ALTER TABLE drain ADD COLUMN lrnnerPointHeight DOUBLE,rinnerPointHeight DOUBLE"
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = sqlstr
                oleDA.UpdateCommand = cmdDataBase
                .ExecuteNonQuery()
            End With
            sqlstr = "Update drain set lrnnerPointHeight=0,rinnerPointHeight=0"
            With cmdDataBase
                ' The connection is not assigned again here. The command still holds the one set
                ' just above.
                .CommandText = sqlstr
                oleDA.UpdateCommand = cmdDataBase
                .ExecuteNonQuery()
            End With
        Catch ex As Exception

        End Try
    End Sub
    Public Sub UpgradeDatabaseForCalcMode()
        Dim cmdDataBase As New OleDbCommand()
        Dim oleDA As New OleDbDataAdapter()
        Dim sqlstr As String
        ' The connection must already be open, because nothing in this method opens it.
        Try
            If odrEM IsNot Nothing Then
                odrEM.Close()
                odrEM = Nothing
            End If
            ' The new column holds text of up to 20 characters.
            sqlstr = "ALTER TABLE peg ADD Column CalcMode varchar(20)"
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = sqlstr
                oleDA.UpdateCommand = cmdDataBase
                .ExecuteNonQuery()
            End With
            ' Existing rows get 0 in the new column. If the ALTER fails because the column already
            ' exists, this update is skipped and the error is swallowed, so a second call leaves
            ' the table unchanged.
            sqlstr = "Update peg set CalcMode=0"
            With cmdDataBase
                .Connection = cnnEM_A
                .CommandText = sqlstr
                oleDA.UpdateCommand = cmdDataBase
                .ExecuteNonQuery()
            End With
        Catch ex As Exception

        End Try
    End Sub
End Class
