' Starts the program: it asks the STI interface how it was launched and lets the user pick a
' button when that is unknown. It records the result in LaunchInfo and offers a choice when
' several applications are running. It then passes the launch type and chosen index on, running
' the TwainTest form itself only when that hand-off returns False.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Module modMain

    Public LaunchInfo As String

    Public Sub Main()

        Dim launchType As TWAININTERFACELib.enumLaunchType
        Dim deviceName As String = ""
        Dim stiItf As TWAININTERFACELib.STIInterface = New TWAININTERFACELib.STIInterface
        Dim configDlg As ConfigButtonDlg = New ConfigButtonDlg
        Dim app As TwainTest = New TwainTest
        Dim selectDlg As SelectAppDlg = New SelectAppDlg
        Dim idx As Integer = 0

        ' deviceName is filled through this call and is later reported as the scanner.
        launchType = stiItf.GetSTILaunchInformation(deviceName)

        If (launchType = TWAININTERFACELib.enumLaunchType.STI_LAUNCHINFO_UNKNOWN) Then
            configDlg.ShowDialog()
            If (configDlg.buttonFn <> 0) Then
                stiItf.ConfigureLaunchTypeForButton(configDlg.buttonFn)
                ' From here on, the chosen button value serves as the launch type.
                launchType = configDlg.buttonFn
            End If
            configDlg.Close()
        End If

        LaunchInfo = "Launch type = " & CInt(launchType)

        If (launchType <> TWAININTERFACELib.enumLaunchType.STI_LAUNCHINFO_NOAPPTOLAUNCH) Then
            Dim apps As String() = Nothing
            LaunchInfo = LaunchInfo & "; Scanner = " & deviceName

            apps = stiItf.GetRunningApplications()
            ' If apps is Nothing, UBound raises an error and control jumps to NoPrompt with idx
            ' still 0.
            On Error GoTo NoPrompt
            ' Prompts only for two or more entries; a single application keeps idx at 0.
            If (UBound(apps) - LBound(apps) > 0) Then
                selectDlg.apps = apps.Clone
                selectDlg.ShowDialog()
                idx = selectDlg.selectedIndex
                selectDlg.Close()
            End If
NoPrompt:
        End If
        If stiItf.SendLaunchInformationToReceiver(launchType, idx) = False Then
            System.Windows.Forms.Application.Run(app)
        End If
    End Sub
End Module
