Imports LanviRio.Common.Theme
Imports System.Windows.Forms

''' <summary>
''' Tab control that applies a dark uxtheme class to its window when the application is in dark
''' mode.
''' </summary>
Public Class TabControlEx
    Inherits TabControl

    Public Declare Auto Function SetWindowTheme Lib "uxtheme.dll" (ByVal hWnd As IntPtr, ByVal pszSubAppName As String, ByVal pszSubIdList As String) As Integer

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        ' The theme needs a native handle, so it is applied after the base creates one, and again
        ' each time the handle is recreated.
        MyBase.OnHandleCreated(e)

        ' uxtheme is not at hand under Mono on Linux; there the tabs keep their own look.
        If ThemeHelper.IsDarkMode = True AndAlso Environment.OSVersion.Platform <> PlatformID.Unix Then
            SetWindowTheme(Me.Handle, Nothing, "DarkMode::FileExplorerBannerContainer")
        End If
    End Sub

End Class
