''' <summary>
''' What the calculator shares with its windows: colours, the voices, the localized messages, and the start.
''' </summary>
Module modCTLApp

    ' QBColor numbers (0 to 15) of the highlight, the highlighted text, the background and the text.
    Public intHiBkColor As Integer = 14
    Public intHighColor As Integer = 1
    Public intBackColor As Integer = 15
    Public intTextColor As Integer = 0

    ' True for the sighted-only mode: no voice is given to the controls.
    Public boolDontSpeak As Boolean = False

    Public objVoice As TTSLib.voice
    Public objReferee As TTSLib.voice

    Private Const MESSAGES_FILE As String = "Messages.txt"
    Private Const LANGUAGE_FOLDER As String = "English"

    Public Sub Main()
        objVoice = New TTSLib.voice
        objReferee = objVoice
        System.Windows.Forms.Application.Run(New frmInv)
    End Sub

    ''' <summary>The program's language folder, under Assets beside the program.</summary>
    Public Function GetLocalizedAssetsFolder() As String
        Return System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Assets", LANGUAGE_FOLDER)
    End Function

    ''' <summary>
    ''' The message catalogue of the language folder: one "key=text" a line. Messages are keyed by
    ''' number, localized bounds by "form.control" (or the form's name) as "left,top,width,height".
    ''' </summary>
    Public Function ReadCatalogue() As Dictionary(Of String, String)
        Dim catalogue As New Dictionary(Of String, String)
        Dim file As String = System.IO.Path.Combine(GetLocalizedAssetsFolder(), MESSAGES_FILE)
        If Not System.IO.File.Exists(file) Then Return catalogue
        For Each line As String In System.IO.File.ReadAllLines(file)
            Dim separator As Integer = line.IndexOf("="c)
            If separator > 0 Then catalogue(line.Substring(0, separator).Trim()) = line.Substring(separator + 1)
        Next
        Return catalogue
    End Function

    ''' <summary>The localized message n; "" when the catalogue has none.</summary>
    Public Function GetMsg(ByVal n As Integer) As String
        Dim msg As String = ""
        ReadCatalogue().TryGetValue(CStr(n), msg)
        Return msg
    End Function

    ''' <summary>Stops all speech.</summary>
    Public Sub ShutUp()
        If objVoice IsNot Nothing Then objVoice.StopSpeaking()
        If objReferee IsNot Nothing Then objReferee.StopSpeaking()
    End Sub

End Module
