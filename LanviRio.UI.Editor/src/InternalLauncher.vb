Option Explicit On
Option Infer Off
Option Strict On

Imports LanviRio.Common

''' <summary>
''' Starts the editor from inside a host process. It packs the arguments as a command-line result
''' and initializes the application with them, then shows the main form modally and disposes it once
''' it closes.
''' </summary>
Public Class InternalLauncher


  Public Sub LaunchEditor(ByVal manifestPath As String, _
    ByVal datadirectory As String, _
    ByVal singledirectory As Boolean, _
    ByVal debug As Boolean)

    Dim args As CommandlineResult = New CommandlineResult(manifestPath, datadirectory, singledirectory, debug)
    My.Application.IntializeApplicationInternalLaunch(args)

    Using frm As New FrmMain
      frm.ShowDialog()
    End Using

  End Sub
End Class
