' Stand-in for the TWAININTERFACELib type library of the maker's TWAIN ActiveX control and for the
' Windows still-image (STI) launch service behind its STIInterface, neither of which can be had here.
' It keeps STI's state in the registry (HKCU\Software\TWAINInterface\STI): the function configured
' for each device's button events, the registered launch receivers, and each launch handed on.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Namespace TWAININTERFACELib

    Public Enum enumPixelType
        TWPT_BW = 0
        TWPT_GRAY = 1
        TWPT_RGB = 2
    End Enum

    Public Enum enumLaunchType
        STI_LAUNCHINFO_UNKNOWN = 0
        STI_LAUNCHINFO_NOAPPTOLAUNCH = 1
        STI_LAUNCHINFO_SCAN = 2
        STI_LAUNCHINFO_COPY = 3
        STI_LAUNCHINFO_FAX = 4
        STI_LAUNCHINFO_EMAIL = 5
    End Enum

    <ProgId("TWAINInterface.STIInterface")>
    Public Class STIInterface

        Public Const STI_KEY As String = "Software\TWAINInterface\STI"

        ''' <summary>The arguments STI starts a program with: /StiDevice:NAME /StiEvent:EVENT.</summary>
        Public Shared LaunchArguments As String() = Environment.GetCommandLineArgs()

        Private device As String
        Private stiEvent As String

        Public Function GetSTILaunchInformation(ByRef deviceName As String) As enumLaunchType
            device = Nothing
            stiEvent = Nothing
            For Each arg As String In LaunchArguments
                If arg.StartsWith("/StiDevice:", StringComparison.OrdinalIgnoreCase) Then device = arg.Substring(11)
                If arg.StartsWith("/StiEvent:", StringComparison.OrdinalIgnoreCase) Then stiEvent = arg.Substring(10)
            Next
            If device Is Nothing OrElse stiEvent Is Nothing Then Return enumLaunchType.STI_LAUNCHINFO_NOAPPTOLAUNCH

            deviceName = device
            Using buttons As RegistryKey = Registry.CurrentUser.OpenSubKey(STI_KEY & "\Buttons\" & device)
                If buttons Is Nothing Then Return enumLaunchType.STI_LAUNCHINFO_UNKNOWN
                Return CType(buttons.GetValue(stiEvent, 0), enumLaunchType)
            End Using
        End Function

        Public Sub ConfigureLaunchTypeForButton(ByVal launchType As enumLaunchType)
            If device Is Nothing Then Return
            Using buttons As RegistryKey = Registry.CurrentUser.CreateSubKey(STI_KEY & "\Buttons\" & device)
                buttons.SetValue(stiEvent, CInt(launchType), RegistryValueKind.DWord)
            End Using
        End Sub

        Public Sub RegisterSTILaunch(ByVal appName As String, ByVal commandLine As String)
            Using receivers As RegistryKey = Registry.CurrentUser.CreateSubKey(STI_KEY & "\Receivers")
                receivers.SetValue(appName, commandLine)
            End Using
        End Sub

        Public Sub UnregisterSTILaunch(ByVal appName As String)
            Using receivers As RegistryKey = Registry.CurrentUser.CreateSubKey(STI_KEY & "\Receivers")
                receivers.DeleteValue(appName, False)
            End Using
        End Sub

        ''' <summary>The registered receivers, which stand in for the running ones, in name order.</summary>
        Public Function GetRunningApplications() As String()
            Using receivers As RegistryKey = Registry.CurrentUser.OpenSubKey(STI_KEY & "\Receivers")
                If receivers Is Nothing Then Return New String() {}
                Dim names As String() = receivers.GetValueNames()
                Array.Sort(names, StringComparer.Ordinal)
                Return names
            End Using
        End Function

        ''' <summary>Writes the launch where receiver idx reads it: under Launches, by the receiver's name.</summary>
        Public Function SendLaunchInformationToReceiver(ByVal launchType As enumLaunchType, ByVal idx As Integer) As Boolean
            Dim apps As String() = GetRunningApplications()
            If idx < 0 OrElse idx >= apps.Length Then Return False
            If launchType = enumLaunchType.STI_LAUNCHINFO_UNKNOWN OrElse launchType = enumLaunchType.STI_LAUNCHINFO_NOAPPTOLAUNCH Then Return False
            Using launch As RegistryKey = Registry.CurrentUser.CreateSubKey(STI_KEY & "\Launches\" & apps(idx))
                launch.SetValue("LaunchType", CInt(launchType), RegistryValueKind.DWord)
                launch.SetValue("Device", If(device, ""))
            End Using
            Return True
        End Function

    End Class

End Namespace
