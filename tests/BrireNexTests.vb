Imports CoreLab.MySql
Imports SELTETEC.BrireNex
Imports SELTETEC.GarriTro

''' <summary>
''' BrireNex's jobs against the local server, called as a caller calls them.
''' </summary>
Public Class BrireNexTests
    ''' <summary>
    ''' All clsDB objects made by NewDB take their settings from this one file in the temp folder.
    ''' </summary>
    Private Shared ReadOnly s_strConfig As String = IO.Path.Combine(IO.Path.GetTempPath(), "brirenex_test.config")

    ''' <summary>
    ''' The clsConfig is handed back through cfg so a test can change options of the very
    ''' configuration the new clsDB uses. The database switch and the SSH test below rely on this.
    ''' </summary>
    Friend Shared Function NewDB(Optional ByRef cfg As clsConfig = Nothing) As clsDB
        cfg = DbConfig(s_strConfig)
        Return New clsDB(New clsErrorHandler(2), cfg)
    End Function

    Private Shared Function Parameter(ByVal strName As String, ByVal enmType As DbType, ByVal value As Object) As MySqlParameter
        Return New MySqlParameter(strName, enmType) With {.Value = value}
    End Function

    ''' <summary>
    ''' The table is dropped and made anew so the three inserts get fldID 1, 2 and 3 for "a", "b"
    ''' and "c". The id lookups and row arrays below count on those ids.
    ''' </summary>
    <Fact>
    Public Sub StatementsArraysCountAdapterAndReset()
        Dim cfg As clsConfig = Nothing
        Dim db As clsDB = NewDB(cfg)
        db.mySQLExecuteNonQuery("DROP TABLE IF EXISTS dbtest")
        db.mySQLExecuteNonQuery("CREATE TABLE dbtest (fldID INT AUTO_INCREMENT PRIMARY KEY, fldName VARCHAR(20))")
        For Each strName As String In {"a", "b", "c"}
            Assert.Equal(1, db.mySQLExecuteNonQuery("INSERT INTO dbtest (fldName) VALUES (@1)", New ArrayList From {Parameter("@1", DbType.String, strName)}))
        Next
        Assert.Equal(3, db.mySQLCount("dbtest"))
        Assert.Equal(1, db.mySQLCount("dbtest", "fldName='b'"))
        Assert.Equal("c", db.mySQLExecuteScalar("SELECT fldName FROM dbtest WHERE fldID=@1", New ArrayList From {Parameter("@1", DbType.Int32, 3)}))

        Dim alRows As ArrayList = db.myDataArray("SELECT fldID, fldName FROM dbtest ORDER BY fldID")
        Assert.Equal(3, alRows.Count)
        ' Each row comes back as an Object() with one element more than the selected columns, and
        ' that last element is Nothing. myDataArraySingle gives the last row of the result, here
        ' fldID 3 with "c".
        Assert.Equal({CObj(1), "a", Nothing}, CType(alRows(0), Object()))
        Assert.Equal({CObj(3), "c", Nothing}, db.myDataArraySingle("SELECT fldID, fldName FROM dbtest ORDER BY fldID"))
        ' A query with no rows gives Nothing from both array calls, not an empty list.
        Assert.Null(db.myDataArray("SELECT * FROM dbtest WHERE fldID=0"))
        Assert.Null(db.myDataArraySingle("SELECT * FROM dbtest WHERE fldID=0"))

        Dim reader As MySqlDataReader = db.mySQLExecuteReader("SELECT fldName FROM dbtest ORDER BY fldID")
        Assert.True(reader.Read())
        ' The reader is closed before the adapter runs its statement through the same clsDB, since
        ' a MySQL connection serves one open reader at a time.
        reader.Close()
        Dim dt As New DataTable
        db.myDataAdapter("SELECT * FROM dbtest WHERE fldName<>@1", New ArrayList From {Parameter("@1", DbType.String, "a")}).Fill(dt)
        Assert.Equal(2, dt.Rows.Count)
        ' After the statements and the adapter fill, the session is still open rather than closed.
        Assert.Equal(ConnectionState.Open, db.getDBConnection().State)

        ' The option is changed on the shared cfg, and resetConnection makes the next statement
        ' open a session on the newly named database, which DATABASE() then reports.
        cfg.SetOption("DB/Database", "information_schema")
        db.resetConnection()
        Assert.Equal("information_schema", db.mySQLExecuteScalar("SELECT DATABASE()"))
    End Sub

    ''' <summary>
    ''' The table is kept if it already exists. LAST_INSERT_ID() is kept per session, so its match
    ''' with MAX(fldID) shows that the insert and both scalars ran on one session.
    ''' </summary>
    <Fact>
    Public Sub SessionSurvivesCloseAndOpenForLastInsertIdAndLocks()
        Dim db As clsDB = NewDB()
        db.mySQLExecuteNonQuery("CREATE TABLE IF NOT EXISTS dbtest (fldID INT AUTO_INCREMENT PRIMARY KEY, fldName VARCHAR(20))")
        db.mySQLExecuteNonQuery("INSERT INTO dbtest (fldName) VALUES ('x')")
        Assert.Equal(CLng(db.mySQLExecuteScalar("SELECT MAX(fldID) FROM dbtest")), CLng(db.mySQLExecuteScalar("SELECT LAST_INSERT_ID()")))
        db.lockTable("dbtest")
        ' The locked session stays with db: another clsDB gets a session of its own.
        Assert.NotEqual(db.mySQLExecuteScalar("SELECT CONNECTION_ID()"), NewDB().mySQLExecuteScalar("SELECT CONNECTION_ID()"))
        ' db holds the lock on dbtest, so it can still read the table.
        Assert.Equal(1, db.mySQLCount("dbtest", "fldName='x'"))
        ' SHOW OPEN TABLES lists dbtest with In_use above 0 while the lock is held. After
        ' unlockTable the query has no rows, and myDataArray gives Nothing.
        Assert.Equal(1, db.myDataArray("SHOW OPEN TABLES FROM " & DbName & " WHERE `Table`='dbtest' AND In_use>0").Count)
        db.unlockTable()
        Assert.Null(db.myDataArray("SHOW OPEN TABLES FROM " & DbName & " WHERE `Table`='dbtest' AND In_use>0"))
    End Sub

    ''' <summary>
    ''' inventar.sql is read from the working directory and run as one statement string. Questions
    ''' about the missing table "keine" must answer False or Nothing rather than throw.
    ''' </summary>
    <Fact>
    Public Sub SchemaQuestions()
        Dim db As clsDB = NewDB()
        db.mySQLExecuteNonQuery(IO.File.ReadAllText("inventar.sql"))
        Assert.True(db.tabelleExistiert("inventar"))
        Assert.False(db.tabelleExistiert("keine"))
        Assert.Contains("inventar", db.getTabellen().Cast(Of Object()).Select(Function(r) CStr(r(0))))
        ' Columns come back in table order, with the column name as the first element of each row.
        Assert.Equal({"fldInventarID", "fldPCName", "fldVersion", "fldDatumAktualisierung"}, db.getSpalten("inventar").Cast(Of Object()).Select(Function(r) CStr(r(0))))
        Assert.Null(db.getSpalten("keine"))
        Assert.True(db.feldExistiert("fldPCName", "inventar"))
        Assert.False(db.feldExistiert("fldKeins", "inventar"))
        Assert.False(db.feldExistiert("fldPCName", "keine"))
        ' fldInventarID counts as indexed while fldPCName does not, under the indexes that
        ' inventar.sql defines.
        Assert.True(db.indexExistiert("fldInventarID", "inventar"))
        Assert.False(db.indexExistiert("fldPCName", "inventar"))
        Assert.False(db.indexExistiert("fldInventarID", "keine"))
    End Sub

    ''' <summary>
    ''' Deleting TESTPC first keeps the counts independent of earlier runs. The date is then set
    ''' back to 2000, so the second call with version 1.0 must update it to today rather than
    ''' insert. Version 2.0 then adds a second row, giving 2 rows, and neither may keep a date
    ''' before CURDATE().
    ''' </summary>
    <Fact>
    Public Sub InventarInsertsOnceThenUpdatesTheDate()
        Dim db As clsDB = NewDB()
        db.mySQLExecuteNonQuery(IO.File.ReadAllText("inventar.sql"))
        db.mySQLExecuteNonQuery("DELETE FROM inventar WHERE fldPCName='TESTPC'")
        Call New clsInventar("TESTPC", "1.0", New clsErrorHandler(2), db).InventarAktualisieren()
        db.mySQLExecuteNonQuery("UPDATE inventar SET fldDatumAktualisierung='2000-01-01' WHERE fldPCName='TESTPC'")
        Call New clsInventar("TESTPC", "1.0", New clsErrorHandler(2), db).InventarAktualisieren()
        Call New clsInventar("TESTPC", "2.0", New clsErrorHandler(2), db).InventarAktualisieren()
        Assert.Equal(2, db.mySQLCount("inventar", "fldPCName='TESTPC'"))
        Assert.Equal(0, db.mySQLCount("inventar", "fldPCName='TESTPC' AND fldDatumAktualisierung<CURDATE()"))
    End Sub

    ''' <summary>
    ''' A caller's history class: a name with the history fields, dates set by the caller.
    ''' </summary>
    Private Class clsEintrag
        Inherits clsHistoryBase
        Private m_intID As Integer
        Public Name As String
        Public Datum As Date

        ''' <summary>
        ''' loadHistoryValues runs after m_intID is set, so an existing id loads its chain's values,
        ''' as older.HIS_ErsterWert below shows.
        ''' </summary>
        Public Sub New(ByVal db As clsDB, Optional ByVal intID As Integer = 0)
            MyBase.New(New clsErrorHandler(2), db)
            m_intID = intID
            loadHistoryValues()
        End Sub

        Public Overrides Property ID() As Integer
            Get
                Return m_intID
            End Get
            Set(ByVal value As Integer)
                m_intID = value
            End Set
        End Property

        Public Function HatNeuereVersion() As Boolean
            Return NewEntryExists()
        End Function

        Protected Overrides Function HIS_SaveSQL() As String
            ' @H1 to @H3 are not bound in HIS_SaveParameters. The test's counts on fldErsterWert,
            ' fldUserRef and fldGeloescht rely on the base class supplying them. Every row saved
            ' here is written flagged as the last of its chain.
            Return "INSERT INTO historytest (fldName, fldAenderungsdatum, fldErsterWert, fldUserRef, fldGeloescht, fldIstLetzter) VALUES (@1, @2, @H1, @H2, @H3, 1)"
        End Function

        ''' <summary>
        ''' Only the entry's own fields are bound; intUserID is not used here.
        ''' </summary>
        Protected Overrides Function HIS_SaveParameters(ByVal intUserID As Integer) As ArrayList
            Return New ArrayList From {Parameter("@1", DbType.String, Name), Parameter("@2", DbType.DateTime, Datum)}
        End Function

        ''' <summary>
        ''' These names appear in HIS_Erstellt and HIS_LetzteÄnderung, for example "(User7)".
        ''' </summary>
        Protected Overrides Function getUserNameFromID(ByVal intUserID As Integer) As String
            Return "User" & intUserID
        End Function

        ''' <summary>
        ''' The fixed user 7 is taken when Save gets no intUserID, as the creator text "(User7)"
        ''' below expects.
        ''' </summary>
        Protected Overrides Function angemeldeterUserID() As Integer
            Return 7
        End Function

        Protected Overrides ReadOnly Property DBSpalteID() As String
            Get
                Return "fldID"
            End Get
        End Property

        Protected Overrides ReadOnly Property DBTabelle() As String
            Get
                Return "historytest"
            End Get
        End Property
    End Class

    <Fact>
    Public Sub HistorySaveWritesVersionChainsWithCreatorAndLastChange()
        Dim db As clsDB = NewDB()
        db.mySQLExecuteNonQuery("DROP TABLE IF EXISTS historytest")
        db.mySQLExecuteNonQuery("CREATE TABLE historytest (fldID INT AUTO_INCREMENT PRIMARY KEY, fldName VARCHAR(20), fldErsterWert INT, fldUserRef INT, fldGeloescht TINYINT, fldIstLetzter TINYINT, fldAenderungsdatum DATETIME)")
        ' A second chain is saved first, so the test can check that closing off one chain's last
        ' row leaves the other chain's last row alone.
        Dim other As New clsEintrag(db) With {.Name = "anderer", .Datum = #1/1/2020#}
        other.Save()

        Dim entry As New clsEintrag(db) With {.Name = "erster", .Datum = #3/1/2021#}
        entry.Save()
        Dim intFirst As Integer = entry.ID
        ' The first row of a chain carries its own id as fldErsterWert.
        Assert.Equal(intFirst, entry.HIS_ErsterWert)
        Assert.Equal(intFirst, db.mySQLExecuteScalar("SELECT MAX(fldID) FROM historytest"))
        ' A Save without HIS_ChangedValues writes no new row, so the id stays.
        entry.Save()
        Assert.Equal(intFirst, entry.ID)

        entry.Name = "zweiter"
        entry.Datum = #5/1/2021#
        entry.HIS_ChangedValues = True
        ' With HIS_ChangedValues set, Save writes a new row with a larger id in the same chain.
        ' That makes 2 rows sharing fldErsterWert, and only the newest is flagged last.
        entry.Save(intUserID:=9)
        Assert.True(entry.ID > intFirst)
        Assert.Equal(intFirst, entry.HIS_ErsterWert)
        Assert.Equal(2, db.mySQLCount("historytest", "fldErsterWert=" & intFirst))
        Assert.Equal(entry.ID, db.mySQLExecuteScalar("SELECT fldID FROM historytest WHERE fldIstLetzter=1 AND fldErsterWert=" & intFirst))
        Assert.Equal(1, db.mySQLCount("historytest", "fldIstLetzter=1 AND fldErsterWert=" & other.ID))

        ' The creation text takes the chain's first date and user 7, and the last-change text
        ' takes the newest date and user 9. #3/1/2021# is 1 March in VB literals. Both sides
        ' format with ToShortDateString, so the check holds under any culture.
        Assert.Equal("Erstellt: " & #3/1/2021#.ToShortDateString() & " (User7)", entry.HIS_Erstellt)
        Assert.Equal("Letzte Änderung: " & #5/1/2021#.ToShortDateString() & " (User9)", entry.HIS_LetzteÄnderung)
        Assert.False(entry.HatNeuereVersion())
        ' Loading the first id again yields the same chain, and NewEntryExists reports the newer
        ' row for it.
        Dim older As New clsEintrag(db, intFirst)
        Assert.Equal(intFirst, older.HIS_ErsterWert)
        Assert.True(older.HatNeuereVersion())

        ' Deleting writes one more row, flagged both deleted and last in the chain.
        entry.Save(blnLöschen:=True)
        Assert.Equal(1, db.mySQLCount("historytest", "fldGeloescht=1 AND fldIstLetzter=1 AND fldErsterWert=" & intFirst))
    End Sub

    ''' <summary>
    ''' The SSH options are set before db runs any statement, and that first statement then reaches
    ''' the same database through the tunnel. The password is stored as DbEncrypt gives it. pgrep
    ''' exits 0 only when some sshd process runs as user sshtest.
    ''' </summary>
    <Fact>
    Public Sub StatementsRunThroughTheSshTunnel()
        Dim cfg As clsConfig = Nothing
        Dim db As clsDB = NewDB(cfg)
        cfg.SetOption("DB/UseSSH", 1)
        cfg.SetOption("DB/SSHServer", "localhost")
        cfg.SetOption("DB/SSHUser", "sshtest")
        cfg.SetOption("DB/SSHPasswort", DbEncrypt("sshpass"))
        Assert.Equal(DbName, db.mySQLExecuteScalar("SELECT DATABASE()"))
        Dim pgrep As Process = Process.Start("pgrep", "-u sshtest sshd")
        pgrep.WaitForExit()
        Assert.Equal(0, pgrep.ExitCode)
    End Sub

    ''' <summary>
    ''' The old error log is deleted so the report read afterwards comes from this run alone. The
    ''' scenario runs in a child process whose output is returned. "scenario returned" must be
    ''' missing, so the bad statement has to end the child before RunBadStatement returns. 1064 is
    ''' MySQL's syntax error code.
    ''' </summary>
    <Fact>
    Public Sub ServerErrorIsReportedWithTheComposedMessage()
        If IO.File.Exists(ErrorLog) Then IO.File.Delete(ErrorLog)
        Dim strOut As String = Child.Run("BrireNexTests.RunBadStatement")
        Assert.Contains("An runtime error occured.", strOut)
        Assert.DoesNotContain("scenario returned", strOut)
        Dim strReport As String = IO.File.ReadAllText(ErrorLog)
        Assert.Contains("Extra: MySQL Server Error" & vbCrLf, strReport)
        Assert.Contains("Error: 1064", strReport)
        Assert.Contains("SQL Befehl: SELEKT 1", strReport)
        Assert.Contains("Exception Type: CoreLab.MySql.MySqlException", strReport)
    End Sub

    ''' <summary>
    ''' Child scenario: a statement with a syntax error.
    ''' </summary>
    Public Shared Sub RunBadStatement()
        Dim db As clsDB = NewDB()
        ' Messages meant for the user are written to the console, where the parent test reads
        ' them.
        Ui.OnMessage(Sub(strText) Console.WriteLine(strText))
        db.mySQLExecuteScalar("SELEKT 1")
    End Sub

    ''' <summary>
    ''' Output such as "old 12, new 34" followed by a line feed and "scenario returned" splits on
    ''' space, comma and line feed into "old", "12", "", "new", "34" and so on. Items 1 and 4 are
    ''' therefore the two session ids, which must differ.
    ''' </summary>
    <Fact>
    Public Sub LostSessionIsRetriedOnANewSession()
        Dim strOut As String = Child.Run("BrireNexTests.RunAfterKilledSession")
        Assert.Matches("^old \d+, new \d+" & vbLf & "scenario returned", strOut)
        Dim arrIds() As String = strOut.Split(" "c, ","c, vbLf(0))
        Assert.NotEqual(arrIds(1), arrIds(4))
    End Sub

    ''' <summary>
    ''' Child scenario: the server ends the session between two statements.
    ''' </summary>
    Public Shared Sub RunAfterKilledSession()
        ' db opens its session first so that a second clsDB can kill it by id. The next statement
        ' on db must then succeed on a new session, because the parent expects the scenario to
        ' return. DB/Timeout is set only on dbOther's configuration.
        Dim db As clsDB = NewDB()
        Dim objId As Object = db.mySQLExecuteScalar("SELECT CONNECTION_ID()")
        Dim cfgOther As clsConfig = Nothing
        Dim dbOther As clsDB = NewDB(cfgOther)
        cfgOther.SetOption("DB/Timeout", 16)
        dbOther.mySQLExecuteNonQuery("KILL " & objId.ToString())
        Console.WriteLine("old " & objId.ToString() & ", new " & db.mySQLExecuteScalar("SELECT CONNECTION_ID()").ToString())
    End Sub

End Class
