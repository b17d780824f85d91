Option Strict Off
Option Explicit On
Friend Class ConfigButtonDlg
    Inherits System.Windows.Forms.Form
    ' The enumLaunchType value of the chosen function; 0 when none was chosen.
    Public buttonFn As Integer
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        ' The list holds the functions in enumLaunchType order, from STI_LAUNCHINFO_SCAN on.
        If FnList.SelectedIndex >= 0 Then
            buttonFn = FnList.SelectedIndex + TWAININTERFACELib.enumLaunchType.STI_LAUNCHINFO_SCAN
        End If
        Me.Hide()
    End Sub
End Class
