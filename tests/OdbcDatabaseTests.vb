''' <summary>
''' Runs OdbcDatabase against the test DSN as one sequence. It covers open, DDL, inserts with their
''' affected-row count, a failing statement's message, rolled-back and committed transactions, a
''' DataSet fill, switching the current database, and closing first by Close and then by Dispose.
''' </summary>
Public Class OdbcDatabaseTests

    <Fact>
    Public Sub RunsStatementsTransactionsAndChangesDatabase()
        Dim db As New OdbcDatabase With {.UserId = User, .Password = Password, .DataSourceName = Dsn}
        Dim msg As String = ""
        Dim count As Integer
        Assert.True(db.Open(False, msg), msg)
        Assert.True(db.ExecuteNonQuery("DROP TABLE IF EXISTS ev_odbc"))
        Assert.True(db.ExecuteNonQuery("CREATE TABLE ev_odbc (id INT)"))
        Assert.True(db.ExecuteNonQuery("INSERT INTO ev_odbc VALUES (1), (2)", count))
        Assert.Equal(2, count)
        Assert.False(db.ExecuteNonQuery("INSERT INTO no_such_table VALUES (1)", count, msg))
        Assert.Contains("no_such_table", msg)

        Assert.True(db.BeginTransaction())
        Assert.True(db.ExecuteNonQuery("INSERT INTO ev_odbc VALUES (3)"))
        Assert.True(db.RollbackTransaction())
        Assert.True(db.BeginTransaction())
        Assert.True(db.ExecuteNonQuery("INSERT INTO ev_odbc VALUES (4)"))
        Assert.True(db.CommitTransaction())
        db.Transaction = Nothing

        Dim ds As New DataSet
        Assert.True(db.FillDataSet("SELECT id FROM ev_odbc ORDER BY id", ds))
        ' Row 3 was rolled back and row 4 committed, so only 1, 2 and 4 remain.
        Assert.Equal({1, 2, 4}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))))

        Assert.True(db.SelectDatabase("information_schema"))
        Assert.Equal("information_schema", db.CurrentDatabase)
        Assert.False(db.SelectDatabase("no_such_database", msg))
        Assert.True(db.Close())

        Assert.True(db.Open(False, msg), msg)
        db.Dispose()
        ' Dispose leaves the reopened connection closed.
        Assert.Equal(ConnectionState.Closed, db.Connection.State)
    End Sub
End Class
