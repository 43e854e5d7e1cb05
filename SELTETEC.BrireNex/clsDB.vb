' Runs SQL against a MySQL database over one shared connection, built lazily from configuration
' options and decrypted passwords and optionally tunnelled through SSH. Every statement helper
' goes through myCommand, which calls openConnection and so createDBConnection, then hands the
' command to the inherited Basis execute methods. The scalar and non-query helpers close the
' shared connection after each statement unless lockTable has set m_blnTableLocked, so a locked
' table keeps its session until unlockTable. The reader-based helpers turn result rows into object
' arrays, and the schema helpers build on them to test for tables, columns and indexed columns.
' Exceptions are caught and passed to m_Errorhandler; when the handler returns, the function ends
' without a Return and yields its type's default (Nothing, 0 or False).
Imports SELTETEC.GarriTro
Public Class clsDB
    Inherits clsDBBasis

    ''' <summary>
    ''' The one connection object shared by all calls. It is Nothing until createDBConnection builds
    ''' it, and Nothing again after resetConnection.
    ''' </summary>
    Private m_dbConnection As CoreLab.MySql.MySqlConnection

    Private m_Config As clsConfig

    Private m_Crypt As clsCrypt

    ''' <summary>
    ''' True between lockTable and unlockTable. While it is set, the Finally blocks of the execute
    ''' helpers leave the connection open, so the session holding the lock survives.
    ''' </summary>
    Private m_blnTableLocked As Boolean

#Region "clsDB Basics connection/begin/commit/rolleback/..."
    ''' <summary>
    ''' Call this after changing DB options, because createDBConnection reads them only when no
    ''' connection object exists.
    ''' </summary>
    Public Sub resetConnection()
        Try
            If IsNothing(m_dbConnection) = False Then

                ' Closes and drops the connection, so the next statement builds a new one from
                ' the current configuration.
                m_dbConnection.Close()
                m_dbConnection = Nothing
            End If
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Settings are read only when m_dbConnection is Nothing; an existing object is reused
    ''' unchanged.
    ''' </summary>
    Private Sub createDBConnection(Optional strSQL As String = "")
        Try
            If IsNothing(m_dbConnection) = True Then
                m_dbConnection = New CoreLab.MySql.MySqlConnection

                ' Any nonzero DB/UseSSH switches the provider to SSH protocol and fills in the
                ' tunnel settings. With 0 the client connects straight to DB/Server.
                If m_Config.GetOption("DB/UseSSH", 0) <> 0 Then
                    m_dbConnection.ConnectionString = "Protocol=SSH"
                    m_dbConnection.SshOptions.Host = m_Config.GetOption("DB/SSHServer", "localhost")
                    ' Passwords are stored encrypted in the configuration, and the crypter set up
                    ' in New decrypts them. The fallback given to GetOption is encrypted first, so
                    ' Decrypt gets the same form whether or not the option exists.
                    m_dbConnection.SshOptions.Password = m_Crypt.Decrypt(m_Config.GetOption("DB/SSHPasswort", m_Crypt.Encrypt("<SSH_PASSWORD>", True)), True)
                    m_dbConnection.SshOptions.Port = m_Config.GetOption("DB/SSHPort", 22)
                    m_dbConnection.SshOptions.User = m_Config.GetOption("DB/SSHUser", "sshuser")
                End If
                m_dbConnection.Host = m_Config.GetOption("DB/Server", "localhost")
                m_dbConnection.Port = m_Config.GetOption("DB/Port", 3306)
                m_dbConnection.Database = m_Config.GetOption("DB/Database", "mysql")
                m_dbConnection.UserId = m_Config.GetOption("DB/User", "root")
                m_dbConnection.Password = m_Crypt.Decrypt(m_Config.GetOption("DB/Passwort", m_Crypt.Encrypt("", True)), True)
                ' Unicode and Compress are integer switches: 0 is off and any other value is on.
                ' DB/Timeout falls back to 15 when the option is absent.
                m_dbConnection.Unicode = (m_Config.GetOption("DB/Unicode", 0) <> 0)
                m_dbConnection.Compress = (m_Config.GetOption("DB/Compress", 0) <> 0)
                m_dbConnection.ConnectionTimeout = m_Config.GetOption("DB/Timeout", 15)

            End If
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    Public Sub lockTable(strTabelle As String)
        Try
            'LOCK TABLES `appointments` WRITE;
            Dim strSQL As String

            ' Example: lockTable("`appointments`") sends LOCK TABLES `appointments` WRITE.
            strSQL = "LOCK TABLES " & strTabelle & " WRITE "
            ' The lock belongs to the session, so the connection stays open until unlockTable.
            m_blnTableLocked = True
            Me.mySQLExecuteNonQuery(strSQL)
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    Public Sub unlockTable()
        Try
            'UNLOCK TABLES;
            Dim strSQL As String

            strSQL = "UNLOCK TABLES "
            ' The flag is cleared before UNLOCK runs, so this statement's own Finally closes the
            ' connection again. This returns the class to closing after each statement.
            m_blnTableLocked = False
            Me.mySQLExecuteNonQuery(strSQL)
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the shared connection, opened. Statements run through this class close it again
    ''' afterwards, unless a table lock is held.
    ''' </summary>
    Public Function getDBConnection() As CoreLab.MySql.MySqlConnection
        Try
            ' If opening fails, the handler runs and the function ends without a Return, so the
            ' caller receives Nothing.
            openConnection()
            Return m_dbConnection
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Private Sub openConnection(Optional strSQL As String = "")
        Try
            createDBConnection()
            ' A connection that reports Open may already have been dropped by the server. Ping
            ' detects that, and the connection is closed so the next check reopens it.
            If m_dbConnection.State = ConnectionState.Open AndAlso (m_dbConnection.Ping = False) Then
                m_dbConnection.Close()
            End If
            ' Reached both for a fresh object and for one closed by a previous statement or by the
            ' ping test. strSQL is passed on to BasisOpenConnection.
            If m_dbConnection.State <> ConnectionState.Open Then
                Me.BasisOpenConnection(m_dbConnection, strSQL)
            End If
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

#End Region


#Region "Ausführen von Statements"

    Public Function mySQLCount(strWo As String, Optional strBedingung As String = "") As Integer
        Dim strSQL As String
        Dim o As Object

        ' Example: mySQLCount("orders", "status = 1") builds SELECT COUNT(*) FROM orders WHERE
        ' status = 1. An empty condition leaves out the WHERE.
        strSQL = "SELECT COUNT(*) FROM " + strWo
        If strBedingung <> "" Then
            strSQL = strSQL & " WHERE " & strBedingung
        End If

        Try
            o = Me.mySQLExecuteScalar(strSQL)
            ' A Nothing scalar, which is also what mySQLExecuteScalar yields after a handled
            ' error, becomes 0. Any other value is converted with CInt.
            If o Is Nothing Then
                Return 0
            Else
                Return CInt(o)
            End If
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try

    End Function

    Public Function mySQLExecuteScalar(strSQL As String, Optional parameters As ArrayList = Nothing) As Object
        Dim command As CoreLab.MySql.MySqlCommand
        Try
            command = myCommand(strSQL, parameters)
            Return Me.BasisExecuteScalar(command)
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        Finally
            ' Every statement outside a table lock closes the shared connection; the next call
            ' reopens it through openConnection.
            If Not m_blnTableLocked Then command.Connection.Close()
        End Try
    End Function

    Public Function mySQLExecuteNonQuery(strSQL As String, Optional parameters As ArrayList = Nothing) As Integer
        Dim command As CoreLab.MySql.MySqlCommand
        Try
            command = myCommand(strSQL, parameters)
            Return Me.BasisExecuteNonQuery(command)
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        Finally
            If Not m_blnTableLocked Then command.Connection.Close()
        End Try
    End Function

    Public Function mySQLExecuteReader(strSQL As String, Optional parameters As ArrayList = Nothing) As CoreLab.MySql.MySqlDataReader
        'Achtung diese Funktion nur in Ausnahmefällen verwenden.
        'Hier wird der zu lesende Reader zurückgegebn. Dadurch bleibt die Connection zur Datenbank bestehen.
        'Sie muss ggf. explizit wieder geschlossen werden.

        Try
            Dim command As CoreLab.MySql.MySqlCommand

            command = myCommand(strSQL, parameters)
            ' There is no Finally here, because closing the connection would cut off the reader
            ' before the caller reads it.
            Return Me.BasisExecuteReader(command)
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))

        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)

        End Try
    End Function

#End Region

#Region "Rückgabe von gefüllten Arrays etc."

    Public Function myDataArraySingle(strSQL As String, Optional parameters As ArrayList = Nothing) As Object()
        Try
            Dim command As CoreLab.MySql.MySqlCommand = Me.myCommand(strSQL, parameters)
            Dim reader As CoreLab.MySql.MySqlDataReader = Me.BasisExecuteReader(command)

            If reader.HasRows Then
                Dim values As Object() = New Object(reader.FieldCount) {}

                ' Each Read overwrites the same buffer, so with several rows the values of the
                ' last row are returned.
                Do While reader.Read()
                    reader.GetValues(values)
                Loop

                reader.Close()
                Return values

            Else
                reader.Close()
                ' An empty result gives Nothing rather than an array.
                Return Nothing
            End If
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Public Function myDataArray(strSQL As String, Optional parameters As ArrayList = Nothing) As ArrayList
        Dim a_rows As ArrayList = New ArrayList

        Try
            Dim command As CoreLab.MySql.MySqlCommand = Me.myCommand(strSQL, parameters)
            Dim reader As CoreLab.MySql.MySqlDataReader = Me.BasisExecuteReader(command)

            If reader.HasRows Then
                Dim values() As Object

                ReDim values(reader.FieldCount)

                Do While reader.Read()
                    reader.GetValues(values)
                    ' Clone is needed because GetValues refills the same array on every row.
                    ' Adding values itself would leave every list entry pointing to one array
                    ' holding the last row.
                    a_rows.Add(values.Clone)
                Loop

                reader.Close()
                Return a_rows

            Else
                reader.Close()
                ' No rows gives Nothing, not an empty list, so callers test for Nothing, as
                ' tabelleExistiert does.
                Return Nothing
            End If
        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

#End Region


#Region "mySQL Befehle"
    Public Function myCommand(strSQL As String, parameters As ArrayList) As CoreLab.MySql.MySqlCommand
        Dim command As CoreLab.MySql.MySqlCommand = New CoreLab.MySql.MySqlCommand

        Try
            ' Opens or reopens the shared connection before the command is bound to it, so a
            ' command returned from here is ready to run.
            openConnection(strSQL)
            command.Connection = m_dbConnection
            command.CommandText = strSQL
            command.CommandType = CommandType.Text
            ' DB/CommandTimeout, default 360, limits how long a single statement may run.
            command.CommandTimeout = m_Config.GetOption("DB/CommandTimeout", 360)

            'Falls parameters vorhanden dann übergeben an Prozedur.
            If Not parameters Is Nothing Then
                ' Each element of parameters is cast to MySqlParameter and added in list order.
                For Each oneParameter As CoreLab.MySql.MySqlParameter In parameters
                    command.Parameters.Add(oneParameter)
                Next
            End If

        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try

        ' The command is returned even when an exception was handled above, so it may lack a
        ' connection or some parameters.
        Return command
    End Function

    Public Function myDataAdapter(strSQL As String, parameters As ArrayList) As CoreLab.MySql.MySqlDataAdapter
        Dim command As CoreLab.MySql.MySqlCommand
        Dim myData_Adapter As CoreLab.MySql.MySqlDataAdapter

        Try
            command = myCommand(strSQL, parameters)
            ' The adapter reuses the command and the shared connection opened by myCommand;
            ' nothing here closes that connection.
            myData_Adapter = New CoreLab.MySql.MySqlDataAdapter(command)
            Return myData_Adapter

        Catch ex As CoreLab.MySql.MySqlException
            m_Errorhandler.ErrorHandler(ex, Me.ComposeSqlErrorMessage(ex))
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

#End Region

    Public Sub New(eh As clsErrorHandler, cf As clsConfig)
        m_Errorhandler = eh
        m_Config = cf
        'Set Crypter
        m_Crypt = New clsCrypt
        m_Crypt.CryptKey = "<CRYPT_KEY>"
        m_Crypt.blnUseHexadecimal = True
        m_Crypt.blnUseEscape = False
    End Sub

#Region "einfache Informationen aus dem Datenbankschema auslesen"
    Public Function tabelleExistiert(strTabelle As String) As Boolean
        Try
            Dim allTabellen As ArrayList

            ' SHOW TABLES yields one row per table, with the table name in column 0. A Nothing
            ' result, from an empty database or a failed query, counts as "not found".
            allTabellen = getTabellen()
            If allTabellen Is Nothing Then Return False

            For Each oneTabelle() As Object In allTabellen
                If oneTabelle(0) = strTabelle Then Return True
            Next
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
        Return False
    End Function

    Public Function getTabellen() As ArrayList
        Dim strSQL As String
        Dim rc As ArrayList
        Try
            strSQL = "SHOW TABLES"
            rc = myDataArray(strSQL)
            Return rc
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Public Function getSpalten(strTabelle As String) As ArrayList
        Dim strSQL As String
        Dim rc As ArrayList

        Try
            ' A missing table returns Nothing before EXPLAIN runs, so EXPLAIN is sent only for
            ' tables that SHOW TABLES listed.
            If Not tabelleExistiert(strTabelle) = True Then Return Nothing
            ' EXPLAIN on a table lists one row per column, with the column name at index 0 and the
            ' Key field (PRI, UNI, MUL or empty) at index 3.
            strSQL = "EXPLAIN " + strTabelle
            rc = myDataArray(strSQL)
            Return rc
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Public Function feldExistiert(strFeld As String, strTabelle As String) As Boolean
        Try
            Dim allSpalten As ArrayList

            allSpalten = getSpalten(strTabelle)
            ' Nothing covers both a missing table and a failed query, and both count as "no such
            ' column".
            If allSpalten Is Nothing Then Return False

            For Each oneSpalte() As Object In allSpalten
                If oneSpalte(0) = strFeld Then Return True
            Next
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
        Return False

    End Function

    Public Function indexExistiert(strFeld As String, strTabelle As String) As Boolean
        Dim allSpalten As ArrayList
        Dim strSQL As String
        Try

            If Not tabelleExistiert(strTabelle) = True Then Return False
            strSQL = "EXPLAIN " + strTabelle

            allSpalten = myDataArray(strSQL)
            If allSpalten Is Nothing Then Return False

            For Each oneSpalte() As Object In allSpalten
                If oneSpalte(0) = strFeld Then
                    ' Example: a column whose Key is "PRI" or "MUL" counts as indexed. An empty
                    ' Key returns False at once, without checking the remaining rows.
                    If oneSpalte(3) <> "" Then
                        Return True
                    Else
                        Return False 'Spalte vorhanden - aber kein Index
                    End If
                End If
            Next
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
        ' Reached when the table exists but no column has that name, or after a handled error.
        Return False

    End Function
#End Region

End Class
