Imports System.Reflection

''' <summary>
''' Paths that end in clsErrorHandler end the process, so they run in a child process: the test
''' assembly is also a program whose first argument names a Shared scenario method, "Class.Method",
''' and whose further arguments are handed to it.
''' </summary>
Friend Module Child
    Public Const DbUser As String = "mom"
    Public Const DbPassword As String = "mompass"
    Public Const DbName As String = "seltetec"
    Public ReadOnly ErrorLog As String = IO.Path.Combine(IO.Path.GetTempPath(), "seltetec_test_errors.txt")

    ''' <summary>
    ''' A password encrypted as clsDB reads it from the configuration.
    ''' </summary>
    Public Function DbEncrypt(ByVal strPassword As String) As String
        Return New GarriTro.clsCrypt With {.CryptKey = "<CRYPT_KEY>", .blnUseHexadecimal = True, .blnUseEscape = False}.Encrypt(strPassword, True)
    End Function

    ''' <summary>
    ''' A new configuration file with the test account on the local server and the error log.
    ''' </summary>
    Public Function DbConfig(ByVal strFile As String) As GarriTro.clsConfig
        If IO.File.Exists(strFile) Then IO.File.Delete(strFile)
        Dim cfg As New GarriTro.clsConfig(strFile)
        cfg.SetOption("DB/User", DbUser)
        cfg.SetOption("DB/Database", DbName)
        cfg.SetOption("DB/Passwort", DbEncrypt(DbPassword))
        cfg.SetOption("Exception/FileName", ErrorLog)
        Return cfg
    End Function

    ''' <summary>
    ''' Runs a scenario in a child process and returns what it wrote to standard output.
    ''' </summary>
    Public Function Run(ByVal ParamArray arrArgs() As String) As String
        Dim psi As New ProcessStartInfo("mono", """" & New Uri(Assembly.GetExecutingAssembly().CodeBase).LocalPath & """ " & String.Join(" ", arrArgs.Select(Function(s) """" & s & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            Dim strOut As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return strOut
        End Using
    End Function

    Public Sub Main(ByVal arrArgs() As String)
        Dim arrName() As String = arrArgs(0).Split("."c)
        GetType(Child).Assembly.GetType("SELTETEC.Tests." & arrName(0)).GetMethod(arrName(1)).Invoke(Nothing, arrArgs.Skip(1).ToArray())
        Console.WriteLine("scenario returned")
    End Sub
End Module
