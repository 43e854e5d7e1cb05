' Example: clsDB and clsInventar as a caller uses them, against the local server and the account
' that the README names. Run from the repository's root:
'   dotnet build examples/BrireNexExample && MONO_IOMAP=all mono examples/BrireNexExample/bin/Debug/net48/BrireNexExample.exe
Imports SELTETEC.BrireNex
Imports SELTETEC.GarriTro

Module Program

    Sub Main()
        ' The connection comes from the configuration; the password is stored encrypted.
        Dim cfg As New clsConfig(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "example.config"))
        Dim crypt As New clsCrypt With {.CryptKey = "<CRYPT_KEY>", .blnUseHexadecimal = True, .blnUseEscape = False}
        cfg.SetOption("DB/User", "mom")
        cfg.SetOption("DB/Passwort", crypt.Encrypt("mompass", True))
        cfg.SetOption("DB/Database", "seltetec")
        cfg.Store()

        Dim eh As New clsErrorHandler(2)
        Dim db As New clsDB(eh, cfg)
        If Not db.tabelleExistiert("inventar") Then
            db.mySQLExecuteNonQuery(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "inventar.sql")))
        End If

        Dim inventar As New clsInventar(Environment.MachineName, "1.0.0", eh, db)
        inventar.InventarAktualisieren()

        Console.WriteLine("Server: " & CStr(db.mySQLExecuteScalar("SELECT VERSION()")))
        Console.WriteLine("Inventar (" & db.mySQLCount("inventar") & " Einträge):")
        For Each row As Object() In db.myDataArray("SELECT fldPCName, fldVersion, fldDatumAktualisierung FROM inventar ORDER BY fldInventarID")
            Console.WriteLine("  " & CStr(row(0)) & "  " & CStr(row(1)) & "  " & CStr(row(2)))
        Next
    End Sub

End Module
