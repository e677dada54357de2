Imports System.Windows.Forms
Imports LanviRio.Common.Helpers
Imports System.IO
Imports System.ComponentModel


''' <summary>
''' Keeps a path in a text box next to a browse button, with Path and the box kept in sync both
''' ways. Typing stores the text in _Path and raises PathChanged. Setting Path writes the box while
''' isLoading makes the TextChanged handler skip, so PathChanged fires once, from the setter. The
''' button, or ShowBrowseDialog, opens an open-file, folder or save dialog chosen by BrowseMethod,
''' set up from DefaultFilename, BrowseFilter, BrowseDescription and InitialDirectory, and copies
''' any non-blank result into Path. Layout keeps the control and the button at the text box height.
''' </summary>
Public Class PathBox

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        Using g = CreateGraphics()
            BtnBrowse.Image = ImageScalingHelper.ScaleImage(BtnBrowse.Image, g)
        End Using
    End Sub

#Region " Members "

    ''' <summary>
    ''' This is True only inside the Path setter.
    ''' </summary>
    Private isLoading As Boolean = False

#End Region

#Region " Properties "
    <System.ComponentModel.Browsable(True)> Public Property Path As String
        Get
            Return _Path
        End Get
        Set(value As String)
            isLoading = True
            _Path = value
            TxtPath.Text = value
            isLoading = False
            ' The setter raises PathChanged even when the value is unchanged.
            RaiseEvent PathChanged(Me, New EventArgs())
        End Set
    End Property
    Private _Path As String

    ''' <summary>
    ''' BrowseFile and BrowseFolder have their own dialogs; SaveFile, and any other value, goes to
    ''' the save dialog.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> Public Property BrowseMethod As BrowseMethodEnum = BrowseMethodEnum.BrowseFile

    <Browsable(True)> <System.ComponentModel.Localizable(True)> Public Property DefaultFilename As String = "MyFile"

    ''' <summary>
    ''' This uses the dialog filter format of description and pattern pairs separated by bars.
    ''' </summary>
    <Browsable(True)> Public Property BrowseFilter As String = "*.CSV|*.CSV"

    <Browsable(True)> <System.ComponentModel.Localizable(True)> Public Property BrowseDescription As String = "Select a folder"

    Public Property InitialDirectory As String

    <Browsable(True)>
    Public Property EnableManualInput As Boolean
        Get
            Return TxtPath.Enabled
        End Get
        Set(value As Boolean)
            ' Only the text box is disabled; the browse button still sets the path.
            TxtPath.Enabled = value
            If value = True Then
                TxtPath.BackColor = SystemColors.Window
            Else
                ' The Control colour makes a disabled box look read-only.
                TxtPath.BackColor = SystemColors.Control
            End If
        End Set
    End Property

    <Browsable(True)>
    Public Property MaxLength As Integer
        Get
            Return TxtPath.MaxLength
        End Get
        Set(value As Integer)
            TxtPath.MaxLength = value
        End Set
    End Property

#End Region

#Region " Enumerations "

    Public Enum BrowseMethodEnum
        BrowseFile = 1
        BrowseFolder = 2
        SaveFile = 3
        BetterFolderBrowser = 4
    End Enum

#End Region

#Region " Methods "

    ''' <summary>
    ''' This takes the same path as a button click, including the update of Path.
    ''' </summary>
    Public Sub ShowBrowseDialog()
        BtnBrowse_Click(Me, New EventArgs())
    End Sub

#End Region


#Region " Event Handler "

    Private Sub TxtPath_TextChanged(sender As Object, e As EventArgs) _
        Handles TxtPath.TextChanged

        If isLoading = False Then
            _Path = TxtPath.Text
            RaiseEvent PathChanged(Me, New EventArgs())
        End If
    End Sub

    Private Sub BtnBrowse_Click(sender As Object, e As EventArgs) _
        Handles BtnBrowse.Click

        Dim selectedFilePath As String
        If BrowseMethod = BrowseMethodEnum.BrowseFile Then
            selectedFilePath = BrowseFilePath()
        ElseIf BrowseMethod = BrowseMethodEnum.BrowseFolder OrElse BrowseMethod = BrowseMethodEnum.BetterFolderBrowser Then
            selectedFilePath = BrowseFolderPath()
        Else
            selectedFilePath = SaveFilePath()
        End If

        ' A blank result, such as Nothing from a cancelled file dialog, leaves Path unchanged and
        ' raises no event.
        If Not String.IsNullOrWhiteSpace(selectedFilePath) Then
            Path = selectedFilePath
        End If
    End Sub

    Private Function BrowseFilePath() As String
        Dim oDialog As New OpenFileDialog
        With oDialog
            .AddExtension = True
            .CheckPathExists = True
            .FileName = DefaultFilename
            .Filter = BrowseFilter
            .Title = BrowseDescription
            If Not String.IsNullOrWhiteSpace(InitialDirectory) Then
                .InitialDirectory = InitialDirectory
            End If
        End With

        ' Anything but OK returns Nothing.
        Using oDialog
            If Not oDialog.ShowDialog() = DialogResult.OK Then
                Return Nothing
            End If

            Return oDialog.FileName.Trim()
        End Using
    End Function

    Private Function SaveFilePath() As String
        Dim oDialog As New SaveFileDialog
        With oDialog
            .AddExtension = True
            .CheckPathExists = True
            .FileName = DefaultFilename
            .Filter = BrowseFilter
            .Title = BrowseDescription
            ' Choosing an existing file returns it with no overwrite confirmation.
            .OverwritePrompt = False
            If Not String.IsNullOrWhiteSpace(InitialDirectory) Then
                .InitialDirectory = InitialDirectory
            End If
        End With

        Using oDialog
            If Not oDialog.ShowDialog() = DialogResult.OK Then
                Return Nothing
            End If

            Return oDialog.FileName.Trim()
        End Using
    End Function

    Private Function BrowseFolderPath() As String
        Dim dialog As New FolderBrowserDialog()
        dialog.Description = BrowseDescription
        If Not String.IsNullOrWhiteSpace(InitialDirectory) Then
            dialog.SelectedPath = InitialDirectory
        End If

        ' The dialog result is not checked, so SelectedPath is returned as it stands and the blank
        ' check in BtnBrowse_Click decides whether it is used.
        Using dialog
            dialog.ShowDialog()

            Return dialog.SelectedPath
        End Using
    End Function

    ''' <summary>
    ''' This runs on every layout pass, so a height set in the designer or by a caller is replaced
    ''' by the text box height.
    ''' </summary>
    Private Sub PathBox_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        Margin = New Padding(3)

        BtnBrowse.Height = TxtPath.Height
        Height = TxtPath.Height
    End Sub

#End Region

#Region " Events "

    Public Event PathChanged(sender As Object, e As EventArgs)

#End Region


End Class
