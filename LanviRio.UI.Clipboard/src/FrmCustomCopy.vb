Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Common
Imports LanviRio.Common.Helpers

''' <summary>
''' Lets the user choose which of the manifest's entity fields to copy, using a checked list of
''' every field definition. The list starts from the selection that the last OK cached on the
''' manifest, or with every field checked when nothing is cached. The OK button is enabled only
''' while at least one field is checked and ExternalUpdateValidState agrees. On OK, the checked
''' fields become SelectedItems and replace the cached selection, while cancelling leaves both
''' untouched.
''' </summary>
Public Class FrmCustomCopy

    Private Const CACHE_UI_CLIPBOARD_CUSTOM_FIELDS As String = "UI_EntityToClipboardCustomFields"

    ''' <summary>
    ''' Builds the form without a manifest, so the field list stays empty and Manifest, Entities and
    ''' SelectedItems remain Nothing.
    ''' </summary>
    Public Sub New()
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.TlbFields.Font = FontSizePercentageHelper.AdjustFont(Me.TlbFields.Font)

    End Sub

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.LanviRio)

    ''' <summary>
    ''' The form font is adjusted before InitializeComponent and the toolbar font only after it,
    ''' because TlbFields exists only once InitializeComponent has created it.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest, ByVal entities As IEnumerable(Of DynamicEntityBase))
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.TlbFields.Font = FontSizePercentageHelper.AdjustFont(Me.TlbFields.Font)

        _Manifest = manifest
        _Entities = entities

        ' _Manifest must be set first, since LoadFieldsList reads its cache and its field list.
        LoadFieldsList()
    End Sub

    Private _Manifest As IManifest
    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private _Entities As IEnumerable(Of DynamicEntityBase)
    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property

    ''' <summary>
    ''' Nothing until OK is clicked with at least one field checked.
    ''' </summary>
    Private _SelectedItems As IEnumerable(Of IBaseFieldDefinition)
    Public ReadOnly Property SelectedItems As IEnumerable(Of IBaseFieldDefinition)
        Get
            Return _SelectedItems
        End Get
    End Property

    ''' <summary>
    ''' Wraps a field so the list shows its Name while keeping the definition itself for
    ''' BtnOk_Click.
    ''' </summary>
    Private Class FieldContainerItem
        Public field As IBaseFieldDefinition
        Public Sub New(field As IBaseFieldDefinition)
            Me.field = field
        End Sub
        Public Overrides Function ToString() As String
            Return Me.field.Name
        End Function
    End Class

    Protected Sub LoadFieldsList()
        Me.LstFields.Items.Clear()

        Dim CacheDefinedFields As List(Of IBaseFieldDefinition) = Nothing
        ' The cached value is the List that BtnOk_Click stored under this key on the same
        ' manifest.
        If Me.Manifest.DynamicObjectCache.ContainsKey(CACHE_UI_CLIPBOARD_CUSTOM_FIELDS) Then
            CacheDefinedFields = Me.Manifest.DynamicObjectCache(CACHE_UI_CLIPBOARD_CUSTOM_FIELDS)
        End If

        For Each field In Me.Manifest.EntityDefinition.Fields
            If CacheDefinedFields Is Nothing Then
                'First time defined. Set all as true
                Me.LstFields.Items.Add(New FieldContainerItem(field), True)
            Else
                ' A field is checked only if the cached selection contains it; any field missing
                ' from that list starts unchecked.
                Me.LstFields.Items.Add(New FieldContainerItem(field), CacheDefinedFields.Contains(field))
            End If
        Next

        AddHandler TlbFieldsSelectAll.Click,
            Sub()
                SetCheckedStateAll(CheckState.Checked)
            End Sub

        AddHandler TlbFieldsDeselectAll.Click,
            Sub()
                SetCheckedStateAll(CheckState.Unchecked)
            End Sub

        ' Attached after the list is filled, so the initial check states are set before
        ' ModifiedItemCheck is listening.
        AddHandler Me.LstFields.ItemCheck, AddressOf Me.ModifiedItemCheck
    End Sub

    Private Sub SetCheckedStateAll(ByVal newState As CheckState)
        For i = 0 To Me.LstFields.Items.Count - 1
            Me.LstFields.SetItemCheckState(i, newState)
        Next
        UpdateValidState()
    End Sub

    Protected Sub UpdateValidState()
        ' And evaluates both sides, so ExternalUpdateValidState runs even when nothing is checked;
        ' with zero checked items the button is disabled whatever it returns.
        Me.BtnOk.Enabled = Me.LstFields.CheckedItems.Count > 0 And ExternalUpdateValidState()
    End Sub

    ''' <summary>
    ''' Subclasses can override this to add a further condition for enabling OK.
    ''' </summary>
    Protected Overridable Function ExternalUpdateValidState() As Boolean
        Return True
    End Function

    Private Sub ModifiedItemCheck(sender As Object, e As ItemCheckEventArgs)
        ' ItemCheck fires before the new state is applied, so CheckedItems still holds the old
        ' count; deferring UpdateValidState with BeginInvoke lets it see the change.
        Me.BeginInvoke(New MethodInvoker(
            Sub()
                UpdateValidState()
            End Sub))
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        If Me.LstFields.CheckedItems.Count > 0 Then
            Dim ReturnItems As New List(Of IBaseFieldDefinition)
            For Each field As FieldContainerItem In Me.LstFields.CheckedItems
                ReturnItems.Add(field.field)
            Next

            ' The same list becomes SelectedItems and is stored in the manifest cache, which the
            ' next dialog built on this manifest reads in LoadFieldsList.
            _SelectedItems = ReturnItems

            'Cache the info for next successive calls
            Me.Manifest.DynamicObjectCache(CACHE_UI_CLIPBOARD_CUSTOM_FIELDS) = ReturnItems

            Me.DialogResult = DialogResult.OK
        Else
            ' With nothing checked the dialog closes as cancelled, and SelectedItems keeps its
            ' previous value.
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
