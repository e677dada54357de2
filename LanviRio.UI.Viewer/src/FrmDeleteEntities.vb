''' <summary>
''' Shows the given entities in a read-only table and returns DialogResult.Yes or Cancel to the
''' caller; nothing in this class removes entities, so the caller must act on the result itself.
''' </summary>
Public Class FrmDeleteEntities
    Private ReadOnly FormHelp As New LanviRio.Common.FormHelpHelper(Me, Common.FormHelpHelper.ApplicationId.Viewer)
    ''' <summary>
    ''' The form font is adjusted before InitializeComponent, but the table font only afterwards,
    ''' because LstEntities exists only once InitializeComponent has run. The designer text of
    ''' LblDescription serves as a format string whose placeholder receives the plural entity name.
    ''' Manifest must not be Nothing, since its EntityDefinition is read here and in LoadEntities.
    ''' </summary>
    Public Sub New(manifest As Domain.Manifest.IManifest, entities As IEnumerable(Of Domain.Entity.DynamicEntityBase))

        ' Set font size percentage
        Me.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Set font size percentage
        LstEntities.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(LstEntities.Font)

        ' Initialize form components
        LblDescription.Text = String.Format(LblDescription.Text, manifest.EntityDefinition.NamePlural)
        ' Both properties must be set before LoadEntities, which reads them.
        Me.Manifest = manifest
        Me.Entities = entities

        ' Load entities
        LoadEntities()
    End Sub

    '---------------------------------------------------------------------------
    ' start common properties
    '---------------------------------------------------------------------------
#Region "start common properties"

    Public Property Manifest As Domain.Manifest.IManifest

    Public Property Entities As IEnumerable(Of Domain.Entity.DynamicEntityBase)

#End Region
    '---------------------------------------------------------------------------
    ' ende common properties
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' start common methods
    '---------------------------------------------------------------------------
#Region "start common methods"

    ''' <summary>
    ''' Columns are configured and loaded before the entities are assigned and loaded. This runs
    ''' once, from the constructor, so setting Manifest or Entities later does not refresh the table
    ''' unless this is called again.
    ''' </summary>
    Private Sub LoadEntities()
        LstEntities.Manifest = Manifest
        LstEntities.EntityType = Manifest.EntityType
        LstEntities.ColumnFields = Manifest.EntityDefinition.DefaultColumnsEntityTable
        LstEntities.LoadColumns()
        LstEntities.Entities = Entities
        LstEntities.LoadEntities()
    End Sub

#End Region
    '---------------------------------------------------------------------------
    ' ende common methods
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' start common events
    '---------------------------------------------------------------------------
#Region "start common events"

    ''' <summary>
    ''' BtnYes has no DialogResult in the designer, so this handler supplies Yes rather than OK, and
    ''' the caller must test for Yes. As AcceptButton, it also fires on Enter.
    ''' </summary>
    Private Sub BtnYes_Click(sender As Object, e As EventArgs) Handles BtnYes.Click
        ' Return Dialogresult YES to caller form
        Me.DialogResult = DialogResult.Yes

        ' Close form
        Me.Close()
    End Sub

    ''' <summary>
    ''' The designer already gives BtnCancel DialogResult.Cancel and makes it the CancelButton, so
    ''' Esc ends the same way.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Return Dialogresult CANCEL to caller form
        Me.DialogResult = DialogResult.Cancel

        ' Close form
        Me.Close()
    End Sub

#End Region
    '---------------------------------------------------------------------------
    ' ende common events
    '---------------------------------------------------------------------------

End Class
