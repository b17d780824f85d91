''' <summary>
''' The calculator's localizer: moves and sizes a window and its controls to the bounds that the
''' language's catalogue stores for them.
''' </summary>
Public Class Localizer

    Public Sub InjectBoundsIntoWinForm(ByVal form As System.Windows.Forms.Form)
        Dim catalogue As Dictionary(Of String, String) = ReadCatalogue()
        InjectBounds(catalogue, form.Name, form)
        For Each control As System.Windows.Forms.Control In form.Controls
            InjectBounds(catalogue, form.Name & "." & control.Name, control)
        Next
    End Sub

    ''' <summary>A control with no bounds stored keeps the designer's.</summary>
    Private Sub InjectBounds(ByVal catalogue As Dictionary(Of String, String), ByVal key As String, ByVal control As System.Windows.Forms.Control)
        Dim bounds As String = Nothing
        If Not catalogue.TryGetValue(key, bounds) Then Return
        Dim n As Integer() = Array.ConvertAll(bounds.Split(","c), Function(part) CInt(part))
        control.Bounds = New System.Drawing.Rectangle(n(0), n(1), n(2), n(3))
    End Sub

End Class
