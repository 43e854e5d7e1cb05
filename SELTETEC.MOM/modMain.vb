' Holds the application's shared instances and starts the program. Main runs Initialisierungen,
' shows the main form modally and writes the configuration back once the form closes.
' Initialisierungen reads the language setting, creates the error handler first, and then creates
' the translator, database and encryption objects that other code reaches through the g_ fields.
' myErrorHandler adds the user name and a packed version number to each report. fillSpalten builds
' the list of monitored status values, with captions in the current language.
Imports SELTETEC.GarriTro
Imports SELTETEC.BrireNex
Module modMain

    'Globale Instanzen
    Public g_DB As clsDB
    Public g_Config As clsConfig
    Public g_Crypt As clsCrypt
    Public g_Commons As clsCommons
    Public g_Errorhandler As clsErrorHandler
    Public g_I18N As clsI18N

    'Hauptformular
    Public g_fMain As frmMain

    '--------------------------------
    'Shareware-Einstellungen
    '--------------------------------
    Public g_blnShareware As Boolean = True

#Region "Globale Datenobjekte"

    'Spaltenobjekte mit Einstellungen und Informationen
    Public g_alSpalten As ArrayList

#End Region

#Region "Main"

    ''' <summary>
    ''' This is true when the configuration was empty at load, and fillSpalten uses it to switch on
    ''' default columns.
    ''' </summary>
    Public g_blnFirstTime As Boolean

    Public Sub Main()

        Initialisierungen()

        Try
            g_fMain = New frmMain
            ' ShowDialog blocks until the main form closes, so Store runs afterwards. If an
            ' exception escapes, Store is skipped.
            g_fMain.ShowDialog()
            g_Config.Store()
        Catch ex As Exception
            myErrorHandler(ex)
        End Try

    End Sub

    Private Sub Initialisierungen()

        g_Config = New clsConfig(getConfigFile)
        g_blnFirstTime = g_config.isEmpty
        ' A missing option yields "Englisch", but the checks below turn any other stored value
        ' into German.
        Dim strLanguage As String = g_Config.GetOption("Settings/Language", "Englisch")

        Dim enmLanguage As clsI18N.ENM_LANGUAGE
        If strLanguage = "Deutsch" Then
            enmLanguage = clsI18N.ENM_LANGUAGE.Deutsch
        ElseIf strLanguage = "Englisch" Then
            enmLanguage = clsI18N.ENM_LANGUAGE.Englisch
        Else
            enmLanguage = clsI18N.ENM_LANGUAGE.Deutsch
        End If
        ' The error handler is created before the Try block so that failures in the objects built
        ' there get full reports instead of the bare message box.
        g_Errorhandler = New clsErrorHandler(enmLanguage)

        Try
            g_I18N = New clsI18N
            g_I18N.Language = enmLanguage
            g_Commons = New clsCommons
            ' The database object receives the shared error handler and configuration, so both
            ' must already exist.
            g_DB = New clsDB(g_Errorhandler, g_Config)
            g_Crypt = New clsCrypt
            g_Crypt.CryptKey = "<CRYPT_KEY>"
            g_Crypt.blnUseHexadecimal = True
            g_Crypt.blnUseEscape = False
        Catch ex As Exception
            myErrorHandler(ex)
        End Try

    End Sub

#End Region

#Region "Versionsnummer"

    'Die Versionsnummer kann automatisch in den Projekteigenschaften unter "Version" hochgezählt werden.
    'Mit getVersionsnummer kann die Versionsnummer weiterverarbeitet werden.
    'Die Versionsnummer kann dann z.B. in Listen oder in die Titelleiste mit eingebunden werden.
    Public Function getVersionsnummer() As Integer
        Try
            Dim arrVersion() As String = Application.ProductVersion.Split(".".ToCharArray)
            Dim intVersion As Integer = CInt(CDbl(arrVersion(0)) * 10000)
            intVersion = CInt(intVersion + CDbl(arrVersion(1)) * 100)
            intVersion = CInt(intVersion + CDbl(arrVersion(2)) * 1)
            Return intVersion
        Catch ex As Exception
            myErrorHandler(ex)
        End Try
    End Function

#End Region

#Region "My Errorhandler"

    Public Sub myErrorHandler(ByVal ex As Exception)
        myErrorHandler(ex, "")
    End Sub

    Public Sub myErrorHandler(ByVal ex As Exception, ByVal sExtraInfo As String)
        Dim ht As New System.Collections.Specialized.NameValueCollection

        ' This branch handles failures that happen before Initialisierungen has created the
        ' handler.
        If g_Errorhandler Is Nothing Then
            MsgBox("Fehler in der Fehlerbehandlung: " & ex.Message)
            Exit Sub
        End If

        ht.Add("MOM.UserName", Environment.UserName)
        ' The version is padded to six digits, so 10203 is sent as "010203".
        ht.Add("MOM.Version", getVersionsnummer.ToString("000000"))
        ' The one-argument overload passes an empty string, so its reports carry only the user
        ' name and version.
        If sExtraInfo.Length > 0 Then ht.Add("MOM.Extra", sExtraInfo)

        g_Errorhandler.ErrorHandler(ex, ht)
    End Sub

#End Region

#Region "Hilfsfunktionen"

    'Die Konfigurationsdatei liegt im gleichen Verzeichnis wie die Anwendung selber
    Public Function getConfigFile() As String
        ' The file name is fixed and lies beside the executable, so everyone starting this
        ' installation shares one configuration.
        getConfigFile = System.Windows.Forms.Application.StartupPath & "\SELTETEC.config"
    End Function

#End Region

#Region "Columns handling"

    Public Sub fillSpalten()

        Try

            ' Each call replaces the list. Captions are translated here, so after a language
            ' change this must run again.
            g_alSpalten = New ArrayList()
            ' 1024 ^ -1 is 1/1024, which fits the kB caption, while the counters that are not
            ' shown in kB pass 1.
            g_alSpalten.Add(New clsDBSpalte(1, g_i18n.getItem("Empfangen (kB)"), "Bytes_received", "System.Double", False, 0, 1024 ^ -1))
            g_alSpalten.Add(New clsDBSpalte(2, g_i18n.getItem("Gesendet (kB)"), "Bytes_sent", "System.Double", False, 0, 1024 ^ -1))
            g_alSpalten.Add(New clsDBSpalte(3, g_i18n.getItem("Max. Verbindungen"), "Max_used_connections", "System.Int32", False, 0, 1))
            g_alSpalten.Add(New clsDBSpalte(4, g_i18n.getItem("Verbindungen"), "Connections", "System.Int32", False, 0, 1))
            g_alSpalten.Add(New clsDBSpalte(5, g_i18n.getItem("Abfragen"), "Questions", "System.Int32", False, 0, 1))
            g_alSpalten.Add(New clsDBSpalte(6, g_i18n.getItem("Langsame Abfragen"), "Slow_queries", "System.Int32", False, 0, 1))
            g_alSpalten.Add(New clsDBSpalte(7, g_i18n.getItem("Laufzeit (s)"), "Uptime", "System.Int32", False, 0, 1))
            g_alSpalten.Add(New clsDBSpalte(8, g_i18n.getItem("Abgebrochene Clients"), "Aborted_clients", "System.Int32", False, 0, 1))
            g_alSpalten.Add(New clsDBSpalte(9, g_i18n.getItem("Abgebrochene Verbindungen"), "Aborted_connects", "System.Int32", False, 0, 1))
            g_alSpalten.Add(New clsDBSpalte(10, g_i18n.getItem("Threads erzeugt"), "Threads_created", "System.Int32", False, 0, 1))
            g_alSpalten.Add(New clsDBSpalte(11, g_i18n.getItem("Threads verbunden"), "Threads_connected", "System.Int32", False, 0, 1))
            g_alSpalten.Add(New clsDBSpalte(12, g_i18n.getItem("Threads laufend"), "Threads_running", "System.Int32", False, 0, 1))
            ' Only these three per-second entries pass True and a nonzero sixth argument; the
            ' other twelve pass False and 0.
            g_alSpalten.Add(New clsDBSpalte(13, g_i18n.getItem("Empfangen (kB/s)"), "Bytes_received_persecond", "System.Double", True, 1, 1))
            g_alSpalten.Add(New clsDBSpalte(14, g_i18n.getItem("Gesendet (kB/s)"), "Bytes_sent_persecond", "System.Double", True, 2, 1))
            g_alSpalten.Add(New clsDBSpalte(15, g_i18n.getItem("Abfragen/s"), "Questions_persecond", "System.Double", True, 5, 1))

            ' On a first run, only entries whose Differentiell is True are made visible, and the
            ' other entries are not touched here.
            If g_blnFirstTime Then
                Dim objDBSpalte As clsDBSpalte
                For Each objDBSpalte In g_alSpalten
                    Select Case objDBSpalte.Differentiell
                        Case True
                            objDBSpalte.Visible = True
                    End Select
                Next
            End If

        Catch ex As Exception
            myErrorHandler(ex)
        End Try

    End Sub

#End Region

End Module
