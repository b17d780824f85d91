Friend Class frmInv
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Last bookmark reported by the voice; zero means none has arrived since reading began.
    ''' </summary>
    Dim lngBookMark As Integer

    Private Sub frmInv_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strRTFFile As String

        frmCTLApp.babel.InjectBoundsIntoWinForm(Me)

        ' Initialize local strings
        Me.Text = GetMsg(1302)
        lcbOK.Text = GetMsg(1205)

        lraInv.ReadOnly = True

        ' Initialize properties of label boxes and color coding
        ' treatment
        lraInv.InsertMarks = frmCTLApp.InsertMarks
        ' QBColor accepts only 0 to 15 and raises an error outside that range.
        lraInv.HiBkColor = System.Drawing.ColorTranslator.FromOle(QBColor(intHiBkColor))
        lraInv.HighColor = System.Drawing.ColorTranslator.FromOle(QBColor(intHighColor))
        lraInv.BackColor = System.Drawing.ColorTranslator.FromOle(QBColor(intBackColor))
        lraInv.ForeColor = System.Drawing.ColorTranslator.FromOle(QBColor(intTextColor))

        lraInv.HelpString = GetMsg(1303)
        lraInv.ReadingUnit = TTSLib.FTTSReadingUnit.TTSREAD_PARAGRAPH
        lcbOK.HelpString = GetMsg(1264)

        ' If the sighted only flag is not set, set the voice-related
        ' properties of the label boxes and command button.
        If boolDontSpeak = False Then
            lraInv.MessageRefVoice = objReferee
            lraInv.ReadingRefVoice = objReferee

            ' CShort throws if message 99 is not numeric.
            lcbOK.MsgBase = CShort(GetMsg(99))
            lcbOK.SetVoice(objVoice)
            lcbOK.SetReferee(objReferee)
            lcbOK.Quiescent = False
        End If

        ' Obtain spoken/typed version specific rich text file and -- if it exists --
        ' load it into the rich text box.
        strRTFFile = System.IO.Path.Combine(GetLocalizedAssetsFolder, "Inv.rtf")
        ' With no file, the box stays empty but reading still starts.
        If System.IO.File.Exists(strRTFFile) Then lraInv.LoadFile(strRTFFile)

        ' Start reading
        lraInv.DoStartOrStopReading()
    End Sub

    ''' <summary>
    ''' Callbacks are cleared before ShutUp so that stopping the speech cannot notify this form
    ''' while it closes.
    ''' </summary>
    Private Sub lcbOK_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lcbOK.Click
        frmCTLApp.NotifyOnBookMark = Nothing
        frmCTLApp.NotifyOnSpeechStopped = Nothing

        ShutUp()
        Close()
    End Sub

    Private Sub lraInv_ReadingStarted(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lraInv.ReadingStarted
        ' Inform framework that one wants to know about bookmark events
        ' and speech stops
        lngBookMark = 0
        frmCTLApp.NotifyOnBookMark = Me
        frmCTLApp.NotifyOnSpeechStopped = Me
    End Sub

    Public Sub NotifyBookMark(ByRef objVoice As TTSLib.voice, ByRef lngBM As Integer)
        lngBookMark = lngBM
        lraInv.BookmarkEvent(lngBM)
    End Sub

    Public Sub NotifySpeechStopped(ByRef objVoice As TTSLib.voice)
        ' Forward the stop only after a bookmark has arrived since reading began; a stop before
        ' any bookmark leaves both notifications registered.
        If 0 <> lngBookMark Then
            frmCTLApp.NotifyOnBookMark = Nothing
            frmCTLApp.NotifyOnSpeechStopped = Nothing

            lraInv.SpeechStoppedEvent(objVoice)
        End If
    End Sub
End Class
