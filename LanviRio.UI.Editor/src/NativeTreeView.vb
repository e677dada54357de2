Public Class NativeTreeView
    Inherits TreeView

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' CreateHandle also runs when the handle is recreated, so the Explorer theme is applied again
    ''' each time a window handle exists.
    ''' </summary>
    Protected Overrides Sub CreateHandle()
        MyBase.CreateHandle()
        ' uxtheme is not at hand under Mono on Linux; there the tree keeps its own look.
        If Environment.OSVersion.Platform <> PlatformID.Unix Then SetWindowTheme(Me.Handle, "Explorer", Nothing)
    End Sub


#Region "Native Treeview"
    ''' <summary>
    ''' Cancelling every collapse keeps all shown nodes expanded.
    ''' </summary>
    Private Sub NativeTreeView_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Me.BeforeCollapse
        e.Cancel = True
    End Sub

    Private Declare Unicode Function SetWindowTheme Lib "uxtheme.dll" (ByVal hWnd As IntPtr, ByVal pszSubAppName As String, ByVal pszSubIdList As String) As Integer
#End Region

End Class
