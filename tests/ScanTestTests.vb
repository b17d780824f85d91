Imports BitMiracle.LibTiff.Classic
Imports Microsoft.Win32
Imports ScanTest
Imports TWAININTERFACELib

''' <summary>
''' Each test runs ScanTest through modMain.Main under Drive, answering its windows in order, with
''' the STI launch key cleared before and after. The scanner side is the TWAIN interface's simulated
''' sources: a flatbed first, then a second source whose feeder and duplex queries all answer yes.
''' </summary>
Public Class ScanTestTests

    ''' <summary>
    ''' File the xdg-open script below appends each opened path to.
    ''' </summary>
    Private Shared ReadOnly Opened As String = IO.Path.Combine(IO.Path.GetTempPath(), "ScanTestTests", "opened.txt")

    Shared Sub New()
        ' The program associated with a file's type is reached through xdg-open: this one notes the file.
        Dim folder = IO.Path.GetDirectoryName(Opened)
        ' Runs once per process: writes a shell script named xdg-open that appends its first
        ' argument to the log, makes it executable and puts its folder first on PATH, so opening a
        ' scan's file reaches this script.
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllText(IO.Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Opened & """" & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(folder, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", folder & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>Starts the program as STI or a user would, with a clean STI state.</summary>
    Private Shared Sub RunScanTest(args As String(), ParamArray steps As (String, Action(Of Form))())
        ' For runs with nothing to check once the program has ended.
        RunScanTest(args, Sub()
                          End Sub, steps)
    End Sub

    Private Shared Sub RunScanTest(args As String(), afterwards As Action, ParamArray steps As (String, Action(Of Form))())
        ' Deleting with False does not fail when the key is absent, so every run starts with no
        ' stored launch state.
        Registry.CurrentUser.DeleteSubKeyTree(STIInterface.STI_KEY, False)
        ' Empty arguments mean a launch by a user; device and event arguments mean a scanner
        ' button.
        STIInterface.LaunchArguments = args
        Try
            Drive(AddressOf modMain.Main, steps)
            ' Runs only when Drive returned without failing, after the program ended but before
            ' the key is cleared, so it can read what the run stored.
            afterwards()
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(STIInterface.STI_KEY, False)
        End Try
    End Sub

    Private Shared Function OnWindow(act As Action(Of TwainTest)) As (String, Action(Of Form))
        Return ("TwainTest", Sub(f) act(CType(f, TwainTest)))
    End Function

    ''' <summary>Types the answer into an InputBox and presses OK.</summary>
    Private Shared Function Answer(text As String) As (String, Action(Of Form))
        ' An InputBox window has the plain type name Form; its first TextBox takes the answer and
        ' its AcceptButton is OK.
        Return ("Form", Sub(f)
                            f.Controls.OfType(Of TextBox)().First().Text = text
                            CType(f.AcceptButton, Button).PerformClick()
                        End Sub)
    End Function

    ''' <summary>Checks the text of the message box and closes it.</summary>
    Private Shared Function Message(expected As String) As (String, Action(Of Form))
        Return ("MessageBoxForm", Sub(f)
                                      ' The text sits in a private field, read by reflection; the
                                      ' box is closed before the check so the program goes on to
                                      ' its next window either way.
                                      Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                                      f.Close()
                                      Assert.Equal(expected, text)
                                  End Sub)
    End Function

    Private Shared Function Status(t As TwainTest) As String
        Return t.StatusBar.SimpleText
    End Function

    Private Shared Function ScanAndWait(t As TwainTest) As Boolean
        ' Deleting the earlier file makes the TIFF read afterwards come from this scan. 'Scan '
        ' with 'Done' matches the finish of a scan of any number, but not 'Scan Started' or 'Scan
        ' Canceled'.
        IO.File.Delete(t.Twain.FileName)
        t.AcquireMenu.PerformClick()
        Return PumpUntil(Function() Status(t).StartsWith("Scan ") AndAlso Status(t).Contains("Done"))
    End Function

    Private Shared Function TiffField(file As String, tag As TiffTag) As Integer
        Using tif = Tiff.Open(file, "r")
            ' GetField returns an array of values; the first holds the tag's number.
            Return tif.GetField(tag)(0).ToInt()
        End Using
    End Function

    <Fact>
    Public Sub StartsTheWindowWhenNoScannerButtonLaunchedIt()
        RunScanTest({}, OnWindow(Sub(t)
                                     Assert.Equal("Scan Test", t.Text)
                                     ' Panel 2 shows the launch type: 1 when started with no STI
                                     ' arguments.
                                     Assert.Equal("Launch type = 1 ", t.StatusBar.Panels.ControlDefault(2).Text)
                                     t.Close()
                                 End Sub))
    End Sub

    <Fact>
    Public Sub AsksForTheButtonsFunctionAndTheReceiverAndHandsTheLaunchOn()
        ' Receivers are registered from within the first step, while the button dialog is up, so
        ' the receiver list that follows shows them.
        Dim sti As New STIInterface
        RunScanTest({"/StiDevice:Scanner1", "/StiEvent:Button1"},
                    Sub()
                        ' The program ended after handing the launch to Beta; the button keeps its function.
                        Using launch = Registry.CurrentUser.OpenSubKey(STIInterface.STI_KEY & "\Launches\Beta")
                            ' Choosing the second function made the launch a copy handed to the
                            ' chosen receiver, Beta, with the device recorded.
                            Assert.Equal(enumLaunchType.STI_LAUNCHINFO_COPY, CType(launch.GetValue("LaunchType"), enumLaunchType))
                            Assert.Equal("Scanner1", launch.GetValue("Device"))
                        End Using
                        ' The receiver not chosen gets no launch entry.
                        Assert.Null(Registry.CurrentUser.OpenSubKey(STIInterface.STI_KEY & "\Launches\Alpha"))
                        Dim device As String = Nothing
                        ' A new STIInterface still reads the button's function, so it outlasts the
                        ' run.
                        Assert.Equal(enumLaunchType.STI_LAUNCHINFO_COPY, New STIInterface().GetSTILaunchInformation(device))
                    End Sub,
                    ("ConfigButtonDlg", Sub(f)
                                            sti.RegisterSTILaunch("Alpha", "/opt/alpha.exe")
                                            sti.RegisterSTILaunch("Beta", "/opt/beta.exe")
                                            ' Index 1 asks for a receiver next; index 0, in the
                                            ' following test, opens the main window instead.
                                            CType(f, ConfigButtonDlg).FnList.SelectedIndex = 1
                                            CType(f, ConfigButtonDlg).OKButton.PerformClick()
                                        End Sub),
                    ("SelectAppDlg", Sub(f)
                                         ' Listed in the order they were registered.
                                         Assert.Equal({"Alpha", "Beta"}, CType(f, SelectAppDlg).AppList.Items.Cast(Of String)())
                                         CType(f, SelectAppDlg).AppList.SelectedIndex = 1
                                         CType(f, SelectAppDlg).OKButton.PerformClick()
                                     End Sub))
    End Sub

    <Fact>
    Public Sub OpensTheWindowWhenNoReceiverTakesTheLaunch()
        RunScanTest({"/StiDevice:Scanner1", "/StiEvent:Button1"},
                    ("ConfigButtonDlg", Sub(f)
                                            CType(f, ConfigButtonDlg).FnList.SelectedIndex = 0
                                            CType(f, ConfigButtonDlg).OKButton.PerformClick()
                                        End Sub),
                    OnWindow(Sub(t)
                                 ' Launch type 2 with the device named, against 1 for a launch by
                                 ' a user.
                                 Assert.Equal("Launch type = 2; Scanner = Scanner1 ", t.StatusBar.Panels.ControlDefault(2).Text)
                                 t.Close()
                             End Sub))
    End Sub

    ''' <summary>Picks the file in the open-file dialog and presses Open.</summary>
    Private Shared Function PickFile(file As String) As (String, Action(Of Form))
        Return ("DialogForm", Sub(f)
                                  ' The file name box is the ComboBox of exactly that type with
                                  ' DropDown style; the exact type check leaves out derived combo
                                  ' boxes in the dialog.
                                  f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                  f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                              End Sub)
    End Function

    <Fact>
    Public Sub FillsTheSourcesAndSelectsOne()
        RunScanTest({}, OnWindow(Sub(t)
                                     ' The source list fills after the window shows, so the test
                                     ' pumps until both sources are in.
                                     Assert.True(PumpUntil(Function() t.List.Items.Count = 2))
                                     Assert.Equal("Simulated Flatbed", t.List.Items(0))
                                     Assert.Equal(0, t.List.SelectedIndex)
                                     Assert.Equal(CheckState.Unchecked, t.HoldScan.CheckState)
                                     t.List.SelectedIndex = 1
                                     ' Selecting list index 1 makes source 2 the default, and
                                     ' picking it also checks HoldScan.
                                     Assert.Equal(2, t.Twain.SelectedSource)
                                     Assert.Equal("Default source = 2", Status(t))
                                     Assert.Equal(CheckState.Checked, t.HoldScan.CheckState)
                                     t.Close()
                                 End Sub))
    End Sub

    <Fact>
    Public Sub AcquiresOpensStopsAndFails()
        ' Removes the log of earlier runs, so only this scan's opening is seen.
        IO.File.Delete(Opened)
        RunScanTest({}, OnWindow(Sub(t)
                                     t.AcquireMenu.PerformClick()
                                     ' The start is shown at once; progress and the finish come
                                     ' later through the message loop.
                                     Assert.Equal("Scan Started", Status(t))
                                     Assert.True(PumpUntil(Function() Status(t) = "50% done."))
                                     Assert.True(PumpUntil(Function() Status(t).StartsWith("Scan 1 Done")))
                                     Assert.Equal("Scan 1 Done. File name = " & IO.Path.GetTempPath() & "ScanTest.tif", Status(t))
                                     Assert.True(PumpUntil(Function() IO.File.Exists(Opened)))
                                     ' The file handed to xdg-open is the scan's own file name.
                                     Assert.Equal(t.Twain.FileName, IO.File.ReadAllText(Opened).Trim())

                                     t.AcquireMenu.PerformClick()
                                     ' Stopping right after starting cancels the scan and leaves
                                     ' the scanner ready.
                                     t.StopScan.PerformClick()
                                     Assert.Equal("Scan Canceled", Status(t))
                                     Assert.True(t.Twain.ScannerReady)

                                     ' With no source selected the scan fails at once.
                                     t.List.SelectedIndex = -1
                                     t.AcquireMenu.PerformClick()
                                     Assert.Equal("Scan Failed", Status(t))
                                     t.Close()
                                 End Sub))
    End Sub

    <Fact>
    Public Sub RepeatScanningStartsTheNextScanByItself()
        RunScanTest({}, OnWindow(Sub(t)
                                     t.MarathonMode.CheckState = CheckState.Checked
                                     t.Interval.Text = "200"
                                     t.AcquireMenu.PerformClick()
                                     Assert.True(PumpUntil(Function() Status(t).StartsWith("Scan 1 Done")))
                                     ' The interval text, in milliseconds, sets the repeat timer,
                                     ' which is running after the first scan.
                                     Assert.Equal(200, t.MarathonModeTimer.Interval)
                                     Assert.True(t.MarathonModeTimer.Enabled)
                                     Assert.True(PumpUntil(Function() Status(t).StartsWith("Scan 2 Done")))
                                     ' With no interval given the next scan follows at once.
                                     t.Interval.Text = ""
                                     Assert.True(PumpUntil(Function() Status(t).StartsWith("Scan 4 Done")))
                                     ' Turning repeat scanning off before closing keeps a new scan
                                     ' from starting as the window closes.
                                     t.MarathonMode.CheckState = CheckState.Unchecked
                                     t.Close()
                                 End Sub))
    End Sub

    <Fact>
    Public Sub ImageSettingsShapeTheNextScan()
        Dim file = IO.Path.GetTempPath() & "ScanTest.tif"
        RunScanTest({},
                    OnWindow(Sub(t)
                                 t.Grayscale.PerformClick()
                                 Assert.False(t.BW.Checked Or t.ColorMenu.Checked)
                                 ' Each menu item opens an InputBox that the next step answers;
                                 ' the image item asks twice.
                                 t.ResolutionMenu.PerformClick()
                             End Sub),
                    Answer("50"),
                    OnWindow(Sub(t) t.SetRotation.PerformClick()),
                    Answer("90"),
                    OnWindow(Sub(t) t.SetImage.PerformClick()),
                    Answer("1000"),
                    Answer("0"),
                    OnWindow(Sub(t) t.SetFrame.PerformClick()),
                    ("FrameForm", Sub(f)
                                      Dim frame = CType(f, FrameForm)
                                      frame.LeftText.Text = "0.5"
                                      frame.TopText.Text = "1"
                                      frame.BottomText.Text = "1.7"
                                      frame.RightText.Text = "0.5"
                                      frame.OKBtn.PerformClick()
                                  End Sub),
                    OnWindow(Sub(t)
                                 ' The window is usable again once the frame dialog has closed.
                                 Assert.True(t.Enabled)
                                 Assert.True(ScanAndWait(t))
                                 ' (8.5 - 1) x (11.7 - 2.7) inches at 50 dpi, turned a quarter.
                                 Assert.Equal(450, TiffField(file, TiffTag.IMAGEWIDTH))
                                 ' Unturned, the area is 375 pixels across (7.5 × 50) and 450 long
                                 ' (9 × 50); the quarter turn swaps them.
                                 Assert.Equal(375, TiffField(file, TiffTag.IMAGELENGTH))
                                 Assert.Equal(8, TiffField(file, TiffTag.BITSPERSAMPLE))
                                 Using tif = Tiff.Open(file, "r")
                                     ' One scanline of 450 one-byte gray samples, all of them 255.
                                     Dim row(449) As Byte
                                     tif.ReadScanline(row, 0)
                                     Assert.All(row, Sub(v) Assert.Equal(255, v))
                                 End Using
                                 t.ColorMenu.PerformClick()
                                 Assert.True(ScanAndWait(t))
                                 ' Colour gives three samples per pixel.
                                 Assert.Equal(3, TiffField(file, TiffTag.SAMPLESPERPIXEL))
                                 t.Close()
                             End Sub))
    End Sub

    <Fact>
    Public Sub SwitchesReachTheScanner()
        ' A preference the scanner already holds shows checked when the window loads, and stays.
        Using t As New TwainTest
            t.Twain.SCLPreferred = True
            ' Showing the window loads it, which sets the box from the scanner's preference.
            t.Show()
            Assert.Equal(CheckState.Checked, t.SCLPref.CheckState)
            Assert.True(t.Twain.SCLPreferred)
        End Using
        RunScanTest({}, OnWindow(Sub(t)
                                     t.SCLPref.CheckState = CheckState.Checked
                                     Assert.True(t.Twain.SCLPreferred)
                                     t.HoldScan.CheckState = CheckState.Checked
                                     Assert.True(t.Twain.HoldScanner)
                                     ' The third, indeterminate state of the AccuPage box turns
                                     ' BestBinary on.
                                     t.AccuPageBtn.CheckState = CheckState.Indeterminate
                                     Assert.True(t.Twain.BestBinary)

                                     ' Duplex on the sheet feeder scans both sides, the second after TransferReady.
                                     t.List.SelectedIndex = 1
                                     t.EnableDuplexMenu.PerformClick()
                                     Assert.True(t.EnableDuplexMenu.Checked And t.Twain.EnableDuplex)
                                     t.MarathonMode.CheckState = CheckState.Checked
                                     ' A repeat interval far longer than the 20-second wait means
                                     ' the second scan seen here is the second side.
                                     t.Interval.Text = "60000"
                                     t.AcquireMenu.PerformClick()
                                     Assert.True(PumpUntil(Function() Status(t) = "Another transfer is ready."))
                                     Assert.True(PumpUntil(Function() Status(t).StartsWith("Scan 2 Done")))
                                     t.MarathonMode.CheckState = CheckState.Unchecked
                                     t.Close()
                                 End Sub))
    End Sub

    <Fact>
    Public Sub InfoMenuAnswersForTheSelectedSource()
        Dim answers = Function(t As TwainTest)
                          Dim texts As New List(Of String)
                          ' Clicks the five info items in order, collecting the status each
                          ' leaves.
                          For Each item In {t.IsScannerReadyMenu, t.IsADFReadyMenu, t.CanADFDetectPaperMenu, t.IsADFLoadedToolStripMenuItem, t.IsDuplexSupportedMenu}
                              item.PerformClick()
                              texts.Add(Status(t))
                          Next
                          Return texts
                      End Function
        RunScanTest({},
                    OnWindow(Sub(t)
                                 ' The first source answers only that the scanner is ready; the
                                 ' second answers yes to all.
                                 Assert.Equal({"Scanner is ready.", "ADF is not ready.", "ADF can not detect paper.", "ADF is not loaded.", "Duplex is not supported."}, answers(t))
                                 t.List.SelectedIndex = 1
                                 Assert.Equal({"Scanner is ready.", "ADF is ready.", "ADF can detect paper.", "ADF is loaded.", "Duplex is supported."}, answers(t))
                                 ' The size is shown in a message box, checked by the next step.
                                 t.PhysicalSizeMenu.PerformClick()
                             End Sub),
                    Message("Scanner size is 8.5 inches by 14 inches."),
                    OnWindow(Sub(t) t.Close()))
    End Sub

    <Fact>
    Public Sub StiMenuRegistersAndUnregistersAProgram()
        ' Any existing program file serves; the test runner next to the tests is used.
        Dim program = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "xunit.console.exe")
        Dim sti As New STIInterface
        RunScanTest({},
                    OnWindow(Sub(t) t.STIRegister.PerformClick()),
                    PickFile(program),
                    OnWindow(Sub(t)
                                 ' Registering puts exactly that path in the list; unregistering
                                 ' through the same dialog empties it.
                                 Assert.Equal({program}, sti.GetRunningApplications())
                                 t.STIUnregister.PerformClick()
                             End Sub),
                    PickFile(program),
                    OnWindow(Sub(t)
                                 Assert.Empty(sti.GetRunningApplications())
                                 t.Close()
                             End Sub))
    End Sub

    <Fact>
    Public Sub TellsWhichScannerButtonWasPressed()
        RunScanTest({},
                    OnWindow(Sub(t) t.Twain.PressScannerButton(enumLaunchType.STI_LAUNCHINFO_FAX)),
                    Message("Scanner button 4 pressed."),
                    OnWindow(Sub(t) t.Close()))
    End Sub

End Class
