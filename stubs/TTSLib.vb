' Stand-in for the TTSLib speech engine, which can't be had here. The voice makes no sound: it
' "speaks" by writing what it says to standard output, one piece a tick of a Windows Forms timer, so
' that speech goes on while the program's windows are up. It raises BookMark for each bookmark
' (\mrk=N\) it passes in the text it was given, and SpeechStopped when speech ends or is stopped.
Imports System.Text.RegularExpressions

Namespace TTSLib

    Public Enum FTTSReadingUnit
        TTSREAD_PARAGRAPH = 2
    End Enum

    Public Class voice

        Public Const BOOKMARK_FORMAT As String = "\mrk={0}\"
        Private Const BOOKMARK_PATTERN As String = "\\mrk=(\d+)\\"
        Private Const BOOKMARK_SPLIT As String = "(\\mrk=\d+\\)"

        Public Event BookMark(ByVal lngBM As Integer)
        Public Event SpeechStopped()

        Private ReadOnly pending As New Queue(Of String)
        Private WithEvents pacer As New System.Windows.Forms.Timer With {.Interval = 1500}

        Public ReadOnly Property Speaking As Boolean
            Get
                Return pacer.Enabled
            End Get
        End Property

        ''' <summary>Queues the text behind whatever is still to be said.</summary>
        Public Sub Speak(ByVal text As String)
            For Each piece As String In Regex.Split(text, BOOKMARK_SPLIT)
                If piece <> "" Then pending.Enqueue(piece)
            Next
            pacer.Enabled = True
        End Sub

        Public Sub StopSpeaking()
            pending.Clear()
            If pacer.Enabled Then EndSpeech()
        End Sub

        ''' <summary>Passes the bookmarks up to the next piece of text and says that piece.</summary>
        Private Sub pacer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles pacer.Tick
            Do While pending.Count > 0
                Dim piece As String = pending.Dequeue()
                Dim mark As Match = Regex.Match(piece, "^" & BOOKMARK_PATTERN & "$")
                If mark.Success Then
                    RaiseEvent BookMark(CInt(mark.Groups(1).Value))
                ElseIf piece.Trim() <> "" Then
                    Console.WriteLine(piece.Trim())
                    Return
                End If
            Loop
            If pacer.Enabled Then EndSpeech()
        End Sub

        Private Sub EndSpeech()
            pacer.Enabled = False
            RaiseEvent SpeechStopped()
        End Sub

    End Class

End Namespace
