''' <summary>
''' Checks a local update folder or an FTP server for a version directory whose number is higher
''' than the installed one. It copies the named file into a fixed temp subfolder, and runFile then
''' starts that file and ends the application. Both start methods clear the temp folder first and
''' compare versions through VersionAktuell. Each returns whether a download happened, so runFile
''' belongs after a True result.
''' </summary>
Public Class clsAutoUpdate
    Private m_ftp As clsFTP
    Private m_strFilename As String
    Private m_strDirStart As String
    Private m_intVersionsnummer As Integer

    ''' <summary>
    ''' Returns False when the directory is newer than the installed version, meaning an update is
    ''' needed. The number is read from the name after its first three characters: with version 5, a
    ''' name like abc7 gives 7 &gt; 5, so False, while abc5 gives True.
    ''' </summary>
    Private Function VersionAktuell(ByVal sDirectory As String) As Boolean
        Try
            Dim strNumber As String = sDirectory.Substring(3)
            If Not IsNumeric(strNumber) Then
                MsgBox("Fehler beim Update-Server: " & sDirectory)
                ' A name without a number counts as current, so a malformed server entry never
                ' triggers a download.
                Return True
            End If
            Dim ServerVersion As Integer = CInt(strNumber)
            If (ServerVersion > m_intVersionsnummer) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Public Function startUpdateLokal(ByVal strPfadLokalAutoupdate As String) As Boolean
        Dim bDownloadFile As Boolean = False

        Try
            Dim dirs As String()
            ' This first pass only checks that the path is usable and has at least one
            ' subdirectory; the real search by prefix follows below.
            dirs = System.IO.Directory.GetDirectories(strPfadLokalAutoupdate)
            If dirs Is Nothing Then Return False
            If dirs.Length = 0 Then Return False
        Catch err As ArgumentException
            'path is a zero-length string, contains only white space or
            'contains one or more invalid characters as defined by
            'InvalidPathChars.
            'or SearchPattern does not contain a valid pattern.
            Return False
        Catch err As System.IO.DirectoryNotFoundException
            Return False
        Catch err As System.IO.IOException
            'path is a file.
            Return False
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
            'Read Error
        End Try

        Try
            'Lokales Temp-Verzeichnis löschen
            deleteLocalTempDir()

            ' Exactly one version directory must match the prefix; zero or several are reported as
            ' a server problem and nothing is copied.
            Dim dirs As String() = System.IO.Directory.GetDirectories(strPfadLokalAutoupdate, m_strDirStart & "*")
            If dirs.Length <> 1 Then
                MsgBox("Fehler beim lokalen Update, etwas stimmt am Update-Server nicht")
                Return False
            End If
            For i As Integer = 0 To dirs.GetUpperBound(0)
                Dim sDir As String = dirs(i)
                sDir = IO.Path.GetFileName(sDir)
                If Not VersionAktuell(sDir) Then
                    ' Only the copy result decides the return value, so a failed copy yields
                    ' False.
                    bDownloadFile = downloadFileLokal(dirs(i))
                End If
            Next
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try

        Return bDownloadFile
    End Function

    Public Function startUpdateFTP() As Boolean
        Dim bDownloadFile As Boolean = False
        Try
            m_ftp = New clsFTP("www.updates.example", "downloads", "www.updates.example", "PASSWORD_PLACEHOLDER", 21)
        Catch ex As Exception
            Return False
        End Try

        Try
            If Not m_ftp.Login() Then
                Return False
            End If
            'Lokales Temp-Verzeichnis löschen
            deleteLocalTempDir()
            ' Entries may carry a trailing carriage return, which is stripped below before the
            ' name is checked.
            Dim dirs As String() = m_ftp.GetFileList(m_strDirStart & "*")
            For i As Integer = 0 To dirs.GetUpperBound(0)
                Dim sDir As String = dirs(i).Replace(vbCr, "")
                ' Only names of exactly 16 characters that begin with the prefix are treated as
                ' version directories.
                If Len(sDir) = 16 And sDir.StartsWith(m_strDirStart) Then
                    If Not VersionAktuell(sDir) Then
                        m_ftp.ChangeDirectory(sDir)
                        downloadFileFTP()
                        ' True is set once the download call returns; downloadFileFTP passes its
                        ' own errors to the error handler and reports no result.
                        bDownloadFile = True
                    End If
                End If
            Next
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try

        Return bDownloadFile
    End Function

    Public Sub runFile()
        'Datei ausführen
        Dim strFullFilename As String
        Try
            strFullFilename = getLocalTempDir() & "\" & m_strFilename
            If IO.File.Exists(strFullFilename) Then
                ' The file is started before the application is ended; the new process keeps
                ' running after this one exits.
                Process.Start(strFullFilename)
                clsCommons.KillApplication()
            Else
                MsgBox("Die Datei " & strFullFilename & " konnte nicht gefunden werden.")
            End If
        Catch ex As System.ComponentModel.Win32Exception
            MsgBox("Es ist ein Fehler beim Ausführen von " & strFullFilename & " aufgetreten. Falls möglich, starten Sie es manuell")
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    Private Function downloadFileLokal(ByVal sDir As String) As Boolean
        Dim bDownloadFile As Boolean
        Try
            System.IO.File.Copy(sDir & "\" & m_strFilename, getLocalTempDir() & "\" & m_strFilename, True)
            bDownloadFile = True
        Catch ex As UnauthorizedAccessException
            MsgBox("Sie scheinen nicht die notwendigen Berechtigungen zu besitzen")
            bDownloadFile = False
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
        Return bDownloadFile
    End Function

    Private Sub downloadFileFTP()
        Try
            m_ftp.DownloadFile(m_strFilename, getLocalTempDir() & "\" & m_strFilename)
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes only the files directly in the temp folder, not subfolders, so a copy left from an
    ''' earlier run cannot be started by runFile.
    ''' </summary>
    Private Sub deleteLocalTempDir()
        Try
            Dim files As String() = System.IO.Directory.GetFiles(getLocalTempDir)
            For i As Integer = 0 To files.GetUpperBound(0)
                System.IO.File.Delete(files(i))
            Next
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Sub

    Private Function getLocalTempDir() As String
        Try
            ' Falls back to c:\temp when TEMP is unset or empty; the subfolder is created if
            ' missing, so callers can write into it directly.
            Dim strTempDir As String = Environment.GetEnvironmentVariable("TEMP")
            If strTempDir Is Nothing OrElse strTempDir.Length = 0 Then
                strTempDir = "c:\temp"
            End If

            strTempDir = strTempDir & "\SELTETECUpdate"
            If Not IO.Directory.Exists(strTempDir) Then
                IO.Directory.CreateDirectory(strTempDir)
            End If

            Return strTempDir
        Catch ex As Exception
            g_Errorhandler.ErrorHandler(ex)
        End Try
    End Function

    Public Sub New(ByVal strFilename As String, ByVal strDirStart As String, ByVal intVersionsnummer As String)
        ' Every catch block in this class reports through the shared error handler, so it is
        ' created here if nothing set it up yet.
        If g_Errorhandler Is Nothing Then
            g_Errorhandler = New clsErrorHandler(1)
        End If
        m_strDirStart = strDirStart
        m_strFilename = strFilename
        ' The version arrives as a string; CInt throws if it is not numeric.
        m_intVersionsnummer = CInt(intVersionsnummer)
    End Sub
End Class
