Imports System.Security.Permissions
Imports Microsoft.Win32

''' <summary>
''' Edition flags are stored under HKLM as text, each a fixed constant XORed with a number built
''' from InstallDateTime, so the stored text differs between installations.
''' </summary>
Public Module modUpgrade

#Region "Private Constants"

    Private Const SOFTWARE_DALNELIO_KEY As String = "SOFTWARE\DALNELIO"
    Private Const K3000_PRODUCT_KEY As String = "1400"
    Private Const PROD_DEMO As Short = 1
    Private Const PROD_READ As Short = 2
    Private Const PROD_COLOR As Short = 3
    Private Const PROD_NET As Short = 4
    Private Const PROD_WEB As Short = 5
    Private Const PROD_USB As Short = 6
    Private Const PROD_V14FLEX As Short = 7

    ''' <summary>
    ''' Each edition has a pair of constants. A flag reads as on only when the stored text equals
    ''' the encoded positive; Demo is the inverse and reads as on unless it equals the encoded
    ''' negative.
    ''' </summary>
    Private Const DEMO_POSITIVE As Integer = 13579135
    Private Const DEMO_NEGATIVE As Integer = 24680246
    Private Const READ_POSITIVE As Integer = 12457801
    Private Const READ_NEGATIVE As Integer = 23568912
    Private Const COLOR_POSITIVE As Integer = 34561234
    Private Const COLOR_NEGATIVE As Integer = 45672345
    Private Const NET_POSITIVE As Integer = 80246802
    Private Const NET_NEGATIVE As Integer = 91357913
    Private Const WEB_POSITIVE As Integer = 42082086
    Private Const WEB_NEGATIVE As Integer = 53193197
    Private Const USB_POSITIVE As Integer = 26048260
    Private Const USB_NEGATIVE As Integer = 15937159
    Private Const V14FLEX_POSITIVE As Integer = 14703692
    Private Const V14FLEX_NEGATIVE As Integer = 96307418


    ''' <summary>
    ''' Renaming any of these value names makes existing installations fall back to the defaults.
    ''' </summary>
    Private Const DEMO_KEY As String = "EnvironUse"

    Private Const READ_KEY As String = "EnvironLog"

    Private Const COLOR_KEY As String = "EnvironMap"

    Private Const NET_CLIENT_KEY As String = "EnvironNode"

    Private Const WEB_KEY as String = "EnvironSet"

    Private Const USB_KEY as String = "EnvironKey"

    Private Const V14FLEX_KEY as String = "EnvironVBLM"

    Private Const hklm As String = "HKEY_LOCAL_MACHINE"


    Private Sub StampNonDemo()
        ' Write failures, such as no HKLM write access, are ignored silently.
        On Error Resume Next
        Dim regKey As String = $"{hklm}\{SOFTWARE_DALNELIO_KEY}\" & K3000_PRODUCT_KEY
        ' Each operand occupies its own bit range (25 and up, 19-24, 15-18, 9-14, 5-8, 0-4), so Or
        ' acts as addition and the DWORD is 672046182. The top operand must stay below 64 to keep
        ' bit 31 clear.
        Registry.SetValue(regKey, "dv", CInt(((20 << 25) Or (1 << 19) Or (13 << 15) Or (14 << 9) Or (3 << 5) Or 6)), RegistryValueKind.DWord)
    End Sub

    Private Sub AllowModernUI()
        On Error Resume Next
        Dim regKey As String = $"{hklm}\{SOFTWARE_DALNELIO_KEY}\Welnemex 3000\Installed"
        Registry.SetValue(regKey, "NewUiIsAvailable", 1, RegistryValueKind.DWord)
    End Sub

    Public Function EncryptValue(nValue As Integer) As Integer
        On Error Resume Next

        ' The default has no space or slash, so Piece passes it through whole and the key is
        ' 1225453015.
        Dim strInstallDateTime As String = GetRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY, "InstallDateTime", "1225453015")
        Dim datePart As String
        Dim timePart As String
        Dim dateSubPart_MonthNZeroFilled As String
        Dim dateSubPart_YearNZeroFilled As String
        Dim timeSubPart_TwelveHour As String
        Dim timeSubPart_HoursNZeroFilled As String
        Dim timeSubPart_MinutesNZeroFilled As String

        'Extract date parts
        datePart = Piece(strInstallDateTime, " ", 1)
        dateSubPart_YearNZeroFilled = Piece(datePart, "/", 1)
        dateSubPart_MonthNZeroFilled = Piece(datePart, "/", 2)

        'Extract time parts
        timePart = Piece(strInstallDateTime, " ", 2)
        timeSubPart_TwelveHour = Piece(timePart, ":", 1)
        timeSubPart_HoursNZeroFilled = Piece(timePart, ":", 2)
        timeSubPart_MinutesNZeroFilled = Piece(timePart, ":", 3)

        ' For text "A/B/C D:E:F" this builds A, B, F, E, D in that order; C is never used.
        ' Changing the order changes every stored flag.
        strInstallDateTime = dateSubPart_YearNZeroFilled & dateSubPart_MonthNZeroFilled & _
                                timeSubPart_MinutesNZeroFilled & timeSubPart_HoursNZeroFilled _
                                & timeSubPart_TwelveHour

        'Convert to Integer
        Dim InstallDateTimeNumber = CInt(strInstallDateTime)

        'Encrypt/Decrypt the value with the time stamp XOR.
        Return InstallDateTimeNumber Xor nValue
    End Function

    ''' <summary>
    ''' Returns the 1-based field between delimiters, e.g. Piece("a:b:c", ":", 2) = "b" and piece 3
    ''' = "c". A field number below 1, or past the last field, gives "". The ByRef arguments are
    ''' never modified.
    ''' </summary>
    Public Function Piece(ParseString As String, ByRef PieceDelimeter As String, ByRef PieceNum As Integer) As String

        On Error GoTo L0
        Piece = ""
        Dim FirstPos As Integer
        Dim NextPos As Integer = 0
        Dim FoundFirst As Integer = 0
        Dim nDelimeters As Integer = 0

        For i As Integer = 1 To PieceNum
            FirstPos = InStr(NextPos + 1, ParseString, PieceDelimeter)
            If i = PieceNum Then
                FoundFirst = FirstPos
                Exit For
            End If
            If FirstPos < 1 Then
                Exit For
            End If
            nDelimeters = nDelimeters + 1
            NextPos = FirstPos
        Next i

        If NextPos < 1 And FoundFirst < 1 Then
            If PieceNum = 1 Then Piece = ParseString
            Exit Function
        End If

        If NextPos < 1 And FoundFirst >= 1 Then
            Piece = Left(ParseString, FoundFirst - 1)
        ElseIf NextPos >= 1 And FoundFirst < 1 Then
            ' This separates the last field, which has no closing delimiter, from a field past the
            ' end, e.g. piece 4 of "a:b:c".
            If PieceNum > nDelimeters + 1 Then
                Exit Function
            End If
            Piece = Right(ParseString, Len(ParseString) - NextPos)
        ElseIf NextPos >= 1 And FoundFirst >= 1 Then
            Piece = Mid(ParseString, NextPos + 1, FoundFirst - NextPos - 1)
        End If

        Exit Function
' Any runtime error continues at the next statement, leaving whatever Piece held at that moment.
L0:
        Resume Next
    End Function

    Public Function RegistrySaysDemoVersion() As Boolean
        On Error Resume Next
        RegistrySaysDemoVersion = True

        ' Comparing String to Integer converts the text to a number. Non-numeric text raises an
        ' error that On Error Resume Next swallows, leaving the preset True.
        If GetRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, DEMO_KEY, EncryptValue(DEMO_POSITIVE)) = EncryptValue(DEMO_NEGATIVE) Then
            RegistrySaysDemoVersion = False
        End If
    End Function

    Public Function RegistrySaysNetworkClient() As Boolean
        On Error Resume Next
        ' A missing value yields the encoded negative, so the result is False; non-numeric text
        ' also leaves False.
        RegistrySaysNetworkClient = (GetRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, NET_CLIENT_KEY, EncryptValue(NET_NEGATIVE)) = EncryptValue(NET_POSITIVE))
    End Function

    Public Function RegistrySaysWebClient() As Boolean
        On Error Resume Next
        RegistrySaysWebClient = (GetRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, WEB_KEY, EncryptValue(WEB_NEGATIVE)) = EncryptValue(WEB_POSITIVE))
    End Function

    Public Function RegistrySaysUSBClient() As Boolean
        On Error Resume Next
        RegistrySaysUSBClient = (GetRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, USB_KEY, EncryptValue(USB_NEGATIVE)) = EncryptValue(USB_POSITIVE))
    End Function

    Public Function RegistrySaysV14FlexClient() As Boolean
        On Error Resume Next
        RegistrySaysV14FlexClient = (GetRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, V14FLEX_KEY, EncryptValue(V14FLEX_NEGATIVE)) = EncryptValue(V14FLEX_POSITIVE))
    End Function

    Public Function RegistrySaysRead() As Boolean
        On Error Resume Next
        RegistrySaysRead = (GetRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, READ_KEY, EncryptValue(READ_NEGATIVE)) = EncryptValue(READ_POSITIVE))
    End Function

    Public Function RegistrySaysColor() As Boolean
        On Error Resume Next
        RegistrySaysColor = (GetRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, COLOR_KEY, EncryptValue(COLOR_NEGATIVE)) = EncryptValue(COLOR_POSITIVE))
    End Function

    ''' <summary>
    ''' The stored text depends on InstallDateTime. If that value changes later, every flag written
    ''' here reads as its default: off for the editions, on for Demo.
    ''' </summary>
    Private Sub SetProductControlKey(nKeyID As Short, nKeyEnabled As Boolean)
        On Error Resume Next

        Select Case nKeyID
            Case PROD_DEMO
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, DEMO_KEY, CStr(EncryptValue(DEMO_POSITIVE)))
                Else
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, DEMO_KEY, CStr(EncryptValue(DEMO_NEGATIVE)))
                End If
            Case PROD_READ
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, READ_KEY, CStr(EncryptValue(READ_POSITIVE)))
                Else
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, READ_KEY, CStr(EncryptValue(READ_NEGATIVE)))
                End If
            Case PROD_COLOR
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, COLOR_KEY, CStr(EncryptValue(COLOR_POSITIVE)))
                Else
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, COLOR_KEY, CStr(EncryptValue(COLOR_NEGATIVE)))
                End If
            Case PROD_NET
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, NET_CLIENT_KEY, CStr(EncryptValue(NET_POSITIVE)))
                Else
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, NET_CLIENT_KEY, CStr(EncryptValue(NET_NEGATIVE)))
                End If
            Case PROD_WEB
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, WEB_KEY, CStr(EncryptValue(WEB_POSITIVE)))
                Else
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, WEB_KEY, CStr(EncryptValue(WEB_NEGATIVE)))
                End If
            Case PROD_USB
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, USB_KEY, CStr(EncryptValue(USB_POSITIVE)))
                Else
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, USB_KEY, CStr(EncryptValue(USB_NEGATIVE)))
                End If
            Case PROD_V14FLEX
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, V14FLEX_KEY, CStr(EncryptValue(V14FLEX_POSITIVE)))
                Else
                    SaveRegistrySettingQuiet(SOFTWARE_DALNELIO_KEY & "\" & K3000_PRODUCT_KEY, V14FLEX_KEY, CStr(EncryptValue(V14FLEX_NEGATIVE)))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' When the key itself is absent, Registry.GetValue returns Nothing rather than DefaultValue. A
    ''' DWORD value comes back as its decimal text.
    ''' </summary>
    Public Function GetRegistrySettingQuiet(KeyLocation As String, valueName As String, Optional DefaultValue As Object = Nothing) As String
        On Error GoTo L0
        Dim regKey As String = $"{hklm}\" & KeyLocation
        Dim strValue As String = CType(Registry.GetValue(regKey, valueName, DefaultValue), String)
        Return strValue
' Reached only on an error: the default's text is returned, or "" if there is none.
L0:
        On Error Resume Next

        If Not IsNothing(DefaultValue) Then
            Return CStr(DefaultValue)
        Else
            Return ""
        End If
    End Function

    Public Function SaveRegistrySettingQuiet(KeyLocation As String, valueName As String, valueValue As String) As Boolean
        On Error GoTo L0
        ' Written as REG_SZ, so flags saved here read back as text.
        Registry.SetValue($"{hklm}\{KeyLocation}", valueName, valueValue, RegistryValueKind.String)
        Return True
L0:
        Return False
    End Function

#End Region

#Region "Form Preferences"

    ''' <summary>
    ''' FormatProductVersion("3", "1", True) gives "Trial 3.1"; the parts are joined as given and
    ''' not validated.
    ''' </summary>
    Public Function FormatProductVersion(major As String, minor As String, Optional isTrial As Boolean = False) As String

        Dim trial As String = String.Empty
        If isTrial Then
            trial = "Trial "
        End If

        Return String.Format("{0}{1}.{2}", trial, major, minor)
    End Function

    ''' <summary>
    ''' Matching is exact and case-sensitive; any other input, including Nothing, gives "".
    ''' </summary>
    Public Function GetLanguageAbbreviation(patchType As String) As String

        Dim languageAbbreviation As String = String.Empty

        Select Case patchType
            Case "Dutch"
                languageAbbreviation = "NL"
            Case "French"
                languageAbbreviation = "FR"
        End Select

        Return languageAbbreviation
    End Function

#End Region

End Module
