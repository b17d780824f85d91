''' <summary>
''' Example: mono PatcherExample.exe EXE [MAJOR MINOR [Trial] [LANGUAGE]]
''' Prints what the PatcherCommon library reads from EXE and from this machine.
''' </summary>
Module Program

    Sub Main(args As String())
        ' EXE is the one argument that is required; without it, only the usage line is printed.
        If args.Length < 1 Then
            Console.WriteLine("Usage: PatcherExample EXE [MAJOR MINOR [Trial] [LANGUAGE]]")
            Return
        End If

        ' arg(i) gives the i-th argument, or "" when fewer were given, so MAJOR, MINOR, Trial and
        ' LANGUAGE can be left off without an index error; only the exact word Trial as the fourth
        ' argument sets the trial flag.
        Dim arg = Function(i As Integer) If(args.Length > i, args(i), "")

        Console.WriteLine($"K1000 version: {GetK1000VersionUsingTempAppDomain(args(0))}")
        Console.WriteLine($"Demo: {RegistrySaysDemoVersion()}, Read: {RegistrySaysRead()}, Color: {RegistrySaysColor()}, " &
                          $"Network client: {RegistrySaysNetworkClient()}, Web client: {RegistrySaysWebClient()}, " &
                          $"USB client: {RegistrySaysUSBClient()}, V14 Flex client: {RegistrySaysV14FlexClient()}")
        Console.WriteLine($"Common application data: {GetCommonAppDataFolder()}")
        Console.WriteLine($"Application data: {GetAppDataFolder()}")
        Console.WriteLine($"My documents: {GetMyDocFolder()}")
        Console.WriteLine($"Product version: {FormatProductVersion(arg(1), arg(2), arg(3) = "Trial")}")
        Console.WriteLine($"Language abbreviation: {GetLanguageAbbreviation(arg(4))}")
    End Sub

End Module
