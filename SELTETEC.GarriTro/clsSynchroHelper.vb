' Provides the shared steps for exchanging files between the PC and a Windows CE device over an
' OpenNETCF RAPI connection, for subclasses that define the actual synchronisation. The
' constructor creates the RAPI object and the progress window. RapiConnect then opens the
' connection and hands over to KillApplication when no device is present. Most device helpers
' first call checkConnection, which waits a few seconds for a lost connection before ending the
' application. File names are appended directly to m_strPfadLokal and m_strPfadEntfernt, which
' subclasses fill in before transferring. Most helpers report failure through a Boolean and the
' global error handler instead of throwing.
Option Strict Off

Imports OpenNETCF.Desktop.Communication
Imports System.Text

Public MustInherit Class clsSynchroHelper

    ''' <summary>
    ''' The single connection object used by every helper; it is created in the constructor and
    ''' opened by RapiConnect.
    ''' </summary>
    Private WithEvents m_rapi As RAPI

    ''' <summary>
    ''' Device folder prefix; file names are concatenated without a separator, so it needs a
    ''' trailing backslash.
    ''' </summary>
    Protected m_strPfadEntfernt As String
    ''' <summary>
    ''' Local folder prefix, joined to file names the same way, so it also needs a trailing
    ''' backslash.
    ''' </summary>
    Protected m_strPfadLokal As String
    Protected m_strPDAName As String
    Protected m_intSynchrologID As Int32
    Protected fInfo As frmInfoSynchronisation
    ''' <summary>
    ''' Number of seconds checkConnection keeps polling before giving up.
    ''' </summary>
    Private Const RAPI_TIMEOUT As Int32 = 5

#Region "Subs und Funktionen"

    ''' <summary>
    ''' Empty hook called after each showInfo line; a subclass can override it to let the progress
    ''' window repaint during long copies.
    ''' </summary>
    Protected Overridable Sub DoEvents()
    End Sub

    ''' <summary>
    ''' Polls Connected once a second and compares only the Seconds component of the elapsed time,
    ''' which for waits under a minute equals whole seconds. A missing connection therefore stops
    ''' after about six polls, once 6 &gt; 5. On timeout the user is told and
    ''' clsCommons.KillApplication is called.
    ''' </summary>
    Private Sub checkConnection()
        Try

            Dim blnReturn As Boolean = True

            If m_rapi Is Nothing Then
                blnReturn = False
            End If

            'Timeout 5 Sekunden
            Dim dtm As Date = Now
            Do
                blnReturn = m_rapi.Connected
                If blnReturn = False Then
                    System.Threading.Thread.Sleep(1000)
                End If
            Loop Until (blnReturn = True) Or (Now.Subtract(dtm).Seconds > RAPI_TIMEOUT)

            If blnReturn = False Then
                MsgBox("Die Verbindung zum PDA wurde getrennt. Bitte starten Sie den Vorgang erneut.")
                clsCommons.KillApplication()
            End If

        Catch ex As Exception

            g_Errorhandler.ErrorHandler(ex)

        End Try
    End Sub


    Protected Function rapiGetDeviceFileTimeCreate(ByVal sFile As String) As DateTime
        Dim rtnDT As Date
        Try
            ' Reads the device file's last access time and keeps only its date part; on failure
            ' the default Date value is returned.
            rtnDT = m_rapi.GetDeviceFileTime(sFile, RAPI.RAPIFileTime.LastAccessTime).Date

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
            rtnDT = Nothing
        End Try
        Return rtnDT
    End Function

    Private Sub doConnect()

        Try

            ' A RAPIException from Connect is ignored; whether a device is really there is decided
            ' afterwards by DevicePresent in RapiConnect.
            m_rapi.Connect(False, 10)

        Catch raex As RAPIException
            'do nothing

        Catch ex As Exception

            g_Errorhandler.ErrorHandler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Drops any open connection first so each call starts a fresh session. It returns False only
    ''' for an unexpected exception; a missing device leads to KillApplication instead.
    ''' </summary>
    Protected Function RapiConnect() As Boolean

        Try

            If m_rapi.Connected = True Then
                m_rapi.Disconnect()
            End If

            doConnect()

            If m_rapi.DevicePresent = False Then
                MsgBox("Sie müssen erst abwarten, bis das Gerät sich am PC angemeldet hat (grünes Symbol), bevor Sie die Synchronisation starten", MsgBoxStyle.Information, "Kein Gerät gefunden")
                clsCommons.KillApplication()
            End If

            Return True

        Catch ex As Exception

            g_Errorhandler.ErrorHandler(ex)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Copies one file from the device folder to the local folder, overwriting any local copy. A
    ''' file missing on the device counts as success. If the local file is still absent after
    ''' copying, the user gets one chance to copy it by hand before the second check fails the call.
    ''' </summary>
    Protected Function übertrageDateiVomPDA(ByVal sFilename As String) As Boolean

        Dim sErrtext As String

        Try

            'Sicherheitsfunktion gegen abbruch, checkconnection löst Warteschleife bei verlorener Verbindung aus
            checkConnection()

            'Wenn Datei nicht existiert, ist das ok, irrelevant
            If Not m_rapi.DeviceFileExists(Me.m_strPfadEntfernt & sFilename) Then
                Return True
            End If

            'Kopieren der Datei
            'Falls Exception, FALSE
            m_rapi.CopyFileFromDevice(Me.m_strPfadLokal & sFilename, Me.m_strPfadEntfernt & sFilename, True)

            checkConnection()

            If Not System.IO.File.Exists(Me.m_strPfadLokal & sFilename) Then
                sErrtext = "Die Datei " & Me.m_strPfadEntfernt & sFilename & " konnte nicht auf den PC übertragen werden. " & Environment.NewLine
                sErrtext = sErrtext & "Bitte kopieren Sie die Datei manuell und drücken Sie dann die OK-Taste."
                MsgBox(sErrtext)
            End If

            'Wenn trotzdem die Datei nicht gefunden wird, ist es ein echtes Problem
            If Not System.IO.File.Exists(Me.m_strPfadLokal & sFilename) Then
                sErrtext = "Die Datei " & Me.m_strPfadLokal & sFilename & " konnte immer noch nicht lokalisiert werden."
                MsgBox(sErrtext, MsgBoxStyle.Exclamation, "Abbruch")
                Return False
            End If

            Return True

        Catch raex As RAPIException

            MsgBox("Beim Kopieren der Daten vom PDA ist ein Fehler aufgetreten. Bitte wiederholen Sie die Synchronisation.")
            Return False

        Catch ex As Exception

            g_Errorhandler.ErrorHandler(ex)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Copies sVon to sNach on the device with overwrite. A non-RAPI exception is only logged, and
    ''' the function then ends without a Return, so it yields False.
    ''' </summary>
    Private Function rapiCopyFileToPDA(ByVal sVon As String, ByVal sNach As String) As Boolean

        Try

            If Not System.IO.File.Exists(sVon) Then
                MsgBox("Die Datei " & sVon & " existiert nicht.")
                Return False
            End If

            'Kopieren der Datei
            'Falls Exception, FALSE
            m_rapi.CopyFileToDevice(sVon, sNach, True)

            Return True

        Catch raex As RAPIException

            MsgBox("Die Datei " & sVon & " konnte nicht kopiert werden.")
            Return False

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try

    End Function


    Protected Function rapiGetDeviceFileSize(ByVal sFile As String) As Int32

        Try

            checkConnection()
            ' CInt throws OverflowException for sizes above Int32.MaxValue; that and any other
            ' error yield 0, which cannot be told apart from an empty file.
            Return CInt(m_rapi.GetDeviceFileSize(sFile))

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Writes the DataSet's schema and its data to two separate local files, deleting old ones
    ''' first. checkConnection runs even though no device access follows, so a lost connection still
    ''' ends the application here.
    ''' </summary>
    Protected Sub erzeugeXML(ByVal ds As DataSet, ByVal sFile As String, ByVal sFileSchema As String)
        Try

            checkConnection()

            If System.IO.File.Exists(sFileSchema) Then
                System.IO.File.Delete(sFileSchema)
            End If

            ds.WriteXmlSchema(sFileSchema)

            If System.IO.File.Exists(sFile) Then
                System.IO.File.Delete(sFile)
            End If

            ds.WriteXml(sFile)

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors übertrageDateiVomPDA: a missing local file fails at once inside rapiCopyFileToPDA,
    ''' and RAPI copy errors are reported there. The device side is checked twice, with a
    ''' manual-copy prompt in between.
    ''' </summary>
    Protected Function übertrageDateiZumPDA(ByVal sFilename As String) As Boolean

        Dim sErrtext As String
        Try

            checkConnection()

            If Not rapiCopyFileToPDA(m_strPfadLokal & sFilename, m_strPfadEntfernt & sFilename) Then
                Return False
            End If

            checkConnection()

            'Kopierfehler geprüft wegen checkConnection und allgemeingültiger Fehler von RAPI.CopyFileToDevice
            If Not m_rapi.DeviceFileExists(Me.m_strPfadEntfernt & sFilename) Then
                sErrtext = "Die Datei " & Me.m_strPfadLokal & sFilename & " konnte nicht auf den PDA übertragen werden. " & Environment.NewLine
                sErrtext = sErrtext & "Bitte kopieren Sie die Datei manuell und drücken Sie dann die OK-Taste."
                MsgBox(sErrtext)
            End If

            If Not m_rapi.DeviceFileExists(Me.m_strPfadEntfernt & sFilename) Then
                sErrtext = "Die Datei " & Me.m_strPfadLokal & sFilename & " konnte immer noch nicht lokalisiert werden."
                MsgBox(sErrtext)
                Return False
            End If

            Return True

        Catch ex As Exception

            g_Errorhandler.ErrorHandler(ex)

            Return False

        End Try

    End Function

    Protected Function löscheDateiPDA(ByVal sFilename As String) As Boolean
        Try

            checkConnection()

            ' Deleting a file that is not on the device still counts as success.
            If m_rapi.DeviceFileExists(Me.m_strPfadEntfernt & sFilename) Then
                m_rapi.DeleteDeviceFile(Me.m_strPfadEntfernt & sFilename)
            End If

            Return True

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Holt den Namen des PDAs aus der Registry
    ''' </summary>
    Protected Function getPDAName() As String

        Dim sName As String

        Try

            checkConnection()

            ' Reads the Name value under the device key HKEY_LOCAL_MACHINE\Ident. Any failure,
            ' such as a missing key or value, returns "unbekannt" without reaching the error
            ' handler.
            Dim oKey As CERegistryKey = CERegistry.LocalMachine.OpenSubKey("Ident")
            sName = CStr(oKey.GetValue("Name"))

            Return sName

        Catch ex As Exception

            Return "unbekannt"

        End Try

    End Function

    Protected Function updatePDA(ByVal strStartupPath As String) As Boolean

        Dim s As String
        Dim srcSourcePath As String
        Dim srcTargetPath As String
        Dim raData() As String
        Dim strUpdatePath As String
        Dim srDateien As System.IO.StreamReader

        Try

            checkConnection()

            showInfo(1, "Kopiere Programmdateien auf PDA")

            ' Each line of Update\dateien.txt holds a file name relative to the Update folder and
            ' a full device target path, separated by a semicolon. For example,
            ' app.exe;\Programme\app.exe copies <startup>\Update\app.exe to \Programme\app.exe.
            strUpdatePath = strStartupPath & "\Update\"
            srcSourcePath = strUpdatePath & "dateien.txt"

            '*********************************************************
            'Dateiliste aus Text-Datei lesen und Dateiliste zum Update
            'bereitstellen

            srDateien = New System.IO.StreamReader(srcSourcePath)

            Do
                s = srDateien.ReadLine
                If Not s Is Nothing Then
                    ' A line without a semicolon, an empty line included, leaves raData with one
                    ' element, so raData(1) throws and the whole update returns False.
                    raData = s.Split(";".ToCharArray)
                    srcSourcePath = strUpdatePath & raData(0)
                    srcTargetPath = raData(1)

                    ' The copy result is ignored: a failed file shows its own message, the loop
                    ' continues, and the method still returns True.
                    Call rapiCopyFileToPDA(srcSourcePath, srcTargetPath)
                End If
            Loop Until s Is Nothing

            Return True

        Catch ex As Exception

            ' Matches the library's exact Source and Message text to recognise a remote file that
            ' could not be created; any other error goes to the error handler.
            If (ex.Source = "OpenNETCF.Desktop.Communication") And (ex.Message = "Could not create remote file ") Then
                MsgBox("Das Programm scheint auf dem PDA noch zu laufen. Ein Warmstart des Gerätes (Reboot) könnte helfen...")
            Else
                g_Errorhandler.ErrorHandler(ex)
            End If

            Return False

        Finally
            ' srDateien stays Nothing if opening the list file failed, so the Nothing check keeps
            ' Finally from throwing.
            If Not srDateien Is Nothing Then srDateien.Close()
        End Try

    End Function

    Protected Sub rapiCreatePath(ByVal sPath As String)
        Try
            checkConnection()
            ' Every RAPIException is swallowed here, not only the one for an existing directory.
            m_rapi.CreateDeviceDirectory(sPath)
        Catch raex As RAPIException
            'path exists - do nothing
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    Protected Sub showInfo(ByVal intLevel As Int32, ByVal s As String)

        Dim sb As New StringBuilder

        Try

            ' Indents the message by intLevel spaces, so level 1 gives " Kopiere Programmdateien
            ' auf PDA". A negative level makes Append throw, and that error is only logged.
            sb.Append(" "c, intLevel)
            sb.Append(s)

            fInfo.AddInfostring(sb.ToString)
            DoEvents()

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try

    End Sub

    Protected Function findLock(ByVal strPath As String) As Boolean

        Try

            checkConnection()

            ' strPath is expected without a trailing separator, since one is added here. An
            ' exception ends the function without a Return, so it yields False and a failed check
            ' looks like no lock.
            Dim strLockfile As String = strPath & "\seltetec.lock"
            Return m_rapi.DeviceFileExists(strLockfile)

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try

    End Function

    Protected Sub removeLock(ByVal strPath As String)

        Try

            checkConnection()

            Dim strLockfile As String = strPath & "\seltetec.lock"

            ' Only an existing lock file is deleted, so calling this without a lock is harmless.
            If m_rapi.DeviceFileExists(strLockfile) Then
                m_rapi.DeleteDeviceFile(strLockfile)
            End If

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try

    End Sub

#End Region

    Public Sub New()
        MyBase.New()
        ' Grund-Errorhandler erstellen, falls nicht schon vorhanden
        If (g_Errorhandler Is Nothing) Then
            g_Errorhandler = New clsErrorHandler(1)
        End If

        Try
            'Vorerst Connection starten, kommt später in  Startup-Routine
            m_rapi = New RAPI
            fInfo = New frmInfoSynchronisation

        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

End Class
