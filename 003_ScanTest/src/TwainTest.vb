' Drives a TWAIN scanning control from a Windows Forms test window. Menu items and check boxes
' write settings such as pixel type, resolution, margins, duplex and scanner hold straight into
' the control's properties, and query items show its answers in the status bar. The control raises
' events back into the form as a scan starts, progresses, finishes, fails or is cancelled, and
' once it is initialized the form fills a source list. The list keeps the selection 0-based while
' the control keeps it 1-based. In marathon mode each finished scan arms a timer that polls until
' the scanner is ready and then acquires again, so scans repeat while the mode stays on.
Option Strict Off
Option Explicit On
Imports System.IO

Friend Class TwainTest
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Counts ScanDone events. It is reset to 0 only when marathon mode becomes Checked, so
    ''' otherwise it keeps counting across every scan in the session.
    ''' </summary>
    Dim ScanCount As Short
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Private Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer


    'Unchecks the pixel type menu items so that only one can be checked at a time.
    Private Sub UncheckAll()
        BW.Checked = False
        Grayscale.Checked = False
        ColorMenu.Checked = False
    End Sub

    Private Sub AccuPageBtn_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AccuPageBtn.CheckStateChanged
        Dim AccuPage As Boolean
        ' Only Unchecked turns the option off. Indeterminate counts as on.
        If AccuPageBtn.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            AccuPage = False
        Else
            AccuPage = True
        End If
        Twain.BestBinary = AccuPage
    End Sub

    Sub AcquireMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AcquireMenu.Click
        If MarathonMode.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            If Twain.ADFReady Then
            End If
        End If
        ' Both the menu and the marathon timer start scans through this call. Results arrive later
        ' through the ScanDone, ScanFailed and ScanCanceled events, not as a return value.
        Twain.Acquire()
    End Sub

    Sub BW_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BW.Click
        ' The pixel type is written to the control first. The menu check marks only mirror what
        ' was chosen here and are not read back from the control at load.
        Twain.PixelType = TWAININTERFACELib.enumPixelType.TWPT_BW
        UncheckAll()
        BW.Checked = True
    End Sub

    Sub CanADFDetectPaperMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CanADFDetectPaperMenu.Click
        If Twain.ADFDetectsPaper Then
            StatusBar.SimpleText = "ADF can detect paper."
        Else
            StatusBar.SimpleText = "ADF can not detect paper."
        End If
    End Sub

    Private Sub IsADFLoadedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IsADFLoadedToolStripMenuItem.Click
        If Twain.ADFLoaded Then
            StatusBar.SimpleText = "ADF is loaded."
        Else
            StatusBar.SimpleText = "ADF is not loaded."
        End If
    End Sub

    Sub ColorMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ColorMenu.Click
        Twain.PixelType = TWAININTERFACELib.enumPixelType.TWPT_RGB
        UncheckAll()
        ColorMenu.Checked = True
    End Sub

    Sub EnableDuplexMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EnableDuplexMenu.Click
        ' The menu's own check mark is the stored state: it is flipped first, and the new value is
        ' then pushed to the control.
        EnableDuplexMenu.Checked = Not EnableDuplexMenu.Checked
        Twain.EnableDuplex = EnableDuplexMenu.Checked
    End Sub

    Private Sub TwainTest_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim tempPath As String
        Dim scl As Boolean

        tempPath = System.IO.Path.GetTempPath
        ' GetTempPath returns a path ending in a separator. FileName is set only here, so every
        ' scan targets the same path.
        Twain.FileName = tempPath + "ScanTest.tif"

        ' The preference is read from the control, not set on it, so the check box starts out
        ' matching the control. Changing CheckState here can raise SCLPref_CheckStateChanged,
        ' which writes the same value back.
        scl = Twain.SCLPreferred

        If scl Then
            SCLPref.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            SCLPref.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        ' The launch text from modMain is shown with a trailing space in a status bar panel,
        ' separate from SimpleText, which the other handlers overwrite.
        StatusBar.Panels.ControlDefault(2).Text = modMain.LaunchInfo + " "

    End Sub

    Sub Grayscale_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grayscale.Click
        Twain.PixelType = TWAININTERFACELib.enumPixelType.TWPT_GRAY
        UncheckAll()
        Grayscale.Checked = True
    End Sub

    Private Sub HoldScan_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HoldScan.CheckStateChanged
        ' As with AccuPage, Indeterminate counts as holding the scanner.
        If HoldScan.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            Twain.HoldScanner = False
        Else
            Twain.HoldScanner = True
        End If
    End Sub

    Sub IsADFReadyMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IsADFReadyMenu.Click
        If Twain.ADFReady Then
            StatusBar.SimpleText = "ADF is ready."
        Else
            StatusBar.SimpleText = "ADF is not ready."
        End If
    End Sub
    Sub IsDuplexSupportedMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IsDuplexSupportedMenu.Click
        If Twain.DuplexSupported Then
            StatusBar.SimpleText = "Duplex is supported."
        Else
            StatusBar.SimpleText = "Duplex is not supported."
        End If
    End Sub

    Sub IsScannerReadyMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IsScannerReadyMenu.Click
        If Twain.ScannerReady Then
            StatusBar.SimpleText = "Scanner is ready."
        Else
            StatusBar.SimpleText = "Scanner is not ready."
        End If
    End Sub

    Private Sub List_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List.SelectedIndexChanged
        ' The list is 0-based and sources are 1-based, so list index 2 selects source 3. A cleared
        ' selection, index -1, becomes 0.
        Twain.SelectedSource = List.SelectedIndex + 1
        ' Each source keeps its own hold setting, so the check box is refreshed after the switch.
        ' Setting CheckState raises HoldScan_CheckStateChanged, which writes the same value back
        ' to the control.
        If Twain.HoldScanner Then
            HoldScan.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            HoldScan.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        StatusBar.SimpleText = "Default source = " & Twain.SelectedSource
    End Sub

    Private Sub MarathonMode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MarathonMode.CheckStateChanged
        ' Only Checked resets the count. Indeterminate or Unchecked leaves it as it is.
        If MarathonMode.CheckState = System.Windows.Forms.CheckState.Checked Then
            ScanCount = 0
        End If
    End Sub

    Private Sub MarathonModeTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MarathonModeTimer.Tick
        ' If the scanner is not ready, the timer stays enabled and polls again on the next tick.
        ' Disabling it before acquiring means only one acquire starts per finished scan.
        If Twain.ScannerReady Then
            MarathonModeTimer.Enabled = False
            If (Twain.ADFReady) Then
            End If
            AcquireMenu_Click(AcquireMenu, New System.EventArgs())
        End If
    End Sub

    Sub PhysicalSizeMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PhysicalSizeMenu.Click
        MsgBox("Scanner size is " & Twain.PhysicalWidth & " inches by " & Twain.PhysicalHeight & " inches.")
    End Sub
    Sub ResolutionMenu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ResolutionMenu.Click
        Dim iResponse As Object
        ' Str puts a leading space before positive numbers, and Val skips it. For example, 300 is
        ' shown as " 300" and read back as 300. Val also stops at the first non-numeric character,
        ' so "300dpi" gives 300. Cancel returns an empty string, which Val turns into 0, and that
        ' 0 is written.
        iResponse = InputBox("Resolution:", "Twain Test", Str(Twain.Resolution))
        Twain.Resolution = Val(iResponse)
    End Sub

    Private Sub SCLPref_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SCLPref.CheckStateChanged
        If SCLPref.CheckState = System.Windows.Forms.CheckState.Checked Then
            Twain.SCLPreferred = True
        Else
            Twain.SCLPreferred = False
        End If

    End Sub

    Sub SetFrame_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SetFrame.Click
        ' The four margins are copied into the dialog before it opens and read back after it
        ' closes, whatever its result. Closing it without edits writes the same values back.
        Dim FrameDlg As New FrameForm()
        FrameDlg.LM = Twain.LeftMargin
        FrameDlg.TM = Twain.TopMargin
        FrameDlg.RM = Twain.RightMargin
        FrameDlg.BM = Twain.BottomMargin

        FrameDlg.ShowDialog()

        Twain.LeftMargin = FrameDlg.LM
        Twain.TopMargin = FrameDlg.TM
        Twain.RightMargin = FrameDlg.RM
        Twain.BottomMargin = FrameDlg.BM
    End Sub

    Sub SetImage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SetImage.Click
        Dim iResponse As Object = Nothing

        ' Each prompt is separate, so cancelling the brightness prompt still asks for contrast. As
        ' with resolution, an empty answer becomes 0.
        iResponse = InputBox("Brightness:", "Twain Test", Str(Twain.Brightness))
        Twain.Brightness = Val(iResponse)
        iResponse = InputBox("Contrast:", "Twain Test", Str(Twain.Contrast))
        Twain.Contrast = Val(iResponse)
    End Sub

    Sub SetRotation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SetRotation.Click
        Dim iResponse As Object
        iResponse = InputBox("Rotation:", "Twain Test", Str(Twain.Rotation))
        Twain.Rotation = Val(iResponse)
    End Sub

    Sub STIRegister_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles STIRegister.Click
        Dim objSTI As Object
        ' A cancelled dialog registers nothing. Any error, including a missing STIInterface class,
        ' is shown.
        On Error GoTo ErrHandler
        If OpenDlgOpen.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        objSTI = CreateObject("TWAINInterface.STIInterface")
        ' The chosen file's path is passed as both arguments.
        objSTI.RegisterSTILaunch(OpenDlgOpen.FileName, OpenDlgOpen.FileName)
        Exit Sub
ErrHandler:
        MsgBox(Err.Description)
    End Sub

    Sub STIUnregister_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles STIUnregister.Click
        Dim objSTI As Object
        On Error GoTo ErrHandler
        If OpenDlgOpen.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        objSTI = CreateObject("TWAINInterface.STIInterface")
        ' Unregistering takes only the path chosen in the same open dialog.
        objSTI.UnregisterSTILaunch(OpenDlgOpen.FileName)
        Exit Sub
ErrHandler:
        MsgBox(Err.Description)
    End Sub

    Sub StopScan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StopScan.Click
        Twain.StopScan()
    End Sub


    Private Sub Twain_InitializationDone(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Twain.InitializationDone
        ' Sources are indexed from 1 to SourceCount inclusive. With SourceCount 0 the loop does
        ' not run and the list stays empty.
        For i As Integer = 1 To Twain.SourceCount
            List.Items.Add(Twain.Sources2(i))
        Next i

        StatusBar.SimpleText = "Default source = " & Twain.SelectedSource

        ' A selected source of 0 leaves the list unselected. Any other value n selects list row
        ' n-1. If the index changes, List_SelectedIndexChanged runs and writes the same source
        ' back.
        If Twain.SelectedSource = 0 Then
            List.SelectedIndex = -1
        Else
            List.SelectedIndex = Twain.SelectedSource - 1
        End If

    End Sub

    Private Sub Twain_ScanCanceled(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Twain.ScanCanceled
        StatusBar.SimpleText = "Scan Canceled"

    End Sub

    Private Sub Twain_ScanDone(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Twain.ScanDone
        ' The count is raised before the message is built, so the first scan after marathon mode
        ' is checked reports "Scan 1 Done".
        ScanCount = ScanCount + 1
        StatusBar.SimpleText = "Scan " & ScanCount & " Done. File name = " & Twain.FileName
        If MarathonMode.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            ' The scanned file is opened with whatever program is associated with its type:
            ' xdg-open finds it, as Mono's shell execute does not fall back to it.
            Process.Start("xdg-open", """" & Twain.FileName & """")
        Else
            ' Val yields 0 for empty or non-numeric text. Timer.Interval rejects values below 1, so
            ' the next scan then follows at once.
            MarathonModeTimer.Interval = Math.Max(1, Val(Interval.Text))
            ' Enabling the timer starts the wait, and MarathonModeTimer_Tick disables it again
            ' only once the scanner is ready. If marathon mode is cleared meanwhile, the pending
            ' scan still runs, but its ScanDone opens the file instead of rearming.
            MarathonModeTimer.Enabled = True
        End If
    End Sub

    Private Sub Twain_ScanFailed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Twain.ScanFailed
        StatusBar.SimpleText = "Scan Failed"
    End Sub

    Private Sub Twain_ScannerButtonPressed(ByVal eventSender As System.Object, ByVal eventArgs As AxTWAININTERFACELib._DTWAINInterfaceEvents_ScannerButtonPressedEvent) Handles Twain.ScannerButtonPressed
        ' The launch type from the event arguments is shown as it arrives, joined into the message
        ' text.
        MsgBox("Scanner button " & eventArgs.launchType & " pressed.")
    End Sub

    Private Sub Twain_ScanPercentDone(ByVal eventSender As System.Object, ByVal eventArgs As AxTWAININTERFACELib._DTWAINInterfaceEvents_ScanPercentDoneEvent) Handles Twain.ScanPercentDone
        ' Each progress event overwrites the status text, and the next ScanDone, ScanFailed or
        ' ScanCanceled message replaces the last percentage.
        StatusBar.SimpleText = eventArgs.percentDone & "% done."
    End Sub

    Private Sub Twain_ScanStarted(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Twain.ScanStarted
        StatusBar.SimpleText = "Scan Started"
    End Sub

    Private Sub Twain_TransferReady(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Twain.TransferReady
        StatusBar.SimpleText = "Another transfer is ready."
    End Sub
End Class
