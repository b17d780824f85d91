Imports Microsoft.Win32

''' <summary>
''' Tests the patcher's shared helpers against the real registry and file system; keys written under
''' both hives are deleted in Finally, and tests that read the product key expect nothing stored
''' under it.
''' </summary>
Public Class PatcherCommonTests

    Private Const TEST_KEY As String = "SOFTWARE\PatcherCommonTests"
    Private Const DALNELIO_KEY As String = "SOFTWARE\DALNELIO"

    ''' <summary>
    ''' A Shared field with the same name as the version constant, so the field lookup can be
    ''' checked without loading another assembly.
    ''' </summary>
    Public Class SharedFieldHolder
        Public Shared K1000_PRODUCT_VERSION As String = "shared 7"
    End Class

    Private Shared Function LogText() As String
        ' The log may not exist yet; an empty string keeps Contains and Length usable.
        Return If(IO.File.Exists(GetLogFilePath()), IO.File.ReadAllText(GetLogFilePath()), "")
    End Function

    <Fact>
    Public Sub ReadsTheK1000VersionFromAnAssemblyInATemporaryDomain()
        Dim dataDll = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "K1000Data.dll")
        Assert.Equal("10.4.2", GetK1000VersionUsingTempAppDomain(dataDll))
    End Sub

    <Fact>
    Public Sub GivesEmptyAndLogsWhenTheVersionCannotBeRead()
        ' A fresh GUID name in the temp folder names no file; the result is empty and the log
        ' records the path.
        Dim missing = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".exe")
        Assert.Equal("", GetK1000VersionUsingTempAppDomain(missing))
        Assert.Contains(missing, LogText())

        ' An assembly with no type in the namespace: the empty list's first item throws.
        Dim before = LogText().Length
        Assert.Equal("", GetK1000VersionUsingTempAppDomain(GetType(modLog).Assembly.Location))
        ' Only the text logged after the call is searched, so an older entry cannot make the test
        ' pass.
        Assert.Contains("ArgumentOutOfRangeException", LogText().Substring(before))
    End Sub

    <Fact>
    Public Sub ReadsASharedFieldAndNothingForAnUnknownName()
        Assert.Equal("shared 7", GetFieldValueAsStringForFieldName(GetType(SharedFieldHolder), "K1000_PRODUCT_VERSION"))
        ' The name must match exactly: the lower-case spelling finds nothing and gives an empty
        ' string.
        Assert.Equal("", GetFieldValueAsStringForFieldName(GetType(SharedFieldHolder), "k1000_product_version"))
    End Sub

    <Fact>
    Public Sub ReadsAndWritesUserAndMachineValues()
        Dim text As String = "unset"
        Dim number As UInteger = 99
        Try
            Assert.True(WriteValue(TEST_KEY, "Count", 42))
            Assert.True(QueryValue(TEST_KEY, "Count", number))
            Assert.Equal(42UI, number)
            ' A value that is absent still reads successfully, as Nothing for text and 0 for a
            ' number.
            Assert.True(QueryValue(TEST_KEY, "Missing", text))
            Assert.Null(text)
            Assert.True(QueryValue(TEST_KEY, "Missing", number))
            Assert.Equal(0UI, number)
            Assert.True(WriteValue(TEST_KEY, "Negative", -1))
            ' A negative stored number does not fit the unsigned output, and the query reports
            ' failure.
            Assert.False(QueryValue(TEST_KEY, "Negative", number))

            ' Machine values are written directly, the size as an explicit DWord, so only the HKLM
            ' reading side is under test.
            Registry.SetValue("HKEY_LOCAL_MACHINE\" & TEST_KEY, "Name", "machine")
            Registry.SetValue("HKEY_LOCAL_MACHINE\" & TEST_KEY, "Size", 7, RegistryValueKind.DWord)
            Assert.True(QueryValueHKLM(TEST_KEY, "Name", text))
            Assert.Equal("machine", text)
            Assert.True(QueryValueHKLM(TEST_KEY, "Size", number))
            Assert.Equal(7UI, number)
            Assert.True(QueryValueHKLM(TEST_KEY, "Missing", text))
            Assert.Null(text)
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(TEST_KEY, False)
            Registry.LocalMachine.DeleteSubKeyTree(TEST_KEY, False)
        End Try
    End Sub

    <Fact>
    Public Sub FindsTheSpecialFolders()
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), GetCommonAppDataFolder())
        Assert.True(IO.Directory.Exists(GetAppDataFolder()))
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), GetMyDocFolder())
    End Sub

    <Fact>
    Public Sub EditionFlagsWithNothingStoredAreDemoOnly()
        ' Precondition: no edition key is stored, and then only the demo flag is set.
        Assert.Null(Registry.LocalMachine.OpenSubKey(DALNELIO_KEY & "\1400"))
        Assert.True(RegistrySaysDemoVersion())
        Assert.False(RegistrySaysRead())
        Assert.False(RegistrySaysColor())
        Assert.False(RegistrySaysNetworkClient())
        Assert.False(RegistrySaysWebClient())
        Assert.False(RegistrySaysUSBClient())
        Assert.False(RegistrySaysV14FlexClient())
    End Sub

    <Fact>
    Public Sub EncryptsWithTheInstallDateTime()
        Assert.Null(GetRegistrySettingQuiet(DALNELIO_KEY, "InstallDateTime"))
        ' With no install time stored, the value is XORed with a fixed number.
        Assert.Equal(1225453015 Xor 5, EncryptValue(5))
        Try
            ' "A/B/C D:E:F" gives A, B, F, E, D: 12, 3, 6, 5, 4.
            Assert.True(SaveRegistrySettingQuiet(DALNELIO_KEY, "InstallDateTime", "12/3/9 4:5:6"))
            ' The pieces are joined as digits, 12 3 6 5 4 giving 123654, and that number is XORed
            ' with the value.
            Assert.Equal(123654 Xor 5, EncryptValue(5))
        Finally
            Using key = Registry.LocalMachine.OpenSubKey(DALNELIO_KEY, True)
                key.DeleteValue("InstallDateTime", False)
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub SavesAndReadsQuietSettings()
        Try
            Assert.True(SaveRegistrySettingQuiet(TEST_KEY, "Setting", "on"))
            ' A stored setting wins over the default; an absent one returns the default.
            Assert.Equal("on", GetRegistrySettingQuiet(TEST_KEY, "Setting", "off"))
            Assert.Equal("off", GetRegistrySettingQuiet(TEST_KEY, "Other", "off"))
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(TEST_KEY, False)
        End Try
    End Sub

    <Fact>
    Public Sub PieceSplitsFields()
        ' Fields count from 1; index 0 or past the last field gives an empty string, and a string
        ' without the delimiter is its own first field.
        Assert.Equal("b", Piece("a:b:c", ":", 2))
        Assert.Equal("c", Piece("a:b:c", ":", 3))
        Assert.Equal("a", Piece("a:b:c", ":", 1))
        Assert.Equal("", Piece("a:b:c", ":", 4))
        Assert.Equal("", Piece("a:b:c", ":", 0))
        Assert.Equal("abc", Piece("abc", ":", 1))
        Assert.Equal("", Piece("abc", ":", 2))
    End Sub

    <Fact>
    Public Sub FormatsVersionsAndLanguages()
        Assert.Equal("3.1", FormatProductVersion("3", "1"))
        Assert.Equal("Trial 3.1", FormatProductVersion("3", "1", True))
        ' The language name is matched case-sensitively; an unknown spelling gives an empty
        ' string.
        Assert.Equal("NL", GetLanguageAbbreviation("Dutch"))
        Assert.Equal("FR", GetLanguageAbbreviation("French"))
        Assert.Equal("", GetLanguageAbbreviation("dutch"))
    End Sub

End Class
