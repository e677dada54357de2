Imports LanviRio.Common
Imports LanviRio.Loader.Manifest
Imports LanviRio.UI.Components
Imports LanviRio.UI.Editor
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.UI.Templates.Simple
Imports LanviRio.UI.Templates.Wizard.My.Resources

''' <summary>
''' Builds the manifest of a new database step by step on a ManifestEditor that starts as the blank
''' template's manifest (one category, the Id and Modified fields, default columns, summary and
''' toolbars): the fields are entered in a grid, then the entity, its enumerations, the fields, the
''' default columns and the summary are set in the Editor's own controls. ProgressView lists the
''' steps and marks the current one. Finish validates the manifest as the Editor does and, when it
''' is valid, ManifextXml holds it as ManifestWriter writes it and the dialog closes with OK.
''' </summary>
Public Class FrmWizard

    Private ReadOnly manifestMutable As ManifestEditor
    Private ReadOnly steps As List(Of Control)
    Private stepIndex As Integer

    Public Sub New()
        InitializeComponent()

        Using loader As New XmlManifestLoader(New DummyDataAccessConnectionInfoEditor(), New BlankManifestTemplate().GetManifestText())
            loader.Validate(New ValidationResult, False)
            manifestMutable = New ManifestEditor(loader.Manifest)
        End Using

        Me.Text = LangResource.NewDatabaseWizard
        BtnBack.Text = LangResource.Back
        BtnCancel.Text = LangResource.Cancel

        CntEntity.ManifestEditor = manifestMutable
        CntConfigureEnums.CntEnumsTree.ManifestMutable = manifestMutable
        CntConfigureEnums.CntDynamicEditor.ManifestEditor = manifestMutable
        CntConfigureFields.CntFieldsTree.ManifestMutable = manifestMutable
        CntConfigureFields.CntDynamicEditor.ManifestEditor = manifestMutable
        CntConfigureDefaultColumns.CntDynamicEditor.ManifestEditor = manifestMutable
        CntConfigureSummary.CntSummaryTree.ManifestMutable = manifestMutable
        CntConfigureSummary.CntDynamicEditor.ManifestEditor = manifestMutable

        steps = New List(Of Control) From {CntEnterFields, CntEntity, CntConfigureEnums, CntConfigureFields, CntConfigureDefaultColumns, CntConfigureSummary}
        For Each title As String In {LangResource.WizardStepFields, LangResource.WizardStepEntity, LangResource.WizardStepEnumerations,
                                     LangResource.WizardStepConfigureFields, LangResource.WizardStepDefaultColumns, LangResource.WizardStepSummary}
            LstSteps.Items.Add(title)
        Next

        CntEnterFields.SetFields(manifestMutable.EntityDefinition.FieldsMutable.Cast(Of BaseFieldDefinitionEditor)())
        ShowStep(0)
    End Sub

    Private _ManifextXml As String

    ''' <summary>
    ''' The manifest as ManifestWriter writes it; Nothing until Finish found it valid.
    ''' </summary>
    Public ReadOnly Property ManifextXml() As String
        Get
            Return _ManifextXml
        End Get
    End Property

    ''' <summary>
    ''' Shows one step, reloading its control from the manifest as the Editor does when a part is
    ''' selected, and marks it in the step list.
    ''' </summary>
    Private Sub ShowStep(index As Integer)
        stepIndex = index
        For i As Integer = 0 To steps.Count - 1
            steps(i).Visible = (i = index)
            LstSteps.Items(i).Font = New Font(LstSteps.Font, If(i = index, FontStyle.Bold, FontStyle.Regular))
        Next

        Dim current As Control = steps(index)
        If current Is CntEntity Then
            CntEntity.EditObject = manifestMutable.EntityDefinition
            CntEntity.LoadObject()
        ElseIf current Is CntConfigureEnums Then
            CntConfigureEnums.CntEnumsTree.LoadItems()
            CntConfigureEnums.CntEnumsTree.OpenProperties()
        ElseIf current Is CntConfigureFields Then
            CntConfigureFields.CntFieldsTree.LoadItems()
            CntConfigureFields.CntFieldsTree.OpenProperties()
        ElseIf current Is CntConfigureDefaultColumns Then
            CntConfigureDefaultColumns.CntDynamicEditor.EditObject = manifestMutable.EntityDefinition.DefaultColumnsEntityTableMutable
            CntConfigureDefaultColumns.CntDynamicEditor.LoadObject()
        ElseIf current Is CntConfigureSummary Then
            CntConfigureSummary.CntSummaryTree.LoadItems()
            CntConfigureSummary.CntSummaryTree.OpenProperties()
        End If

        BtnBack.Enabled = index > 0
        BtnNext.Text = If(index = steps.Count - 1, LangResource.Finish, LangResource.Next)
    End Sub

    Private Sub BtnBack_Click(sender As Object, e As EventArgs) Handles BtnBack.Click
        ShowStep(stepIndex - 1)
    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        If steps(stepIndex) Is CntEnterFields Then
            CntEnterFields.DgvFields.EndEdit()
            Dim fields As IList(Of BaseFieldDefinitionEditor) = CntEnterFields.GetFields()
            If Not fields.Any Then
                MessageBox.Show(LangResource.EnterAtLeastOneField, LangResource.NewDatabaseWizard, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            ApplyFields(fields)
        End If

        If stepIndex < steps.Count - 1 Then
            ShowStep(stepIndex + 1)
        Else
            Finish()
        End If
    End Sub

    ''' <summary>
    ''' Puts the entered fields into the manifest in grid order. A field entered again with the same
    ''' name and type keeps the editor, and so the settings, it got in the later steps; the other
    ''' earlier fields go. New fields join the first category, an enum field gets a list of its own
    ''' (named after it, to be filled in the enumerations step), and the system fields follow the
    ''' entered ones in Id and order. Default columns lose their removed fields and gain the new
    ''' ones, and the first field becomes the display name when the old one is gone.
    ''' </summary>
    Private Sub ApplyFields(fields As IList(Of BaseFieldDefinitionEditor))
        Dim entity = manifestMutable.EntityDefinition
        Dim category = entity.CategoriesMutable.OrderBy(Function(x) x.Order).First()
        Dim earlier = entity.FieldsMutable.Cast(Of BaseFieldDefinitionEditor)().Where(Function(x) Not x.IsSystem).ToList()
        Dim entered As New List(Of BaseFieldDefinitionEditor)

        For Each field In fields
            Dim kept = earlier.FirstOrDefault(Function(x) x.Name = field.Name AndAlso x.GetType() Is field.GetType())
            If kept IsNot Nothing Then
                earlier.Remove(kept)
                kept.Id = field.Id
                kept.Order = field.Order
                kept.DatabaseColumn = field.DatabaseColumn
                entered.Add(kept)
            Else
                field.CategoryMutable = category
                entity.FieldsMutable.Add(field)
                entered.Add(field)
            End If
        Next
        For Each field In earlier
            entity.FieldsMutable.Remove(field)
        Next

        Dim nextId As Integer = entered.Count
        For Each field In entity.FieldsMutable.Cast(Of BaseFieldDefinitionEditor)().Where(Function(x) x.IsSystem).OrderBy(Function(x) x.Order).ToList()
            field.Id = nextId
            field.Order = nextId
            nextId += 1
        Next

        For Each field In entered.OfType(Of EnumFieldDefinitionEditor)().Where(Function(x) x.EnumList Is Nothing)
            Dim list = manifestMutable.EnumFieldListsMutable.FirstOrDefault(Function(x) x.Name = field.Name)
            If list Is Nothing Then
                list = New EnumFieldListEditor With {.Name = field.Name}
                list.Id = If(manifestMutable.EnumFieldListsMutable.Any, manifestMutable.EnumFieldListsMutable.Max(Function(x) x.Id), 0) + 1
                list.DatabaseTable = "tbl_enum_" & list.Id
                list.ItemsMutable.Add(New EnumFieldItemEditor With {.Key = 1})
                manifestMutable.EnumFieldListsMutable.Add(list)
            End If
            field.EnumList = list
            field.DefaultValueKey = list.Items.First().Key
        Next
        Dim usedLists = entered.OfType(Of EnumFieldDefinitionEditor)().Select(Function(x) x.EnumList).ToList()
        For Each list In manifestMutable.EnumFieldListsMutable.Where(Function(x) Not usedLists.Contains(x)).ToList()
            manifestMutable.EnumFieldListsMutable.Remove(list)
        Next

        Dim columns = entity.DefaultColumnsEntityTableMutable
        For Each column In columns.ColumnsMutable.Where(Function(x) Not entity.FieldsMutable.Contains(CType(x.Field, IBaseFieldDefinitionEditor))).ToList()
            columns.ColumnsMutable.Remove(column)
        Next
        For Each field In entered.Where(Function(f) Not columns.ColumnsMutable.Any(Function(x) x.Field Is f))
            Dim column As New EntityListColumnInfoEditor With {.Field = field}
            column.Id = If(columns.ColumnsMutable.Any, columns.ColumnsMutable.Max(Function(x) x.Id), 0) + 1
            columns.ColumnsMutable.Add(column)
        Next
        If Not columns.ColumnsMutable.Contains(columns.SortColumnMutable) Then
            columns.SortColumnMutable = columns.ColumnsMutable.First()
        End If

        If Not entity.FieldsMutable.Contains(CType(entity.DisplayNameField, IBaseFieldDefinitionEditor)) Then
            entity.DisplayNameField = entered.First()
        End If
    End Sub

    ''' <summary>
    ''' Checks the manifest as the Editor does before it saves one (object model, written XML,
    ''' loaded again); a failure shows the results and keeps the wizard open.
    ''' </summary>
    Private Sub Finish()
        Dim validationResult As New ValidationResult
        FrmMain.ValidateManifest(manifestMutable, validationResult)
        If Not validationResult.Valid Then
            Using results As New FrmValidationResults(validationResult, String.Empty, LangResource.ValidationOfTheNewDatabase)
                results.ShowDialog(Me)
            End Using
            Return
        End If

        _ManifextXml = New ManifestWriter(manifestMutable).GetManifextXml()
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
