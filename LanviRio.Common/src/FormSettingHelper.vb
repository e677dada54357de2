Imports LanviRio.Settings

''' <summary>
''' Carries a window's placement between the form and its stored IFormAppearanceSettings. The
''' stored bounds are the normal-state ones, so a maximized window still restores to its last
''' normal size and place.
''' </summary>
Public Class FormSettingHelper

    ''' <summary>
    ''' Places the form at the stored bounds when they lie on a screen, else keeps the form's own
    ''' start position with the stored size; then maximizes it if it was maximized.
    ''' </summary>
    Public Shared Sub ApplySettingsToForm(form As Form, settings As IFormAppearanceSettings)
        Dim bounds As New Rectangle(settings.X, settings.Y, settings.Width, settings.Height)
        If bounds.Width > 0 AndAlso bounds.Height > 0 Then
            If Screen.AllScreens.Any(Function(s) s.WorkingArea.IntersectsWith(bounds)) Then
                form.StartPosition = FormStartPosition.Manual
                form.Bounds = bounds
            Else
                form.Size = bounds.Size
            End If
        End If
        If settings.Maximized Then form.WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' Stores the last normal-state bounds (the form's own while it was never in the normal
    ''' state) and whether the form is maximized.
    ''' </summary>
    Public Shared Sub StoreSettings(form As Form, settings As IFormAppearanceSettings, normalInfo As WindowStateNormalInfo)
        Dim bounds As Rectangle = form.Bounds
        If form.WindowState <> FormWindowState.Normal AndAlso Not normalInfo.Size.IsEmpty Then
            bounds = New Rectangle(normalInfo.Location, normalInfo.Size)
        End If
        settings.X = bounds.X
        settings.Y = bounds.Y
        settings.Width = bounds.Width
        settings.Height = bounds.Height
        settings.Maximized = form.WindowState = FormWindowState.Maximized
    End Sub

End Class
