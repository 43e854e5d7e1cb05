' Translates interface texts: callers pass the German text itself as the key, and getItem passes
' it to one of two lookup tables depending on Language. The German table returns each key
' unchanged, and the English table maps it to English text. Both tables return the key itself for
' anything they do not list. Language must be set before texts are fetched, because its backing
' field starts at 0, which matches neither enum member.
Imports System.Threading

Public Class clsI18N

#Region "Aufzählungen und Konstanten"

    'Unterstützte Sprachen
    Public Enum ENM_LANGUAGE
        ''' <summary>
        ''' getItem handles only these two members, so a new language needs its own member, its own
        ''' lookup function and a new Case in getItem.
        ''' </summary>
        Deutsch = 1
        Englisch = 2
    End Enum

#End Region

#Region "Properties"

    'Aktuelle Sprache
    Private m_enmLanguage As ENM_LANGUAGE
    ''' <summary>
    ''' getItem reads this on every call, so a change affects all later lookups at once. Texts
    ''' fetched earlier, such as column captions, keep the old language.
    ''' </summary>
    Public Property Language() As ENM_LANGUAGE
        Get
            Language = m_enmLanguage
        End Get
        Set(value As ENM_LANGUAGE)
            m_enmLanguage = value
        End Set
    End Property

#End Region

#Region "Übersetzung"

    'Gibt das Item in der Sprache "Language" zurück
    Public Function getItem(ByVal sItem As String, Optional ByVal sZusatz1 As String = "", Optional ByVal sZusatz2 As String = "", Optional ByVal sZusatz3 As String = "") As String
        Try
            ' If Language is 0 or any other unlisted value, no Case matches and the function
            ' returns Nothing, the default for an unassigned String result. The same happens after
            ' an exception has been passed to myErrorHandler.
            Select Case Language
                Case ENM_LANGUAGE.Deutsch
                    getItem = getItemDeutsch(sItem, sZusatz1, sZusatz2, sZusatz3)
                Case ENM_LANGUAGE.Englisch
                    getItem = getItemEnglisch(sItem, sZusatz1, sZusatz2, sZusatz3)
            End Select
        Catch ex As Exception
            myErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Every listed case returns its own key, so a German lookup always yields the key text. Both
    ''' tables list the same 35 keys.
    ''' </summary>
    Private Function getItemDeutsch(ByVal sItem As String, Optional ByVal sZusatz1 As String = "", Optional ByVal sZusatz2 As String = "", Optional ByVal sZusatz3 As String = "") As String
        Try
            ' Because Case Else returns the key, a text missing here still appears correctly in
            ' German. Adding a key to the English table alone is enough for it to work in both
            ' languages.
            Select Case sItem
                Case "Datei"
                    Return "Datei"
                Case "Datenbankverbindung"
                    Return "Datenbankverbindung"
                Case "Beenden"
                    Return "Beenden"
                Case "Sonstiges"
                    Return "Sonstiges"
                Case "Sprache"
                    Return "Sprache"
                Case "Deutsch"
                    Return "Deutsch"
                Case "Englisch"
                    Return "Englisch"
                Case "Über MOM"
                    Return "Über MOM"
                Case "Empfangen (kB)"
                    Return "Empfangen (kB)"
                Case "Gesendet (kB)"
                    Return "Gesendet (kB)"
                Case "Abfragen"
                    Return "Abfragen"
                Case "Empfangen (kB/s)"
                    Return "Empfangen (kB/s)"
                Case "Gesendet (kB/s)"
                    Return "Gesendet (kB/s)"
                Case "Abfragen/s"
                    Return "Abfragen/s"
                Case "Verbindungen"
                    Return "Verbindungen"
                Case "MOM - MySQL Online Monitoring"
                    Return "MOM - MySQL Online Monitoring"
                Case "Zeit"
                    Return "Zeit"
                Case "Einstellungen"
                    Return "Einstellungen"
                Case "Abfrageintervall (s)"
                    Return "Abfrageintervall (s)"
                Case "Legende"
                    Return "Legende"
                Case "Max. Verbindungen"
                    Return "Max. Verbindungen"
                Case "Abbrechen"
                    Return "Abbrechen"
                Case "Langsame Abfragen"
                    Return "Langsame Abfragen"
                Case "Laufzeit (s)"
                    Return "Laufzeit (s)"
                Case "Abgebrochene Clients"
                    Return "Abgebrochene Clients"
                Case "Abgebrochene Verbindungen"
                    Return "Abgebrochene Verbindungen"
                Case "Threads erzeugt"
                    Return "Threads erzeugt"
                Case "Threads verbunden"
                    Return "Threads verbunden"
                Case "Datenexport"
                    Return "Datenexport"
                Case "Threads laufend"
                    Return "Threads laufend"
                ' The key is a file-dialog filter with two description and pattern pairs separated
                ' by pipes. A translation must keep the same number of pipes and leave the
                ' patterns unchanged.
                Case "XML-Dateien (*.xml)|*.xml|Alle Dateien (*.*)|*.*"
                    Return "XML-Dateien (*.xml)|*.xml|Alle Dateien (*.*)|*.*"
                Case "Daten speichern"
                    Return "Daten speichern"
                Case "Noch keine Daten vorhanden..."
                    Return "Noch keine Daten vorhanden..."
                Case "Bitte kaufen Sie die Vollversion."
                    Return "Bitte kaufen Sie die Vollversion."
                ' Keys must match character for character, including punctuation and the whole
                ' sentence. If the wording is changed where a text is requested, it must be
                ' changed in both tables too, or the English lookup returns the German key.
                Case "In der Testversion können Sie nur maximal 15 Minuten Daten aufzeichnen. Bitte starten Sie das Programm neu oder kaufen Sie die Vollversion."
                    Return "In der Testversion können Sie nur maximal 15 Minuten Daten aufzeichnen. Bitte starten Sie das Programm neu oder kaufen Sie die Vollversion."
                Case Else
                    Return sItem
            End Select
        Catch ex As Exception
            myErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' For example, "Datei" yields "File", while an unlisted key such as "Hilfe" comes back as
    ''' "Hilfe" and appears in German in the English interface.
    ''' </summary>
    Private Function getItemEnglisch(ByVal sItem As String, Optional ByVal sZusatz1 As String = "", Optional ByVal sZusatz2 As String = "", Optional ByVal sZusatz3 As String = "") As String
        Try
            Select Case sItem
                Case "Datei"
                    Return "File"
                Case "Datenbankverbindung"
                    Return "Database Connection"
                Case "Beenden"
                    Return "Exit"
                Case "Sonstiges"
                    Return "Options"
                Case "Sprache"
                    Return "Language"
                Case "Deutsch"
                    Return "German"
                Case "Englisch"
                    Return "English"
                Case "Über MOM"
                    Return "About MOM"
                Case "Empfangen (kB)"
                    Return "Received (kB)"
                Case "Gesendet (kB)"
                    Return "Sent (kB)"
                Case "Abfragen"
                    Return "Queries"
                Case "Empfangen (kB/s)"
                    Return "Received (kB/s)"
                Case "Gesendet (kB/s)"
                    Return "Sent (kB/s)"
                Case "Abfragen/s"
                    Return "Queries/s"
                Case "Verbindungen"
                    Return "Connections"
                Case "MOM - MySQL Online Monitoring"
                    Return "MOM - MySQL Online Monitoring"
                Case "Zeit"
                    Return "Timestamp"
                Case "Einstellungen"
                    Return "Settings"
                Case "Datenexport"
                    Return "Export data"
                Case "Abfrageintervall (s)"
                    Return "Timer interval (s)"
                Case "Legende"
                    Return "Legend"
                Case "Abbrechen"
                    Return "Cancel"
                Case "Max. Verbindungen"
                    Return "Max. connections"
                Case "Langsame Abfragen"
                    Return "Slow queries"
                Case "Laufzeit (s)"
                    Return "Uptime (s)"
                Case "Abgebrochene Clients"
                    Return "Aborted clients"
                Case "Abgebrochene Verbindungen"
                    Return "Aborted connections"
                Case "Threads erzeugt"
                    Return "Threads created"
                Case "Threads verbunden"
                    Return "Threads connected"
                Case "Threads laufend"
                    Return "Threads running"
                Case "XML-Dateien (*.xml)|*.xml|Alle Dateien (*.*)|*.*"
                    Return "xml files (*.xml)|*.xml|All files (*.*)|*.*"
                Case "Daten speichern"
                    Return "Save data"
                Case "Noch keine Daten vorhanden..."
                    Return "No data available..."
                Case "Bitte kaufen Sie die Vollversion."
                    Return "Please purchase the full version."
                Case "In der Testversion können Sie nur maximal 15 Minuten Daten aufzeichnen. Bitte starten Sie das Programm neu oder kaufen Sie die Vollversion."
                    Return "You can only collect data for 15 minutes in the free trial version. Please purchase the full version."
                Case Else
                    Return sItem
            End Select
        Catch ex As Exception
            ' After the handler returns, the function yields Nothing rather than the key.
            myErrorHandler(ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' The constructor leaves Language at 0, which getItem does not handle, so Language must be
    ''' assigned right after construction, as Initialisierungen does.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
