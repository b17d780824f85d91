''' <summary>
''' The patcher's log: each entry is one dated line, with its level, appended to a file in the per-user
''' application data folder. Like the other helpers, a failure to write is swallowed.
''' </summary>
Public Module modLog

    '================================================================================
    ' Constants
    '================================================================================

    Public Const LOG_FILE_NAME As String = "Patcher.log"
    ''' <summary>
    ''' Names the AppDomain data entry that hands a temporary domain the log file of its creator.
    ''' </summary>
    Public Const LOG_FILE_DATA_NAME As String = "PatcherLogFile"

    '================================================================================
    ' Public Functions
    '================================================================================

    Public Function GetLogFilePath() As String

        Dim handedOn As Object = AppDomain.CurrentDomain.GetData(LOG_FILE_DATA_NAME)
        If handedOn IsNot Nothing Then Return CStr(handedOn)
        Return System.IO.Path.Combine(GetAppDataFolder(), LOG_FILE_NAME)
    End Function

    Public Sub LogInFile(nLevel As Integer, sMessage As String)

        Try
            Dim line As String = $"{DateTime.Now:yyyy-MM-dd HH:mm:ss} [{nLevel}] {sMessage}{Environment.NewLine}"
            My.Computer.FileSystem.WriteAllText(GetLogFilePath(), line, True)
        Catch ex As Exception
        End Try
    End Sub

End Module
