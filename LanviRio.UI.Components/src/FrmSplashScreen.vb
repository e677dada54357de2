Imports LanviRio.Common.Language

Public Class FrmSplashScreen
    ''' <summary>
    ''' Windows Forms timer whose first tick, about 1.5 seconds (1500 ms) after the constructor
    ''' starts it, closes the splash.
    ''' </summary>
    Private WithEvents CloseTimer As New Timer With {.Interval = 1500}

    Public Enum AppType
        Viewer = 1
        Editor = 2
    End Enum

    ''' <summary>
    ''' Picks the application label and the visible logo from applicationType; any other value
    ''' leaves both logos and the label as the designer set them.
    ''' </summary>
    Public Sub New(applicationType As AppType)
        InitializeComponent()
        AddHandler CloseTimer.Tick, AddressOf DoClose
        Select Case applicationType
            Case AppType.Viewer
                LblApplication.Text = My.Resources.LangResource.ViewerApplication
                PicLogoViewer.Visible = True
                PicLogoEditor.Visible = False
            Case AppType.Editor
                LblApplication.Text = My.Resources.LangResource.EditorApplication
                PicLogoEditor.Visible = True
                PicLogoViewer.Visible = False
        End Select

        Me.Text = My.Application.Info.Title
        Me.LblAppName.Text = My.Application.Info.Title
        Me.LblCopyright.Text = My.Application.Info.Copyright
        ' Appends the product version to the caption loaded from resources, separated by one
        ' space.
        Me.LblVersion.Text = Me.LblVersion.Text & Space(1) & Application.ProductVersion
        CloseTimer.Start()
    End Sub

    ''' <summary>
    ''' The handler is removed and the timer stopped and disposed before closing, so no later
    ''' tick calls Close.
    ''' </summary>
    Private Sub DoClose(sender As Object, e As System.EventArgs)
        RemoveHandler CloseTimer.Tick, AddressOf DoClose
        CloseTimer.Stop()
        CloseTimer.Dispose()
        Me.Close()
    End Sub
End Class
