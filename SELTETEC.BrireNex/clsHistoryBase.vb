' Keeps a versioned history of records in a database table. Each save writes a new row instead of
' changing the old one, and all rows of one record share fldErsterWert, the ID of their first
' version. Subclasses supply the table, the ID column, the save SQL and its parameters through the
' overridable members. Save adds the history parameters and clears fldIstLetzter on older versions
' in preSave. It then runs the subclass SQL, and postSave takes the new ID and makes a first
' version point to itself. The text properties query the same group to report when the record was
' created and last changed, and by whom.
Imports CoreLab.MySql

Public MustInherit Class clsHistoryBase
    Inherits GarriTro.clsXML

    Private m_intErsterWert As Integer          ' Teil der History, kennzeichnet alle Versionen
    Private m_datÄnderungsdatum As Date
    Private m_intUserRef As Integer             ' self-referencing, falls Wert selbst - Id des Users
    Private m_blnGelöscht As Boolean
    Private m_blnChanged As Boolean             ' kennzeichnet, dass Wert geändert wurde. Wenn true, dann bei Save neue Version anlegen
    Private m_Errorhandler As GarriTro.clsErrorHandler
    ''' <summary>
    ''' Database helper; every query in this class goes through its mySQLExecuteScalar,
    ''' mySQLExecuteNonQuery or myDataArraySingle.
    ''' </summary>
    Private m_DB As clsDB

#Region "public properties"

    Public ReadOnly Property HIS_Erstellt() As String
        Get
            Try
                ' getErstellt runs twice here, once for the date and once to find the user, so the
                ' property costs two queries plus the user-name lookup.
                Return "Erstellt: " & getErstellt().ToShortDateString() & " (" & getUserName(getErstellt()) & ")"
            Catch ex As Exception
                m_Errorhandler.ErrorHandler(ex)
            End Try
        End Get
    End Property

    Public ReadOnly Property HIS_LetzteÄnderung() As String
        Get
            Try
                ' Like HIS_Erstellt, this queries the latest change date twice: once for the text
                ' and once to pick the user who made that change.
                Return "Letzte Änderung: " & getLetzteÄnderung().ToShortDateString() & " (" & getUserName(getLetzteÄnderung()) & ")"
            Catch ex As Exception
                m_Errorhandler.ErrorHandler(ex)
            End Try
        End Get
    End Property

    ' geht alle Versionen durch und findet die Aktuelle (=Max(Änderungsdatum) zum angegebenen Datum durch. Gibt dann den Namen dieses Users zurück
    Private Function getUserName(ByVal datDatum As Date) As String
        Dim paramExec As MySqlParameter
        Dim strSQL As String
        Dim intUserID As Integer
        Dim arParams As New System.Collections.ArrayList
        Dim objResult As Object

        Try
            ' Picks the newest version (highest ID) of this record whose change date is not after
            ' datDatum. A missing user reference reads as 0 and a missing date as a fixed early
            ' placeholder, so such rows still count. Example: versions 7 and 12 changed before
            ' datDatum and 15 after it give the user of row 12.
            strSQL = "SELECT IFNULL(fldUserRef,0) AS UserRef FROM " & DBTabelle & " "
            strSQL &= "WHERE fldErsterWert=" & CStr(m_intErsterWert) & " "
            strSQL &= "AND IFNULL(fldAenderungsdatum,'1900-01-01')<=@1 "
            strSQL &= "ORDER BY " & DBSpalteID & " DESC LIMIT 1 "

            paramExec = New MySqlParameter("@1", DbType.DateTime)
            paramExec.Value = datDatum
            arParams.Add(paramExec)
            objResult = m_DB.mySQLExecuteScalar(strSQL, arParams)

            ' No version exists on or before the date, for example when datDatum lies before the
            ' first save.
            If objResult Is Nothing Then
                Return "???"
            Else
                intUserID = CInt(objResult)
            End If

            Return getUserNameFromID(intUserID)
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Private Function getLetzteÄnderung() As Date
        Dim strSQL As String
        Dim datÄnderungsdatum As DateTime
        Dim Result As Object

        Try
            ' Server unterstützt Max-Funktion auf daten nicht, da diese als Strings sortiert werden - daher vorher umstellen
            strSQL = "SELECT MAX(IFNULL(fldAenderungsdatum,'1900-01-01')) AS Datum, fldErsterWert FROM " & DBTabelle & " GROUP BY fldErsterWert HAVING fldErsterWert=" & CStr(m_intErsterWert)
            Result = m_DB.mySQLExecuteScalar(strSQL, Nothing)

            ' The scalar is the first column, the latest change date of the group; a group without
            ' rows falls back to the subclass's HIS_DATE_INF.
            If Result Is Nothing Then
                Return HIS_DATE_INF()
            Else
                datÄnderungsdatum = CDate(Result)
                Return datÄnderungsdatum
            End If
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Private Function getErstellt() As Date
        Dim strSQL As String
        Dim datÄnderungsdatum As DateTime
        Dim Result As Object

        Try
            ' Server unterstützt Min-Funktion auf daten nicht, da diese als Strings sortiert werden - daher vorher umstellen
            strSQL = "SELECT MIN(IFNULL(fldAenderungsdatum,'1900-01-01')) AS Datum, fldErsterWert FROM " & DBTabelle & " GROUP BY fldErsterWert HAVING fldErsterWert=" & CStr(m_intErsterWert)
            Result = m_DB.mySQLExecuteScalar(strSQL, Nothing)

            ' Same as getLetzteÄnderung but with MIN, so this is the date of the earliest version;
            ' a version without a date yields the placeholder.
            If Result Is Nothing Then
                Return HIS_DATE_INF()
            Else
                datÄnderungsdatum = CDate(Result)
                Return datÄnderungsdatum
            End If
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Public Property HIS_ChangedValues() As Boolean
        Get
            Return m_blnChanged
        End Get
        Set(ByVal Value As Boolean)
            m_blnChanged = Value
        End Set
    End Property

#End Region

#Region "public functions"

    Protected Sub loadHistoryValues()
        Dim strSQL As String
        Dim arValues() As Object

        Try
            ' An unsaved object (ID below 1) has no row to read, so the history fields keep their
            ' current values.
            If ID < 1 Then
                Exit Sub
            End If

            strSQL = "SELECT fldErsterWert, IFNULL(fldUserRef,0), IFNULL(fldGeloescht,0), IFNULL(fldAenderungsdatum,'1900-01-01') FROM " & DBTabelle & " WHERE " & DBSpalteID & "=" & CStr(ID)

            arValues = m_DB.myDataArraySingle(strSQL, Nothing)
            If arValues Is Nothing Then
                Exit Sub
            Else
                m_intErsterWert = CInt(arValues(0))
                m_intUserRef = CInt(arValues(1))
                ' Any nonzero fldGeloescht marks the version as deleted.
                m_blnGelöscht = Not (arValues(2) = 0)
                m_datÄnderungsdatum = CDate(arValues(3))
            End If
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the history fields from values the caller already has, without a query;
    ''' HIS_ChangedValues is left as it is.
    ''' </summary>
    Public Sub setHistoryValues(ByVal intErsterWert As Integer, ByVal intUserRef As Integer, ByVal blnGelöscht As Boolean, ByVal datÄnderungsdatum As Date)
        Try
            m_intErsterWert = intErsterWert
            m_intUserRef = intUserRef
            m_blnGelöscht = blnGelöscht
            m_datÄnderungsdatum = datÄnderungsdatum
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    Public Sub Save(Optional ByVal blnLöschen As Boolean = False, Optional ByVal intUserID As Integer = -1)
        Try
            ' The deleted flag always follows the argument, so a plain Save writes the new version
            ' as not deleted.
            HIS_Gelöscht = blnLöschen
            ' Saves only if the values changed, the ID equals the subclass's new-entry marker, or
            ' the entry is being deleted. Example: an unchanged, stored entry with blnLöschen
            ' False is skipped, but the same entry with blnLöschen True still writes a new,
            ' deleted version.
            If Not (HIS_ChangedValues Or ID = HIS_DB_NEW()) And Not HIS_Gelöscht Then
                ' Values is not changed and is NOT just valded - do not save anything!
                Exit Sub
            End If

            If Not checkNewEntry() Then
                Exit Sub
            End If

            HIS_SaveGelöscht(blnLöschen)

            ' The subclass's parameter list is extended with @H1 to @H3, which HIS_SaveSQL can use
            ' for the group key, the user and the deleted flag.
            Dim arParams As System.Collections.ArrayList = HIS_SaveParameters(intUserID)
            Dim paramSave As MySqlParameter

            paramSave = New MySqlParameter("@H1", DbType.Int32)
            paramSave.Value = HIS_ErsterWert
            arParams.Add(paramSave)

            paramSave = New MySqlParameter("@H2", DbType.Int32)
            ' A positive user ID passed in wins; otherwise the logged-in user from
            ' angemeldeterUserID is stored.
            paramSave.Value = IIf(intUserID > 0, intUserID, angemeldeterUserID())
            arParams.Add(paramSave)

            paramSave = New MySqlParameter("@H3", DbType.Int32)
            paramSave.Value = IIf(HIS_Gelöscht, 1, 0)
            arParams.Add(paramSave)

            ' Order matters: older versions lose fldIstLetzter before the new row is written, and
            ' postSave reads LAST_INSERT_ID right after the subclass SQL.
            preSave()

            m_DB.mySQLExecuteNonQuery(HIS_SaveSQL, arParams)

            postSave()

            ' Cleared only after the new version and its IDs are written.
            HIS_ChangedValues = False
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ' checks weather the entry can be saved. Eventually an error is shown if it should not be used.
    ' implement in order to show error messages
    Protected Overridable Function checkNewEntry() As Boolean
        ' The default lets every save through; an override can refuse the save and show its own
        ' message.
        Return True
    End Function

    Protected Function NewEntryExists() As Boolean
        Dim strSQL As String
        Dim intMaxID As Integer

        Try
            ' Highest ID in this record's group; 0 when the group has no rows.
            strSQL = "SELECT IFNULL(MAX(" & DBSpalteID & "),0) "
            strSQL &= "FROM  " & DBTabelle & " "
            strSQL &= "WHERE "
            strSQL &= "fldErsterWert=" & CStr(HIS_ErsterWert) & " "

            intMaxID = CInt(m_DB.mySQLExecuteScalar(strSQL, Nothing))
            ' No rows in the group means no newer version exists.
            If intMaxID = 0 Then
                Return False
            Else
                ' True when a newer version than this object exists. Example: group IDs 7, 12 and
                ' 15 with ID 12 give True, and with ID 15 give False.
                Return (ID < intMaxID)
            End If
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Private Sub preSave()
        Dim strSQL As String

        Try
            ' A first version has no group yet (ErsterWert 0 or less), so there are no older rows
            ' to clear.
            If HIS_ErsterWert > 0 Then
                strSQL = "UPDATE " & DBTabelle & " SET "
                strSQL &= "fldIstLetzter=0 "
                strSQL &= "WHERE "
                strSQL &= "fldErsterWert=" & CStr(HIS_ErsterWert)
                m_DB.mySQLExecuteNonQuery(strSQL, Nothing)
            End If
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    Private Sub postSave()
        Dim intNewID As Integer
        Dim strSQL As String

        Try
            strSQL = "SELECT LAST_INSERT_ID() "
            ' The inherited ID becomes the new row's ID, so the object now stands for the version
            ' just written.
            intNewID = CInt(m_DB.mySQLExecuteScalar(strSQL, Nothing))

            ' self-referencing with new ID if new insert
            ID = intNewID

            ' For a first version the group key is the row's own ID, which only exists after the
            ' insert; this second UPDATE writes it.
            If HIS_ErsterWert <= 0 Then
                ' update new entry with own ID
                strSQL = "UPDATE " & DBTabelle & " SET "
                strSQL &= "fldErsterWert=" & CStr(intNewID) & " "
                strSQL &= "WHERE "
                strSQL &= DBSpalteID & "=" & CStr(intNewID) & " "
                m_DB.mySQLExecuteNonQuery(strSQL, Nothing)

                ' update the internal first value with the new ID as well
                m_intErsterWert = intNewID
            End If
        Catch ex As Exception
            m_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

#End Region

#Region "Functions to overwrite"

    ' user reference of the loaded history entry
    Protected ReadOnly Property HIS_UserID() As Integer
        Get
            Return m_intUserRef
        End Get
    End Property

    ' Funktion überschreiben!
    ' muss den SQL-Befehl zurückliefern, um die History-Werte 
    ' zu schreiben. (HIS_SaveParameters muss unbedingt implementiert werden)
    Protected Overridable Function HIS_SaveSQL() As String
    End Function

    Protected Overridable Sub HIS_SaveCheck()
    End Sub

    Protected Overridable Sub HIS_SaveGelöscht(ByVal blnLöschen As Boolean)
    End Sub

    Protected Overridable Function HIS_SaveParameters(ByVal intUserID As Integer) As ArrayList
    End Function

    ''' <summary>
    ''' ID value that Save treats as an unsaved entry.
    ''' </summary>
    Protected Overridable Function HIS_DB_NEW() As Integer
    End Function

    ''' <summary>
    ''' Date reported when a record has no versions.
    ''' </summary>
    Protected Overridable Function HIS_DATE_INF() As DateTime
    End Function

    ''' <summary>
    ''' Turns a user reference into the name shown in the HIS_ texts.
    ''' </summary>
    Protected Overridable Overloads Function getUserNameFromID(ByVal intUserID As Integer) As String
    End Function

    Protected Overridable Function angemeldeterUserID() As Integer
    End Function

    ''' <summary>
    ''' The table and ID column names are spliced directly into every query in this class.
    ''' </summary>
    Protected Overridable ReadOnly Property DBSpalteID() As String
        Get
            Return ""
        End Get
    End Property

    Protected Overridable ReadOnly Property DBTabelle() As String
        Get
            Return ""
        End Get
    End Property

#End Region

#Region "HIS-Values: not changeable!"

    ''' <summary>
    ''' Group key shared by all versions; set by loadHistoryValues, setHistoryValues or postSave.
    ''' </summary>
    Public ReadOnly Property HIS_ErsterWert() As Integer
        Get
            Return m_intErsterWert
        End Get
    End Property

    Public Property HIS_Gelöscht() As Boolean
        Get
            Return m_blnGelöscht
        End Get
        Set(ByVal Value As Boolean)
            m_blnGelöscht = Value
        End Set
    End Property

    Public ReadOnly Property HIS_Änderungsdatum() As Date
        Get
            Return m_datÄnderungsdatum
        End Get
    End Property

#End Region

    Public Sub New(ByVal eh As GarriTro.clsErrorHandler, ByVal db As clsDB)
        m_Errorhandler = eh
        m_DB = db
    End Sub

End Class
