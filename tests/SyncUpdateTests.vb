Imports SELTETEC.GarriTro

''' <summary>
''' PDA sync steps through a caller's subclass of clsSynchroHelper, against the device stand-in (a
''' folder named by RAPI_DEVICE_DIR), and the auto update from a folder and from the FTP server.
''' </summary>
Public Class SyncUpdateTests
    ''' <summary>
    ''' All sync and update folders live under this temp root, and NewFolder empties each one before
    ''' use.
    ''' </summary>
    Private Shared ReadOnly s_strRoot As String = IO.Path.Combine(IO.Path.GetTempPath(), "seltetec_sync")
    ''' <summary>
    ''' UpdateSource sets TEMP to this same temp path, so the update's download lands where the
    ''' tests look for it.
    ''' </summary>
    Private Shared ReadOnly s_strDownload As String = IO.Path.Combine(IO.Path.GetTempPath(), "SELTETECUpdate", "setup.sh")

    ''' <summary>
    ''' A caller's sync: files to and from the device's "\Daten\" folder, with its lock and log.
    ''' </summary>
    Private Class clsSync
        Inherits clsSynchroHelper
        ''' <summary>
        ''' Each step appends "label result" here, and the test compares the whole sequence in
        ''' order.
        ''' </summary>
        Public Protokoll As New List(Of String)

        Public Sub New(ByVal strLokal As String)
            ' The trailing separator is needed because file names are appended directly, as with
            ' the export files below. The device path keeps its backslash form.
            m_strPfadLokal = strLokal & "/"
            m_strPfadEntfernt = "\Daten\"
            fInfo.LogFileName = strLokal & "/sync.log"
        End Sub

        Public Sub Ablauf(ByVal strStartupPath As String)
            Protokoll.Add("connect " & RapiConnect())
            ' This step writes the PDA name to the log with a leading space and adds it to the
            ' info window's list.
            showInfo(1, "Start " & getPDAName())
            rapiCreatePath("\Daten")
            rapiCreatePath("\Programme\App")
            ' The first check finds the lock the test placed, and the check after removeLock finds
            ' none.
            Protokoll.Add("lock " & findLock("\Daten"))
            removeLock("\Daten")
            Protokoll.Add("lock " & findLock("\Daten"))
            Protokoll.Add("to " & übertrageDateiZumPDA("auftrag.xml"))
            ' The file sent holds "<auftrag>1</auftrag>", which is 9 + 1 + 10 = 20 bytes.
            Protokoll.Add("size " & rapiGetDeviceFileSize("\Daten\auftrag.xml"))
            Protokoll.Add("time " & (rapiGetDeviceFileTimeCreate("\Daten\auftrag.xml") = Today))
            Protokoll.Add("from " & übertrageDateiVomPDA("ergebnis.xml"))
            ' The expected log records True for this step too, so a missing device file does not
            ' fail the sequence.
            Protokoll.Add("from missing " & übertrageDateiVomPDA("fehlt.xml"))
            Protokoll.Add("delete " & löscheDateiPDA("ergebnis.xml"))
            ' Files listed in Update/dateien.txt under the startup folder, each given as
            ' "source;device path", are copied to the device.
            Protokoll.Add("update " & updatePDA(strStartupPath))
            Dim ds As New DataSet("Daten")
            ds.Tables.Add("Auftrag").Columns.Add("Nr")
            ds.Tables(0).Rows.Add("4711")
            erzeugeXML(ds, m_strPfadLokal & "export.xml", m_strPfadLokal & "export.xsd")
            ' The progress fraction 0.25 shows as 25 on the progress bar.
            fInfo.SetProgress(0.25)
        End Sub

        Public ReadOnly Property Info() As frmInfoSynchronisation
            Get
                Return fInfo
            End Get
        End Property

        Public ReadOnly Property PDAName() As String
            Get
                Return getPDAName()
            End Get
        End Property
    End Class

    Private Shared Function NewFolder(ByVal strName As String) As String
        Dim strPath As String = IO.Path.Combine(s_strRoot, strName)
        ' The folder is deleted recursively and recreated, so every test starts from an empty
        ' folder.
        If IO.Directory.Exists(strPath) Then IO.Directory.Delete(strPath, True)
        IO.Directory.CreateDirectory(strPath)
        Return strPath
    End Function

    <Fact>
    Public Sub SyncStepsMoveFilesToAndFromTheDevice()
        Dim strDevice As String = NewFolder("device"), strLokal As String = NewFolder("lokal"), strStart As String = NewFolder("start")
        Environment.SetEnvironmentVariable("RAPI_DEVICE_DIR", strDevice)
        ' The PDA name comes from the Ident\Name entry in this file.
        IO.File.WriteAllText(strDevice & "/registry.txt", "Ident\Name=PDA-7")
        IO.Directory.CreateDirectory(strDevice & "/Daten")
        ' An empty lock file is enough for findLock to report the folder as locked.
        IO.File.WriteAllText(strDevice & "/Daten/seltetec.lock", "")
        IO.File.WriteAllText(strDevice & "/Daten/ergebnis.xml", "<ergebnis/>")
        IO.File.WriteAllText(strLokal & "/auftrag.xml", "<auftrag>1</auftrag>")
        IO.Directory.CreateDirectory(strStart & "/Update")
        IO.File.WriteAllText(strStart & "/Update/prog.exe", "programm")
        IO.File.WriteAllText(strStart & "/Update/dateien.txt", "prog.exe;\Programme\App\prog.exe")

        Dim sync As New clsSync(strLokal)
        sync.Ablauf(strStart)

        Assert.Equal({"connect True", "lock True", "lock False", "to True", "size 20", "time True", "from True", "from missing True", "delete True", "update True"}, sync.Protokoll)
        Assert.Equal("<auftrag>1</auftrag>", IO.File.ReadAllText(strDevice & "/Daten/auftrag.xml"))
        Assert.Equal("<ergebnis/>", IO.File.ReadAllText(strLokal & "/ergebnis.xml"))
        Assert.False(IO.File.Exists(strDevice & "/Daten/ergebnis.xml"))
        Assert.Equal("programm", IO.File.ReadAllText(strDevice & "/Programme/App/prog.exe"))
        Assert.Contains("4711", IO.File.ReadAllText(strLokal & "/export.xml"))
        Assert.True(IO.File.Exists(strLokal & "/export.xsd"))
        Assert.Equal({" Start PDA-7", " Kopiere Programmdateien auf PDA"}, IO.File.ReadAllLines(strLokal & "/sync.log"))
        ' Two entries, matching the two log lines: the start line and the program copy.
        Assert.Equal(2, Ui.Find(Of ListBox)(sync.Info, "lbox").Items.Count)
        Assert.Equal(25, Ui.Find(Of ProgressBar)(sync.Info, "progBar").Value)

        ' A log of 100001 characters is large enough for CheckFilesize to delete it.
        IO.File.WriteAllText(strLokal & "/sync.log", New String("x"c, 100001))
        sync.Info.CheckFilesize()
        Assert.False(IO.File.Exists(strLokal & "/sync.log"))

        ' Without an Ident\Name entry the name reads "unbekannt", so the name is looked up afresh
        ' on each call.
        IO.File.WriteAllText(strDevice & "/registry.txt", "Platform\Name=CE")
        Assert.Equal("unbekannt", sync.PDAName)
    End Sub

    <Fact>
    Public Sub WithoutDeviceTheUserIsToldAndTheApplicationEnds()
        ' Running this in a child process lets the application end without ending the test run.
        ' The parent checks the message text the child printed.
        Dim strOut As String = Child.Run("SyncUpdateTests.ConnectWithoutDevice")
        Assert.StartsWith("Sie müssen erst abwarten, bis das Gerät sich am PC angemeldet hat", strOut)
        Assert.DoesNotContain("scenario returned", strOut)
    End Sub

    ''' <summary>
    ''' Child scenario: the sync connects while no device folder exists.
    ''' </summary>
    Public Shared Sub ConnectWithoutDevice()
        ' This folder is never created, so connecting finds no device.
        Environment.SetEnvironmentVariable("RAPI_DEVICE_DIR", IO.Path.Combine(s_strRoot, "kein_geraet"))
        Ui.OnMessage(Sub(strText) Console.WriteLine(strText))
        Call New clsSync(NewFolder("lokal_ohne")).Ablauf("")
    End Sub

    ''' <summary>
    ''' An update folder or server folder with version 2.00.00 (20000) of setup.sh in it.
    ''' </summary>
    Private Shared Function UpdateSource(ByVal strName As String) As String
        Dim strSource As String = NewFolder(strName)
        ' The folder name is the prefix "UPD" followed by the zero-padded version, 20000.
        IO.Directory.CreateDirectory(strSource & "/UPD0000000020000")
        ' When run, the script creates the "installiert" marker under the root, which is how the
        ' run-file test sees that it was started.
        IO.File.WriteAllText(strSource & "/UPD0000000020000/setup.sh", "#!/bin/sh" & vbLf & "touch """ & s_strRoot & "/installiert""" & vbLf)
        Environment.SetEnvironmentVariable("TEMP", IO.Path.GetTempPath())
        Return strSource
    End Function

    <Fact>
    Public Sub LocalUpdateCopiesOnlyANewerVersion()
        Dim strSource As String = UpdateSource("lokal_update")
        ' The current version equals the offered 20000, so nothing is copied.
        Assert.False(New clsAutoUpdate("setup.sh", "UPD", "20000").startUpdateLokal(strSource))
        Assert.False(IO.File.Exists(s_strDownload))
        ' 10203 is below 20000, so the update is copied to the download path.
        Assert.True(New clsAutoUpdate("setup.sh", "UPD", "10203").startUpdateLokal(strSource))
        Assert.True(IO.File.Exists(s_strDownload))
        ' A source folder that does not exist yields False.
        Assert.False(New clsAutoUpdate("setup.sh", "UPD", "10203").startUpdateLokal(strSource & "/fehlt"))
    End Sub

    <Fact>
    Public Sub FtpUpdateDownloadsOnlyANewerVersion()
        Dim strHome As String = NewFolder("ftp")
        IO.Directory.Move(UpdateSource("ftp_update"), strHome & "/downloads")
        ' A local FTP server on port 21 serves the folder holding "downloads". The pause gives it
        ' time to listen before the first request.
        Using ftp As Process = Process.Start("/usr/bin/python3", "-m pyftpdlib -p 21 -u www.updates.example -P PASSWORD_PLACEHOLDER -d " & strHome)
            Threading.Thread.Sleep(1500)
            Try
                ' The current version 30000 is above the server's 20000, so nothing is downloaded.
                Assert.False(New clsAutoUpdate("setup.sh", "UPD", "30000").startUpdateFTP())
                Assert.True(New clsAutoUpdate("setup.sh", "UPD", "10203").startUpdateFTP())
            Finally
                ' The server is killed in Finally, so it stops even when an assertion fails.
                ftp.Kill()
            End Try
        End Using
        Assert.StartsWith("#!/bin/sh", IO.File.ReadAllText(s_strDownload))
    End Sub

    <Fact>
    Public Sub RunFileStartsTheDownloadAndEndsTheApplication()
        If IO.File.Exists(s_strRoot & "/installiert") Then IO.File.Delete(s_strRoot & "/installiert")
        Assert.DoesNotContain("scenario returned", Child.Run("SyncUpdateTests.UpdateAndRun"))
        ' The script runs in its own process after runFile, so the test waits briefly before
        ' checking for its marker.
        Threading.Thread.Sleep(500)
        Assert.True(IO.File.Exists(s_strRoot & "/installiert"))
    End Sub

    ''' <summary>
    ''' Child scenario: a newer version is fetched from the folder and started.
    ''' </summary>
    Public Shared Sub UpdateAndRun()
        Dim update As New clsAutoUpdate("setup.sh", "UPD", "10203")
        update.startUpdateLokal(UpdateSource("run_update"))
        ' The copied script is made executable so runFile can start it directly.
        Process.Start("chmod", "+x " & s_strDownload).WaitForExit()
        update.runFile()
    End Sub

End Class
