' Stand-in for the LoudControls library, which can't be had here: a Button that says its text
' through the voice it was given when it gets the focus, unless it is Quiescent.
Namespace LoudControls

    Public Class LoudButton
        Inherits System.Windows.Forms.Button

        Public Property HelpString As String
        Public Property MsgBase As Short
        Public Property Quiescent As Boolean

        Private voice As TTSLib.voice
        Private referee As TTSLib.voice

        Public Sub SetVoice(ByVal objVoice As TTSLib.voice)
            voice = objVoice
        End Sub

        Public Sub SetReferee(ByVal objReferee As TTSLib.voice)
            referee = objReferee
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If Not Quiescent AndAlso voice IsNot Nothing Then voice.Speak(Text.Replace("&", ""))
        End Sub

    End Class

End Namespace
