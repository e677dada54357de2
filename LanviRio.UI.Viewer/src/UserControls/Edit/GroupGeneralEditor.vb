Imports LanviRio.Domain.Filter

Namespace UserControls.Edit
''' <summary>
''' Binds a Filter's name and description to two text boxes and shows a folder or filter icon beside
''' them. Assigning Filter raises FilterChanged, which this class handles itself through LoadFilter
''' to copy the values into the boxes. The isLoading flag stops the TextChanged handlers from
''' writing those values back during the copy, so only user edits flow into the filter object.
''' </summary>
Public Class GroupGeneralEditor

    Public Event FilterChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private isLoading As Boolean = False

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.TxtName.MaxLength = 259
        Me.TxtDescription.MaxLength = 3000
    End Sub

    Private WithEvents _filter As Filter
    Public Property Filter() As Filter
        Get
            Return _filter
        End Get
        Set(ByVal value As Filter)
            _filter = value
            ' Every assignment reloads the boxes through the FilterChanged handler; assigning
            ' Nothing leaves the old text in place.
            OnFilterChanged()
        End Set
    End Property

    Public Sub OnFilterChanged()
        RaiseEvent FilterChanged(Me, New System.EventArgs())
    End Sub

    Public Sub LoadFilter() Handles Me.FilterChanged
        If _filter IsNot Nothing Then
            isLoading = True

            TxtName.Text = _filter.Name
            TxtDescription.Text = _filter.Description

            LoadEntityBaseIcon()

            isLoading = False
        End If
    End Sub

    Private Sub LoadEntityBaseIcon()
        If TypeOf Filter Is FilterDirectory Then
            PicGeneral.Image = My.Resources.BitmapResource32x32.folder
        ElseIf TypeOf Filter Is EntityFilter Then
            PicGeneral.Image = My.Resources.BitmapResource32x32.filter
        Else
            ' Any other Filter type falls back to the folder icon.
            PicGeneral.Image = My.Resources.BitmapResource32x32.folder
        End If
    End Sub

    Private Sub TxtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtName.TextChanged
        If Not isLoading Then
            ' Assumes Filter has been assigned before the user types.
            Filter.Name = TxtName.Text
        End If
    End Sub

    Private Sub TxtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDescription.TextChanged
        If Not isLoading Then
            ' Blank or whitespace-only input such as "   " is stored as Nothing, not as spaces.
            If String.IsNullOrWhiteSpace(TxtDescription.Text) Then
                Filter.Description = Nothing
            Else
                Filter.Description = TxtDescription.Text
            End If
        End If
    End Sub

End Class
End Namespace
