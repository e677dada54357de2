Namespace Extern

    ''' <summary>
    ''' Puts a desktop shortcut that opens a database with the running program: a .lnk through the
    ''' Windows Script Host on Windows, a .desktop launcher elsewhere. A failure is always shown to
    ''' the user; success only when reportSuccess was passed.
    ''' </summary>
    Public Class Shortcut

        Private ReadOnly ReportSuccess As Boolean

        Public Sub New(reportSuccess As Boolean)
            Me.ReportSuccess = reportSuccess
        End Sub

        Public Sub CreateDesktopShortcut(databasePath As String, title As String, executablePath As String)
            Try
                Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                IO.Directory.CreateDirectory(desktop)
                ' Characters a file name cannot hold are left out of the shortcut's name.
                Dim fileTitle As String = String.Concat(title.Where(Function(c) Not IO.Path.GetInvalidFileNameChars.Contains(c)))
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                    Dim wsh As Object = CreateObject("WScript.Shell")
                    Dim lnk As Object = wsh.CreateShortcut(IO.Path.Combine(desktop, fileTitle & ".lnk"))
                    lnk.TargetPath = executablePath
                    lnk.Arguments = """" & databasePath & """"
                    lnk.WorkingDirectory = IO.Path.GetDirectoryName(executablePath)
                    lnk.Description = title
                    lnk.Save()
                Else
                    Dim launcher As String = IO.Path.Combine(desktop, fileTitle & ".desktop")
                    IO.File.WriteAllText(launcher, String.Join(vbLf,
                        "[Desktop Entry]",
                        "Type=Application",
                        "Name=" & title,
                        "Exec=mono """ & executablePath & """ """ & databasePath & """",
                        "Path=" & IO.Path.GetDirectoryName(executablePath),
                        "Terminal=false") & vbLf)
                End If
                If ReportSuccess Then
                    MessageBox.Show(String.Format(My.Resources.LangResource.DesktopShortcutCreated0, title), My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show(String.Format(My.Resources.LangResource.UnableToCreateDesktopShortcut0, ex.Message), My.Resources.LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

    End Class

End Namespace
