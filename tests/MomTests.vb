Imports System.Reflection
Imports SELTETEC.GarriTro
Imports SELTETEC.MOM

''' <summary>
''' MOM's jobs, each started through modMain.Main as the program starts itself.
''' </summary>
Public Class MomTests

    ''' <summary>
    ''' Writes a fresh SELTETEC.config beside the program, with the test account on the local server.
    ''' </summary>
    Friend Shared Function NewConfig(Optional ByVal strLanguage As String = "Englisch") As clsConfig
        ' DbConfig builds the settings in memory; nothing reaches the file until the caller calls
        ' Store, which every test does before starting MOM.
        Dim cfg As clsConfig = DbConfig(getConfigFile())
        ' This is the key MOM reads at start to pick its menu language; the tests pass German
        ' language names such as "Englisch" and "Deutsch".
        cfg.SetOption("Settings/Language", strLanguage)
        Return cfg
    End Function

    ''' <summary>
    ''' Starts MOM and runs the step in its main window, which the step must close.
    ''' </summary>
    Private Shared Sub StartMom(ByVal stepInMain As Action)
        ' The step must be scheduled before Main because Main stays in the main window's message
        ' loop until that window closes. The timer fires inside that loop, so the step has to
        ' close g_fMain or Run never returns.
        Ui.Later(stepInMain)
        Ui.Run(AddressOf modMain.Main)
    End Sub

    ''' <summary>
    ''' The table is fetched again at each call, so assertions always see whatever table the grid is
    ''' bound to at that moment.
    ''' </summary>
    Private Shared Function Recorded() As DataTable
        Return CType(g_fMain.gridMain.DataSource, DataTable)
    End Function

    <Fact>
    Public Sub FirstStartCreatesConfigAndOpensConnectionDialog()
        ' Every other test leaves a config behind, so the file is deleted to force Main onto its
        ' first-start path, which opens the connection dialog before the main window.
        If IO.File.Exists(getConfigFile()) Then IO.File.Delete(getConfigFile())
        Dim strDialog As String = ""
        ' The outer step runs in the connection dialog's loop. The inner step is scheduled after
        ' Cancel, so it runs once the main window has taken over.
        Ui.Later(Sub()
                     strDialog = Ui.TopForm().Text
                     Ui.Find(Of Button)(Ui.TopForm(), "btnCancel").PerformClick()
                     Ui.Later(Sub()
                                  Assert.True(g_fMain.Visible)
                                  Assert.Equal({"File", "Options", "?"}, g_fMain.mnuMain.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                                  Assert.Equal(4, g_fMain.tbarMain.Buttons.Count)
                                  Assert.Equal(4, g_fMain.imlMain.Images.Count)
                                  ' The table has 16 columns while the grid style shows only four
                                  ' headers, so the table carries more parameters than the grid
                                  ' displays.
                                  Assert.Equal(16, Recorded().Columns.Count)
                                  ' The first chart column is the timestamp, used as labels rather
                                  ' than plotted values.
                                  Assert.Equal(SoftwareFX.ChartFX.Lite.DataType.Label, g_fMain.chrtMain.DataType(0))
                                  Assert.Equal({"Timestamp", "Received (kB/s)", "Sent (kB/s)", "Queries/s"}, g_fMain.gridMain.TableStyles(0).GridColumnStyles.Cast(Of DataGridColumnStyle).Select(Function(c) c.HeaderText))
                                  g_fMain.Close()
                              End Sub)
                 End Sub)
        Ui.Run(AddressOf modMain.Main)
        ' The dialog's title is captured inside the step but checked here, after Run has returned
        ' and any step failure has been rethrown.
        Assert.Equal("Edit Connection to MySQL Server", strDialog)
        ' A first start without a language falls back to English and stores that choice in the new
        ' file.
        Assert.Equal("Englisch", New clsConfig(getConfigFile()).GetOption("Settings/Language"))
    End Sub

    <Fact>
    Public Sub OldConfigIsConvertedAndItsLanguageUsed()
        ' This file uses the older layout with root element Config. The assertions after the run
        ' show that MOM rewrote it with root SELTETECConfig while keeping its language.
        IO.File.WriteAllText(getConfigFile(), "<Config><configValues><optionName>Settings/Language</optionName><optionValue>Deutsch</optionValue></configValues></Config>")
        Dim intForms As Integer
        StartMom(Sub()
                     ' A count of one means only the main window is open, so the converted file
                     ' did not trigger the first-start connection dialog.
                     intForms = Application.OpenForms.Count
                     Assert.Equal("Datei", g_fMain.mniDatei.Text)
                     Assert.True(g_fMain.mniSonstigesSpracheDeutsch.Checked)
                     g_fMain.Close()
                 End Sub)
        Assert.Equal(1, intForms)
        Assert.Contains("<SELTETECConfig>", IO.File.ReadAllText(getConfigFile()))
    End Sub

    ''' <summary>
    ''' Each case pairs a stored language with the File menu text it should produce. For example,
    ''' "Französisch" is not a known language and yields the German "Datei", while "Englisch" yields
    ''' "File".
    ''' </summary>
    <Theory>
    <InlineData("Französisch", "Datei")>
    <InlineData("Englisch", "File")>
    Public Sub UnknownLanguageFallsBackToGerman(ByVal strLanguage As String, ByVal strFileMenu As String)
        NewConfig(strLanguage).Store()
        Dim strSeen As String = ""
        StartMom(Sub()
                     strSeen = g_fMain.mniDatei.Text
                     g_fMain.Close()
                 End Sub)
        Assert.Equal(strFileMenu, strSeen)
    End Sub

    <Fact>
    Public Sub ConnectionDialogStoresConnectionForTheNextStatement()
        ' The stored account is root with an empty password. This lets the test see that the
        ' dialog is pre-filled from the config before the account is replaced.
        Dim cfg As clsConfig = NewConfig()
        cfg.SetOption("DB/User", "root")
        cfg.SetOption("DB/Passwort", "")
        cfg.Store()
        Dim strUser As String = ""
        StartMom(Sub()
                     ' The dialog step is scheduled before the menu click because PerformClick
                     ' opens the dialog modally and returns only after OK closes it.
                     Ui.Later(Sub()
                                  Dim dlg As Form = Ui.TopForm()
                                  Assert.Equal("User", Ui.Find(Of Label)(dlg, "lblBenutzer").Text)
                                  Assert.Equal("root", Ui.Find(Of TextBox)(dlg, "tbBenutzer").Text)
                                  Ui.Find(Of TextBox)(dlg, "tbBenutzer").Text = DbUser
                                  Ui.Find(Of TextBox)(dlg, "tbPasswort").Text = DbPassword
                                  Ui.Find(Of TextBox)(dlg, "tbDatenbank").Text = DbName
                                  Ui.Find(Of Button)(dlg, "btnOK").PerformClick()
                              End Sub)
                     g_fMain.mniDateiDatenbankverbindung.PerformClick()
                     ' This query runs on whatever connection the dialog left in g_DB.
                     ' CURRENT_USER returns "user@host", hence the StartsWith check on DbUser
                     ' followed by "@".
                     strUser = CStr(g_DB.mySQLExecuteScalar("SELECT CURRENT_USER()"))
                     g_fMain.Close()
                 End Sub)
        Assert.StartsWith(DbUser & "@", strUser)
        ' The password is stored encrypted: the stored text differs from the plain one, yet
        ' g_Crypt.Decrypt with True gives the plain password back.
        Dim strStored As String = New clsConfig(getConfigFile()).GetOption("DB/Passwort")
        Assert.NotEqual(DbPassword, strStored)
        Assert.Equal(DbPassword, g_Crypt.Decrypt(strStored, True))
    End Sub

    <Fact>
    Public Sub RecordingAddsRowsWithScaledValuesAndRatesPauseKeepsStopClears()
        Dim cfg As clsConfig = NewConfig()
        ' Enabling this parameter makes the received-rate column part of what is recorded and
        ' plotted.
        cfg.SetOption("Parameter/Bytes_received_persecond", True)
        cfg.Store()
        Dim intPaused As Integer
        StartMom(Sub()
                     ' Recording starts in the main loop, and the nested steps below then run
                     ' after 3.5 s, 2.5 s and 1.5 s.
                     Ui.Press(g_fMain.tbarMain, g_fMain.tbbStart)
                     Ui.Later(Sub()
                                  Ui.Press(g_fMain.tbarMain, g_fMain.tbbPause)
                                  intPaused = Recorded().Rows.Count
                                  Dim rowFirst As DataRow = Recorded().Rows(0), rowLast As DataRow = Recorded().Rows(intPaused - 1)
                                  ' The first row has no earlier row to compare against, so its
                                  ' rate is 0.
                                  Assert.Equal(0.0, CDbl(rowFirst("Received (kB/s)")))
                                  ' The rise divided by the rate gives the seconds since the previous row.
                                  Assert.InRange((CDbl(rowLast("Received (kB)")) - CDbl(Recorded().Rows(intPaused - 2)("Received (kB)"))) / CDbl(rowLast("Received (kB/s)")), 0.5, 1.6)
                                  ' Multiplying back by 1024 must give a whole number, so the kB
                                  ' column is a byte counter divided by 1024 without rounding. For
                                  ' example, 1536 bytes appear as 1.5.
                                  Dim dblBytes As Double = CDbl(rowLast("Received (kB)")) * 1024
                                  Assert.Equal(Math.Round(dblBytes), dblBytes, 6)
                                  ' The query counter only grows while recording, so the last
                                  ' row's count must exceed the first row's.
                                  Assert.True(CInt(rowLast("Queries")) > CInt(rowFirst("Queries")))
                                  ' The chart is bound to the very same table object as the grid,
                                  ' not to a copy.
                                  Assert.Same(Recorded(), g_fMain.chrtMain.DataSource)
                                  ' Column 13 is plotted as a value while the received-rate
                                  ' parameter is enabled. The settings test shows it losing that
                                  ' type once the parameter is unchecked.
                                  Assert.Equal(SoftwareFX.ChartFX.Lite.DataType.Value, g_fMain.chrtMain.DataType(13))
                                  Ui.Later(Sub()
                                               ' After 2.5 s of pause, the row count must not have
                                               ' changed.
                                               Assert.Equal(intPaused, Recorded().Rows.Count)
                                               Ui.Press(g_fMain.tbarMain, g_fMain.tbbStart)
                                               Ui.Later(Sub()
                                                            Ui.Press(g_fMain.tbarMain, g_fMain.tbbPause)
                                                            ' The first row after the pause is measured over the pause too.
                                                            Dim rowResumed As DataRow = Recorded().Rows(intPaused)
                                                            ' The pause lasted about 2.5 s, so the quotient of
                                                            ' the kB rise and the rate must exceed 2.5. For
                                                            ' example, a 6 kB rise at 2 kB/s gives 3.
                                                            Assert.True((CDbl(rowResumed("Received (kB)")) - CDbl(Recorded().Rows(intPaused - 1)("Received (kB)"))) / CDbl(rowResumed("Received (kB/s)")) > 2.5)
                                                            ' Stop, unlike Pause, empties the table and unbinds
                                                            ' the chart.
                                                            Ui.Press(g_fMain.tbarMain, g_fMain.tbbStop)
                                                            Assert.Equal(0, Recorded().Rows.Count)
                                                            Assert.Null(g_fMain.chrtMain.DataSource)
                                                            g_fMain.Close()
                                                        End Sub, 1500)
                                           End Sub, 2500)
                              End Sub, 3500)
                 End Sub)
        ' Roughly 3.5 s of recording allows two to four rows, which leaves room for timer jitter.
        Assert.InRange(intPaused, 2, 4)
    End Sub

    <Fact>
    Public Sub TrialStopsRecordingFifteenMinutesAfterProgramStart()
        NewConfig().Store()
        Dim strMessage As String = ""
        StartMom(Sub()
                     ' Moving the private program start 15.1 minutes into the past puts it just
                     ' beyond the 15-minute trial limit without any waiting.
                     GetType(frmMain).GetField("m_datProgrammstart", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(g_fMain, Now.AddMinutes(-15.1))
                     ' The message handler is registered before Start because the limit message
                     ' box is modal, and Press returns only after that box closes.
                     Ui.OnMessage(Sub(strText)
                                      strMessage = strText
                                      Ui.Later(Sub()
                                                   ' After the message, Start is enabled again, the
                                                   ' poll timer is stopped and no row was recorded.
                                                   Assert.True(g_fMain.tbbStart.Enabled)
                                                   Assert.False(g_fMain.timer.Enabled)
                                                   Assert.Equal(0, Recorded().Rows.Count)
                                                   g_fMain.Close()
                                               End Sub)
                                  End Sub)
                     Ui.Press(g_fMain.tbarMain, g_fMain.tbbStart)
                 End Sub)
        Assert.StartsWith("You can only collect data for 15 minutes", strMessage)
    End Sub

    <Fact>
    Public Sub SettingsStoreColumnsIntervalAndLegendAndRebuildTableAndChart()
        NewConfig().Store()
        StartMom(Sub()
                     ' The dialog step is queued before pressing the settings button, which blocks
                     ' in the dialog's loop until OK.
                     Ui.Later(Sub()
                                  Dim dlg As frmSettings = CType(Ui.TopForm(), frmSettings)
                                  ' The default query interval is 2.
                                  Assert.Equal(2, dlg.nudAbfrageintervall.Value)
                                  For i As Integer = 0 To dlg.clbSpalten.Items.Count - 1
                                      ' Only the item whose database column is "Questions" stays
                                      ' checked.
                                      dlg.clbSpalten.SetItemChecked(i, CType(dlg.clbSpalten.Items(i), clsDBSpalte).DBSpalte = "Questions")
                                  Next
                                  dlg.nudAbfrageintervall.Value = 3
                                  dlg.chkLegende.Checked = False
                                  dlg.btnOK.PerformClick()
                              End Sub)
                     Ui.Press(g_fMain.tbarMain, g_fMain.tbbEinstellungen)
                     Dim styles As GridColumnStylesCollection = g_fMain.gridMain.TableStyles(0).GridColumnStyles
                     ' The grid is rebuilt right after OK: only the timestamp and the Questions
                     ' column remain, the latter shown as "Queries".
                     Assert.Equal({"Timestamp", "Queries"}, styles.Cast(Of DataGridColumnStyle).Select(Function(c) c.HeaderText))
                     Assert.False(g_fMain.chrtMain.SerLegBox)
                     ' Chart column 5 becomes a plotted value, while column 13, the now-unchecked
                     ' received rate, stops being one.
                     Assert.Equal(SoftwareFX.ChartFX.Lite.DataType.Value, g_fMain.chrtMain.DataType(5))
                     Assert.NotEqual(SoftwareFX.ChartFX.Lite.DataType.Value, g_fMain.chrtMain.DataType(13))
                     g_fMain.Close()
                 End Sub)
        ' The config is read back after the program has ended, so it shows what MOM kept on disk.
        Dim cfg As New clsConfig(getConfigFile())
        Assert.Equal("3", cfg.GetOption("Settings/Timerinterval"))
        Assert.True(cfg.GetOption("Parameter/Questions", False))
        Assert.False(cfg.GetOption("Parameter/Bytes_received_persecond", True))
    End Sub

    <Fact>
    Public Sub LanguageSwitchChangesMenusAndIsStoredForTheNextStart()
        NewConfig().Store()
        StartMom(Sub()
                     ' Switching the language relabels the menus at once, without a restart.
                     g_fMain.mniSonstigesSpracheDeutsch.PerformClick()
                     Assert.Equal("Datenbankverbindung", g_fMain.mniDateiDatenbankverbindung.Text)
                     Assert.True(g_fMain.mniSonstigesSpracheDeutsch.Checked)
                     g_fMain.Close()
                 End Sub)
        Dim strSeen As String = ""
        ' A second start reads the stored language, so its About item is German.
        StartMom(Sub()
                     strSeen = g_fMain.mniHelpAbout.Text
                     g_fMain.Close()
                 End Sub)
        Assert.Equal("Über MOM", strSeen)
    End Sub

    <Fact>
    Public Sub DataExportInTheTrialAsksToBuyTheFullVersion()
        NewConfig().Store()
        Dim strMessage As String = ""
        StartMom(Sub()
                     ' The handler is registered before the click because the trial message box
                     ' blocks PerformClick until closed.
                     Ui.OnMessage(Sub(strText) strMessage = strText)
                     g_fMain.mniDateiDatenexport.PerformClick()
                     g_fMain.Close()
                 End Sub)
        Assert.Equal("Please purchase the full version.", strMessage)
    End Sub

    <Fact>
    Public Sub AboutShowsVersionInternalNumberAndTrialNote()
        NewConfig().Store()
        Dim arrSeen() As String = Nothing
        StartMom(Sub()
                     Ui.Later(Sub()
                                  Dim dlg As frmAbout = CType(Ui.TopForm(), frmAbout)
                                  ' The texts are captured before OK closes the dialog, and
                                  ' compared only after Run has returned.
                                  arrSeen = {dlg.Text, dlg.lblVersion.Text, dlg.lblVersionIntern.Text, dlg.tbStammdaten.Text}
                                  dlg.btnOK.PerformClick()
                              End Sub)
                     g_fMain.mniHelpAbout.PerformClick()
                     g_fMain.Close()
                 End Sub)
        Assert.Equal({"About MOM", "Version 1.0.0", "010000", "MySQL Online Monitoring" & Environment.NewLine & "FREE TRIAL VERSION"}, arrSeen)
    End Sub

    <Fact>
    Public Sub ExitStoresWindowLayoutAndSettings()
        NewConfig().Store()
        StartMom(Sub()
                     g_fMain.Size = New Drawing.Size(640, 480)
                     ' The Exit menu item closes the main window itself, so this step does not
                     ' call Close. The closing path stores the size and settings.
                     g_fMain.mniDateiBeenden.PerformClick()
                 End Sub)
        Dim cfg As New clsConfig(getConfigFile())
        Assert.Equal(640, cfg.GetOption("UI/Main/SizeWidth", 0))
        Assert.Equal(480, cfg.GetOption("UI/Main/SizeHeight", 0))
        ' The legend setting was never changed, so its default "True" is what gets stored.
        Assert.Equal("True", cfg.GetOption("Settings/LegendeZeigen"))
    End Sub

    <Fact>
    Public Sub ErrorIsReportedToTheLogShownInTheLanguageAndEndsTheProgram()
        ' The old log is deleted so the report read below can only come from this run.
        If IO.File.Exists(ErrorLog) Then IO.File.Delete(ErrorLog)
        ' The scenario runs in a child process because the error handler ends the program, which
        ' would otherwise end the test run. Its console output is returned here.
        Dim strOut As String = Child.Run("MomTests.ReportAnError")
        Assert.Contains("An runtime error occured. " & vbCrLf & "Testfehler", strOut)
        ' The output must not contain "scenario returned", which the test takes to mean the child
        ' ended inside the handler rather than returning from the scenario.
        Assert.DoesNotContain("scenario returned", strOut)
        Dim strReport As String = IO.File.ReadAllText(ErrorLog)
        ' The report carries the same internal version number, 010000, that the About dialog
        ' shows.
        Assert.Contains("MOM.Version: 010000", strReport)
        Assert.Contains("Exception Type: System.InvalidOperationException", strReport)
        Assert.Contains("Message: Testfehler", strReport)
    End Sub

    ''' <summary>
    ''' Child scenario: a handler of the running program reports an error through myErrorHandler.
    ''' </summary>
    Public Shared Sub ReportAnError()
        NewConfig().Store()
        ' The error is raised from a timer step inside Main's message loop, the way a handler of
        ' the running program would raise it. The message box text goes to the console for the
        ' parent test to read.
        Ui.Later(Sub()
                     Ui.OnMessage(Sub(strText) Console.WriteLine(strText))
                     myErrorHandler(New InvalidOperationException("Testfehler"))
                 End Sub)
        modMain.Main()
    End Sub

End Class
