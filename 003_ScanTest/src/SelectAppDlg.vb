' Shows the entries of apps in a list and returns the picked row in selectedIndex; the caller sets
' apps before ShowDialog and reads selectedIndex afterwards.
Option Strict Off
Option Explicit On
Friend Class SelectAppDlg
    Inherits System.Windows.Forms.Form
    Public selectedIndex As Integer
    Public apps As Object
    Private Sub SelectAppDlg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        For i As Integer = LBound(apps) To UBound(apps)
            AppList.Items.Add(apps(i))
        Next i
        ' Preselects the first row, so OK without a click returns 0.
        AppList.SelectedIndex = 0
    End Sub
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        selectedIndex = AppList.SelectedIndex
        Me.Hide()
    End Sub
End Class
