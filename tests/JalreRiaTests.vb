Imports System.Drawing
Imports JalreRia

''' <summary>
''' Each test starts the real program through Sub Main and checks its reading window. The tests
''' share the program's globals and its default frmCTLApp, so a test that changes one puts it back
''' in Finally.
''' </summary>
Public Class JalreRiaTests

    Private Shared ReadOnly Assets As String = GetLocalizedAssetsFolder()

    ''' <summary>
    ''' The program's default frmCTLApp, on which the reading window registers itself to be told of
    ''' bookmarks and of the end of speech.
    ''' </summary>
    Private Shared ReadOnly Property App As frmCTLApp
        Get
            Return JalreRia.My.MyProject.Forms.frmCTLApp
        End Get
    End Property

    ''' <summary>
    ''' Starts the program through its Sub Main and runs the script on its window once the window is
    ''' up; closes the window, silenced, when the script has not, so that Main returns.
    ''' </summary>
    Private Shared Sub RunProgram(script As Action(Of frmInv))
        ' Setting the default instance to Nothing makes the next access build a new frmCTLApp, so
        ' registrations left by an earlier test do not carry over.
        JalreRia.My.MyProject.Forms.frmCTLApp = Nothing
        Drive(AddressOf modCTLApp.Main,
              ("frmInv", Sub(f)
                             Dim form = CType(f, frmInv)
                             Try
                                 script(form)
                             Finally
                                 ' A script may already have closed the window, as the OK test
                                 ' does; then nothing is left to undo.
                                 If Not form.IsDisposed Then
                                     ' Same order as the OK button, per
                                     ' OkUnregistersSilencesAndEndsTheProgram: unregister both
                                     ' notifications, stop the voice, then close.
                                     App.NotifyOnBookMark = Nothing
                                     App.NotifyOnSpeechStopped = Nothing
                                     ShutUp()
                                     form.Close()
                                 End If
                             End Try
                         End Sub))
    End Sub

    ''' <summary>The text colour where the words stand; Mono keeps no background colour per character.</summary>
    Private Shared Function UnitColor(box As LoudRTB.LoudRTB, words As String) As Color
        ' Selects the first character of the first occurrence, so callers pass words that begin a
        ' reading unit.
        box.Select(box.Text.IndexOf(words), 1)
        Return box.SelectionColor
    End Function

    <Fact>
    Public Sub OpensLocalizedColouredWithTheTextAndStartsReading()
        RunProgram(Sub(form)
                       Assert.Equal("Inverse Functions", form.Text)
                       Assert.Equal("&OK", form.lcbOK.Text)
                       ' QBColor turns the program's colour numbers into OLE colours, which
                       ' FromOle converts for comparison with the control's colours.
                       Assert.Equal(ColorTranslator.FromOle(QBColor(intBackColor)), form.lraInv.BackColor)
                       Assert.Equal(ColorTranslator.FromOle(QBColor(intTextColor)), form.lraInv.ForeColor)
                       Assert.True(form.lraInv.ReadOnly)
                       Assert.StartsWith("An inverse function undoes", form.lraInv.Text)
                       Assert.True(objVoice.Speaking)
                       Assert.Same(form, App.NotifyOnBookMark)
                       Assert.Same(form, App.NotifyOnSpeechStopped)
                   End Sub)
    End Sub

    <Fact>
    Public Sub HighlightsEachUnitAsItIsReadAndClearsItAtTheEnd()
        RunProgram(Sub(form)
                       Dim box = form.lraInv
                       Dim highlight = ColorTranslator.FromOle(QBColor(intHighColor))
                       Dim plain = box.ForeColor
                       ' Bookmarks arrive through the message loop, so the test pumps it until the
                       ' first unit turns the highlight colour while the next is still plain.
                       Assert.True(PumpUntil(Function() UnitColor(box, "An inverse") = highlight))
                       Assert.Equal(plain, UnitColor(box, "With Inverse, the sine"))
                       ' When the voice moves on, the highlight moves to the next unit and the
                       ' previous one goes back to the text colour.
                       Assert.True(PumpUntil(Function() UnitColor(box, "With Inverse, the sine") = highlight))
                       Assert.Equal(plain, UnitColor(box, "An inverse"))
                       Assert.True(PumpUntil(Function() Not objVoice.Speaking))
                       Assert.Equal(plain, UnitColor(box, "Press Inverse again"))
                       Assert.Null(App.NotifyOnBookMark)
                       Assert.Null(App.NotifyOnSpeechStopped)
                   End Sub)
    End Sub

    <Fact>
    Public Sub OkUnregistersSilencesAndEndsTheProgram()
        Dim stillOpen As Boolean
        RunProgram(Sub(f)
                       ' The click runs at once on this thread, so the window is already disposed
                       ' when the flag is read.
                       f.lcbOK.PerformClick()
                       stillOpen = Not f.IsDisposed
                   End Sub)
        Assert.False(stillOpen)
        Assert.Null(App.NotifyOnBookMark)
        Assert.Null(App.NotifyOnSpeechStopped)
        Assert.False(objVoice.Speaking)
    End Sub

    <Fact>
    Public Sub SightedOnlyGivesNoVoiceButShowsTheText()
        ' Sighted-only mode is a global switch; it is turned off again in Finally so later tests
        ' hear the voice.
        boolDontSpeak = True
        Try
            RunProgram(Sub(form)
                           Assert.True(form.Visible)
                           Assert.Null(form.lraInv.ReadingRefVoice)
                           Assert.StartsWith("An inverse function", form.lraInv.Text)
                           Assert.False(objVoice.Speaking)
                       End Sub)
        Finally
            boolDontSpeak = False
        End Try
    End Sub

    <Fact>
    Public Sub WithoutTheTextReadingStartsAndAStopBeforeAnyBookmarkKeepsTheRegistration()
        Dim rtf = IO.Path.Combine(Assets, "Inv.rtf")
        ' With the text file moved aside the box stays empty; the file is moved back whatever the
        ' outcome.
        IO.File.Move(rtf, rtf & ".away")
        Try
            RunProgram(Sub(form)
                           Assert.Equal("", form.lraInv.Text)
                           Assert.True(objVoice.Speaking)
                           Assert.True(PumpUntil(Function() Not objVoice.Speaking))
                           ' With nothing to read no bookmark comes, and the registrations stay
                           ' even after speech stops, unlike the run with text.
                           Assert.Same(form, App.NotifyOnBookMark)
                           Assert.Same(form, App.NotifyOnSpeechStopped)
                       End Sub)
        Finally
            IO.File.Move(rtf & ".away", rtf)
        End Try
    End Sub

    <Fact>
    Public Sub StoredBoundsMoveTheirControlOnly()
        Dim catalogue = IO.Path.Combine(Assets, "Messages.txt")
        Dim original = IO.File.ReadAllText(catalogue)
        Dim designed = New frmInv().lraInv.Bounds
        ' An entry named form.control with left, top, width and height; only the named control
        ' should move, and the designed bounds were taken before this line was added.
        IO.File.AppendAllText(catalogue, "frmInv.lcbOK=30,340,200,40" & Environment.NewLine)
        Try
            RunProgram(Sub(form)
                           Assert.Equal(New Rectangle(30, 340, 200, 40), form.lcbOK.Bounds)
                           Assert.Equal(designed, form.lraInv.Bounds)
                       End Sub)
        Finally
            IO.File.WriteAllText(catalogue, original)
        End Try
    End Sub

End Class
