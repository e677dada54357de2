Imports LanviRio.Common
Imports LanviRio.UI.ItemBrowser

''' <summary>
''' The item browser filled with plug-ins: each plug-in is one entry under its category, shown
''' with its name, description and image, and kept in the entry's Tag. The key ("print",
''' "export", "import") names the help page of the dialog.
''' </summary>
Public Class FrmPluginBrowser
    Inherits FrmBaseBrowser

    ReadOnly FormHelp As FormHelpHelper

    Public Sub New(plugins As IEnumerable(Of IPlugin), key As String)
        MyBase.New()
        Me.Name = "FrmPluginBrowser"
        Me.KeyPreview = True
        FormHelp = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer, key)
        LoadPlugins(plugins)
    End Sub

    Private Sub LoadPlugins(plugins As IEnumerable(Of IPlugin))
        For Each plugin As IPlugin In plugins
            Dim bi As New BrowseItem(plugin.Name, plugin.Description, plugin.Category)
            bi.Image = plugin.Image
            bi.Tag = plugin
            BrowsableItems.Add(bi)
        Next
    End Sub

    ''' <summary>
    ''' The plug-in of the entry picked in the list, or Nothing while none is picked.
    ''' </summary>
    Public ReadOnly Property SelectedPlugin As IPlugin
        Get
            If SelectedItem Is Nothing Then Return Nothing
            Return CType(SelectedItem.Tag, IPlugin)
        End Get
    End Property

End Class
