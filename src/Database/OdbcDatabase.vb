Namespace Database
''' <summary>データベースを操作するクラス</summary>
Public Class OdbcDatabase
    Implements IDisposable

#Region "プロパティ"
    ''' <summary>データベース接続オブジェクト</summary>
    Public Connection As New Odbc.OdbcConnection
    ''' <summary>データベーストランザクション</summary>
    Public Transaction As Odbc.OdbcTransaction
    ''' <summary>DSN名 / データソース名</summary>
    Public DsnName As String
    ''' <summary>ユーザーID</summary>
    Public UserName As String
    ''' <summary>パスワード</summary>
    Public PasswordText As String
#End Region

#Region "IDisposable Support"
    'Implement IDisposable.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Disposing only calls Close, so errors while closing are swallowed into Close's unused
        ' ByRef outputs.
        Close()
    End Sub
#End Region

#Region "メソッド"
    ''' <summary>ユーザーID</summary>
    Public Property UserId() As String
        Get
            ' UserId, Password and DataSourceName wrap the public fields UserName, PasswordText
            ' and DsnName. Setting either the property or the field changes the value that Open
            ' reads.
            Return UserName
        End Get
        Set(ByVal Value As String)
            UserName = Value
        End Set
    End Property

    ''' <summary>パスワード</summary>
    Public Property Password() As String
        Get
            Return PasswordText
        End Get
        Set(ByVal Value As String)
            PasswordText = Value
        End Set
    End Property

    ''' <summary>データソース名</summary>
    Public Property DataSourceName() As String
        Get
            Return DsnName
        End Get
        Set(ByVal Value As String)
            DsnName = Value
        End Set
    End Property

    ''' <summary>データベース名</summary>
    Public ReadOnly Property CurrentDatabase() As String
        Get
            ' The driver is read only while the state is Open; any other state, including
            ' Connecting or Broken, yields an empty string. The same holds for ServerName,
            ' ServerVersion and Driver.
            If Connection.State = System.Data.ConnectionState.Open Then
                Return Connection.Database
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>サーバー名</summary>
    Public ReadOnly Property ServerName() As String
        Get
            If Connection.State = System.Data.ConnectionState.Open Then
                Return Connection.DataSource
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>サーババージョン</summary>
    Public ReadOnly Property ServerVersion() As String
        Get
            If Connection.State = System.Data.ConnectionState.Open Then
                Return Connection.ServerVersion
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>接続ドライバ情報</summary>
    Public ReadOnly Property Driver() As String
        Get
            If Connection.State = System.Data.ConnectionState.Open Then
                Return Connection.Driver
            End If
            Return String.Empty
        End Get
    End Property

    ''' <summary>データベース接続</summary>
    Public Function Open(Optional ByVal pFileDSN As Boolean = False, Optional ByRef pOutMessage As String = "", Optional ByRef pStackTrace As String = "") As Boolean
        ' Builds "FILEDSN=" or "DSN=" plus UID and PWD from the fields, e.g. DSN "Sales" and user
        ' "sa" give "DSN=Sales;UID=sa;PWD=" followed by the password. Values are concatenated
        ' as-is, so a semicolon in any of them splits the string. Returns True only if the driver
        ' opened the connection; otherwise the message and stack trace go to the ByRef outputs.
        Dim pConnectString As String

        Try
            Open = False

            pConnectString = String.Empty

            If pFileDSN = True Then
                pConnectString = "FILEDSN=" & DsnName & ";"
            Else
                pConnectString = "DSN=" & DsnName & ";"
            End If

            pConnectString &= "UID=" & UserName & ";"
            pConnectString &= "PWD=" & PasswordText

            ' Any earlier Connection object is replaced by this assignment, not closed by it.
            ' Close only acts on the object held at the time it is called.
            Connection = New Odbc.OdbcConnection(pConnectString)
            Connection.Open()

            Open = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try

    End Function

    ''' <summary>データベース切断</summary>
    Public Function Close(Optional ByRef pOutMessage As String = "", Optional ByRef pStackTrace As String = "") As Boolean

        ' Closes and disposes Connection but keeps the reference, so the object cannot be reopened
        ' and only Open, which creates a new one, restores a connection. The Transaction field is
        ' left as it is.
        Try
            Close = False

            Connection.Close()
            Connection.Dispose()

            Close = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try

    End Function

    ''' <summary>Select</summary>
    Public Function ExecuteReader(ByVal pSQL As String, _
                         ByRef pODBCDataReader As Odbc.OdbcDataReader, _
                         Optional ByRef pOutMessage As String = "", _
                         Optional ByRef pStackTrace As String = "", _
                         Optional ByVal pCommandTimeout As Int32 = 9999, _
                         Optional ByRef pElapsedMilliseconds As Long = Nothing) As Boolean

        ' Attaches the current Transaction, which is Nothing until BeginTransaction succeeds.
        ' CommandTimeout is in seconds, so the default is 9999 seconds. The returned reader stays
        ' open for the caller to release with CloseReader.
        Dim pODBCCommand As Odbc.OdbcCommand

        Try
            ExecuteReader = False

            Dim pStopWatch As New Stopwatch
            pStopWatch.Start()

            pODBCCommand = Connection.CreateCommand
            pODBCCommand.Transaction = Transaction
            pODBCCommand.CommandTimeout = pCommandTimeout
            pODBCCommand.CommandText = pSQL

            pODBCDataReader = pODBCCommand.ExecuteReader()

            pStopWatch.Stop()
            ' Times only the call until ExecuteReader returns, not the row reading. On failure
            ' pElapsedMilliseconds keeps the caller's earlier value.
            pElapsedMilliseconds = pStopWatch.ElapsedMilliseconds

            ExecuteReader = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try

        Return ExecuteReader
    End Function

    ''' <summary>DataReader の Close</summary>
    Public Function CloseReader(ByRef pODBCDataReader As Odbc.OdbcDataReader, _
                                     Optional ByRef pOutMessage As String = "", _
                                     Optional ByRef pStackTrace As String = "") As Boolean

        Try
            CloseReader = False

            ' Closes the reader only if it is still open, then clears the caller's variable
            ' through ByRef. Passing Nothing throws, which is caught, so the function returns
            ' False.
            If pODBCDataReader.IsClosed = False Then
                pODBCDataReader.Close()
            End If
            pODBCDataReader = Nothing

            CloseReader = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try

    End Function

    ''' <summary>Select</summary>
    Public Function FillDataSet(ByVal pSQL As String, _
                                    ByRef pDataSet As DataSet, _
                                    Optional ByRef pOutMessage As String = "", _
                                    Optional ByRef pStackTrace As String = "", _
                                    Optional ByVal pCommandTimeout As Int32 = 9999, _
                                    Optional ByRef pElapsedMilliseconds As Long = Nothing) As Boolean

        ' DbDataAdapter.Fill adds result tables to pDataSet and opens a closed connection for the
        ' fill, closing it again afterwards. If pDataSet is Nothing, Fill throws and the function
        ' returns False.
        Dim pODBCDataAdapter As Odbc.OdbcDataAdapter
        Dim pODBCCommand As Odbc.OdbcCommand

        Try
            Dim pStopWatch As New Stopwatch
            pStopWatch.Start()

            pODBCCommand = New Odbc.OdbcCommand(pSQL, Connection)
            pODBCCommand.Transaction = Transaction
            pODBCCommand.CommandTimeout = pCommandTimeout

            ' Set after the command is built, but an exception earlier still yields False because
            ' that is the function's default value.
            FillDataSet = False

            'Adapterの宣言
            pODBCDataAdapter = New Odbc.OdbcDataAdapter(pODBCCommand)

            pODBCDataAdapter.Fill(pDataSet)
            ' The adapter is disposed only on the success path; the command is never disposed
            ' here.
            pODBCDataAdapter.Dispose()

            pStopWatch.Stop()
            pElapsedMilliseconds = pStopWatch.ElapsedMilliseconds

            FillDataSet = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try

        Return FillDataSet
    End Function

    ''' <summary>Delete , Update</summary>
    Public Function ExecuteNonQuery(ByVal pSQL As String, _
                            Optional ByRef pOutRecordCount As Integer = 0, _
                            Optional ByRef pOutMessage As String = "", _
                            Optional ByRef pStackTrace As String = "", _
                            Optional ByVal pCommandTimeout As Int32 = 9999, _
                            Optional ByRef pElapsedMilliseconds As Long = Nothing) As Boolean

        ' pOutRecordCount receives the driver's affected-row count, which ADO.NET reports as -1
        ' for statements that affect no rows, such as DDL. The count is left unchanged on failure.
        Dim pODBCCommand As Odbc.OdbcCommand

        Try
            ExecuteNonQuery = False

            Dim pStopWatch As New Stopwatch
            pStopWatch.Start()

            pODBCCommand = Connection.CreateCommand
            pODBCCommand.Transaction = Transaction
            pODBCCommand.CommandText = pSQL
            pODBCCommand.CommandTimeout = pCommandTimeout

            pOutRecordCount = pODBCCommand.ExecuteNonQuery
            pODBCCommand.Dispose()

            pStopWatch.Stop()
            pElapsedMilliseconds = pStopWatch.ElapsedMilliseconds

            ExecuteNonQuery = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try

    End Function

    ''' <summary>BeginTransaction</summary>
    Public Function BeginTransaction(Optional ByRef pOutMessage As String = "", Optional ByRef pStackTrace As String = "") As Boolean

        ' Stores the transaction in the Transaction field, which every command built by this class
        ' attaches. Calling this again overwrites the field.
        Try
            BeginTransaction = False
            Transaction = Connection.BeginTransaction()
            BeginTransaction = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try

    End Function

    ''' <summary>Commit</summary>
    Public Function CommitTransaction(Optional ByRef pOutMessage As String = "", Optional ByRef pStackTrace As String = "") As Boolean

        ' If no transaction was begun, Transaction is Nothing, and the resulting exception makes
        ' the function return False. The field still holds the finished transaction afterwards,
        ' because nothing here resets it.
        Try
            CommitTransaction = False
            Transaction.Commit()
            CommitTransaction = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try

    End Function

    ''' <summary>Rollback</summary>
    Public Function RollbackTransaction(Optional ByRef pOutMessage As String = "", Optional ByRef pStackTrace As String = "") As Boolean

        Try
            RollbackTransaction = False
            ' Like commit, this does not clear Transaction, so later commands are still given the
            ' same, completed object.
            Transaction.Rollback()
            RollbackTransaction = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try

    End Function

    ''' <summary>データベース変更</summary>
    Public Function SelectDatabase(ByVal pDataBaseName As String, _
                                    Optional ByRef pOutMessage As String = "", _
                                    Optional ByRef pStackTrace As String = "") As Boolean
        ' Needs an open connection. On failure the result stays at the default False, and the
        ' message and stack trace go to the ByRef outputs.
        Try
            Connection.ChangeDatabase(pDataBaseName)
            SelectDatabase = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try
    End Function

    Public Function GetTableSchema(ByRef pDataTable As DataTable, _
                                    Optional ByRef pOutMessage As String = "", _
                                    Optional ByRef pStackTrace As String = "") As Boolean
        ' Replaces the caller's table with a new DataTable that the driver returns for the
        ' "Tables" collection. Its columns depend on the ODBC driver.
        Try
            GetTableSchema = False

            'テーブル情報の呼び出し
            pDataTable = Connection.GetSchema("Tables")

            GetTableSchema = True
        Catch ex As Exception
            pOutMessage = ex.Message
            pStackTrace = ex.StackTrace
        End Try


    End Function
#End Region

End Class
End Namespace
