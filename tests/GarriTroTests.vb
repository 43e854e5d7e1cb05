Imports System.Net
Imports SELTETEC.GarriTro

''' <summary>
''' GarriTro's library jobs, called as a caller calls them (MustInherit classes and base controls
''' through a caller's subclass).
''' </summary>
Public Class GarriTroTests
    ''' <summary>
    ''' Every test that calls NewConfig and the ReportError child scenario share this one file in
    ''' the temp folder, so they read and overwrite each other's settings.
    ''' </summary>
    Private Shared ReadOnly s_strConfig As String = IO.Path.Combine(IO.Path.GetTempPath(), "garritro_test.config")

    ''' <summary>
    ''' Any file left by an earlier test is deleted before the constructor runs, so the returned
    ''' configuration starts empty; the isEmpty assertion in the first test depends on this.
    ''' </summary>
    Private Shared Function NewConfig() As clsConfig
        If IO.File.Exists(s_strConfig) Then IO.File.Delete(s_strConfig)
        Return New clsConfig(s_strConfig)
    End Function

    <Fact>
    Public Sub ConfigDefaultsAreWrittenBackAndStoredIndented()
        Dim cfg As clsConfig = NewConfig()
        Assert.True(cfg.isEmpty())
        ' GetOption with a default returns a value of the default's type; the later read without a
        ' default gets the text "5", so the default was also written into the configuration.
        Assert.Equal(5, cfg.GetOption("Fenster/Breite", 5))
        Assert.Equal(1.5, cfg.GetOption("Fenster/Faktor", 1.5))
        Assert.True(cfg.GetOption("Fenster/Sichtbar", True))
        Assert.Equal("Titel", cfg.GetOption("Fenster/Text", "Titel"))
        Assert.Equal("5", cfg.GetOption("Fenster/Breite"))
        cfg.SetOption("Fenster/Breite", 7)
        ' An empty stored value counts as unset: the read below returns the default "Neu", and the
        ' reload at the end also finds "Neu", so that default was written back too.
        cfg.SetOption("Fenster/Text", "")
        Assert.Equal(7, cfg.GetOption("Fenster/Breite", 5))
        Assert.Equal("Neu", cfg.GetOption("Fenster/Text", "Neu"))
        Assert.False(cfg.isEmpty())
        cfg.Store()
        ' Carriage returns are removed so the check holds with either line ending; the expected
        ' text shows each nesting level indented by two spaces.
        Assert.Contains(vbLf & "  <Fenster>" & vbLf & "    <Breite>7</Breite>", IO.File.ReadAllText(s_strConfig).Replace(vbCr, ""))
        ' A fresh instance reads only the stored file, so this shows that Store also wrote the
        ' default that was written back.
        Assert.Equal("Neu", New clsConfig(s_strConfig).GetOption("Fenster/Text"))
    End Sub

    <Fact>
    Public Sub OldConfigTableIsConvertedAndRewritten()
        ' The older layout keeps each option as a configValues element that holds an optionName
        ' and an optionValue.
        IO.File.WriteAllText(s_strConfig, "<Config><configValues><optionName>DB/Server</optionName><optionValue>dbhost</optionValue></configValues>" &
                                          "<configValues><optionName>UI/Main/SizeWidth</optionName><optionValue>640</optionValue></configValues></Config>")
        Dim cfg As New clsConfig(s_strConfig)
        Assert.Equal("dbhost", cfg.GetOption("DB/Server"))
        Assert.Equal(640, cfg.GetOption("UI/Main/SizeWidth", 0))
        ' Only the constructor has run, so loading an old table rewrites the file in the new
        ' layout at once, without a Store call.
        Assert.Contains("<SELTETECConfig>", IO.File.ReadAllText(s_strConfig))
        Assert.DoesNotContain("configValues", IO.File.ReadAllText(s_strConfig))
    End Sub

    <Fact>
    Public Sub ErrorReportIsLoggedSilentlyOrShownInItsLanguageThenTheApplicationEnds()
        ' The second path matches the Exception/LogFileName2 option that the scenario sets; both
        ' files are deleted first, so the reads below can only see reports from this run.
        Dim strLog2 As String = ErrorLog & ".2"
        For Each strFile As String In {ErrorLog, strLog2}
            If IO.File.Exists(strFile) Then IO.File.Delete(strFile)
        Next
        ' The arguments reach ReportError as strings through Child.Main; in silent mode nothing at
        ' all may be printed, not even the marker that Main writes after a scenario returns, which
        ' shows that the handler ended the process.
        Dim strOut As String = Child.Run("GarriTroTests.ReportError", "True", "1")
        Assert.Equal("", strOut)
        For Each strFile As String In {ErrorLog, strLog2}
            Dim strReport As String = IO.File.ReadAllText(strFile)
            Assert.Contains("Extra: Zusatz", strReport)
            Assert.Contains("SQL Befehl: SELECT 1", strReport)
            Assert.Contains("MachineName: " & Environment.MachineName, strReport)
            ' The numbered sections show the outer exception reported as 0 and its inner exception
            ' as 1.
            Assert.Contains("0) Exception Information", strReport)
            Assert.Contains("Exception Type: System.ArgumentException", strReport)
            Assert.Contains("1) Exception Information", strReport)
            Assert.Contains("Message: innen", strReport)
            Assert.Contains("StackTrace Information", strReport)
        Next
        ' When not silent, the message text reaches standard output through the lambda that the
        ' scenario registers, followed by the outer exception's message.
        strOut = Child.Run("GarriTroTests.ReportError", "False", "1")
        Assert.StartsWith("Es ist ein dokumentierter Fehler aufgetreten. " & vbCrLf & "außen", strOut)
        Assert.DoesNotContain("scenario returned", strOut)
        ' The language given with the call, on a handler made with German.
        strOut = Child.Run("GarriTroTests.ReportError", "False", "2")
        ' The handler was built with language 1, yet the call with language 2 answers in English;
        ' because that call ends the process, the German call after it in the scenario never runs.
        Assert.StartsWith("An runtime error occured. " & vbCrLf & "außen", strOut)
        Assert.DoesNotContain("scenario returned", strOut)
    End Sub

    ''' <summary>
    ''' Child scenario: an exception with an inner one is reported; with language 2 through the
    ''' call that names the language.
    ''' </summary>
    Public Shared Sub ReportError(ByVal strSilent As String, ByVal strLanguage As String)
        ' The child gets its own empty configuration in the shared file, then both log file
        ' options, before any handler is created.
        Dim cfg As clsConfig = NewConfig()
        cfg.SetOption("Exception/FileName", ErrorLog)
        cfg.SetOption("Exception/LogFileName2", ErrorLog & ".2")
        ' The lambda writes each message text to standard output, which is all the parent test can
        ' see of a shown message.
        Ui.OnMessage(Sub(strText) Console.WriteLine(strText))
        Try
            ' The inner exception gives the report its second numbered section.
            Throw New ArgumentException("außen", New InvalidOperationException("innen"))
        Catch ex As Exception
            ' This overload takes a NameValueCollection and a language number; it ends the
            ' process, so with language 2 the next line is never reached.
            If strLanguage = "2" Then Call New clsErrorHandler(1).ErrorHandler(ex, New Specialized.NameValueCollection, 2)
            ' CBool turns the argument text "True" or "False" into the silent flag.
            Call New clsErrorHandler(1).ErrorHandler(ex, "Zusatz", "SELECT 1", CBool(strSilent))
        End Try
    End Sub

    <Theory>
    <InlineData(True, False)>
    <InlineData(False, True)>
    <InlineData(True, True)>
    <InlineData(False, False)>
    Public Sub CryptRoundTrips(ByVal blnHex As Boolean, ByVal blnEscape As Boolean)
        ' All four combinations of hex output and escaping must survive a round trip.
        Dim crypt As New clsCrypt With {.CryptKey = "Key", .blnUseHexadecimal = blnHex, .blnUseEscape = blnEscape}
        ' The plain text mixes a backquote, digits, a space, a semicolon and angle brackets, so
        ' each encoding has to carry punctuation intact.
        Dim strPlain As String = "`Geheim 123; <x>"
        Dim strCoded As String = crypt.Encrypt(strPlain, True)
        Assert.NotEqual(strPlain, strCoded)
        ' Hex output holds nothing but uppercase hex digits.
        If blnHex Then Assert.Matches("^[0-9A-F]+$", strCoded)
        Assert.Equal(strPlain, crypt.Decrypt(strCoded, True))
        ' The False flag on both calls must pair up the same way as the True flag.
        Assert.Equal(strPlain, crypt.Decrypt(crypt.Encrypt(strPlain, False), False))
    End Sub

    <Fact>
    Public Sub CryptEncodings()
        Dim crypt As New clsCrypt
        ' Each character becomes two uppercase hex digits: "A" gives 41, "b" gives 62 and the line
        ' feed gives 0A.
        Assert.Equal("41620A", crypt.Hexadecimal("Ab" & vbLf))
        Assert.Equal("Ab" & vbLf, crypt.UnHexadecimal("41620A"))
        ' Escaping turns a space into "+", encodes "+", "=" and "ü" as percent codes (ü as the
        ' single byte FC), and leaves letters and ";" unchanged.
        Assert.Equal("a+b%2B%3D%FC;", crypt.Escape("a b+=ü;"))
        Assert.Equal("a b+=ü;", crypt.UnEscape("a+b%2B%3D%FC;"))
        ' The one-argument Encrypt overload returns an empty string for empty input.
        Assert.Equal("", crypt.Encrypt(""))
    End Sub

    <Fact>
    Public Sub FormLayoutIsStoredAndRestored()
        Dim cfg As clsConfig = NewConfig()
        Dim commons As New clsCommons
        ' A manual start position stops Windows Forms from placing the form itself when it is
        ' shown, so the bounds compared are the ones set and restored here.
        Dim f As New Form With {.Name = "frmKunde", .StartPosition = FormStartPosition.Manual}
        f.Show()
        ' Nothing is stored for this form yet, so the given size is applied.
        commons.openForm(f, 300, 200)
        Assert.Equal(New Drawing.Size(300, 200), f.Size)
        f.Bounds = New Drawing.Rectangle(40, 50, 320, 240)
        commons.closeForm(f)
        f.Close()
        ' closeForm stored the width under "UI/Kunde", which is the form name without its "frm"
        ' prefix.
        Assert.Equal(320, cfg.GetOption("UI/Kunde/SizeWidth", 0))
        Dim f2 As New Form With {.Name = "frmKunde", .StartPosition = FormStartPosition.Manual}
        f2.Show()
        ' A second form with the same name gets back the full bounds that the first one stored.
        commons.openForm(f2)
        Assert.Equal(New Drawing.Rectangle(40, 50, 320, 240), f2.Bounds)
        f2.Size = New Drawing.Size(200, 150)
        ' With True as the argument, the size set just before survives, unlike with the plain call
        ' above.
        commons.openForm(f2, True)
        Assert.Equal(New Drawing.Size(200, 150), f2.Size)
        f2.Close()
    End Sub

    <Fact>
    Public Sub ValueHelpers()
        Dim commons As New clsCommons
        ' NZ returns the default for DBNull.Value or Nothing; otherwise it converts the value to
        ' the default's type, so "3" becomes 3.
        Assert.True(commons.NZ(DBNull.Value, True))
        Assert.Equal(2.5, commons.NZ(Nothing, 2.5))
        Assert.Equal(3, commons.NZ("3", 0))
        Assert.Equal("-", commons.NZ(DBNull.Value, "-"))
        Assert.Equal(#1/2/2026#, commons.NZ(#1/2/2026#, Date.MinValue))
        Dim nl As String = Environment.NewLine
        ' Lines are counted by Environment.NewLine separators; text without one counts as one
        ' line.
        Assert.Equal(1, commons.countLines("eine Zeile"))
        Assert.Equal(3, commons.countLines("a" & nl & "b" & nl & "c"))
        ' A line may pass the width: "Guten Morgen" has 12 characters at width 10, and the break
        ' comes before "Welt".
        Assert.Equal({"Guten Morgen", "Welt"}, clsCommons.WordWrap("Guten Morgen Welt", 10).ToArray())
        ' An existing line break ends a line even when both parts would fit the width.
        Assert.Equal({"kurz", "noch ein Satz"}, clsCommons.WordWrap("kurz" & nl & "noch ein Satz", 20).ToArray())
        ' A word longer than the width stays whole, and the spaces around it are dropped; empty
        ' input gives one empty line.
        Assert.Equal({"Donaudampfschifffahrt"}, clsCommons.WordWrap(" Donaudampfschifffahrt ", 5).ToArray())
        Assert.Equal({""}, clsCommons.WordWrap("", 5).ToArray())
        ' The lists hold 16 entries for "D", 9 for "A" and none for "CH".
        Assert.Equal(16, commons.getBundesländer("D").Count)
        Assert.Equal(9, commons.getBundesländer("A").Count)
        Assert.Empty(commons.getBundesländer("CH"))
        Assert.Equal({"D", "A"}, commons.getLänder().Cast(Of String).Take(2))
        Assert.Equal({"Herr", "Frau", "Dr."}, commons.getAnreden().Cast(Of String))
        Assert.Contains("evangelisch", commons.getReligionen().Cast(Of String))
        ' The test process itself counts, so the plain call returns at least one.
        Assert.True(commons.runningProcesses() >= 1)
        ' A process name that matches nothing gives a count of zero.
        Assert.Equal(0, commons.runningProcesses(New ArrayList From {"MOM"}, "kein-solcher-prozess"))
    End Sub

    <Fact>
    Public Sub MessageBoxesShortenLongTexts()
        Dim commons As New clsCommons
        Dim lstTexts As New List(Of String)
        ' Twenty lines, more than the shortening keeps.
        Dim strLang As String = String.Join(Environment.NewLine, Enumerable.Range(1, 20).Select(Function(i) "Zeile" & i))
        Ui.OnMessage(Sub(strText) lstTexts.Add(strText))
        commons.myMessageBox(strLang)
        Ui.OnMessage(Sub(strText) lstTexts.Add(strText))
        commons.myMessageBoxQuestion("Kurz?")
        ' Only the first 12 lines are kept, with " (gekürzt...)" appended; the short question text
        ' passes through unchanged.
        Assert.Equal(String.Join(Environment.NewLine, Enumerable.Range(1, 12).Select(Function(i) "Zeile" & i)) & " (gekürzt...)", lstTexts(0))
        Assert.Equal("Kurz?", lstTexts(1))
    End Sub

    <Fact>
    Public Sub NetworkPortsAndWebRequest()
        ' The check expects nothing listening on port 80 before the listener starts, so it fails
        ' first and succeeds once the loopback listener is bound.
        Assert.False(clsCommons.IsNetworkConnected("localhost"))
        Dim listener80 As New Sockets.TcpListener(IPAddress.Loopback, 80)
        listener80.Start()
        Assert.True(clsCommons.IsNetworkConnected("127.0.0.1"))
        listener80.Stop()

        Dim commons As New clsCommons
        ' COMPortAvailable is checked against the SERIALCOMM values in the registry: a value
        ' naming COM3 makes port 3 available but not port 4, and the value is removed again
        ' afterwards.
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
        key.SetValue("\Device\Serial0", "COM3")
        Assert.True(commons.COMPortAvailable(3))
        Assert.False(commons.COMPortAvailable(4))
        key.DeleteValue("\Device\Serial0")

        Dim http As New HttpListener
        http.Prefixes.Add("http://127.0.0.1:8087/dienst/")
        http.Start()
        Dim strQuery As String = ""
        ' The listener answers the single request with two lines and records the path and query it
        ' received; it sets strQuery before writing the answer, so the value is in place once
        ' getWebrequest has read the response.
        http.BeginGetContext(Sub(ar)
                                 Dim ctx As HttpListenerContext = http.EndGetContext(ar)
                                 strQuery = ctx.Request.Url.PathAndQuery
                                 Dim arrAnswer() As Byte = Text.Encoding.ASCII.GetBytes("erste" & vbLf & "zweite")
                                 ctx.Response.OutputStream.Write(arrAnswer, 0, arrAnswer.Length)
                                 ctx.Response.Close()
                             End Sub, Nothing)
        ' Each parameter pairs a name with a value; the value for "name" has spaces around it.
        Dim alParameters As New ArrayList From {
            New clsCommons.DATA_REQUEST_PARAMETER With {.strBezeichnung = "name", .strWert = " Max Mü "},
            New clsCommons.DATA_REQUEST_PARAMETER With {.strBezeichnung = "id", .strWert = "7"}}
        Dim alLines As ArrayList = commons.getWebrequest(alParameters, "http://127.0.0.1:8087/dienst/")
        http.Stop()
        ' getWebrequest appends "webservice.php" to the base address and joins the parameters with
        ' "&" in list order; the value is trimmed, its inner space is sent as %20, and "ü" is sent
        ' as a percent sign followed by the hex of its character code.
        Assert.Equal("/dienst/webservice.php?name=Max%20M%" & Hex(Asc("ü"c)) & "&id=7", strQuery)
        ' The answer comes back as one entry per line, followed by a trailing Nothing.
        Assert.Equal({"erste", "zweite", Nothing}, alLines.Cast(Of String))
    End Sub

    <Fact>
    Public Sub GridColumnStylesEditAndRaiseTheirEvents()
        Dim dt As New DataTable("Liste")
        ' The column type is given by its type name, and the DataTable column ends up typed
        ' Decimal.
        dt.Columns.Add(New clsGridstyles.myDataColumn("Betrag", "System.Decimal", False, 0))
        Assert.Equal(GetType(Decimal), dt.Columns(0).DataType)
        For Each strColumn As String In {"Knopf", "XP", "Hinweis", "Auswahl"}
            dt.Columns.Add(strColumn)
        Next
        dt.Columns.Add("Erledigt", GetType(Boolean))
        dt.Columns.Add("Fertig", GetType(Boolean))
        dt.Columns.Add("Datum", GetType(Date))
        dt.Columns.Add("Anzahl", GetType(Integer))
        ' Row 0 supplies the button text clicked later and an Anzahl of 150, which is above the
        ' numeric column's maximum of 99.
        dt.Rows.Add(12.5D, "Öffnen", "Drucken", "Info", "rot", True, False, #3/4/2026#, 150)
        dt.Rows.Add(3D, "Schließen", "Senden", "", "rot", False, False, #3/5/2026#, 1)

        Dim button As New clsGridstyles.myDataGridButtonColumn("Knopf", "Knopf")
        Dim xpButton As New clsGridstyles.myDataGridXPButtonColumn("XP", "XP")
        Dim label As New clsGridstyles.myDataGridLabelColumn("Hinweis", "Hinweis", strColorname:="red")
        Dim combo As New clsGridstyles.myDataGridComboBoxColumn With {.MappingName = "Auswahl", .HeaderText = "Auswahl"}
        Dim picker As New clsGridstyles.myDataGridDateTimePicker("Datum", "Datum")
        Dim numeric As New clsGridstyles.myDataGridNumericUpDownColumn("Anzahl", "Anzahl", intMaximum:=99)
        Dim style As New DataGridTableStyle With {.MappingName = "Liste"}
        style.GridColumnStyles.AddRange({New clsGridstyles.myDataGridTextBoxColumn("Betrag", "Betrag", strFormat:="0.00"), button, xpButton, label, combo,
                                         New clsGridstyles.myDataGridCheckColumn("Erledigt", "Erledigt"), New clsGridstyles.myDataGridBoolColumn("Fertig", "Fertig"), picker, numeric})
        Dim lstClicked As New List(Of String)
        AddHandler button.Clicked, Sub(s) lstClicked.Add("Knopf " & s)
        AddHandler xpButton.Clicked, Sub(s) lstClicked.Add("XP " & s)
        ' SelectionChangeCommitted passes the ComboBox itself as the sender, so its Text is the
        ' chosen entry.
        AddHandler combo.SelectionChangeCommitted, Sub(sender, e) lstClicked.Add("Auswahl " & CType(sender, ComboBox).Text)
        combo.ComboBox.Items.AddRange({"rot", "grün"})

        Dim grid As New DataGrid With {.Dock = DockStyle.Fill}
        ' The grid picks this table style because its MappingName "Liste" matches the DataTable's
        ' name.
        grid.TableStyles.Add(style)
        Dim f As New Form With {.Size = New Drawing.Size(900, 200)}
        f.Controls.Add(grid)
        f.Show()
        grid.DataSource = dt
        ' Making each styled column current in row 0 opens its editing control, and DoEvents lets
        ' the grid finish before the checks; entering the button columns this way raises no
        ' Clicked event, as the final list shows.
        For intColumn As Integer = 1 To 8
            grid.CurrentCell = New DataGridCell(0, intColumn)
            Application.DoEvents()
            If intColumn = 4 Then
                ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the
                ' protected raiser is invoked through reflection to act like a user's choice.
                combo.ComboBox.SelectedIndex = 1
                GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(combo.ComboBox, {EventArgs.Empty})
            End If
            ' Column 7 is the date picker, which shows row 0's date in day.month.year form.
            If intColumn = 7 Then Assert.Equal("04.03.2026", picker.picker.Text)
        Next
        ' Moving back to column 0 ends the edit in the numeric column; the final check finds its
        ' 150 stored as 99.
        grid.CurrentCell = New DataGridCell(0, 0)
        ' Mouse clicks as the grid gets them: on the current cell, then on a cell of another row.
        grid.CurrentCell = New DataGridCell(0, 1)
        ' Column 1 holds the plain buttons and column 2 the XP buttons; OnMouseDown and OnMouseUp
        ' are protected, so reflection calls them with a point five pixels inside the cell.
        For Each cell As DataGridCell In {New DataGridCell(0, 1), New DataGridCell(1, 2)}
            Dim rect As Drawing.Rectangle = grid.GetCellBounds(cell)
            Dim args As New MouseEventArgs(MouseButtons.Left, 1, rect.X + 5, rect.Y + 5, 0)
            For Each strMethod As String In {"OnMouseDown", "OnMouseUp"}
                GetType(DataGrid).GetMethod(strMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {args})
            Next
            Application.DoEvents()
        Next
        f.Close()

        ' Only the combo choice and the two clicks were recorded, each with the text of the
        ' clicked row's cell.
        Assert.Equal({"Auswahl grün", "Knopf Öffnen", "XP Senden"}, lstClicked)
        Assert.Equal(Drawing.Color.Red, label.BackColor)
        Assert.Equal("grün", dt.Rows(0)("Auswahl"))
        Assert.Equal(99, dt.Rows(0)("Anzahl"))
    End Sub

    <Fact>
    Public Sub CheckedListBoxChecksStoresAndReplacesAPlacedBox()
        Dim cfg As clsConfig = NewConfig()
        Dim f As New Form
        Dim clbPlaced As New CheckedListBox With {.Location = New Drawing.Point(10, 20), .Size = New Drawing.Size(120, 90), .CheckOnClick = True}
        clbPlaced.Items.AddRange({New clsItemdata("A", 1), New clsItemdata("O'B", 2), New clsItemdata("C", 3)})
        f.Controls.Add(clbPlaced)
        ' Constructing from a placed box puts the new control in its place, with the same parent,
        ' bounds, items and CheckOnClick, and the old box is gone from the form.
        Dim clb As New SELTETECCheckedListBox(clbPlaced)
        Assert.Same(clb, f.Controls(0))
        Assert.Equal(1, f.Controls.Count)
        Assert.Equal(New Drawing.Rectangle(10, 20, 120, 90), clb.Bounds)
        Assert.Equal(3, clb.Items.Count)
        Assert.True(clb.CheckOnClick)

        clb.checkAll()
        Assert.Equal(3, clb.getCheckedItems().Count)
        clb.SetItemChecked(2, False)
        ' Checked items come back as a comma-separated list in single quotes, with an embedded
        ' quote doubled, as in 'O''B'.
        Assert.Equal("'A', 'O''B'", clb.getCheckedItemsString())
        clb.storeDefaults("Liste/Auswahl")
        ' storeDefaults writes each checked item's text followed by a semicolon, with quotes left
        ' as they are, under the given option.
        Assert.Equal("A;O'B;", cfg.GetOption("Liste/Auswahl"))
        clb.checkNone()
        Assert.Equal("", clb.getCheckedItemsString())
        ' loadDefaults checks the items whose texts are stored; for an option without a value, as
        ' below, it leaves no item checked even though two were checked before.
        clb.loadDefaults("Liste/Auswahl")
        Assert.Equal({"A", "O'B"}, clb.getCheckedItems().Cast(Of clsItemdata).Select(Function(i) i.Bezeichnung))
        clb.loadDefaults("Liste/Nie")
        Assert.Empty(clb.getCheckedItems())
    End Sub

    ''' <summary>
    ''' A caller's XML class: a person with a name, stored as child element and ID attribute.
    ''' </summary>
    Private Class clsPerson
        Inherits clsXML
        Private m_intID As Integer
        Public Name As String

        ''' <summary>
        ''' The node name is set in the constructor, before any save or load uses it.
        ''' </summary>
        Public Sub New(ByVal intID As Integer, ByVal strName As String)
            XML_NodeName = "Person"
            m_intID = intID
            Name = strName
        End Sub

        Public Overrides Property ID() As Integer
            Get
                Return m_intID
            End Get
            Set(ByVal value As Integer)
                m_intID = value
            End Set
        End Property

        ''' <summary>
        ''' Saving writes the ID as an attribute and the name as a child element; XML_LoadNode reads
        ''' from the same two places, so both methods must change together.
        ''' </summary>
        Protected Overrides Sub XML_SaveNodes(ByRef xmlDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
            XML_NodeAppendAttribute(xmlDoc, node, "ID", CStr(ID))
            XML_NodeAppendChildElement(xmlDoc, node, "Name", Name)
        End Sub

        Public Overrides Sub XML_LoadNode(ByVal node As Xml.XmlElement)
            ID = CInt(node.GetAttribute("ID"))
            Name = XML_GetNodeText(node, "Name")
        End Sub
    End Class

    Private Class clsPersonen
        Inherits clsCollection

        Public Sub New()
            ' The collection's element name becomes the root of the saved file, with each item's
            ' Person element under it.
            XML_NodeName = "Personen"
        End Sub
    End Class

    <Fact>
    Public Sub XmlObjectsAndKeyedCollections()
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "personen.xml")
        Dim person As New clsPerson(4, "Anna")
        ' A single object saves to and loads from its own file; loading overwrites the placeholder
        ' values given to the constructor.
        person.XML_Save(strFile)
        Dim loaded As New clsPerson(0, "")
        loaded.XML_Load(strFile)
        Assert.Equal(4, loaded.ID)
        Assert.Equal("Anna", loaded.Name)

        Dim personen As New clsPersonen
        ' Without a key the item's ID serves as the key, so the later add of ID 1 replaces the
        ' first item instead of adding a fourth.
        personen.Add(New clsPerson(1, "Eins"))
        personen.Add(2, New clsPerson(2, "Zwei"))
        ' A numeric key and the same key as text reach the same item, as the reads below show.
        personen.Add("3", New clsPerson(3, "Drei"))
        personen.Add(New clsPerson(1, "Eins neu"))
        Assert.Equal(3, personen.Count())
        Assert.Equal("Eins neu", CType(personen.Item(1), clsPerson).Name)
        Assert.Equal("Zwei", CType(personen.Item("2"), clsPerson).Name)
        ' The replaced item moves to the end, so the order is now 2, 3, 1; firstItem, lastItem and
        ' the saved file all follow that order.
        Assert.Equal("Zwei", CType(personen.firstItem(), clsPerson).Name)
        Assert.Equal("Eins neu", CType(personen.lastItem(), clsPerson).Name)
        ' ItemIndex counts from 1, so index 2 is the second entry in that order and index 0 gives
        ' Nothing, as an unknown key does.
        Assert.Equal("Drei", CType(personen.ItemIndex(2), clsPerson).Name)
        Assert.Null(personen.Item("9"))
        Assert.Null(personen.ItemIndex(0))
        personen.XML_Save(strFile)
        Dim doc As New Xml.XmlDocument
        doc.Load(strFile)
        Assert.Equal({"2", "3", "1"}, doc.SelectNodes("/Personen/Person/@ID").Cast(Of Xml.XmlNode).Select(Function(n) n.Value))
        personen.Remove(2)
        Assert.Equal(2, personen.Count())
        personen.Clear()
        Assert.Equal(0, personen.Count())
        ' An empty collection gives Nothing for lastItem.
        Assert.Null(personen.lastItem())
    End Sub

    ''' <summary>
    ''' A caller's panel: groups grpPflege (AEDL 5) with a nested grpKoerper (group 2) and a third
    ''' level grpHaut; the walk records each control it hands on.
    ''' </summary>
    Private Class conPflege
        Inherits conAnamnese
        Public Gefüllt As New List(Of String)
        Public Gespeichert As New List(Of String)
        ''' <summary>
        ''' Field initializers run before the constructor body, so these controls already exist when
        ''' New places them in the groups.
        ''' </summary>
        Public tbName As New TextBox With {.Name = "tbName"}, chkMobil As New CheckBox With {.Name = "chkMobil"}
        Public rbHilfe As New RadioButton With {.Name = "rbHilfe"}, tbHaut As New TextBox With {.Name = "tbHaut"}
        Public tbAussen As New TextBox With {.Name = "tbAussen"}

        Public Sub New()
            ' Tag numbers mark the groups: the walk takes 5 from the outer group as the AEDL and 2
            ' from the middle one as the group, while the third level's 9 shows up in no recorded
            ' value.
            Dim grpHaut As New GroupBox With {.Name = "grpHaut", .Tag = "9"}
            grpHaut.Controls.Add(tbHaut)
            Dim grpKoerper As New GroupBox With {.Name = "grpKoerper", .Tag = "2"}
            grpKoerper.Controls.AddRange({rbHilfe, grpHaut})
            Dim grpPflege As New GroupBox With {.Name = "grpPflege", .Tag = "5"}
            grpPflege.Controls.AddRange({tbName, chkMobil, grpKoerper})
            ' Neither this panel, its untagged group, nor tbAussen lies inside a tagged group, and
            ' none of them appears in the recorded lists.
            Dim pnlAndere As New Panel With {.Name = "pnlAndere"}
            pnlAndere.Controls.Add(New GroupBox With {.Name = "grpVersteckt"})
            Controls.AddRange({grpPflege, tbAussen, pnlAndere})
        End Sub

        ''' <summary>
        ''' Only input controls arrive here, never the group boxes themselves.
        ''' </summary>
        Protected Overrides Sub fillControl(ByRef con As Control)
            Gefüllt.Add(con.Name)
        End Sub

        Protected Overrides Sub saveControl(ByVal con As Control, ByVal intAEDLRef As Integer, ByVal intGruppe As Integer)
            Gespeichert.Add(con.Name & " " & intAEDLRef & " " & intGruppe)
        End Sub

        ''' <summary>
        ''' Filling, saving and disabling walk the same tree in turn.
        ''' </summary>
        Public Sub Walk()
            fillDetails()
            saveDetails()
            enableControls(False)
        End Sub
    End Class

    <Fact>
    Public Sub PanelWalkReachesTheGroupedControls()
        Dim panel As New conPflege
        panel.Walk()
        Assert.Equal({"tbName", "chkMobil", "rbHilfe", "tbHaut"}, panel.Gefüllt)
        ' Controls directly in the outer group get -1 as the group; those at any depth under
        ' grpKoerper get 2.
        Assert.Equal({"tbName 5 -1", "chkMobil 5 -1", "rbHilfe 5 2", "tbHaut 5 2"}, panel.Gespeichert)
        ' Disabling makes text boxes read-only and disables the other controls; tbAussen, outside
        ' every tagged group, stays as it was.
        Assert.True(panel.tbName.ReadOnly)
        Assert.True(panel.tbHaut.ReadOnly)
        Assert.False(panel.chkMobil.Enabled)
        Assert.False(panel.rbHilfe.Enabled)
        Assert.False(panel.tbAussen.ReadOnly)
    End Sub

End Class
