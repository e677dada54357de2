Imports System.Globalization
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition

Public Class FrmDatasetMapping

    ''' <summary>
    ''' Raised with True once LoadControls has built mapping rows for a table, and with False from
    ''' ClearDatatable.
    ''' </summary>
    Protected Delegate Sub DataChangedEventHandler(ByVal valid As Boolean)
    Protected Event DataChanged As DataChangedEventHandler
    Protected Delegate Sub ImportAllowedChangedEventHandler(ByVal allowed As Boolean)
    Protected Event ImportAllowedChanged As ImportAllowedChangedEventHandler

    ''' <summary>
    ''' Designer caption captured at construction and used as a format string by SetFromText, with
    ''' the supplied text as argument {0}.
    ''' </summary>
    Private ReadOnly formTextSrc As String
    ''' <summary>
    ''' Designer status text captured at construction and used as a format string whose argument {0}
    ''' is the record count.
    ''' </summary>
    Private ReadOnly tlbMainRecordsSrc As String
    Protected MappingControlsList As IEnumerable(Of CntFieldMapping)
    ''' <summary>
    ''' Aggregate of every mapping control's rules, rebuilt from scratch on each mapping change;
    ''' ImportAllowed reads its Valid flag.
    ''' </summary>
    Private MasterV As New Common.ValidationResult
    ''' <summary>
    ''' Number of mapping-control validations that have started but not yet finished; import is
    ''' blocked while it is above zero.
    ''' </summary>
    Private ValidationBusyCounter As Integer

    ''' <summary>
    ''' Only sets up the designer layout and status-strip scaling; Manifest and Culture stay unset
    ''' and no mapping rows are loaded.
    ''' </summary>
    Public Sub New()
        Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Font)
        ' De aanroep is vereist voor de Windows Form Designer.
        InitializeComponent()
        ' Voeg eventuele initialisaties na de InitializeComponent() aanroep toe.
        Using g As Graphics = Me.CreateGraphics()
            Common.Helpers.ImageScalingHelper.ScaleStatusStrip(Me.StaMain, g)
        End Using
    End Sub

    ''' <summary>
    ''' Chains to the full constructor with no external validation result and the current culture.
    ''' </summary>
    Public Sub New(ByVal manifest As Domain.Manifest.IManifest, ByVal dt As DataTable)
        Me.New(manifest, dt, Nothing)
    End Sub

    Public Sub New(ByVal manifest As Domain.Manifest.IManifest, ByVal dt As DataTable, ByVal externalValidationResult As Common.ValidationResult)
        Me.New(manifest, dt, externalValidationResult, Globalization.CultureInfo.CurrentCulture)
    End Sub

    Public Sub New(ByVal manifest As Domain.Manifest.IManifest, ByVal dt As DataTable, ByVal externalValidationResult As Common.ValidationResult, ByVal culture As CultureInfo)
        Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Font)
        ' De aanroep is vereist voor de Windows Form Designer.
        InitializeComponent()
        ' Voeg eventuele initialisaties na de InitializeComponent() aanroep toe.
        formTextSrc = Text
        tlbMainRecordsSrc = StaMainRecords.Text
        Using g As Graphics = Me.CreateGraphics()
            Common.Helpers.ImageScalingHelper.ScaleStatusStrip(Me.StaMain, g)
        End Using
        ' Manifest and Culture must be set before LoadControls, which reads the entity fields and
        ' the culture's display name and passes the culture to each mapping control.
        _Manifest = manifest
        Me.Culture = culture
        LoadControls(dt, externalValidationResult)
    End Sub

#Region "Properties"

    Public ReadOnly Property Manifest As Domain.Manifest.IManifest

    Public ReadOnly Property Datatable As DataTable

    Public Property Culture As CultureInfo

#End Region

#Region "Event handlers"

    ''' <summary>
    ''' Flattens the rules of all mapping controls into a fresh MasterV, adds a failure when nothing
    ''' is mapped, shows the result and reports whether import is now allowed.
    ''' </summary>
    Private Sub FieldMappingChanged(ByVal sender As Object, ByVal e As EventArgs)

        'the order of the base mapping validations seems to be the following
        '1. fieldmappingvalidations
        '2. replacementthisvalidation / definitiontarget
        Me.MasterV = New Common.ValidationResult
        ' Stays False unless at least one mapping control reports a mapping.
        Dim hasMapping As Boolean
        For Each item In Me.MappingControlsList
            If item.HasMapping Then hasMapping = True
            If item.ValidationResult IsNot Nothing Then
                For Each rule In item.ValidationResult.Rules
                    Me.MasterV.Rules.Add(rule)
                Next
            End If
        Next

        'bij de controleer validations, controleer op mapping minimaal op een veld
        'zowel incremental als replace, minimaal een veld mapping
        If Not hasMapping Then
            'a field is needed
            Me.MasterV.Rules.Add(New Common.ValidationRuleFailed(Common.Language.My.Resources.LangResource.Import, Common.Language.My.Resources.LangResource.AtLeastOneFieldMappingIsRequiredToStartTheImport))
        End If

        CntValidationResult.ValidationResult = Me.MasterV
        CntValidationResult.LoadList()
        RaiseEvent ImportAllowedChanged(ImportAllowed)
    End Sub

#End Region

    ''' <summary>
    ''' Import is disabled first, then the caption, record count and result list are reset before
    ''' the mapping controls are removed and disposed.
    ''' </summary>
    Protected Overridable Sub ClearDatatable()
        RaiseEvent ImportAllowedChanged(False)
        RaiseEvent DataChanged(False)
        SetFromText(Common.Language.My.Resources.LangResource.NoDataPresent)
        StaMainRecords.Text = String.Format(Me.tlbMainRecordsSrc, 0)
        CntValidationResult.ValidationResult = Nothing
        Me.CntValidationResult.LoadList()
        TlpMain.Controls.Clear()
        If MappingControlsList IsNot Nothing Then
            For Each ctrl In MappingControlsList
                ctrl.Dispose()
            Next
        End If
        If Datatable IsNot Nothing Then
            ' Removes the rows of the same table instance that was handed to every mapping
            ' control.
            Datatable.Clear()
            _Datatable = Nothing
        End If
    End Sub

    Private Function ImportAllowed() As Boolean
        ' Both operands are evaluated; a valid MasterV with one validation still running (counter
        ' 1) yields False.
        Return (Me.MasterV IsNot Nothing AndAlso Me.MasterV.Valid) And Me.ValidationBusyCounter = 0
    End Function

    Protected Sub SetFromText(ByVal text As String)
        Me.Text = String.Format(Me.formTextSrc, text)
    End Sub

#Region "LoadControls"

    Protected Sub LoadControls(ByVal dt As DataTable)
        LoadControls(dt, Nothing)
    End Sub

    Protected Sub LoadControls(ByVal dt As DataTable, ByVal externalValidationResult As Common.ValidationResult)

        ' An empty table stands in for Nothing, so the record count shows 0 and every mapping
        ' control gets an empty column list.
        If dt Is Nothing Then dt = New DataTable
        Me.CntValidationResult.ValidationResult = externalValidationResult
        Me.CntValidationResult.LoadList()
        StaMainRecords.Text = String.Format(tlbMainRecordsSrc, dt.Rows.Count)
        StaMainCulture.Text = Me.Culture.DisplayName

        ' Filling the dgvTable
        TlpMain.Hide()
        TlpMain.Visible = False
        Me.SuspendLayout()
        Dim columnNames As New List(Of String)
        ' Column captions, not column names, are what the mapping controls offer.
        For Each dtCol As DataColumn In dt.Columns
            columnNames.Add(dtCol.Caption)
        Next

        ' Rowste controls verwijderen
        TlpMain.Controls.Clear()
        TlpMain.RowStyles.Clear()

        'add header
        Dim uc As New CntFieldMappingHeader
        uc.Dock = DockStyle.Top
        ' Rows are filled at RowCount - 1 and RowCount is then raised; with RowCount 1 the header
        ' goes to row 0 and RowCount becomes 2.
        Dim rowFocusIdx As Integer = TlpMain.RowCount - 1
        TlpMain.Controls.Add(uc, 0, rowFocusIdx)
        TlpMain.RowCount += 1

        Dim controlList As New List(Of CntFieldMapping)
        For Each prop As FieldDefinition.IBaseFieldDefinition In Manifest.EntityDefinition.Fields

            'ignore formulas
            If prop.IsFormula Or TypeOf prop Is ModifiedFieldDefinition Then Continue For

            ' Every property is set before LoadControl so the control loads with its field,
            ' columns, table and culture in place.
            Dim uccfm As New CntFieldMapping
            uccfm.EntityField = prop
            uccfm.ColumnNames = columnNames
            uccfm.Dock = DockStyle.Top
            uccfm.DataTable = dt
            uccfm.Culture = Culture
            uccfm.LoadControl()

            controlList.Add(uccfm)

            'client
            AddHandler uccfm.SelectedIndexChanged, AddressOf FieldMappingChanged

            'behaves like an observable and collects all validations
            AddHandler uccfm.ValidationStarted,
                Sub()
                    ' A started validation blocks import immediately, whatever the current
                    ' aggregate says.
                    ValidationBusyCounter += 1
                    RaiseEvent ImportAllowedChanged(False)
                End Sub
            AddHandler uccfm.ValidationFinished,
                Sub()
                    ' Only lowers the counter; ImportAllowed sees the new value the next time it
                    ' is evaluated.
                    ValidationBusyCounter -= 1
                End Sub

            rowFocusIdx = TlpMain.RowCount - 1
            TlpMain.Controls.Add(uccfm, 0, rowFocusIdx)
            TlpMain.RowCount += 1

        Next
        ' The list is published only after all rows are built, so FieldMappingChanged and
        ' ImportButtonClick see a complete set.
        Me.MappingControlsList = controlList
        _Datatable = dt
        RaiseEvent DataChanged(True)
        Me.ResumeLayout()
        TlpMain.Visible = True
        TlpMain.Show()
    End Sub

    ''' <summary>
    ''' Rechecks ImportAllowed, gathers the (field, column index) pairs of mapped controls, runs the
    ''' import under a modal progress dialog, shows any failures, then closes the form.
    ''' </summary>
    Protected Sub ImportButtonClick()

        ' If any validation occurred with fatal errors canImport is False
        ' And import button is disabled
        ' Again, validations are preassed and only available when previous validation rules are valid
        If Me.ImportAllowed Then

            Dim importMapping As New List(Of KeyValuePair(Of IBaseFieldDefinition, Integer))
            For Each ctrl As CntFieldMapping In MappingControlsList
                Dim mapping = ctrl.GetMappingOrDefault
                ' Controls without a mapping return a pair with no field and are left out.
                If Not mapping.Key Is Nothing Then importMapping.Add(mapping)
            Next

            'import the extracted data into the database
            Dim DataTransformer As New DatasetToEntity(Manifest, Datatable, importMapping, Culture)

            ' Progress captures the synchronization context current at construction, so reports
            ' made during the import are posted back to this form's thread.
            Dim progressReceiver As IProgress(Of Double) = New Progress(Of Double)

            Dim r As Common.ValidationResult = Nothing
            Dim loadingf As New UI.Components.FrmLoading(
                Sub()
                    ' Each ProgressChanged percentage from the transformer is forwarded to the
                    ' progress dialog.
                    AddHandler DataTransformer.ProgressChanged, Sub(sender As Object, e As Common.ProgressChangedDoubleEventArgs) progressReceiver.Report(e.ProgressPercentage)
                    DataTransformer.ImportIntoDatabase()
                    ' The result is captured through the closure so it can be read after the
                    ' dialog closes.
                    r = DataTransformer.ValidationResult
                End Sub, DirectCast(progressReceiver, Progress(Of Double))) With {.PercentageDigits = 3}
            ' ShowDialog blocks until the dialog closes; it is disposed right after.
            loadingf.ShowDialog()
            loadingf.Dispose()

            ' The form closes whether the result was valid or its failures were just shown.
            If Not r.Valid Then
                Using mf As New UI.Components.FrmValidationResults(r, Nothing, Common.Language.My.Resources.LangResource.Import)
                    mf.ShowDialog()
                End Using
            End If
            'transfer succesful
            Me.Close()
        End If
    End Sub

#End Region

End Class
