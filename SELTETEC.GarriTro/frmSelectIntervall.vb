''' <summary>
''' Lets the user define a recurring interval and converts it to and from a semicolon-separated
''' token string. The caller passes the stored string and some flags to Fill. Fill creates a new
''' clsBerechnungIntervall, keeps the inputs in fields and calls FillEntries. FillEntries resets the
''' controls, fills the combo boxes and then calls setValues, so stored combo IDs can be found in
''' the lists. The four pattern option buttons switch which pattern frame is visible and reset that
''' frame's choices. On OK, getValues encodes the controls into Intervall and the text box goes into
''' IntervallBezeichnung; Cancel empties both, and the caller reads the two properties once the form
''' has closed.
''' </summary>
Public Class frmSelectIntervall
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the encoded interval. It is first the string passed to Fill, then the getValues result
    ''' after OK, or an empty string after Cancel.
    ''' </summary>
    Private m_strIntervall As String
    ''' <summary>
    ''' Holds the label. It is "tgl." when Fill receives Nothing, the text box content after OK, and
    ''' empty after Cancel.
    ''' </summary>
    Private m_strIntervallBezeichnung As String
    ''' <summary>
    ''' Decides whether FillEntries shows the repeat count nudSerieTäglichAnzahl and its label.
    ''' </summary>
    Private m_blnShowTäglich As Boolean
    ''' <summary>
    ''' When False, FillEntries disables the pattern frames, the time frame and the start date. The
    ''' end date then stays enabled only while it lies after today.
    ''' </summary>
    Private m_blnEditierbar As Boolean
    ''' <summary>
    ''' Shows the time frame. When set, btnOK also checks the end time against the start time, and
    ''' getValues appends the C and D tokens.
    ''' </summary>
    Private m_blnShowZeitraum As Boolean
    ''' <summary>
    ''' When True, setValues ignores a stored C token, so the start time keeps the current time that
    ''' FillEntries set.
    ''' </summary>
    Private m_blnIntervallHeuteVorgabe As Boolean
    ''' <summary>
    ''' Reads tokens out of the split string for setValues. Fill creates it anew on each call, so
    ''' setValues can only work after Fill.
    ''' </summary>
    Private m_BerechnungIntervall As clsBerechnungIntervall

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Read by the caller after the form closes. An empty string means the user cancelled.
    ''' </summary>
    Public ReadOnly Property Intervall() As String
        Get
            Intervall = m_strIntervall
        End Get
    End Property
    Public ReadOnly Property IntervallBezeichnung() As String
        Get
            IntervallBezeichnung = m_strIntervallBezeichnung
        End Get
    End Property

    ''' <summary>
    ''' Must run before the form is used: it creates the token helper that setValues needs, and only
    ''' then does it call FillEntries. A Nothing label becomes "tgl.", while an empty string is kept
    ''' as it is.
    ''' </summary>
    Public Sub Fill(ByVal blnEditierbar As Boolean, ByVal blnShowTäglich As Boolean, ByVal strIntervall As String, ByVal strIntervallBezeichnung As String, ByVal blnShowZeitraum As Boolean, ByVal blnIntervallHeuteVorgabe As Boolean)
        Try
            m_blnIntervallHeuteVorgabe = blnIntervallHeuteVorgabe
            m_BerechnungIntervall = New clsBerechnungIntervall
            Me.nudSerieTäglichAnzahl.Visible = m_blnShowTäglich
            m_blnShowTäglich = blnShowTäglich
            m_strIntervall = strIntervall
            If strIntervallBezeichnung Is Nothing Then
                m_strIntervallBezeichnung = "tgl."
            Else
                m_strIntervallBezeichnung = strIntervallBezeichnung
            End If
            m_blnEditierbar = blnEditierbar
            m_blnShowZeitraum = blnShowZeitraum
            Me.FillEntries()
        Catch exc As Exception
            ' An exception is passed to the global handler and swallowed, so the form stays open
            ' with whatever fields were already assigned.
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Sets every control to a default first: time frame from now to one hour later, daily pattern,
    ''' dates from today to one year ahead. It then overlays the stored values through setValues, so
    ''' any token missing from the string leaves its default in place.
    ''' </summary>
    Private Sub FillEntries()
        Try
            Me.fraZeitraum.Visible = Me.m_blnShowZeitraum
            Me.fraZeitraum.Enabled = Me.m_blnEditierbar
            Me.dtpZeitStart.Value = Now
            Me.dtpZeitEnde.Value = Now.AddHours(1)
            Me.lblTäglich.Visible = m_blnShowTäglich
            Me.nudSerieTäglichAnzahl.Visible = m_blnShowTäglich
            ' If this changes the checked state, optMusterTag_CheckedChanged runs and shows the
            ' daily frame with optSerieTäglich1 selected.
            Me.optMusterTag.Checked = True
            ' Setting dtpStart raises dtpStart_ValueChanged, which sets dtpEnde.MinDate to this
            ' date before the end date below is assigned.
            Me.dtpStart.Value = Now.Date
            Me.dtpEnde.Value = Now.AddYears(1).Date
            Me.tbIntervallBezeichnung.Text = m_strIntervallBezeichnung
            ' The lists must hold their items before setValues runs, because setCboItem searches
            ' those items by ID.
            Me.FillComboboxes()
            ' Len returns 0 for both Nothing and "", so either case keeps all defaults.
            If Len(m_strIntervall) > 0 Then
                Me.setValues(m_strIntervall)
            End If
            Me.fraMuster.Enabled = Me.m_blnEditierbar
            Me.fraSerieJahr.Enabled = Me.m_blnEditierbar
            Me.fraSerieMonat.Enabled = Me.m_blnEditierbar
            Me.fraSerieWoche.Enabled = Me.m_blnEditierbar
            Me.fraSerieTag.Enabled = Me.m_blnEditierbar
            Me.dtpStart.Enabled = Me.m_blnEditierbar
            ' When the form is read-only, the end date stays editable only while it still lies
            ' after today. When the form is editable, the end date is always enabled.
            Me.dtpEnde.Enabled = Me.dtpEnde.Value > Now.Date Or Me.m_blnEditierbar
            ' In the read-only case, raising MinDate to today stops the end date from being moved
            ' into the past.
            If Not Me.m_blnEditierbar AndAlso Me.dtpEnde.Value > Now.Date Then
                Me.dtpEnde.MinDate = Now.Date
            End If
            ' Puts the cursor in the label box, the field that btnOK requires.
            Me.tbIntervallBezeichnung.Select()
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    ' Füllen der Comboboxes
    Private Sub FillComboboxes()
        ' Each list is cleared first, so repeated Fill calls do not add duplicates. Each entry is
        ' a clsItemdata with a display text and an ID. The ID, not the list position, is what
        ' getValues writes and setCboItem matches: "letzten" sits at index 4 but is written as 10.
        Try
            ' Intervall
            Me.cboSerieJährlichIntervall.ValueMember = "ID"
            Me.cboSerieJährlichIntervall.DisplayMember = "Bezeichnung"
            Me.cboSerieJährlichIntervall.Items.Clear()
            Me.cboSerieJährlichIntervall.Items.Add(New clsItemdata("ersten", 1))
            Me.cboSerieJährlichIntervall.Items.Add(New clsItemdata("zweiten", 2))
            Me.cboSerieJährlichIntervall.Items.Add(New clsItemdata("dritten", 3))
            Me.cboSerieJährlichIntervall.Items.Add(New clsItemdata("vierten", 4))
            ' The IDs go 1, 2, 3, 4, then 10 for the last entry. Code that reads the string back
            ' must compare IDs, not indexes.
            Me.cboSerieJährlichIntervall.Items.Add(New clsItemdata("letzten", 10))
            ' Intervall
            Me.cboSerieMonatlichIntervall.ValueMember = "ID"
            Me.cboSerieMonatlichIntervall.DisplayMember = "Bezeichnung"
            Me.cboSerieMonatlichIntervall.Items.Clear()
            Me.cboSerieMonatlichIntervall.Items.Add(New clsItemdata("ersten", 1))
            Me.cboSerieMonatlichIntervall.Items.Add(New clsItemdata("zweiten", 2))
            Me.cboSerieMonatlichIntervall.Items.Add(New clsItemdata("dritten", 3))
            Me.cboSerieMonatlichIntervall.Items.Add(New clsItemdata("vierten", 4))
            Me.cboSerieMonatlichIntervall.Items.Add(New clsItemdata("letzten", 10))
            ' Monat 1
            Me.cboSerieJährlichMonat1.ValueMember = "ID"
            Me.cboSerieJährlichMonat1.DisplayMember = "Bezeichnung"
            Me.cboSerieJährlichMonat1.Items.Clear()
            ' The month IDs run 1 to 12 in list order, so only here does the ID equal index plus
            ' one.
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("Januar", 1))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("Februar", 2))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("März", 3))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("April", 4))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("Mai", 5))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("Juni", 6))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("Juli", 7))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("August", 8))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("September", 9))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("Oktober", 10))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("November", 11))
            Me.cboSerieJährlichMonat1.Items.Add(New clsItemdata("Dezember", 12))
            ' Monat 2
            Me.cboSerieJährlichMonat2.ValueMember = "ID"
            Me.cboSerieJährlichMonat2.DisplayMember = "Bezeichnung"
            Me.cboSerieJährlichMonat2.Items.Clear()
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("Januar", 1))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("Februar", 2))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("März", 3))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("April", 4))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("Mai", 5))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("Juni", 6))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("Juli", 7))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("August", 8))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("September", 9))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("Oktober", 10))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("November", 11))
            Me.cboSerieJährlichMonat2.Items.Add(New clsItemdata("Dezember", 12))
            ' Tag 
            Me.cboSerieJährlichTag.ValueMember = "ID"
            Me.cboSerieJährlichTag.DisplayMember = "Bezeichnung"
            Me.cboSerieJährlichTag.Items.Clear()
            ' The first two entries have IDs 10 and 20, then the weekdays follow with 1 to 7
            ' starting at Montag. For example, "Mittwoch" is at index 4 but has ID 3.
            Me.cboSerieJährlichTag.Items.Add(New clsItemdata("Tag", 10))
            Me.cboSerieJährlichTag.Items.Add(New clsItemdata("Arbeitstag", 20))
            Me.cboSerieJährlichTag.Items.Add(New clsItemdata("Montag", 1))
            Me.cboSerieJährlichTag.Items.Add(New clsItemdata("Dienstag", 2))
            Me.cboSerieJährlichTag.Items.Add(New clsItemdata("Mittwoch", 3))
            Me.cboSerieJährlichTag.Items.Add(New clsItemdata("Donnerstag", 4))
            Me.cboSerieJährlichTag.Items.Add(New clsItemdata("Freitag", 5))
            Me.cboSerieJährlichTag.Items.Add(New clsItemdata("Samstag", 6))
            Me.cboSerieJährlichTag.Items.Add(New clsItemdata("Sonntag", 7))

            ' Tag 
            Me.cboSerieMonatlichTag.ValueMember = "ID"
            ' This list has the same entries and IDs as cboSerieJährlichTag, so the monthly and
            ' yearly patterns store weekdays the same way.
            Me.cboSerieMonatlichTag.DisplayMember = "Bezeichnung"
            Me.cboSerieMonatlichTag.Items.Clear()
            Me.cboSerieMonatlichTag.Items.Add(New clsItemdata("Tag", 10))
            Me.cboSerieMonatlichTag.Items.Add(New clsItemdata("Arbeitstag", 20))
            Me.cboSerieMonatlichTag.Items.Add(New clsItemdata("Montag", 1))
            Me.cboSerieMonatlichTag.Items.Add(New clsItemdata("Dienstag", 2))
            Me.cboSerieMonatlichTag.Items.Add(New clsItemdata("Mittwoch", 3))
            Me.cboSerieMonatlichTag.Items.Add(New clsItemdata("Donnerstag", 4))
            Me.cboSerieMonatlichTag.Items.Add(New clsItemdata("Freitag", 5))
            Me.cboSerieMonatlichTag.Items.Add(New clsItemdata("Samstag", 6))
            Me.cboSerieMonatlichTag.Items.Add(New clsItemdata("Sonntag", 7))

        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        ' Clearing both fields lets the caller recognise cancellation by an empty Intervall.
        Try
            Me.m_strIntervall = ""
            Me.m_strIntervallBezeichnung = ""
            Me.Close()
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' Checks the input before closing: an empty label, or an end time that is not after the
        ' start time, keeps the form open. For example, start and end both 10:00 is rejected
        ' because the test uses <=. The fields are only overwritten when both checks pass.
        Try
            If Me.tbIntervallBezeichnung.Text.Length = 0 Then
                MsgBox("Bitte geben Sie eine Bezeichnung für das Intervall ein")
                Me.tbIntervallBezeichnung.Focus()
            ElseIf m_blnShowZeitraum And Me.dtpZeitEnde.Value <= Me.dtpZeitStart.Value Then
                MsgBox("Das Ende des Termins muß nach dem Beginn kommen.")
            Else
                Me.m_strIntervall = getValues()
                Me.m_strIntervallBezeichnung = Me.tbIntervallBezeichnung.Text
                Me.Close()
            End If
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    Private Sub dtpStart_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpStart.ValueChanged
        ' Keeps the end date from lying before the start date. This also runs when FillEntries or
        ' setValues assigns dtpStart, so MinDate follows the loaded start.
        Try
            Me.dtpEnde.MinDate = Me.dtpStart.Value
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on any change of Checked, in both directions. Each pattern handler
    ''' shows only its own frame and brings it to the front. This one also resets the daily choice
    ''' to the interval variant.
    ''' </summary>
    Private Sub optMusterTag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optMusterTag.CheckedChanged
        Try
            Me.fraSerieJahr.Visible = False
            Me.fraSerieMonat.Visible = False
            Me.fraSerieWoche.Visible = False
            Me.fraSerieTag.Visible = True
            Me.fraSerieTag.BringToFront()
            Me.optSerieTäglich1.Checked = True
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other pattern handlers, this one resets nothing: the interval and any ticked
    ''' weekdays stay as they were.
    ''' </summary>
    Private Sub optMusterWoche_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optMusterWoche.CheckedChanged
        Try
            Me.fraSerieJahr.Visible = False
            Me.fraSerieMonat.Visible = False
            Me.fraSerieTag.Visible = False
            Me.fraSerieWoche.Visible = True
            Me.fraSerieWoche.BringToFront()
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the monthly frame to its first variant and selects the first entry of both combos.
    ''' Those combos must already be filled, or index 0 would be out of range.
    ''' </summary>
    Private Sub optMusterMonat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optMusterMonat.CheckedChanged
        Try
            Me.fraSerieJahr.Visible = False
            Me.fraSerieTag.Visible = False
            Me.fraSerieWoche.Visible = False
            Me.fraSerieMonat.Visible = True
            Me.fraSerieMonat.BringToFront()
            Me.optSerieMonatlich1.Checked = True
            Me.cboSerieMonatlichIntervall.SelectedIndex = 0
            Me.cboSerieMonatlichTag.SelectedIndex = 0
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the yearly frame to its first variant and selects the first entry of all its combos.
    ''' setValues overwrites these defaults afterwards when a stored string is loaded.
    ''' </summary>
    Private Sub optMusterJahr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optMusterJahr.CheckedChanged
        Try
            Me.fraSerieTag.Visible = False
            Me.fraSerieWoche.Visible = False
            Me.fraSerieMonat.Visible = False
            Me.fraSerieJahr.Visible = True
            Me.fraSerieJahr.BringToFront()
            Me.optSerieJährlich1.Checked = True
            Me.cboSerieJährlichIntervall.SelectedIndex = 0
            Me.cboSerieJährlichMonat1.SelectedIndex = 0
            Me.cboSerieJährlichMonat2.SelectedIndex = 0
            Me.cboSerieJährlichTag.SelectedIndex = 0
            Me.cboSerieJährlichIntervall.SelectedIndex = 0
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    ' Setzen der Controls nach gespeichertem Intervall
    Private Sub setValues(ByVal s As String)
        ' Splits the stored string and asks the helper for each token by its letter. In every
        ' branch the pattern option is checked first, because its CheckedChanged handler resets
        ' that frame; the stored values are written after that reset so they are not lost.
        Dim str() As String
        Dim strMuster As String
        Dim intValue As Integer
        Dim strZeit As String
        Dim strTemp As String
        Try
            ' getValues ends every token with ";", so the split also gives an empty last element.
            str = s.Split(";".ToCharArray)
            ' Muster
            strTemp = m_BerechnungIntervall.getToken("M", str, -1)
            ' Example: "M0;X1;S0;I3;A…;E…;" selects the daily pattern with a count of 1 and the
            ' interval variant every 3 days.
            If strTemp = "0" Then
                ' täglich
                Me.optMusterTag.Checked = True
                ' Math.Max turns a stored 0 into 1. A non-numeric token makes CInt throw; the
                ' catch reports it, and the controls that were not reached keep their defaults.
                Me.nudSerieTäglichAnzahl.Value = Math.Max(CInt(Me.m_BerechnungIntervall.getToken("X", str, -1)), 1)
                strMuster = m_BerechnungIntervall.getToken("S", str, -1)
                If strMuster = "0" Then
                    intValue = CInt(m_BerechnungIntervall.getToken("I", str, -1))
                    If intValue = 0 Then intValue = 1
                    Me.optSerieTäglich1.Checked = True
                    Me.nudSerieTäglichIntervall.Value = intValue
                ElseIf strMuster = "1" Then
                    Me.optSerieTäglich2.Checked = True
                End If
            ElseIf strTemp = "1" Then
                ' wöchentlich
                Me.optMusterWoche.Checked = True
                intValue = CInt(m_BerechnungIntervall.getToken("I", str, -1))
                If intValue = 0 Then intValue = 1
                Me.nudSerieWöchentlichIntervall.Value = intValue
                ' Each weekday box is ticked when its T0 to T6 lookup equals an empty string.
                ' Boxes are only ever ticked here, never cleared.
                If m_BerechnungIntervall.getToken("T0", str, 0) = "" Then Me.chkSerieWöchentlichMontag.Checked = True
                If m_BerechnungIntervall.getToken("T1", str, 0) = "" Then Me.chkSerieWöchentlichDienstag.Checked = True
                If m_BerechnungIntervall.getToken("T2", str, 0) = "" Then Me.chkSerieWöchentlichMittwoch.Checked = True
                If m_BerechnungIntervall.getToken("T3", str, 0) = "" Then Me.chkSerieWöchentlichDonnerstag.Checked = True
                If m_BerechnungIntervall.getToken("T4", str, 0) = "" Then Me.chkSerieWöchentlichFreitag.Checked = True
                If m_BerechnungIntervall.getToken("T5", str, 0) = "" Then Me.chkSerieWöchentlichSamstag.Checked = True
                If m_BerechnungIntervall.getToken("T6", str, 0) = "" Then Me.chkSerieWöchentlichSonntag.Checked = True
            ElseIf strTemp = "2" Then
                ' monatlich
                Me.optMusterMonat.Checked = True
                intValue = CInt(m_BerechnungIntervall.getToken("I", str, -1))
                If intValue = 0 Then intValue = 1
                strMuster = m_BerechnungIntervall.getToken("S", str, -1)
                If strMuster = "0" Then
                    ' Serie Monatlich 1
                    Me.optSerieMonatlich1.Checked = True
                    ' Variant S0 stores the day in T and the month interval in I. Both are shown
                    ' as at least 1.
                    Me.nudSerieMonatlichIntervallTag.Value = Math.Max(CInt(m_BerechnungIntervall.getToken("T", str, -1)), 1)
                    Me.nudSerieMonatlichIntervallMonat1.Value = intValue
                ElseIf strMuster = "1" Then
                    ' Serie Monatlich 2
                    Me.optSerieMonatlich2.Checked = True
                    Me.nudSerieMonatlichIntervallMonat2.Value = intValue
                    ' Variant S1 stores the ordinal ID in X and the day ID in Y. Both are matched
                    ' by ID in their combos.
                    Me.setCboItem(m_BerechnungIntervall.getToken("X", str, -1), Me.cboSerieMonatlichIntervall)
                    Me.setCboItem(m_BerechnungIntervall.getToken("Y", str, -1), Me.cboSerieMonatlichTag)
                End If
            ElseIf strTemp = "3" Then
                ' jährlich
                Me.optMusterJahr.Checked = True
                strMuster = m_BerechnungIntervall.getToken("S", str, -1)
                If strMuster = "0" Then
                    ' Muster jährlich 1
                    Me.optSerieJährlich1.Checked = True
                    Me.nudSerieJährlichTag.Value = Math.Max(CInt(m_BerechnungIntervall.getToken("T", str, -1)), 1)
                    Me.setCboItem(m_BerechnungIntervall.getToken("X", str, -1), Me.cboSerieJährlichMonat1)
                ElseIf strMuster = "1" Then
                    ' Muster jährlich 2
                    Me.optSerieJährlich2.Checked = True
                    Me.setCboItem(m_BerechnungIntervall.getToken("I", str, -1), Me.cboSerieJährlichIntervall)
                    Me.setCboItem(m_BerechnungIntervall.getToken("T", str, -1), Me.cboSerieJährlichTag)
                    Me.setCboItem(m_BerechnungIntervall.getToken("X", str, -1), Me.cboSerieJährlichMonat2)
                End If
            End If

            ' A is applied before E, so dtpEnde.MinDate already follows the stored start when the
            ' end date is set. CDate parses with the current culture, just as CStr formatted the
            ' date in getValues.
            Me.dtpStart.Value = CDate(m_BerechnungIntervall.getToken("A", str, 0))
            Me.dtpEnde.Value = CDate(m_BerechnungIntervall.getToken("E", str, 0))
            strZeit = m_BerechnungIntervall.getToken("C", str, 0)
            ' An empty or "leer" value leaves the default time in place. The start time is also
            ' skipped when m_blnIntervallHeuteVorgabe is set, but the end time below has no such
            ' condition.
            If strZeit.Length > 0 And Not strZeit.Equals("leer") And Not m_blnIntervallHeuteVorgabe Then
                Me.dtpZeitStart.Value = CDate(strZeit)
            End If
            strZeit = m_BerechnungIntervall.getToken("D", str, 0)
            If strZeit.Length > 0 And Not strZeit.Equals("leer") Then
                Me.dtpZeitEnde.Value = CDate(m_BerechnungIntervall.getToken("D", str, 0))
            End If
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the first item whose ID equals sId converted with CDbl; for example, "10" in an
    ''' ordinal list selects "letzten". If nothing matches, the current selection stays, usually
    ''' index 0 from the pattern handler. A non-numeric sId makes CDbl throw, and the exception is
    ''' reported.
    ''' </summary>
    Private Sub setCboItem(ByVal sId As String, ByVal cbo As ComboBox)
        Dim i As Integer
        Dim itm As clsItemdata

        Try
            For i = 0 To cbo.Items.Count - 1
                itm = CType(cbo.Items(i), clsItemdata)
                If itm.ID = CDbl(sId) Then
                    cbo.SelectedIndex = i
                    Exit For
                End If

            Next i
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the string in the reverse order of setValues: the M pattern, then that pattern's
    ''' tokens, then the A and E dates, then C and D if the time frame is shown, each ending with
    ''' ";". The variable starts as Nothing, which &amp; treats as an empty string. Example: weekly
    ''' every 2 weeks on Monday and Friday gives "M1;I2;T0;T4;A…;E…;".
    ''' </summary>
    Private Function getValues() As String
        Dim i As Integer
        Dim tag1 As clsItemdata
        Dim tag2 As clsItemdata
        Dim monat As clsItemdata
        Dim strIntervall As String
        Try
            If Me.optMusterTag.Checked Then
                ' tägliche Ereignisse
                strIntervall = strIntervall & "M0;"
                ' Reads Text instead of Value, so an empty box falls back to 1. The X count is
                ' written even when the control is hidden.
                If Me.nudSerieTäglichAnzahl.Text = "" Then
                    i = 1
                Else
                    i = CInt(Me.nudSerieTäglichAnzahl.Text)
                End If
                strIntervall = strIntervall & "X" & CStr(i) & ";"
                ' Serie
                If Me.optSerieTäglich1.Checked Then
                    ' Serie täglich auf Intervalltage
                    strIntervall = strIntervall & "S0;"
                    ' Tagesintervall der Serie
                    If Me.nudSerieTäglichIntervall.Text = "" Then
                        i = 1
                    Else
                        i = CInt(Me.nudSerieTäglichIntervall.Text)
                    End If
                    strIntervall = strIntervall & "I" & CStr(i) & ";"
                ElseIf Me.optSerieTäglich2.Checked Then
                    strIntervall = strIntervall & "S1;"
                End If
            ElseIf Me.optMusterWoche.Checked Then
                strIntervall = strIntervall & "M1;"
                ' Intervall
                If Me.nudSerieWöchentlichIntervall.Text = "" Then
                    i = 1
                Else
                    i = CInt(Me.nudSerieWöchentlichIntervall.Text)
                End If
                strIntervall = strIntervall & "I" & CStr(i) & ";"
                ' Wochentage
                If Me.chkSerieWöchentlichMontag.Checked Then strIntervall = strIntervall & "T0;"
                If Me.chkSerieWöchentlichDienstag.Checked Then strIntervall = strIntervall & "T1;"
                If Me.chkSerieWöchentlichMittwoch.Checked Then strIntervall = strIntervall & "T2;"
                If Me.chkSerieWöchentlichDonnerstag.Checked Then strIntervall = strIntervall & "T3;"
                If Me.chkSerieWöchentlichFreitag.Checked Then strIntervall = strIntervall & "T4;"
                If Me.chkSerieWöchentlichSamstag.Checked Then strIntervall = strIntervall & "T5;"
                If Me.chkSerieWöchentlichSonntag.Checked Then strIntervall = strIntervall & "T6;"

            ElseIf Me.optMusterMonat.Checked Then
                ' Monatlich
                strIntervall = strIntervall & "M2;"
                If Me.optSerieMonatlich1.Checked Then
                    ' am x Tag des Monats y
                    strIntervall = strIntervall & "S0;"
                    ' Tag
                    If Me.nudSerieMonatlichIntervallTag.Text = "" Then
                        i = 1
                    Else
                        i = CInt(Me.nudSerieMonatlichIntervallTag.Text)
                    End If
                    strIntervall = strIntervall & "T" & CStr(i) & ";"
                    ' Monatsintervall
                    If Me.nudSerieMonatlichIntervallMonat1.Text = "" Then
                        i = 1
                    Else
                        i = CInt(Me.nudSerieMonatlichIntervallMonat1.Text)
                    End If
                    strIntervall = strIntervall & "I" & CStr(i) & ";"
                ElseIf Me.optSerieMonatlich2.Checked Then
                    ' If a combo has no selection, reading ID throws. The handler reports it, and
                    ' getValues then returns Nothing, which btnOK stores as the interval.
                    tag1 = CType(Me.cboSerieMonatlichIntervall.SelectedItem, clsItemdata)
                    tag2 = CType(Me.cboSerieMonatlichTag.SelectedItem, clsItemdata)
                    ' am x. Wochentag des y. Monats
                    strIntervall = strIntervall & "S1;"
                    ' Monatintervall
                    If Me.nudSerieMonatlichIntervallMonat2.Text = "" Then
                        i = 1
                    Else
                        i = CInt(Me.nudSerieMonatlichIntervallMonat2.Text)
                    End If
                    strIntervall = strIntervall & "I" & CStr(i) & ";"
                    ' x. Wochentag
                    strIntervall = strIntervall & "X" & CStr(tag1.ID) & ";"
                    ' Wochentag
                    strIntervall = strIntervall & "Y" & CStr(tag2.ID) & ";"
                End If
            ElseIf Me.optMusterJahr.Checked Then
                ' Jährlich
                strIntervall = strIntervall & "M3;"
                If Me.optSerieJährlich1.Checked Then
                    monat = CType(Me.cboSerieJährlichMonat1.SelectedItem, clsItemdata)
                    ' jeden x. Monats
                    strIntervall = strIntervall & "S0;"
                    ' x. Tag
                    If Me.nudSerieJährlichTag.Text = "" Then
                        i = 1
                    Else
                        i = CInt(Me.nudSerieJährlichTag.Text)
                    End If
                    strIntervall = strIntervall & "T" & CStr(i) & ";"
                    ' Monat
                    strIntervall = strIntervall & "X" & CStr(monat.ID) & ";"
                ElseIf Me.optSerieJährlich2.Checked Then
                    ' The yearly S1 variant writes ordinal, weekday and month IDs under I, T and
                    ' X, the letters setValues reads back for this variant.
                    tag1 = CType(Me.cboSerieJährlichIntervall.SelectedItem, clsItemdata)
                    tag2 = CType(Me.cboSerieJährlichTag.SelectedItem, clsItemdata)
                    monat = CType(Me.cboSerieJährlichMonat2.SelectedItem, clsItemdata)
                    strIntervall = strIntervall & "S1;"
                    ' x. Wochentag
                    strIntervall = strIntervall & "I" & CStr(tag1.ID) & ";"
                    ' Wochentag
                    strIntervall = strIntervall & "T" & CStr(tag2.ID) & ";"
                    ' Monat
                    strIntervall = strIntervall & "X" & CStr(monat.ID) & ";"
                End If
            End If
            ' Datumsbereich
            strIntervall = strIntervall & "A" & CStr(Me.dtpStart.Value) & ";"
            ' A and E are formatted by CStr with the current culture. setValues reads them back
            ' with CDate, so both must run under the same culture settings.
            strIntervall = strIntervall & "E" & CStr(Me.dtpEnde.Value) & ";"
            ' Zeitbereich
            If m_blnShowZeitraum Then
                ' C and D are written only when the time frame is shown. Without them, setValues
                ' finds no times and keeps its defaults.
                strIntervall = strIntervall & "C" & CStr(Me.dtpZeitStart.Value) & ";"
                strIntervall = strIntervall & "D" & CStr(Me.dtpZeitEnde.Value) & ";"
            End If
            ' Returned only when every step succeeded. After an exception the function returns
            ' Nothing.
            getValues = strIntervall
        Catch exc As Exception
            g_ErrorHandler.ErrorHandler(exc)
        End Try
    End Function

End Class
