' Each job of ERPCNN.OracleTrans, as a caller uses it, against the local MariaDB set up from stubs/erp.sql.
Public Class OracleTransTests
    ''' <summary>
    ''' xUnit builds a new test class object for each Fact, so each test gets its own instance and
    ''' the ErrNum or DS set in one test does not carry into another.
    ''' </summary>
    Private ReadOnly Trans As New ERPCNN.OracleTrans With {.Server = "localhost",
        .Cnnt = "DRIVER={MySQL ODBC 3.51 Driver};SERVER=localhost;DATABASE=erp;UID=erp;"}

    ' Keeps the address each call asks RDS for, then makes the object as the program's DataSpace does.
    Private Class AddressKeeper
        Implements RDS.DataSpace
        ''' <summary>
        ''' Addresses are kept in call order, and the tests compare the whole list, so the number of
        ''' RDS requests is checked as well as their targets.
        ''' </summary>
        Public ReadOnly Addresses As New List(Of String)
        Public Property InternetTimeout() As Integer Implements RDS.DataSpace.InternetTimeout

        Public Function CreateObject(ByVal ProgID As String, ByVal Connection As String) As Object Implements RDS.DataSpace.CreateObject
            Addresses.Add(Connection)
            ' The object is still made by type-name lookup in the loaded assemblies, so the SQL
            ' really runs and only the address is observed on the way.
            Return New RDS.DataSpaceClass().CreateObject(ProgID, Connection)
        End Function
    End Class

    <Fact>
    Public Sub QueriesReadTheRowsThatAPutWrote()
        Dim Space As New AddressKeeper
        ' DS is replaced before the first call, so every RDS request this test makes is recorded.
        Trans.DS = Space
        Assert.True(Trans.DB_PUT({"DROP TABLE IF EXISTS t_query", "CREATE TABLE t_query (code VARCHAR(10), qty INT)",
                                  "INSERT INTO t_query VALUES ('A1', 3), ('B2', 5)"}))
        Assert.Equal("", Trans.ErrNum)
        Const Qry = "SELECT code, qty FROM t_query ORDER BY code"
        ' The same query goes through three read paths, and each must give the same two rows in
        ' the same order. The four addresses expected below are one for the DB_PUT and one for
        ' each of these reads.
        For Each Rs As ADODB.Recordset In {Trans.GetSQL(Qry), Trans.DB_TmpRS(Qry), Trans.DB_LocalRS(Qry)}
            Assert.Equal(2, Rs.RecordCount)
            Assert.Equal("A1", CStr(Rs.Fields("code").Value))
            Rs.MoveNext()
            ' After one MoveNext the current row is B2, and ordinal 1 is the qty column, so the
            ' value is 5.
            Assert.Equal(5, CInt(Rs.Fields(1).Value))
            Rs.MoveNext()
            Assert.True(Rs.EOF)
        Next
        ' The connect string carries the password: every call goes over HTTPS.
        Assert.Equal({"https://localhost", "https://localhost", "https://localhost", "https://localhost"}, Space.Addresses)
    End Sub

    <Fact>
    Public Sub GetSQLAGivesOneRecordsetForEachSelect()
        ' Two statements in one string give two result sets: one row from the first and two rows
        ' from the UNION of 'x' and 'y'.
        Dim Sets = Trans.GetSQLA("SELECT 1 AS a; SELECT 'x' AS b UNION SELECT 'y'")
        Assert.Equal("", Trans.ErrNum)
        Assert.Equal(2, Sets.Length)
        Assert.Equal(1, CInt(Sets(0).Fields("a").Value))
        Assert.Equal(2, Sets(1).RecordCount)
        ' One SELECT gives no array: the call itself fails.
        Assert.Null(Trans.GetSQLA("SELECT 1"))
        ' The message is a timeout text, not the database's own error.
        Assert.Equal("Server Request TimeOut Error!", Trans.ErrNum)
    End Sub

    <Fact>
    Public Sub APutWithAFailingStatementAppliesNone()
        Assert.True(Trans.DB_PUT({"DROP TABLE IF EXISTS t_batch", "CREATE TABLE t_batch (code VARCHAR(10))"}))
        ' The first insert is valid on its own, yet the count of 0 checked below shows it was
        ' undone along with the failing second statement.
        Assert.False(Trans.DB_PUT({"INSERT INTO t_batch VALUES ('A1')", "INSERT INTO t_missing VALUES (1)"}))
        Assert.Equal("Table 'erp.t_missing' doesn't exist", Trans.ErrNum)
        Assert.Equal(0, Trans.GetSQL("SELECT * FROM t_batch").RecordCount)
    End Sub

    <Fact>
    Public Sub AFailingQueryReportsTheDatabaseErrorUntilTheNextGoodCall()
        ' A failed query gives Nothing and leaves the server's message in ErrNum, and the next
        ' successful call resets ErrNum to empty.
        Assert.Null(Trans.GetSQL("SELECT * FROM t_missing"))
        Assert.Equal("Table 'erp.t_missing' doesn't exist", Trans.ErrNum)
        Assert.NotNull(Trans.GetSQL("SELECT 1"))
        Assert.Equal("", Trans.ErrNum)
    End Sub

    <Fact>
    Public Sub AppVerReadsTheUpdateDatabaseAsSperp()
        Dim Space As New AddressKeeper
        Trans.DS = Space
        ' UpdateServer is the same host as Server here, so only the returned database and user
        ' show that APP_VER took its own path.
        Trans.UpdateServer = "localhost"
        Dim Rs = Trans.APP_VER("SELECT DATABASE() AS db, CURRENT_USER() AS who")
        Assert.Equal("", Trans.ErrNum)
        Assert.Equal("sperp", CStr(Rs.Fields("db").Value))
        ' CURRENT_USER gives user@host, so this read connected as sperp rather than as the erp
        ' user named in Cnnt.
        Assert.Equal("sperp@localhost", CStr(Rs.Fields("who").Value))
        Assert.Equal({"https://localhost"}, Space.Addresses)
    End Sub
End Class
