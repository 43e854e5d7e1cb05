' Example: a few GarriTro calls as a caller uses them. Run from the repository's root:
'   dotnet build examples/GarriTroExample && MONO_IOMAP=all mono examples/GarriTroExample/bin/Debug/net48/GarriTroExample.exe
Imports SELTETEC.GarriTro

Module Program

    Sub Main()
        ' Settings live in an XML file; a missing option gives its default and is written back.
        Dim cfg As New clsConfig(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "example.config"))
        Dim intStarts As Integer = cfg.GetOption("Beispiel/Starts", 0) + 1
        cfg.SetOption("Beispiel/Starts", intStarts)

        ' A password is kept encrypted and hex-coded.
        Dim crypt As New clsCrypt With {.CryptKey = "Beispiel", .blnUseHexadecimal = True, .blnUseEscape = False}
        cfg.SetOption("Beispiel/Passwort", crypt.Encrypt("geheim", True))
        cfg.Store()
        Console.WriteLine("Start Nr. " & intStarts & ", Passwort gespeichert als " & cfg.GetOption("Beispiel/Passwort") &
                          ", gelesen: " & crypt.Decrypt(cfg.GetOption("Beispiel/Passwort"), True))

        ' Every second Wednesday from 1 February to 31 March 2026, as frmSelectIntervall writes it.
        Dim strIntervall As String = "M1;I2;T2;A" & CStr(#2/1/2026#) & ";E" & CStr(#3/31/2026#) & ";"
        Dim berechnung As New clsBerechnungIntervall
        Console.WriteLine("Fällig (" & strIntervall & "):")
        For Each lngTicks As Long In berechnung.IntervallTage(strIntervall).Keys.Cast(Of Long).OrderBy(Function(l) l)
            Console.WriteLine("  " & New Date(lngTicks).ToString("dddd, dd.MM.yyyy"))
        Next
        Console.WriteLine("Gaben pro Tag im Mittel: " & berechnung.getAnzahlProTagImIntervall(strIntervall, True).ToString("0.000"))
    End Sub

End Module
