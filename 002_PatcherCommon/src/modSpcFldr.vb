#Region " Imports "

Imports System.Security.Permissions
Imports Microsoft.Win32

#End Region

''' <summary>
''' Every helper here catches all exceptions and reports them only as a False return, so a caller
''' cannot tell a missing key from an access failure.
''' </summary>
Public Module modSpcFldr

    '================================================================================
    ' Constants
    '================================================================================

    Private Const HKEY_CURRENT_USER As String = "HKEY_CURRENT_USER"
    Private Const HKEY_LOCAL_MACHINE As String = "HKEY_LOCAL_MACHINE"

    '================================================================================
    ' Public Functions
    '================================================================================

    Public Function QueryValue(sKeyName As String, sValueName As String, ByRef result As String) As Boolean

        Try
            Dim keyNameStr = $"{HKEY_CURRENT_USER}\" & sKeyName
            ' Registry.GetValue returns Nothing when the key or value is absent, so this still
            ' returns True with result Nothing; callers must test result as well as the return
            ' value.
            result =  CType(Microsoft.Win32.Registry.GetValue(keyNameStr, sValueName, Nothing), String)
            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function

    Public Function QueryValue(sKeyName As String, sValueName As String, ByRef result As UInteger) As Boolean

        Try
            Dim keyNameStr = $"{HKEY_CURRENT_USER}\" & sKeyName
            ' A missing value converts to 0 and still returns True. A stored value that cannot
            ' convert to UInteger, such as a negative number or non-numeric text, throws and gives
            ' False.
            result = CType(Microsoft.Win32.Registry.GetValue(keyNameStr, sValueName, Nothing), UInteger)
            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function

    Public Function WriteValue(sKeyName As String, sValueName As String, result As Integer) As Boolean

        Try
            Dim keyNameStr = $"{HKEY_CURRENT_USER}\" & sKeyName
            ' SetValue creates the key if it does not exist; the value is always written as
            ' REG_DWORD.
            Call Microsoft.Win32.Registry.SetValue(keyNameStr, sValueName, result, RegistryValueKind.DWord)
            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same rules as the HKCU overloads; only the hive differs.
    ''' </summary>
    Public Function QueryValueHKLM(sKeyName As String, sValueName As String, ByRef result As String) As Boolean

        Try
            Dim keyNameStr = $"{HKEY_LOCAL_MACHINE}\" & sKeyName
            result = CType(Microsoft.Win32.Registry.GetValue(keyNameStr, sValueName, Nothing), String)
            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function

    Public Function QueryValueHKLM(sKeyName As String, sValueName As String, ByRef result As UInteger) As Boolean

        Try
            Dim keyNameStr = $"{HKEY_LOCAL_MACHINE}\" & sKeyName
            result = CType(Microsoft.Win32.Registry.GetValue(keyNameStr, sValueName, Nothing), UInteger)
            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function

    ''' <summary>
    ''' A machine-wide folder shared by all users, unlike GetAppDataFolder, which is per user.
    ''' </summary>
    Public Function GetCommonAppDataFolder() As String

        Return System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)
    End Function

    Public Function GetAppDataFolder() As String

        Return My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
    End Function

    Public Function GetMyDocFolder() As String

        Return My.Computer.FileSystem.SpecialDirectories.MyDocuments
    End Function

End Module
