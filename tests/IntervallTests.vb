Imports SELTETEC.GarriTro

''' <summary>
''' Interval rules: the coded strings that frmSelectIntervall writes, read by clsBerechnungIntervall,
''' and the dialog itself.
''' </summary>
Public Class IntervallTests

    ''' <summary>
    ''' A rule with its date range written as the dialog writes it (CStr of the dates).
    ''' </summary>
    Private Shared Function Rule(ByVal strRule As String, ByVal strStart As String, ByVal strEnde As String) As String
        ' CDate and CStr format the dates in the current culture, the same text the dialog writes;
        ' the rule text, the A start token and the E end token each end in a semicolon.
        Return strRule & "A" & CStr(CDate(strStart)) & ";E" & CStr(CDate(strEnde)) & ";"
    End Function

    <Theory>
    <InlineData("M0;X1;S0;I3;", "2026-01-01", "2026-01-10", "2026-01-01 2026-01-04 2026-01-07 2026-01-10")>
    <InlineData("M0;X1;S1;", "2026-01-02", "2026-01-06", "2026-01-02 2026-01-05 2026-01-06")>
    <InlineData("M1;I2;T0;T4;", "2026-01-05", "2026-01-25", "2026-01-05 2026-01-09 2026-01-19 2026-01-23")>
    <InlineData("M1;I1;T0;T4;", "2026-01-05", "2026-02-01", "2026-01-05 2026-01-09 2026-01-12 2026-01-16 2026-01-19 2026-01-23 2026-01-26 2026-01-30")>
    <InlineData("M2;S0;T31;I1;", "2026-01-15", "2026-04-30", "2026-01-31 2026-02-28 2026-03-31 2026-04-30")>
    <InlineData("M2;S0;T15;I2;", "2026-01-15", "2026-05-31", "2026-01-15 2026-03-15 2026-05-15")>
    <InlineData("M2;S1;I1;X2;Y3;", "2026-01-01", "2026-03-31", "2026-01-14 2026-02-11 2026-03-11")>
    <InlineData("M2;S1;I1;X3;Y10;", "2026-02-03", "2026-04-30", "2026-02-03 2026-03-03 2026-04-03")>
    <InlineData("M2;S1;I1;X1;Y20;", "2026-08-01", "2026-09-30", "2026-08-03 2026-09-01")>
    <InlineData("M2;S1;I1;X10;Y5;", "2026-01-01", "2026-03-31", "2026-01-30 2026-02-27 2026-03-27")>
    <InlineData("M2;S1;I2;X10;Y10;", "2026-01-10", "2026-07-31", "2026-01-31 2026-03-31 2026-05-31 2026-07-31")>
    <InlineData("M2;S1;I1;X10;Y20;", "2026-05-01", "2026-07-31", "2026-05-29 2026-06-30 2026-07-31")>
    <InlineData("M2;S1;X2;Y3;", "2026-01-01", "2026-03-31", "2026-01-14 2026-02-11 2026-03-11")>
    <InlineData("M2;S1;X1;Y20;", "2026-08-01", "2026-09-30", "2026-08-03 2026-09-01")>
    <InlineData("M2;S1;X10;Y5;", "2026-01-01", "2026-03-31", "2026-01-30 2026-02-27 2026-03-27")>
    <InlineData("M2;S1;X10;Y10;", "2026-01-10", "2026-03-31", "2026-01-31 2026-02-28 2026-03-31")>
    <InlineData("M2;S1;X10;Y20;", "2026-05-01", "2026-07-31", "2026-05-29 2026-06-30 2026-07-31")>
    <InlineData("M3;S0;T29;X2;", "2028-01-01", "2032-12-31", "2028-02-29 2029-02-28 2030-02-28 2031-02-28 2032-02-29")>
    <InlineData("M3;S0;T31;X4;", "2026-01-01", "2027-12-31", "2026-04-30 2027-04-30")>
    <InlineData("M3;S0;T24;X12;", "2026-01-01", "2026-06-30", "")>
    <InlineData("M3;S1;I1;T1;X5;", "2026-06-01", "2028-12-31", "2027-05-03 2028-05-01")>
    <InlineData("M3;S1;I2;T10;X3;", "2026-01-01", "2027-12-31", "2026-03-02 2027-03-02")>
    <InlineData("M3;S1;I1;T20;X8;", "2026-01-01", "2027-12-31", "2026-08-03 2027-08-02")>
    <InlineData("M3;S1;I10;T5;X12;", "2026-01-01", "2027-12-31", "2026-12-25 2027-12-31")>
    <InlineData("M3;S1;I10;T10;X2;", "2027-01-01", "2028-12-31", "2027-02-28 2028-02-29")>
    <InlineData("M3;S1;I10;T20;X5;", "2026-01-01", "2027-12-31", "2026-05-29 2027-05-31")>
    Public Sub DueDaysOfEachForm(ByVal strRule As String, ByVal strStart As String, ByVal strEnde As String, ByVal strExpected As String)
        Dim berechnung As New clsBerechnungIntervall
        Dim strIntervall As String = Rule(strRule, strStart, strEnde)
        ' IntervallTage returns a dictionary keyed by tick counts; the keys are sorted and turned
        ' back into dates, so the comparison does not depend on dictionary order.
        Dim arrDays() As Date = berechnung.IntervallTage(strIntervall).Keys.Cast(Of Long).OrderBy(Function(l) l).Select(Function(l) New Date(l)).ToArray()
        Assert.Equal(strExpected.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) CDate(s)), arrDays)
        ' With no due day there is nothing to test membership against.
        If arrDays.Length = 0 Then Return
        ' The first due day must be found in the interval, and the day before it must not be,
        ' whether that day lies before the range or before the first due day.
        Assert.True(berechnung.imIntervallVorhanden(arrDays(0), strIntervall))
        Assert.False(berechnung.imIntervallVorhanden(arrDays(0).AddDays(-1), strIntervall))
    End Sub

    ''' <summary>
    ''' Each row gives a rule, whether to average, and the expected count per day; the third row
    ''' shows that without averaging the same rule counts as 1 per day.
    ''' </summary>
    <Theory>
    <InlineData("M0;X3;S0;I2;", True, 3.0)>
    <InlineData("M1;I2;T0;T2;T4;", True, 3 / 14)>
    <InlineData("M1;I2;T0;T2;T4;", False, 1.0)>
    <InlineData("M2;S0;T1;I3;", True, 1 / 91.2)>
    <InlineData("M1;T0;T2;T4;", True, 3 / 7)>
    <InlineData("M2;S0;T1;", True, 1 / 30.4)>
    <InlineData("M3;S0;T1;X1;", True, 1 / 365)>
    Public Sub DosesPerDay(ByVal strRule As String, ByVal blnDurchschnitt As Boolean, ByVal dblExpected As Double)
        ' Every row uses one whole year; the comparison uses 9 decimal places because values such
        ' as 1 / 91.2 have no exact Double form.
        Assert.Equal(dblExpected, New clsBerechnungIntervall().getAnzahlProTagImIntervall(Rule(strRule, "2026-01-01", "2026-12-31"), blnDurchschnitt), 9)
    End Sub

    <Fact>
    Public Sub TokensDatesAndTimes()
        Dim berechnung As New clsBerechnungIntervall
        ' getToken finds an entry beginning with the given name and returns the rest of it, so
        ' "I2" gives "2" and an exact "T0" gives an empty string.
        Assert.Equal("2", berechnung.getToken("I", {"M1", "I2", "T0"}, 0))
        Assert.Equal("", berechnung.getToken("T0", {"M1", "I2", "T0"}, 0))
        ' When no entry matches, the fallback depends on the last argument: "leer" for 0 and "0"
        ' for -1.
        Assert.Equal("leer", berechnung.getToken("X", {"M1", "I2"}, 0))
        Assert.Equal("0", berechnung.getToken("X", {"M1", "I2"}, -1))
        ' The C token carries a start time; the D token is present but empty.
        Dim strIntervall As String = Rule("M0;X1;S0;I1;", "2026-03-01", "2026-04-01") & "C" & CStr(#3/1/2026 8:30:00 AM#) & ";D;"
        Assert.Equal(#3/1/2026#, berechnung.getDatumStart(strIntervall))
        Assert.Equal(#4/1/2026#, berechnung.getDatumEnde(strIntervall))
        Assert.Equal(#3/1/2026 8:30:00 AM#, berechnung.getZeitStart(strIntervall))
        ' An empty D token gives the same fallback date as a rule with no C or D token at all.
        Assert.Equal(New Date(1900, 1, 1), berechnung.getZeitEnde(strIntervall))
        ' A rule without a time window holds neither C nor D.
        Assert.Equal(New Date(1900, 1, 1), berechnung.getZeitStart(Rule("M0;X1;S1;", "2026-03-01", "2026-04-01")))
        Assert.Equal(New Date(1900, 1, 1), berechnung.getZeitEnde(Rule("M0;X1;S1;", "2026-03-01", "2026-04-01")))
        ' An empty rule contains no day.
        Assert.False(berechnung.imIntervallVorhanden(#3/1/2026#, ""))
    End Sub

    ''' <summary>
    ''' Opens the dialog with a rule, runs the step in it, and returns the dialog after it closed.
    ''' </summary>
    Private Shared Function ShowDialog(ByVal strIntervall As String, ByVal blnZeitraum As Boolean, ByVal stepInDialog As Action(Of frmSelectIntervall)) As frmSelectIntervall
        Dim dlg As New frmSelectIntervall
        dlg.Fill(True, True, strIntervall, "Regel", blnZeitraum, False)
        Ui.Later(Sub() stepInDialog(dlg))
        Ui.Run(Sub() dlg.ShowDialog())
        Return dlg
    End Function

    <Theory>
    <InlineData("M0;X2;S0;I3;")>
    <InlineData("M0;X1;S1;")>
    <InlineData("M1;I2;T1;T6;")>
    <InlineData("M2;S0;T15;I3;")>
    <InlineData("M2;S1;I2;X10;Y5;")>
    <InlineData("M2;S1;I1;X10;Y10;")>
    <InlineData("M2;S1;I1;X1;Y20;")>
    <InlineData("M3;S0;T24;X12;")>
    <InlineData("M3;S1;I3;T20;X8;")>
    Public Sub DialogWritesBackTheRuleItLoaded(ByVal strRule As String)
        ' The range spans eighteen months so that each row's rule yields due days, which the last
        ' check needs; with the time window off, the dialog writes no C or D token and must return
        ' the rule text unchanged.
        Dim strIntervall As String = Rule(strRule, "2026-01-01", "2027-06-30")
        ' Pressing OK at once, without touching a control, shows that loading into the controls
        ' and writing back loses nothing.
        Dim dlg As frmSelectIntervall = ShowDialog(strIntervall, False, Sub(d) d.btnOK.PerformClick())
        Assert.Equal(strIntervall, dlg.Intervall)
        Assert.Equal("Regel", dlg.IntervallBezeichnung)
        Assert.NotEmpty(New clsBerechnungIntervall().IntervallTage(dlg.Intervall).Keys)
    End Sub

    <Fact>
    Public Sub DialogReturnsWhatTheControlsShowWithTheTimeWindow()
        Dim dlg As frmSelectIntervall = ShowDialog("", True, Sub(d)
                                                                 d.optMusterWoche.Checked = True
                                                                 d.chkSerieWöchentlichMittwoch.Checked = True
                                                                 d.nudSerieWöchentlichIntervall.Value = 2
                                                                 d.dtpStart.Value = #2/2/2026#
                                                                 d.dtpEnde.Value = #3/31/2026#
                                                                 d.dtpZeitStart.Value = #2/2/2026 9:00:00 AM#
                                                                 d.dtpZeitEnde.Value = #2/2/2026 10:00:00 AM#
                                                                 d.tbIntervallBezeichnung.Text = "Mittwochs"
                                                                 d.btnOK.PerformClick()
                                                             End Sub)
        ' The expected text puts the pattern tokens first, then the start and end dates, then the
        ' C and D times; the name from the text box is not part of the rule.
        Assert.Equal("M1;I2;T2;" & Rule("", "2026-02-02", "2026-03-31") & "C" & CStr(#2/2/2026 9:00:00 AM#) & ";D" & CStr(#2/2/2026 10:00:00 AM#) & ";", dlg.Intervall)
        Assert.Equal("Mittwochs", dlg.IntervallBezeichnung)
        Dim berechnung As New clsBerechnungIntervall
        ' With an interval of 2, the first chosen weekday in the range is due and the same weekday
        ' one week later is not.
        Assert.True(berechnung.imIntervallVorhanden(#2/4/2026#, dlg.Intervall))
        Assert.False(berechnung.imIntervallVorhanden(#2/11/2026#, dlg.Intervall))
        Assert.Equal(#2/2/2026 9:00:00 AM#, berechnung.getZeitStart(dlg.Intervall))
    End Sub

    <Fact>
    Public Sub DialogKeepsOpenOnMissingNameOrTimeWindowAndCancelReturnsEmpty()
        Dim lstMessages As New List(Of String)
        Dim dlg As frmSelectIntervall = ShowDialog(Rule("M0;X1;S1;", "2026-01-01", "2026-02-01"), True, Sub(d)
            ' Each setup breaks one check: first an empty name, then an end time equal to the
            ' start time.
            For Each setup As Action In {Sub() d.tbIntervallBezeichnung.Text = "", Sub() d.dtpZeitEnde.Value = d.dtpZeitStart.Value}
                setup()
                Ui.OnMessage(Sub(strText) lstMessages.Add(strText))
                d.btnOK.PerformClick()
                ' A failed check shows a message and keeps the dialog open.
                Assert.True(d.Visible)
                ' The name is restored so that in the second round only the time window fails.
                d.tbIntervallBezeichnung.Text = "Regel"
            Next
            ' Cancel closes the dialog and leaves both results empty, even though a rule was
            ' loaded.
            d.btnCancel.PerformClick()
        End Sub)
        Assert.Equal({"Bitte geben Sie eine Bezeichnung für das Intervall ein", "Das Ende des Termins muß nach dem Beginn kommen."}, lstMessages)
        Assert.Equal("", dlg.Intervall)
        Assert.Equal("", dlg.IntervallBezeichnung)
    End Sub

End Class
