''' <summary>
''' The calculator's application form, as far as its windows use it: the localizer, the bookmark
''' setting, and the window to tell of the referee voice's bookmarks and stops.
''' </summary>
Friend Class frmCTLApp
    Inherits System.Windows.Forms.Form

    Public babel As New Localizer
    Public InsertMarks As Boolean = True
    Public NotifyOnBookMark As Object
    Public NotifyOnSpeechStopped As Object

    Private WithEvents objRefereeEvents As TTSLib.voice = objReferee

    Private Sub objRefereeEvents_BookMark(ByVal lngBM As Integer) Handles objRefereeEvents.BookMark
        Dim voice As TTSLib.voice = objRefereeEvents
        If NotifyOnBookMark IsNot Nothing Then NotifyOnBookMark.NotifyBookMark(voice, lngBM)
    End Sub

    Private Sub objRefereeEvents_SpeechStopped() Handles objRefereeEvents.SpeechStopped
        Dim voice As TTSLib.voice = objRefereeEvents
        If NotifyOnSpeechStopped IsNot Nothing Then NotifyOnSpeechStopped.NotifySpeechStopped(voice)
    End Sub

End Class
