' Stand-in for the LoudRTB control, which can't be had here: a RichTextBox that reads its own text
' aloud through ReadingRefVoice one reading unit (paragraph) at a time, with a bookmark before each
' unit when InsertMarks is on, and highlights the unit whose bookmark the voice has reached.
Imports System.Drawing

Namespace LoudRTB

    Public Enum LRTBReadingUnit
        LRTB_PARAGRAPH = TTSLib.FTTSReadingUnit.TTSREAD_PARAGRAPH
    End Enum

    Public Class LoudRTB
        Inherits System.Windows.Forms.RichTextBox

        Public Event ReadingStarted(ByVal eventSender As Object, ByVal eventArgs As EventArgs)

        Public Property HelpString As String
        Public Property MessageRefVoice As TTSLib.voice
        Public Property ReadingRefVoice As TTSLib.voice
        Public Property TemporaryPreface As String
        Public Property ReadingUnit As LRTBReadingUnit = LRTBReadingUnit.LRTB_PARAGRAPH
        Public Property InsertMarks As Boolean
        Public Property HighColor As Color
        Public Property HiBkColor As Color

        Private reading As Boolean
        ' Start and length of each paragraph in Text, and the one now highlighted (1-based, 0 none).
        Private units As New List(Of (Start As Integer, Length As Integer))
        Private highlighted As Integer

        Public Sub DoStartOrStopReading()
            If reading Then
                reading = False
                ReadingRefVoice.StopSpeaking()
                Return
            End If
            If ReadingRefVoice Is Nothing Then Return

            units.Clear()
            Dim start As Integer = 0
            For Each line As String In Text.Split(ControlChars.Lf)
                If line.Trim() <> "" Then units.Add((start, line.Length))
                start += line.Length + 1
            Next

            Dim spoken As New System.Text.StringBuilder()
            For i As Integer = 0 To units.Count - 1
                If InsertMarks Then spoken.AppendFormat(TTSLib.voice.BOOKMARK_FORMAT, i + 1)
                spoken.AppendLine(Text.Substring(units(i).Start, units(i).Length))
            Next

            reading = True
            RaiseEvent ReadingStarted(Me, EventArgs.Empty)
            ReadingRefVoice.Speak(spoken.ToString())
        End Sub

        ''' <summary>Highlights unit n, the one the voice has reached.</summary>
        Public Sub BookmarkEvent(ByVal n As Integer)
            If n < 1 OrElse n > units.Count Then Return
            ColorUnit(highlighted, ForeColor, BackColor)
            ColorUnit(n, HighColor, HiBkColor)
            highlighted = n
        End Sub

        Public Sub SpeechStoppedEvent(ByVal objVoice As TTSLib.voice)
            reading = False
            ColorUnit(highlighted, ForeColor, BackColor)
            highlighted = 0
        End Sub

        Private Sub ColorUnit(ByVal n As Integer, ByVal textColor As Color, ByVal backgroundColor As Color)
            If n < 1 Then Return
            [Select](units(n - 1).Start, units(n - 1).Length)
            SelectionColor = textColor
            SelectionBackColor = backgroundColor
            [Select](units(n - 1).Start, 0)
        End Sub

    End Class

End Namespace
