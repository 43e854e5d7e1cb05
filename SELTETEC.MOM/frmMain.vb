' Main window that samples the MySQL server's SHOW STATUS output on a timer and appends one row
' per tick to a DataTable, which both the line chart and the read-only grid display. The table
' layout comes from the column list g_alSpalten: column 0 holds the sample time and each
' configured column sits at its Index. A column is filled either from a named status value times
' its scaling or, for differential columns, as a per-second rate against the previous row.
' resetAll builds the table before the chart and grid bind to it, and the toolbar's start, pause
' and stop drive the timer, with stop also discarding every collected row. Menu handlers switch
' the interface language, edit the database connection, show the about box and export the rows as
' XML; in shareware mode export is refused and sampling stops once the program has run 15 minutes.
Partial Public Class frmMain

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#Region " Variablen "

    ''' <summary>
    ''' Collected samples, one row per timer tick; rebuilt by initDatatable, emptied by
    ''' stopRecording and bound to both chart and grid.
    ''' </summary>
    Private m_dtDaten As DataTable
    ''' <summary>
    ''' Set while timer_Tick fetches and shows a sample, so that an overlapping tick returns at once
    ''' instead of adding a second row.
    ''' </summary>
    Private m_blnLock As Boolean = False
    ''' <summary>
    ''' Set in frmMain_Load after resetAll; the shareware limit in timer_Tick is measured from here,
    ''' not from the start of a recording.
    ''' </summary>
    Private m_datProgrammstart As Date
    ''' <summary>
    ''' Time of the last row added by getStatus; differential columns divide by the seconds elapsed
    ''' since this value.
    ''' </summary>
    Private m_datLetzteZeile As Date

#End Region

#Region " Private "


#Region " Spracheinstellung "

    ''' <summary>
    ''' Re-reads every visible caption from g_I18N, so it runs at load and again after checkLanguage
    ''' changes g_I18N.Language; a new menu item needs its own line here to follow language
    ''' switches.
    ''' </summary>
    Private Sub setLanguage()
        '
        ' Überschrift:	[frmMain - setLanguage]
        '	
        ' Beschreibung:	Die zu setzende Sprache ist abhängig von der Einstellung in g_I18N.Language
        '	
        ' Returnwert:	- 
        '	
        ' Parameter:	- 
        '

        Try

            Me.Text = g_I18N.getItem("MOM - MySQL Online Monitoring", "", "", "")

            ' Menus
            Me.mniDatei.Text = g_I18N.getItem("Datei", "", "", "")
            Me.mniDateiDatenbankverbindung.Text = g_I18N.getItem("Datenbankverbindung", "", "", "")
            Me.mniDateiDatenexport.Text = g_I18N.getItem("Datenexport", "", "", "")
            Me.mniDateiBeenden.Text = g_I18N.getItem("Beenden", "", "", "")
            Me.mniSonstiges.Text = g_I18N.getItem("Sonstiges", "", "", "")
            Me.mniSonstigesSprache.Text = g_I18N.getItem("Sprache", "", "", "")
            Me.mniSonstigesSpracheDeutsch.Text = g_I18N.getItem("Deutsch", "", "", "")
            Me.mniSonstigesSpracheEnglisch.Text = g_I18N.getItem("Englisch", "", "", "")
            Me.mniHelpAbout.Text = g_I18N.getItem("Über MOM", "", "", "")

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#End Region

#Region " Form-Events "

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        ' Überschrift:	[frmMain - frmMain_Load]
        '	
        ' Beschreibung:	Initialisieren des Hauptforms.
        '	
        ' Returnwert:	- 
        '

        Try

            ' Öffnen des Forms
            g_Commons.openForm(Me, False)

            ' Sprache setzen
            setLanguage()

            ' The check marks follow the current language; a language outside these two cases
            ' leaves both items as the designer set them.
            Select Case g_I18N.Language
                Case clsI18N.ENM_LANGUAGE.Deutsch
                    mniSonstigesSpracheDeutsch.Checked = True
                    mniSonstigesSpracheEnglisch.Checked = False
                Case clsI18N.ENM_LANGUAGE.Englisch
                    mniSonstigesSpracheDeutsch.Checked = False
                    mniSonstigesSpracheEnglisch.Checked = True
            End Select

            ' Datenbank-Datatable anlegen und initialisieren.
            resetAll()
            m_datProgrammstart = Now

            ' Menü-Einstellungen
            If g_blnFirstTime Then
                ' On a first run the connection dialog opens at once through its menu handler,
                ' which also resets g_DB when the dialog closes.
                mniDateiDatenbankverbindung.PerformClick()
            End If

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

    ''' <summary>
    ''' An error from closeForm is reported but does not stop the form from closing, because
    ''' e.Cancel is left unchanged.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        '
        ' Überschrift:	[frmMain - frmMain_Closing]
        '	
        ' Beschreibung:	Speichern der Config etc.
        '	
        ' Returnwert:	- 
        '
        Try
            ' Schließen des Forms
            g_Commons.closeForm(Me, False)

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

    ''' <summary>
    ''' Both language items call the same toggle, so clicking the item that is already checked also
    ''' switches to the other language.
    ''' </summary>
    Private Sub mniSonstigesSpracheDeutsch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniSonstigesSpracheDeutsch.Click
        '
        ' Überschrift:	[frmMain - mniSonstigesSpracheDeutsch_Click]
        '	
        ' Beschreibung:	Auswahl der Menügruppe "Sonstiges - Sprache - Deutsch"
        '	
        ' Returnwert:	- 
        '

        checkLanguage()

    End Sub

    Private Sub mniSonstigesSpracheEnglisch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniSonstigesSpracheEnglisch.Click
        '
        ' Überschrift:	[frmMain - mniSonstigesSpracheEnglisch_Click]
        '	
        ' Beschreibung:	Auswahl der Menügruppe "Sonstiges - Sprache - Englisch"
        '	
        ' Returnwert:	- 
        '

        checkLanguage()

    End Sub

#End Region

#Region " Spracheinstellung "

    ''' <summary>
    ''' Toggles between the two languages rather than selecting one: the check marks,
    ''' g_I18N.Language and the stored option Settings/Language change together, and then
    ''' setLanguage redraws the captions.
    ''' </summary>
    Private Sub checkLanguage()
        '
        ' Überschrift:	[frmMain - checkLanguage]
        '	
        ' Beschreibung:	Testet die derzeit eingestellte Sprache und wechselt zur anderen
        '               Sprache der Oberfäche und in der Config.
        '	
        ' Returnwert:	- 
        '	
        ' Parameter:	- 
        '

        Try

            Select Case g_I18N.Language
                Case clsI18N.ENM_LANGUAGE.Deutsch
                    mniSonstigesSpracheDeutsch.Checked = False
                    mniSonstigesSpracheEnglisch.Checked = True
                    g_I18N.Language = clsI18N.ENM_LANGUAGE.Englisch
                    g_Config.SetOption("Settings/Language", "Englisch")
                Case clsI18N.ENM_LANGUAGE.Englisch
                    mniSonstigesSpracheDeutsch.Checked = True
                    mniSonstigesSpracheEnglisch.Checked = False
                    g_I18N.Language = clsI18N.ENM_LANGUAGE.Deutsch
                    g_Config.SetOption("Settings/Language", "Deutsch")
            End Select
            setLanguage()
        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Rebuilds the whole display. fillSpalten runs first, then a new DataTable is built from
    ''' g_alSpalten, then the chart and grid are set up; both bind to that table, so they must
    ''' follow initDatatable. stopRecording runs last and leaves the timer off and the new table
    ''' empty. Calling this again rebuilds everything from the current g_alSpalten and discards all
    ''' rows.
    ''' </summary>
    Public Sub resetAll()
        '
        ' Überschrift:	[frmMain - resetAll]
        '	
        ' Returnwert:	- 
        '	
        ' Parameter:	- 
        '
        Try

            Cursor.Current = Cursors.WaitCursor

            ' Spaltendaten holen
            fillSpalten()

            ' Datatable und Chart initialisieren
            initDatatable()
            initChart()

            ' Grid initalisieren
            initGrid()

            ' Chart und Grid leeren
            stopRecording()

            Cursor.Current = Cursors.Default

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

    Private Sub mniDateiBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniDateiBeenden.Click
        '
        ' Überschrift:	[frmMain - mniDateiBeenden_Click]
        '	
        ' Beschreibung:	Beenden des Programms
        '	
        ' Returnwert:	- 
        '	
        ' Parameter:	- 
        '
        Try

            ' Close raises frmMain_Closing, so g_Commons.closeForm runs here just as it does when
            ' the window frame is closed.
            Me.Close()

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

    Private Sub mniHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniHelpAbout.Click
        '
        ' Überschrift:	[frmMain - mniHelpAbout_Click]
        '	
        ' Beschreibung:	Anzeigen von "Über MOM"
        '	
        ' Returnwert:	- 
        '	
        ' Parameter:	- 
        '

        Dim myAbout As New frmAbout

        Try

            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
            ' explicitly once the dialog returns.
            myAbout.ShowDialog()
            myAbout.Dispose()

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#Region " Initialisierung Grid "

    ''' <summary>
    ''' Builds a DataGrid table style with a time column first, then one text column for each
    ''' visible entry of g_alSpalten, keyed by Überschrift, which initDatatable also uses as the
    ''' column name. Invisible entries stay in the table but get no grid column.
    ''' </summary>
    Private Sub initGrid()
        '
        ' Überschrift:	[frmMain - initGrid]
        '	
        ' Beschreibung:	Initialisiert das Grid
        '	
        ' Returnwert:	- 
        '	
        ' Parameter:	- 
        '
        Try

            gridMain.TableStyles.Clear()

            Dim myTablestyle As New DataGridTableStyle
            ' The mapping name has to equal the DataTable name set in initDatatable; otherwise the
            ' DataGrid does not apply this style.
            myTablestyle.MappingName = "DBStatus"
            myTablestyle.RowHeadersVisible = False

            ' The time column is bound to Timestamp with a translated header and is present
            ' whatever g_alSpalten holds.
            myTablestyle.GridColumnStyles.Add(New SELTETEC.GarriTro.clsGridstyles.myDataGridTextBoxColumn("Timestamp", g_I18N.getItem("Zeit", "", "", ""), False, 160, "", HorizontalAlignment.Left))
            Dim mySpalte As clsDBSpalte
            For Each mySpalte In g_alSpalten
                If mySpalte.Visible Then
                    myTablestyle.GridColumnStyles.Add(New SELTETEC.GarriTro.clsGridstyles.myDataGridTextBoxColumn(mySpalte.Überschrift, mySpalte.Überschrift, False, 160, "0.####", HorizontalAlignment.Left))
                End If
            Next
            gridMain.TableStyles.Add(myTablestyle)

            gridMain.DataSource = m_dtDaten
            ' A bound DataTable reaches the CurrencyManager as its DataView; turning off edit, new
            ' and delete makes the grid display-only, since every row comes from getStatus.
            Dim cm As CurrencyManager = CType(Me.BindingContext(gridMain.DataSource, gridMain.DataMember), CurrencyManager)
            CType(cm.List, DataView).AllowEdit = False
            CType(cm.List, DataView).AllowNew = False
            CType(cm.List, DataView).AllowDelete = False

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#End Region

#Region " DB "

    Private Sub mniDateiDatenbankverbindung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniDateiDatenbankverbindung.Click
        '
        ' Überschrift:	[frmMain - mniDateiDatenbankverbindung_Click]
        '	
        ' Beschreibung:	Ändern der Datenbankverbindung via Datei-Menü
        '	
        ' Returnwert:	- 
        '	
        ' Parameter:	- 
        '

        Try

            ' The dialog is filled with the shared config, the crypt object and the language as an
            ' integer; resetConnection runs after every close, whether or not anything in the
            ' dialog was changed.
            Dim myEditConnection As New SELTETEC.BrireNex.frmEditConnection
            myEditConnection.Fill(g_Config, g_Crypt, True, CInt(g_I18N.Language))
            myEditConnection.ShowDialog()
            myEditConnection.Dispose()
            g_DB.resetConnection()

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#End Region

#Region " Toolbar "

    Private Sub tbarMain_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarMain.ButtonClick
        '
        ' Überschrift:	[frmMain - tbarMain_ButtonClick]
        '	
        ' Beschreibung:	Rautine zur Verarbeitung der einzelnen Klicks auf den ToolBarButtons
        '	
        ' Returnwert:	- 
        '

        Try

            ' Buttons are told apart by their Tag text; a button whose Tag matches none of these
            ' cases does nothing.
            Select Case e.Button.Tag
                Case "start"
                    startRecording()
                Case "pause"
                    pauseRecording()
                Case "stop"
                    stopRecording()
                Case "settings"
                    showSettings()
            End Select

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#End Region

#Region " Aufnahme "

    Private Sub showSettings()
        '
        ' Überschrift:	[frmMain - ShowSettings]
        '	
        ' Returnwert:	- 
        '

        Try
            ' Sampling is paused before the dialog opens and is not resumed afterwards. The next
            ' Start reads Settings/Timerinterval again, so a changed interval takes effect then.
            pauseRecording()

            Dim mySettings As New frmSettings

            ' frmSettings füllen
            mySettings.Fill()

            ' frmSettings anzeigen
            mySettings.ShowDialog(Me)

            mySettings.Dispose()
        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

    ''' <summary>
    ''' Stops the timer but keeps the collected rows, so a later Start continues the same series.
    ''' Stop is disabled as well, which leaves Start as the only enabled button.
    ''' </summary>
    Private Sub pauseRecording()
        '
        ' Überschrift:	[frmMain - pauseRecording]
        '	
        ' Beschreibung:	Pause der Aufnahme
        '	
        ' Returnwert:	- 
        '
        Try

            tbbStart.Enabled = True
            tbbStop.Enabled = False
            tbbPause.Enabled = False

            timer.Enabled = False

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

    ''' <summary>
    ''' Does what pauseRecording does and also empties the table and the chart values. The next
    ''' getStatus then finds no previous row and writes 0 into every differential column.
    ''' </summary>
    Private Sub stopRecording()
        '
        ' Überschrift:	[frmMain - stopRecording]
        '	
        ' Beschreibung:	Stoppt die Aufnahme
        '	
        ' Returnwert:	- 
        '

        Try

            tbbStart.Enabled = True
            tbbStop.Enabled = False
            tbbPause.Enabled = False

            timer.Enabled = False

            ' Alle Daten löschen
            m_dtDaten.Clear()
            chrtMain.ClearData(SoftwareFX.ChartFX.Lite.ClearDataFlag.Values)

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

    ''' <summary>
    ''' The interval option is stored in seconds: a stored 5 gives 5 * 1000 = 5000 ms between
    ''' samples, and without a stored value the default of 1 gives one sample per second.
    ''' </summary>
    Private Sub startRecording()
        '
        ' Überschrift:	[frmMain - startRecording]
        '	
        ' Beschreibung:	Startet die Aufnahme der Daten vom Server.
        '	
        ' Returnwert:	- 
        '


        Try

            tbbStart.Enabled = False
            tbbStop.Enabled = True
            tbbPause.Enabled = True

            ' Lesen der Timerinterval
            timer.Interval = g_Config.GetOption("Settings/Timerinterval", 1) * 1000

            ' Aufnahme starten
            timer.Enabled = True

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

    ''' <summary>
    ''' Each tick checks the lock and the shareware limit, then adds one row through getStatus and
    ''' refreshes chart and grid through showData.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer.Tick
        '
        ' Überschrift:	[frmMain - timer_Tick]
        '	
        ' Beschreibung:	Wird alle x Millisekunden aufgerufen
        '
        ' Returnwert:	- 
        '	
        ' Parameter:	- 
        '

        Try

            ' Mehrere Aufrufe verhindern
            If m_blnLock Then
                Exit Sub
            End If

            ' Zeit auf 15 min limitieren
            If g_blnShareware Then
                ' The span counts from program start. Started at 10:00, a tick at 10:16 gives 16
                ' minutes, which is more than 15, so recording stops and its rows are cleared.
                ' After that, every Start stops again at the first tick until the program is
                ' restarted.
                Dim datDiff As TimeSpan = Now.Subtract(m_datProgrammstart)
                If datDiff.TotalMinutes > 15 Then
                    stopRecording()
                    g_Commons.myMessageBox(g_I18N.getItem("In der Testversion können Sie nur maximal 15 Minuten Daten aufzeichnen. Bitte starten Sie das Programm neu oder kaufen Sie die Vollversion.", "", "", ""), MsgBoxStyle.OkOnly, "SELTETEC Meldung")
                    Exit Sub
                End If
            End If

            ' The lock is set only after the limit check. getStatus and showData each pass their
            ' own errors to myErrorHandler, so the lock is cleared even when either of them fails.
            m_blnLock = True

            getStatus()
            showData()

            m_blnLock = False

        Catch exc As Exception

            myErrorHandler(exc)

        End Try

    End Sub

    ''' <summary>
    ''' Reassigns the same table to chart and grid on every tick, after getStatus has added its row,
    ''' then resizes the grid columns through g_Commons.autosizeGrid.
    ''' </summary>
    Private Sub showData()
        '
        ' Überschrift:	[frmMain - showData]
        '	
        ' Returnwert:	- 
        '
        Try

            chrtMain.DataSource = m_dtDaten
            gridMain.DataSource = m_dtDaten
            g_Commons.autosizeGrid(gridMain, 2)

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#End Region

#Region " Init Datendarstellung "

    ''' <summary>
    ''' Column 0 is the Timestamp column; one unnamed column is then added per entry of g_alSpalten,
    ''' and each entry names and types the column at its Index. With three entries the table has
    ''' columns 0 to 3, so the indexes must be 1 to 3; an entry with Index 0 would rename Timestamp.
    ''' </summary>
    Private Sub initDatatable()
        '
        ' Überschrift:	[frmMain - initDatatable]
        '	
        ' Returnwert:	- 
        '	
        ' Parameter:	-
        '

        Try

            m_dtDaten = New DataTable("DBStatus")

            ' Typed as String, so the Date that getStatus writes is stored as text; initChart uses
            ' this column as labels.
            m_dtDaten.Columns.Add(New DataColumn("Timestamp", System.Type.GetType("System.String")))

            ' Anzahl Spalten erstellen
            Dim mySpalte As clsDBSpalte
            For Each mySpalte In g_alSpalten
                m_dtDaten.Columns.Add()
            Next

            ' Spalten setzen.
            For Each mySpalte In g_alSpalten
                m_dtDaten.Columns(mySpalte.Index).Caption = mySpalte.Überschrift
                m_dtDaten.Columns(mySpalte.Index).ColumnName = mySpalte.Überschrift
                m_dtDaten.Columns(mySpalte.Index).DataType = mySpalte.Typ
            Next


        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

    ''' <summary>
    ''' Sets up a line chart bound to m_dtDaten, which initDatatable must already have created; data
    ''' type 0 makes the Timestamp column the label column.
    ''' </summary>
    Private Sub initChart()
        '
        ' Überschrift:	[frmMain - initChart]
        '	
        ' Returnwert:	- 
        '	
        ' Parameter:	-
        '

        Try

            chrtMain.Gallery = SoftwareFX.ChartFX.Lite.Gallery.Lines

            chrtMain.AxisX.AdjustScale()
            chrtMain.ClearData(SoftwareFX.ChartFX.Lite.ClearDataFlag.Values)

            ' The legend box is shown when no option is stored.
            chrtMain.SerLegBox = g_Config.GetOption("Settings/LegendeZeigen", True)
            chrtMain.DataSource = m_dtDaten
            chrtMain.DataType(0) = SoftwareFX.ChartFX.Lite.DataType.Label

            ' Sichtbarkeit der Serien setzen
            Dim mySpalte As clsDBSpalte
            ' Chart data types are addressed by the same Index as the table columns, so each
            ' setting applies to its table column; only entries marked visible are set to Value.
            For Each mySpalte In g_alSpalten
                If mySpalte.Visible Then
                    chrtMain.DataType(mySpalte.Index) = SoftwareFX.ChartFX.Lite.DataType.Value
                Else
                    chrtMain.DataType(mySpalte.Index) = CType(-2, SoftwareFX.ChartFX.Lite.DataType)
                End If
            Next

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#End Region

#Region " Daten "

    ''' <summary>
    ''' Reads SHOW STATUS as name/value pairs and builds one new row. A first pass copies matching
    ''' values into the non-differential columns; a second pass derives the differential columns
    ''' from the previous row. The previous row is read before the new one is added. If the query
    ''' returns Nothing, no row is added and m_datLetzteZeile stays unchanged.
    ''' </summary>
    Private Sub getStatus()
        '
        ' Überschrift:	[frmMain - GetStatus]
        '	
        ' Returnwert:	- 
        '
        Dim arDaten As ArrayList

        Try

            Dim strSQL As String
            Dim dtrLast As DataRow

            ' Daten holen
            strSQL = "SHOW STATUS"
            arDaten = g_DB.myDataArray(strSQL, Nothing)

            ' letzte Zeile lesen...
            If m_dtDaten.Rows.Count > 0 Then
                dtrLast = m_dtDaten.Rows(m_dtDaten.Rows.Count - 1)
            End If

            ' Nichts zurückgekommen
            If arDaten Is Nothing Then
                Exit Sub
            End If

            Dim dtrData As DataRow
            dtrData = m_dtDaten.NewRow

            ' Timestamp rein
            Dim datJetzt As Date = Now
            dtrData("Timestamp") = datJetzt

            ' Daten in die neue Zeile schreiben
            Dim mySpalte As clsDBSpalte
            Dim arData As Object()
            ' Each item is an Object array with the status name at 0 and its value at 1.
            For Each arData In arDaten

                ' Alle Spalten durchgehen
                For Each mySpalte In g_alSpalten

                    ' Reihenfolge der Spalten von der Datenbank und
                    ' der Spalten im DataGrid beachten!!
                    If (arData(0) = mySpalte.DBSpalte) And (mySpalte.Differentiell = False) Then
                        ' The raw value is multiplied by the scaling: 2048 with a scaling of 0.001
                        ' stores 2.048. Exit For leaves only the column loop, so a status name
                        ' fills the first matching column and any later entry with the same
                        ' DBSpalte stays empty.
                        dtrData(mySpalte.Index) = arData(1) * mySpalte.Skalierung
                        Exit For
                    End If
                Next
            Next
            ' Runs after all direct values are in place, so IndexQuelle must point at a column the
            ' first pass has filled. The first row after a reset has no previous row and stores 0.
            For Each mySpalte In g_alSpalten
                If mySpalte.Differentiell Then
                    If dtrLast Is Nothing Then
                        dtrData(mySpalte.Index) = 0
                    Else
                        Dim dblDiff As Double
                        ' Rate per second is the rise of the source column since the previous row
                        ' divided by the seconds between the two rows: 1500 now, 1200 two seconds
                        ' before give 300 / 2 = 150, also after a pause.
                        dblDiff = dtrData(mySpalte.IndexQuelle) - dtrLast(mySpalte.IndexQuelle)
                        dtrData(mySpalte.Index) = dblDiff / datJetzt.Subtract(m_datLetzteZeile).TotalSeconds
                    End If
                End If
            Next

            ' Neue Zeile an DT anhängen
            m_dtDaten.Rows.Add(dtrData)
            ' Updated only after the row is added, so the next rate is measured against this row's
            ' time.
            m_datLetzteZeile = datJetzt

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Exports a copy of the collected rows as an XML DataSet file. Shareware mode and an empty
    ''' table each end with a message before anything else happens.
    ''' </summary>
    Private Sub mniDateiDatenexport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniDateiDatenexport.Click
        '
        ' Überschrift:	[frmMain - mniDateiDatenexport_Click]
        '	
        ' Beschreibung:	Datenexport durchführen
        '	
        ' Returnwert:	- 
        '

        Try

            If g_blnShareware Then
                g_Commons.myMessageBox(g_I18N.getItem("Bitte kaufen Sie die Vollversion.", "", "", ""), MsgBoxStyle.OkOnly, "SELTETEC Meldung")
                Exit Sub
            End If

            If m_dtDaten Is Nothing OrElse m_dtDaten.Rows.Count = 0 Then
                g_Commons.myMessageBox(g_I18N.getItem("Noch keine Daten vorhanden...", "", "", ""), MsgBoxStyle.OkOnly, "SELTETEC Meldung")
                Exit Sub
            End If

            ' Recording is paused before the dialog and stays paused after an export or a cancel
            ' until Start is pressed.
            pauseRecording()

            Dim dtsExport As DataSet

            Dim SaveFileDialog As New SaveFileDialog

            SaveFileDialog.CheckPathExists = True
            SaveFileDialog.DefaultExt = "xml"
            SaveFileDialog.Filter = g_I18N.getItem("XML-Dateien (*.xml)|*.xml|Alle Dateien (*.*)|*.*", "", "", "")
            SaveFileDialog.OverwritePrompt = True
            SaveFileDialog.Title = g_I18N.getItem("Daten speichern", "", "", "")
            SaveFileDialog.ShowDialog()

            Dim strFile As String = SaveFileDialog.FileName
            ' Cancelling leaves FileName empty and ends here; a path whose folder does not exist
            ' also ends here, without a message.
            If strFile = "" OrElse Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(strFile)) Then
                Exit Sub
            End If

            dtsExport = New DataSet("MOM Data")
            ' A DataTable can belong to only one DataSet, so a copy is added; the bound table
            ' stays outside the set that is disposed after writing.
            dtsExport.Tables.Add(m_dtDaten.Copy())

            dtsExport.WriteXml(strFile)

            dtsExport.Dispose()

        Catch exc As Exception

            myErrorHandler(exc)

        End Try
    End Sub

#End Region

#End Region

End Class
