''' <summary>
''' Expands interval strings, made of ";"-separated entries that each consist of a letter code
''' followed by its value, into due days and per-day dose rates.
''' </summary>
Public Class clsBerechnungIntervall
    ''' <summary>
    ''' Maps each interval string to its Hashtable of due-day ticks. The days depend only on the
    ''' string, and nothing in this class removes entries.
    ''' </summary>
    Private hashIntervalle As Hashtable

#Region "Methoden zur Berechnung von Intervallen"
    ''' <summary>
    ''' Liefert bei Eingabe der Splitvalues den einer Variable z.B. "A" den dahinterstehenden Wert
    ''' </summary>
    ''' <param name="s">Variable, z.B. "A", "B", etc.</param>
    ''' <param name="splitValues">Datensatz im SplitValueArray gespltet</param>
    ''' <returns>Value hinter z.B. "A", "B", etc</returns>
    Public Function getToken(ByVal s As String, ByVal splitValues() As String, ByVal blnInteger As Integer) As String
        Try
            Dim i As Integer
            Dim strValue As String
            Dim strbuffer As String

            strbuffer = Join(splitValues, ";")

            ' A token absent from every element yields "leer" rather than Nothing.
            If strbuffer.IndexOf(s) = -1 Then
                strValue = "leer"
            Else
                For i = 0 To splitValues.GetUpperBound(0)
                    If splitValues(i).IndexOf(s) >= 0 Then
                        ' The value is everything after the first s.Length characters of the first
                        ' element that contains s anywhere, so s is expected at the start of its
                        ' element. An earlier element that merely contains s, such as "T3" when
                        ' looking for "T", wins. "I2" with s = "I" gives "2".
                        strValue = splitValues(i).Substring(s.Length, splitValues(i).Length - s.Length)
                        Exit For
                    End If
                Next
            End If

            ' blnInteger is an Integer. Any non-zero value such as -1 turns a missing or empty
            ' token into "0" so that CInt or CDbl can convert it. A value of 0 leaves "leer" in
            ' place, and the caller's conversion then throws into its Catch.
            If blnInteger Then
                If strValue = "leer" Or strValue = "" Then strValue = "0"
            End If

            Return strValue
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Liefert das Startdatum eines Intervalls
    ''' </summary>
    ''' <param name="strIntervall">Intervall</param>
    ''' <returns>Startdatum des Intervalls</returns>
    Public Function getDatumStart(ByVal strIntervall As String) As Date
        Try
            Dim arrIntervallSplit() As String
            arrIntervallSplit = strIntervall.Split(";".ToCharArray)
            ' A missing A gives CDate("leer"), which throws; the Catch then returns Nothing, which
            ' is Date.MinValue.
            getDatumStart = CDate(getToken("A", arrIntervallSplit, 0))
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
            getDatumStart = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Liefert das Enddatum eines Intervalls
    ''' </summary>
    ''' <param name="strIntervall">Intervall</param>
    ''' <returns>Endatum des Intervalls</returns>
    Public Function getDatumEnde(ByVal strIntervall As String) As Date
        Try
            Dim arrIntervallSplit() As String
            arrIntervallSplit = strIntervall.Split(";".ToCharArray)
            ' A missing E gives CDate("leer"), which throws; the Catch then returns Nothing, which
            ' is Date.MinValue.
            getDatumEnde = CDate(getToken("E", arrIntervallSplit, 0))
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
            getDatumEnde = Nothing
        End Try
    End Function

    Public Function getZeitEnde(ByVal strIntervall As String) As Date
        Try
            Dim strDatum As String
            Dim arrIntervallSplit() As String
            arrIntervallSplit = strIntervall.Split(";".ToCharArray)
            strDatum = getToken("D", arrIntervallSplit, 0)
            ' A rule without a time window has no D, and getToken returns "leer" for it.
            If strDatum.Length = 0 Or strDatum.Equals("leer") Then
                getZeitEnde = New Date(1900, 1, 1)
            Else
                getZeitEnde = CDate(strDatum)
            End If
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
            getZeitEnde = Nothing
        End Try
    End Function

    Public Function getZeitStart(ByVal strIntervall As String) As Date
        Try
            Dim strDatum As String
            Dim arrIntervallSplit() As String
            arrIntervallSplit = strIntervall.Split(";".ToCharArray)
            strDatum = getToken("C", arrIntervallSplit, 0)
            ' Same rule as in getZeitEnde, for token C.
            If strDatum.Length = 0 Or strDatum.Equals("leer") Then
                getZeitStart = New Date(1900, 1, 1)
            Else
                getZeitStart = CDate(strDatum)
            End If
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
            getZeitStart = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Liefert die Anzahl von Gaben für ein Datum im Intervall, 
    ''' wenn pro Tag weniger als einmal geben, Faktor bestimmen
    ''' </summary>
    ''' <param name="strIntervall">Intervall</param>
    ''' <returns>Anzahl von Gaben pro Tag</returns>
    Public Function getAnzahlProTagImIntervall(ByVal strIntervall As String, ByVal blnDurchschnitt As Boolean) As Double
        Try
            Dim arrIntervallSplit() As String
            Dim dblAnzahlTage As Double
            Dim i As Integer


            arrIntervallSplit = strIntervall.Split(";".ToCharArray)

            ' Outside the average mode, every weekly, monthly or yearly interval counts as one
            ' dose on a due day; only the daily mode (M = 0) returns the per-day count X. And
            ' evaluates both operands, so M is converted even when blnDurchschnitt is True.
            If Not blnDurchschnitt And CDbl(getToken("M", arrIntervallSplit, -1)) > 0 Then
                getAnzahlProTagImIntervall = 1
            Else
                ' The token string is compared with the numeric cases by implicit conversion. An M
                ' outside 0 to 3 leaves the result at 0, as does any error caught below.
                Select Case getToken("M", arrIntervallSplit, -1)
                    Case 0
                        'Betrachte durchschnittliche Anzahl über einen Tag (täglich)
                        getAnzahlProTagImIntervall = CDbl(getToken("X", arrIntervallSplit, -1))

                    Case 1
                        'Betrachte durchschnittliche Anzahl über eine Woche (wöchentlich)
                        dblAnzahlTage = 0
                        ' Counts the weekdays T0 to T6 that are present with an empty value. For
                        ' example, T0, T2 and T4 with I = 2 give 3 / (7 * 2), about 0.214 doses
                        ' per day.
                        For i = 0 To 6
                            If getToken("T" & CStr(i), arrIntervallSplit, 0) = "" Then
                                dblAnzahlTage += 1
                            End If
                        Next
                        getAnzahlProTagImIntervall = dblAnzahlTage / (7 * Math.Max(1, CDbl(getToken("I", arrIntervallSplit, -1))))

                    ' 30.4 stands for the days in a month; I = 3 gives 1 / 91.2, about 0.011 doses
                    ' per day.
                    Case 2
                        'Betrachte durchschnittliche Anzahl über einen Monat (monatlich)
                        getAnzahlProTagImIntervall = 1 / (Math.Max(1, CDbl(getToken("I", arrIntervallSplit, -1))) * 30.4)
                    ' The yearly rate always uses 365 days and does not read I.
                    Case 3
                        'Betrachte durchschnittliche Anzahl über ein Jahr (jährlich)
                        getAnzahlProTagImIntervall = 1 / (365)
                End Select
            End If

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Prüft, ob ein Datum im Intervall vorhanden ist
    ''' </summary>
    ''' <param name="datDatum">Datum</param>
    ''' <param name="strIntervall">Intervall</param>
    ''' <returns>Ja (true) oder Nein (false)</returns>
    Public Function imIntervallVorhanden(ByVal datDatum As Date, ByVal strIntervall As String) As Boolean
        Try
            Dim hashDatumIntervall As Hashtable

            ' An empty interval is answered with False without touching the cache.
            If strIntervall = "" Then imIntervallVorhanden = False : Exit Function
            If hashIntervalle Is Nothing Then hashIntervalle = New Hashtable

            ' Each distinct interval string is expanded once and then served from hashIntervalle.
            ' If IntervallTage failed, Nothing is cached, so every later call for the same string
            ' ends in the error handler and returns False.
            If Not hashIntervalle.ContainsKey(strIntervall) Then
                hashDatumIntervall = IntervallTage(strIntervall)
                hashIntervalle.Add(strIntervall, hashDatumIntervall)
            Else
                hashDatumIntervall = CType(hashIntervalle.Item(strIntervall), Hashtable)
            End If

            ' Lookup uses the midnight ticks of datDatum, while the daily and weekly lists store
            ' ticks built from datStart, including any time of day. A match in those modes
            ' therefore requires the A value to be a pure date.
            If hashDatumIntervall.ContainsKey(datDatum.Date.Ticks) Then
                imIntervallVorhanden = CBool(hashDatumIntervall.Item(datDatum.Date.Ticks))
            Else
                imIntervallVorhanden = False
            End If

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Bestimmt die entsprechenden Tage, die zu einem Intervall gehören
    ''' </summary>
    ''' <param name="strIntervall">Intervall</param>
    ''' <returns>Intervall Tage als Hashtable</returns>
    Public Function IntervallTage(ByVal strIntervall As String) As Hashtable
        Try
            Dim hashAntwort As New Hashtable
            Dim datStart, datEnde As Date
            Dim SplitValues() As String

            SplitValues = strIntervall.Split(";".ToCharArray)

            datStart = CDate(getToken("A", SplitValues, 0))
            datEnde = CDate(getToken("E", SplitValues, 0))

            ' An unknown M returns an empty Hashtable. A missing or unparsable A or E throws into
            ' the Catch, and the method then returns Nothing.
            Select Case getToken("M", SplitValues, -1)
                Case 0
                    hashAntwort = berechneTageTäglich(datStart, datEnde, SplitValues)
                Case 1
                    hashAntwort = berechneTageWöchentlich(datStart, datEnde, SplitValues)
                Case 2
                    hashAntwort = berechneTageMonatlich(datStart, datEnde, SplitValues)
                Case 3
                    hashAntwort = berechneTageJährlich(datStart, datEnde, SplitValues)
            End Select

            Return hashAntwort

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Intervall "täglich" -> "Alle x Tage"
    ''' </summary>
    ''' <param name="datStart">Startdatum</param>
    ''' <param name="datEnde">Enddatum</param>
    ''' <param name="splitValues">Werte des Intervalls</param>
    ''' <returns>Liste der relevanten Tage als Hashtable</returns>
    Private Function berechneTageTäglich(ByVal datStart As Date, ByVal datEnde As Date, ByVal splitValues() As String) As Hashtable
        Try
            Dim datBuffer As Date
            Dim hashListe As New Hashtable

            If CDbl(getToken("S", splitValues, -1)) = 0 Then
                datBuffer = datStart
                ' Start on the 1st with I = 3 and end on the 10th gives the 1st, 4th, 7th and 10th.
                Do Until datBuffer > datEnde
                    hashListe.Add(datBuffer.Ticks, True)
                    datBuffer = datBuffer.AddDays(Math.Max(1, CInt(getToken("I", splitValues, -1))))
                Loop
            ElseIf CDbl(getToken("S", splitValues, -1)) = 1 Then
                datBuffer = datStart
                Do Until datBuffer > datEnde
                    If Weekday(datBuffer, FirstDayOfWeek.Monday) <= 5 Then
                        'Wenn es ein Wochentag ist
                        hashListe.Add(datBuffer.Ticks, True)
                    End If
                    datBuffer = datBuffer.AddDays(1)
                Loop
            End If

            Return hashListe

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Intervall "wöchentlich" -> "Alle x Wochen jeden: ..." oder "Alle x Wochen am: ..." folgende Wochentage
    ''' </summary>
    ''' <param name="datStart">Startdatum</param>
    ''' <param name="datEnde">Enddatum</param>
    ''' <param name="splitValues">Werte des Intervalls</param>
    ''' <returns>Liste der relevanten Tage als Hashtable</returns>
    Private Function berechneTageWöchentlich(ByVal datStart As Date, ByVal datEnde As Date, ByVal splitValues() As String) As Hashtable
        Try
            Dim datBuffer As Date
            Dim hashListe As New Hashtable

            ' Starting one day early lets the loop add datStart itself on its first pass.
            datBuffer = datStart.AddDays(-1)
            Do
                datBuffer = datBuffer.AddDays(1)
                If datBuffer > datEnde Then Exit Do
                ' Weekday with Monday first, minus 1, maps Monday to T0 and Sunday to T6. A day is
                ' due only when that token is present with an empty value, because an absent token
                ' comes back as "leer".
                If getToken("T" & CStr(Weekday(datBuffer, FirstDayOfWeek.Monday) - 1), splitValues, 0) = "" Then
                    hashListe.Add(datBuffer.Ticks, True)
                End If

                ' On a Sunday the loop skips I-1 weeks. Example with I = 2: from Sunday the 7th the
                ' buffer jumps to Sunday the 14th and continues on Monday the 15th, which leaves the
                ' 8th to the 14th out.
                If Weekday(datBuffer, FirstDayOfWeek.Monday) = 7 Then
                    'Es ist das Ende einer Woche
                    datBuffer = datBuffer.AddDays(7 * (Math.Max(1, CInt(getToken("I", splitValues, -1))) - 1))
                    If datBuffer > datEnde Then Exit Do
                End If

            Loop

            Return hashListe

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Intervall "monatlich" -> "Alle x Monate am: .... " oder "Alle x Monate am: y te(n) y Wochentag(en)"
    ''' </summary>
    ''' <param name="datStart">Startdatum</param>
    ''' <param name="datEnde">Enddatum</param>
    ''' <param name="splitValues">Werte des Intervalls</param>
    ''' <returns>Liste der relevanten Tage als Hashtable</returns>
    Private Function berechneTageMonatlich(ByVal datStart As Date, ByVal datEnde As Date, ByVal splitValues() As String) As Hashtable
        Try
            Dim datBuffer As Date
            Dim hashListe As New Hashtable

            If CDbl(getToken("S", splitValues, -1)) = 0 Then
                ' Day T of January, moved on by AddMonths, is day T of the due month, or its last
                ' day where the month is shorter: T = 31 gives the 31st of January, the 28th of
                ' February and the 31st of March.
                datBuffer = DateSerial(Year(datStart), 1, CInt(getToken("T", splitValues, -1))).AddMonths(Month(datStart) - 1)
                If datBuffer < datStart Then
                    datBuffer = DateSerial(Year(datStart), 1, CInt(getToken("T", splitValues, -1))).AddMonths(Month(datStart))
                End If

                Do Until datBuffer > datEnde
                    hashListe.Add(datBuffer.Ticks, True)
                    datBuffer = DateSerial(Year(datBuffer), 1, CInt(getToken("T", splitValues, -1))).AddMonths(Month(datBuffer) - 1 + Math.Max(1, CInt(getToken("I", splitValues, -1))))
                Loop

            ElseIf CDbl(getToken("S", splitValues, -1)) = 1 Then

                ' With S = 1, X is the ordinal and Y the kind. A Y below 10 is a weekday (1 =
                ' Monday to 7 = Sunday), 10 is a calendar day and 20 is a working day from Monday
                ' to Friday. An X of 10 or more selects the last such day of the month instead of
                ' the n-th.
                Dim intWochentagnummer As Integer = CInt(getToken("X", splitValues, -1))
                Dim intWochentagart As Integer = CInt(getToken("Y", splitValues, -1))

                If intWochentagnummer < 10 Then
                    If intWochentagart < 10 Then
                        'Sonderfall, wenn der n-te x-tag des Monats gesucht ist
                        datBuffer = DateSerial(Year(datStart), Month(datStart), 1)
                        'Es wird als Ausgangstag zuerst der erste Tag des angegebenen Monats gewählt
                        Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                            datBuffer = datBuffer.AddDays(1)
                        Loop
                        'datBuffer steht jetzt auf dem ersten x-ten Tag des Monats (z.B. dem ersten Dienstag)
                        datBuffer = DateAdd("ww", intWochentagnummer - 1, datBuffer)
                        'datBuffer steht jetzt auf dem y-ten x-tag des Monats (Wenn x = Dienstag, dann z.B. dem zweiten Dienstag)
                        If datBuffer < datStart Then
                            'Wenn j.Wochentag des Monats vor dem gesuchten Datum liegt
                            datBuffer = DateSerial(Year(datStart), Month(datStart) + 1, 1)
                            'Es wird als Ausgangstag zuerst der erste Tag des Folgemonats gewählt
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                                datBuffer = datBuffer.AddDays(1)
                            Loop
                            datBuffer = DateAdd("ww", intWochentagnummer - 1, datBuffer)
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = DateSerial(Year(datBuffer), CInt(Month(datBuffer) + Math.Max(1, CInt(getToken("I", splitValues, -1)))), 1)
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                                datBuffer = datBuffer.AddDays(1)
                            Loop
                            datBuffer = DateAdd("ww", intWochentagnummer - 1, datBuffer)
                        Loop
                    ElseIf intWochentagart = 10 Then

                        'Wenn es der n-te Tag im Monat sein soll (unabhängig vom Wochentag)
                        datBuffer = DateSerial(Year(datStart), Month(datStart), intWochentagnummer)
                        ' A start on the same day is kept, because the test is strictly less than
                        ' datStart.
                        If datBuffer < datStart Then
                            'Wenn das Datum vor dem aktuellen liegt (Startdatum) dann Datum auf nächsten Monat
                            datBuffer = DateSerial(Year(datStart), Month(datStart) + 1, intWochentagnummer)
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = datBuffer.AddMonths(Math.Max(1, CInt(getToken("I", splitValues, -1))))
                        Loop
                    ElseIf intWochentagart = 20 Then
                        ' Begins on the last day of the previous month, so that the first AddDays
                        ' lands on day 1 and every Monday to Friday is counted. In a month that
                        ' starts on a Saturday, X = 1 gives Monday the 3rd.
                        datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), Month(datStart), 1))
                        'Es wird als Ausgangstag zuerst der letzte Tag des Vormonats gewählt
                        Dim tageDazu As Integer = 0
                        Do
                            datBuffer = datBuffer.AddDays(1)
                            If Weekday(datBuffer, FirstDayOfWeek.Monday) < 6 Then
                                tageDazu = tageDazu + 1
                            End If
                        Loop Until (tageDazu = intWochentagnummer)
                        If datBuffer < datStart Then
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), Month(datStart) + 1, 1))
                            tageDazu = 0
                            Do
                                datBuffer = datBuffer.AddDays(1)
                                If Weekday(datBuffer, FirstDayOfWeek.Monday) < 6 Then
                                    tageDazu = tageDazu + 1
                                End If
                            Loop Until (tageDazu = intWochentagnummer)
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = datBuffer.AddMonths(Math.Max(1, CInt(getToken("I", splitValues, -1))))
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datBuffer), Month(datBuffer), 1))
                            tageDazu = 0
                            Do
                                datBuffer = datBuffer.AddDays(1)
                                If Weekday(datBuffer, FirstDayOfWeek.Monday) < 6 Then
                                    tageDazu = tageDazu + 1
                                End If
                            Loop Until (tageDazu = intWochentagnummer)
                        Loop
                    End If

                ElseIf intWochentagart < 10 Then
                        datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), Month(datStart) + 1, 1))
                        Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                            datBuffer = datBuffer.AddDays(-1)
                        Loop
                        If datBuffer < datStart Then
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), Month(datStart) + 2, 1))
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                                datBuffer = datBuffer.AddDays(-1)
                            Loop
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datBuffer), CInt(Month(datBuffer) + Math.Max(1, CInt(getToken("I", splitValues, -1))) + 1), 1))
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                                datBuffer = datBuffer.AddDays(-1)
                            Loop
                        Loop

                Else
                    If intWochentagart = 10 Then
                        datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), Month(datStart) + 1, 1))
                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datBuffer), CInt(Month(datBuffer) + Math.Max(1, CInt(getToken("I", splitValues, -1))) + 1), 1))
                        Loop

                    ElseIf intWochentagart = 20 Then
                        datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), Month(datStart) + 1, 1))
                        ' A weekday below 6 is Monday to Friday, so the loop backs off Saturday
                        ' and Sunday to the last working day.
                        Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) < 6 'Sa oder So
                            datBuffer = datBuffer.AddDays(-1)
                        Loop
                        If datBuffer < datStart Then
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), Month(datStart) + 2, 1))
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) < 6 'Sa oder So
                                datBuffer = datBuffer.AddDays(-1)
                            Loop
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datBuffer), CInt(Month(datBuffer) + Math.Max(1, CInt(getToken("I", splitValues, -1))) + 1), 1))
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) < 6 'Sa oder So
                                datBuffer = datBuffer.AddDays(-1)
                            Loop
                        Loop
                    End If
                End If

            End If

            Return hashListe

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Intervall "jährlich" -> "Alle x Jahre am:..." oder "Alle x Jahre jeden y-ten x-Tag im..."
    ''' </summary>
    ''' <param name="datStart">Startdatum</param>
    ''' <param name="datEnde">Enddatum</param>
    ''' <param name="splitValues">Werte des Intervalls</param>
    ''' <returns>Liste der relevanten Tage als Hashtable</returns>
    Private Function berechneTageJährlich(ByVal datStart As Date, ByVal datEnde As Date, ByVal splitValues() As String) As Hashtable
        Try
            Dim datBuffer As Date
            Dim hashListe As New Hashtable

            ' Yearly dates always advance by exactly one year per step.
            If CDbl(getToken("S", splitValues, -1)) = 0 Then
                ' As in the monthly rule, day T of month X or the month's last day: the 29th of
                ' February falls on the 28th in a non-leap year.
                datBuffer = DateSerial(Year(datStart), 1, CInt(getToken("T", splitValues, -1))).AddMonths(CInt(getToken("X", splitValues, -1)) - 1)
                If datBuffer < datStart Then datBuffer = DateSerial(Year(datStart) + 1, 1, CInt(getToken("T", splitValues, -1))).AddMonths(CInt(getToken("X", splitValues, -1)) - 1)

                Do Until datBuffer > datEnde
                    hashListe.Add(datBuffer.Ticks, True)
                    datBuffer = DateSerial(Year(datBuffer) + 1, 1, CInt(getToken("T", splitValues, -1))).AddMonths(CInt(getToken("X", splitValues, -1)) - 1)
                Loop

            ElseIf CDbl(getToken("S", splitValues, -1)) = 1 Then
                Dim intWochentagnummer As Integer = CInt(getToken("I", splitValues, -1))
                Dim intWochentagart As Integer = CInt(getToken("T", splitValues, -1))
                Dim monat As Integer = CInt(getToken("X", splitValues, -1))

                If intWochentagnummer < 10 Then
                    If intWochentagart < 10 Then
                        'Sonderfall, wenn der n-te x-tag des Monats gesucht ist
                        datBuffer = DateSerial(Year(datStart), monat, 1)
                        'Es wird als Ausgangstag zuerst der erste Tag des angegebenen Monats gewählt
                        Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                            datBuffer = datBuffer.AddDays(1)
                        Loop
                        'datBuffer steht jetzt auf dem ersten x-ten Tag des Monats (z.B. dem ersten Dienstag)
                        datBuffer = datBuffer.AddDays((intWochentagnummer - 1) * 7)
                        'datBuffer steht jetzt auf dem y-ten x-tag des Monats (Wenn x = Dienstag, dann z.B. dem zweiten Dienstag)
                        If datBuffer < datStart Then
                            'Wenn j.Wochentag des Monats vor dem gesuchten Datum liegt
                            datBuffer = DateSerial(Year(datStart) + 1, monat, 1)
                            'Es wird als Ausgangstag zuerst der erste Tag des Monats im Folgejahr gewählt
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                                datBuffer = datBuffer.AddDays(1)
                            Loop
                            datBuffer = datBuffer.AddDays((intWochentagnummer - 1) * 7)
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = DateSerial(Year(datBuffer) + 1, monat, 1)
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                                datBuffer = datBuffer.AddDays(1)
                            Loop
                            datBuffer = datBuffer.AddDays((intWochentagnummer - 1) * 7)
                        Loop

                    ElseIf intWochentagart = 10 Then
                        'Wenn es der n-te Tag im Monat sein soll (unabhängig vom Wochentag)
                        datBuffer = DateSerial(Year(datStart), monat, intWochentagnummer)
                        If datBuffer < datStart Then
                            'Wenn das Datum vor dem aktuellen liegt (Startdatum) dann Datum auf nächste Periode
                            datBuffer = DateSerial(Year(datStart) + 1, monat, intWochentagnummer)
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = DateSerial(Year(datBuffer) + 1, monat, intWochentagnummer)
                        Loop

                    ElseIf intWochentagart = 20 Then
                        datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), monat, 1))
                        'Es wird als Ausgangstag zuerst der letzte Tag des Vormonats gewählt
                        Dim tageDazu As Integer = 0
                        Do
                            datBuffer = datBuffer.AddDays(1)
                            If Weekday(datBuffer, FirstDayOfWeek.Monday) < 6 Then
                                tageDazu = tageDazu + 1
                            End If
                        Loop Until (tageDazu = intWochentagnummer)
                        If datBuffer < datStart Then
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datStart) + 1, monat, 1))
                            tageDazu = 0
                            Do
                                datBuffer = datBuffer.AddDays(1)
                                If Weekday(datBuffer, FirstDayOfWeek.Monday) < 6 Then
                                    tageDazu = tageDazu + 1
                                End If
                            Loop Until (tageDazu = intWochentagnummer)
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datBuffer) + 1, monat, 1))
                            tageDazu = 0
                            Do
                                datBuffer = datBuffer.AddDays(1)
                                If Weekday(datBuffer, FirstDayOfWeek.Monday) < 6 Then
                                    tageDazu = tageDazu + 1
                                End If
                            Loop Until (tageDazu = intWochentagnummer)
                        Loop
                    End If

                Else
                    'Rückwärts
                    If intWochentagart < 10 Then
                        'datBuffer wird auf ersten Tag des folgenden Monats gesetzt
                        'Dann wird der Vortag genommen und berechnet, ob es der gesuchte Wochentag ist
                        'Sollte dies der Fall sein, so soll der selbe Tag im Folgejahr auch berechnet 
                        'und zu der Hashtable hinzugefügt werden (bis datBuffer größer als datEnde ist)
                        datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), monat + 1, 1))
                        Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                            datBuffer = datBuffer.AddDays(-1)
                        Loop
                        If datBuffer < datStart Then
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datStart) + 1, monat + 1, 1))
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                                datBuffer = datBuffer.AddDays(-1)
                            Loop
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            ' monat + 1 = 13 rolls into January of the next year, so for December
                            ' this yields the 31st of December.
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datBuffer) + 1, monat + 1, 1))
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) = intWochentagart
                                datBuffer = datBuffer.AddDays(-1)
                            Loop
                        Loop

                    ElseIf intWochentagart = 10 Then
                        'datBuffer wird auf den letzten Tag des Monats gesetzt
                        'Dann wird dieser Tag zur Liste hinzugefügt und ein Jahr weitergezählt
                        'Sollte das Datum kleiner datStart sein, so wird der letzte Tag des Monats im Folgejahr genommen
                        datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), monat + 1, 1))

                        If datBuffer < datStart Then
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datStart) + 1, monat + 1, 1))
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datBuffer) + 1, monat + 1, 1))
                        Loop

                    ElseIf intWochentagart = 20 Then
                        'datBuffer wird auf ersten Tag des folgenden Monats gesetzt
                        'Dann wird der Vortag genommen und bis zum letzten Arbeitstag zurückgezählt
                        'Der selbe Tag im Folgejahr wird auch berechnet 
                        'und zu der Hashtable hinzugefügt (bis datBuffer größer als datEnde ist)
                        datBuffer = DateAdd("d", -1, DateSerial(Year(datStart), monat + 1, 1))
                        Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) < 6
                            datBuffer = datBuffer.AddDays(-1)
                        Loop
                        If datBuffer < datStart Then
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datStart) + 1, monat + 1, 1))
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) < 6
                                datBuffer = datBuffer.AddDays(-1)
                            Loop
                        End If

                        Do Until datBuffer > datEnde
                            hashListe.Add(datBuffer.Ticks, True)
                            datBuffer = DateAdd("d", -1, DateSerial(Year(datBuffer) + 1, monat + 1, 1))
                            Do Until Weekday(datBuffer, FirstDayOfWeek.Monday) < 6
                                datBuffer = datBuffer.AddDays(-1)
                            Loop
                        Loop
                    End If
                End If
            End If

            Return hashListe

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function
#End Region 'Methoden zur Berechnung von Intervallen

    ''' <summary>
    ''' The error handler is a global created by the first instance only, and later instances reuse
    ''' it. Every Catch in this class reports through it and then returns the type's default:
    ''' Nothing, False, 0 or Date.MinValue.
    ''' </summary>
    Public Sub New()
        'Errorhandler initialisieren
        If g_Errorhandler Is Nothing Then g_Errorhandler = New clsErrorHandler(1)
    End Sub

End Class
