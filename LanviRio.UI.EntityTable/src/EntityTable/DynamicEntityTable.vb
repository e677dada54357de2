Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity

Namespace EntityTable

    Public Class DynamicEntityTable
        Inherits BaseEntityTable(Of DynamicEntityBase)

        Private Const CACHE_UI_ENTITY_COLUMN_ROW_FILLER As String = "UI_EntityListRowFiller"

        Private RowFiller As BaseRowFiller(Of EntityBase)
        Private DefaultSortOrder As Windows.Forms.SortOrder
        Private ReadOnly ColumnColumnInfoMap As Dictionary(Of XPTable.Models.Column, EntityListColumnInfo)


        Public Sub New()
            MyBase.New()
            ColumnColumnInfoMap = New Dictionary(Of XPTable.Models.Column, EntityListColumnInfo)()
        End Sub

        Public Property ColumnFields As IEntityListColumnCollectionStaticData

        Public Property Manifest As Manifest.IManifest
        Public Property EntityType As Type

        Private Sub AssertIfRequiredPropertiesMissing()
            If Not Me.Manifest IsNot Nothing Then
                Throw New ArgumentException("Manifest is nothing")
            ElseIf Not Me.EntityType IsNot Nothing Then
                Throw New ArgumentException("EntityType is nothing")
            End If
        End Sub

        Public Overrides Sub LoadColumns()

            AssertIfRequiredPropertiesMissing()

            TableModel.Rows.Clear()

            ' Row height is the larger of the configured height and the font height, so a row is
            ' always at least one text line tall; e.g. a configured 12 with a 15-pixel font gives
            ' 15.
            If ColumnFields.RowHeight > Font.Height Then
                TableModel.RowHeight = ColumnFields.RowHeight
            Else
                TableModel.RowHeight = Font.Height
            End If

            ColumnModel.Columns.Clear()

            ColumnColumnInfoMap.Clear()

            ' The first item of the header context menu, when there is one, is passed to the
            ' header menu as its additional item.
            If ContextMenuStripColumnHeader IsNot Nothing AndAlso ContextMenuStripColumnHeader.Items.Count > 0 Then
                HeaderContextMenu.AdditionalMenuItem = CType(ContextMenuStripColumnHeader.Items(0), Windows.Forms.ToolStripMenuItem)
            End If


            Dim sb As New System.Text.StringBuilder()

            ' Columns are created in configuration order, and the emitted filler walks the same
            ' collection in the same order, which keeps each cell under its own column.
            For Each elem As EntityListColumnInfo In ColumnFields.Columns

                Dim col As XPTable.Models.Column = SwitchFieldToColumn(elem.Field.GetType(), elem)

                ColumnModel.Columns.Add(col)

                ' Field ids are joined with a trailing dot, e.g. ids 3 and 7 give "3.7.", and this
                ' string identifies the column set in the filler cache key.
                sb.Append(elem.Field.Id)
                sb.Append("."c)

                ColumnColumnInfoMap.Add(col, elem)
            Next

            RowFiller = Me.GetDynamicEntityRowFiller(sb.ToString())


            ' ListSortDirection Ascending (0) maps to an ascending sort and Descending to a
            ' descending one; any other value leaves the table unsorted.
            Dim sortOrder As Windows.Forms.SortOrder = Windows.Forms.SortOrder.None
            If ColumnFields.SortOrder = System.ComponentModel.ListSortDirection.Ascending Then sortOrder = Windows.Forms.SortOrder.Ascending
            If ColumnFields.SortOrder = System.ComponentModel.ListSortDirection.Descending Then sortOrder = Windows.Forms.SortOrder.Descending

            Me.Sort(ColumnFields.SortColumnIndex, sortOrder)

            ' Remembered so LoadEntities can tell whether the configured column and order are
            ' still in effect.
            Me.DefaultSortOrder = sortOrder


            HeaderFont = HeaderFontPrototype
            ColumnModel.HeaderHeight = HeaderFontPrototype.Height

        End Sub

        ''' <summary>
        ''' Returns a fresh filler instance and emits its type only the first time a given entity
        ''' type and column set are seen; e.g. entity type Person with ids "3.7." uses the key
        ''' "UI_EntityListRowFiller_Person_3.7.". Later calls, including those from other tables
        ''' that share the manifest, reuse the cached type, so the module builder is never asked to
        ''' define the same type name twice.
        ''' </summary>
        Private Function GetDynamicEntityRowFiller(ByVal columndIds As String) As EntityRowFiller

            Dim fillerRowType As Type
            Dim dictionaryKey As String = String.Format("{0}_{1}_{2}", CACHE_UI_ENTITY_COLUMN_ROW_FILLER, EntityType.Name, columndIds)

            If Me.Manifest.DynamicObjectCache.ContainsKey(dictionaryKey) Then
                fillerRowType = CType(Me.Manifest.DynamicObjectCache(dictionaryKey), Type)
            Else
                Dim loader As New RowFillerLoader(Me.Manifest, EntityType, ColumnFields.Columns)
                fillerRowType = loader.GetRowFillerType()
                Me.Manifest.DynamicObjectCache.Add(dictionaryKey, fillerRowType)
            End If

            ' The emitted type declares no constructor, so Activator uses the default one that
            ' Reflection.Emit supplies, which calls the EntityRowFiller base constructor.
            Return CType(Activator.CreateInstance(fillerRowType), EntityRowFiller)
        End Function

        ''' <summary>
        ''' Picks the column factory from the exact runtime type of the field definition, so a
        ''' subclass of a listed type falls through to the exception. The choices must stay in step
        ''' with SwitchGetMethodName, because the column kind has to suit the cell built for the
        ''' same field; age, for example, gets an integer column here and GetIntegerCell there.
        ''' </summary>
        Public Function SwitchFieldToColumn(ByVal fieldType As Type, ByVal cln As LanviRio.Domain.EntityListColumnInfo) As XPTable.Models.Column

            Select Case fieldType
                Case GetType(FieldDefinition.IdFieldDefinition)
                    Return GetIntegerColumn(cln)
                Case GetType(FieldDefinition.ModifiedFieldDefinition)
                    Return GetDateTimeColumn(cln)
                Case GetType(FieldDefinition.StringFieldDefinition)
                    Return GetStringColumn(cln)
                Case GetType(FieldDefinition.IntegerFieldDefinition)
                    Return GetIntegerColumn(cln)
                Case GetType(FieldDefinition.DoubleFieldDefinition)
                    Return GetDoubleColumn(cln)
                Case GetType(FieldDefinition.DateFieldDefinition)
                    Return GetDateColumn(cln)
                Case GetType(FieldDefinition.TimeFieldDefinition)
                    Return GetTimeColumn(cln)
                Case GetType(FieldDefinition.ColorFieldDefinition)
                    Return GetColorColumn(cln)
                Case GetType(FieldDefinition.BooleanFieldDefinition)
                    Return GetCheckBoxColumn(cln)
                Case GetType(FieldDefinition.PictureFieldDefinition)
                    Return GetBitmapColumn(cln)
                Case GetType(FieldDefinition.EnumFieldDefinition)
                    Return GetEnumColumn(cln)
                Case GetType(FieldDefinition.TextFieldDefinition)
                    Return GetTextColumn(cln)
                Case GetType(FieldDefinition.AgeFieldDefinition)
                    ' allow age to behave as integer ⇒ data is stored in Integer cell
                    Return GetIntegerColumn(cln)
                Case GetType(FieldDefinition.ConcatFieldDefinition)
                    Return GetStringColumn(cln)
                Case GetType(FieldDefinition.AnniversaryFieldDefinition)
                    Return GetDateColumn(cln)
                Case Else
                    Throw New LanviRio.Common.Exceptions.SelectCaseNotImplementedException(String.Format("Type '{0}' is not implemented", fieldType.Name))
            End Select

        End Function

        Public Overrides Sub LoadEntities()

            ' Painting is suspended between BeginUpdate and EndUpdate while all rows are replaced.
            BeginUpdate()

            'clear table
            TableModel.Rows.Clear()

            ' RowFiller is Nothing until LoadColumns has run, and in that case the table is left
            ' empty.
            If RowFiller IsNot Nothing Then
                For Each ent As DynamicEntityBase In Me.Entities
                    Dim row As XPTable.Models.Row = RowFiller.EntityToRow(ent)
                    ' The entity is stored in the row's Tag so that a selected row can be mapped
                    ' back to its record.
                    row.Tag = ent
                    TableModel.Rows.Add(row)
                Next
            End If

            ' sort the new rows
            If ColumnModel.Columns.Count > 0 Then

                ' SortingColumn must be a valid index into the column model, because the indexer
                ' is used without a range check.
                Dim col As XPTable.Models.Column = ColumnModel.Columns.Item(Me.SortingColumn)

                ' The new rows are sorted by the configured sort while it is still in effect, and
                ' otherwise by the column and order the user has chosen.
                If Me.SortingColumn = ColumnFields.SortColumnIndex And col.SortOrder = Me.DefaultSortOrder Then
                    Sort(ColumnFields.SortColumnIndex, Me.DefaultSortOrder)
                Else
                    Sort(SortingColumn, ColumnModel.Columns.Item(SortingColumn).SortOrder)
                End If

            End If

            ' An empty table is drawn without grid lines.
            If TableModel.Rows.Count > 0 Then
                GridLines = XPTable.Models.GridLines.Both
            Else
                GridLines = XPTable.Models.GridLines.None
            End If

            EndUpdate()

        End Sub


        ''' <summary>
        ''' Writes a user's column resize back into that column's configuration entry and reports it
        ''' through OnColumnWidthChanged. The map lookup throws KeyNotFoundException for any column
        ''' that LoadColumns did not create.
        ''' </summary>
        Private Sub WidthColumnPropertyChanged(sender As Object, e As XPTable.Events.ColumnEventArgs) Handles MyBase.ColumnPropertyChanged
            Select Case e.EventType
                Case XPTable.Events.ColumnEventType.WidthChanged
                    Dim cln As EntityListColumnInfo = Me.ColumnColumnInfoMap(e.Column)
                    cln.Width = e.Column.Width
                    OnColumnWidthChanged(cln)
            End Select
        End Sub

        ''' <summary>
        ''' The base class is disposed first, and then the references to the models, manifest,
        ''' entities and filler are released; the map field is read-only, so it is cleared rather
        ''' than set to Nothing.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            MyBase.Dispose(disposing)
            If disposing Then
                Me.TableModel = Nothing
                Me.ColumnModel = Nothing
                Me.Manifest = Nothing
                Me.Entities = Nothing
                Me.EntityType = Nothing
                Me.RowFiller = Nothing
                Me.ColumnColumnInfoMap.Clear()
            End If
        End Sub


    End Class


    ''' <summary>
    ''' Emits, with Reflection.Emit, a subclass of EntityRowFiller whose EntityToRow builds one cell
    ''' per configured column by reading the matching entity property and passing its value to the
    ''' typed cell helper.
    ''' </summary>
    Public Class RowFillerLoader

        Public Sub New(ByVal manifest As Manifest.IManifest, ByVal entityType As Type, ByVal ColumnsInfo As IEnumerable(Of EntityListColumnInfo))

            Me._Manifest = manifest
            Me._EntityType = entityType
            Me._ColumnsInfo = ColumnsInfo

        End Sub

        Private _Manifest As Manifest.IManifest
        Public ReadOnly Property Manifest As Manifest.IManifest
            Get
                Return _Manifest
            End Get
        End Property

        Private _EntityType As Type
        Public ReadOnly Property EntityType As Type
            Get
                Return _EntityType
            End Get
        End Property

        Private _ColumnsInfo As IEnumerable(Of EntityListColumnInfo)
        Public ReadOnly Property ColumnsInfo As IEnumerable(Of EntityListColumnInfo)
            Get
                Return _ColumnsInfo
            End Get
        End Property


        ''' <summary>
        ''' The type is defined in the manifest's shared module builder and named from the entity
        ''' type and field ids, e.g. "Person_3.7_RowFiller". Because a module cannot hold two types
        ''' of the same name, callers cache the returned type.
        ''' </summary>
        Public Function GetRowFillerType() As Type
            Dim methodInfo As MethodInfo
            methodInfo = GetType(EntityRowFiller).GetMethod("EntityToRow")

            Dim moduleBuilder As ModuleBuilder = Me.Manifest.ModuleBuilder

            Dim rowFillerTypeBuilder As TypeBuilder = moduleBuilder.DefineType( _
            String.Format("{0}_{1}_RowFiller", Me.EntityType.Name, String.Join(".", (From x In Me.ColumnsInfo Select x.Field.Id))), _
            TypeAttributes.Public, _
            GetType(EntityRowFiller))
            Dim parameters As IEnumerable(Of Type) = Common.Helpers.MethodHelper.GetMethodParameters(methodInfo)
            ' Family (4) Or FamANDAssem (2) gives the access value 6, which is Public and matches
            ' the public EntityToRow being overridden.
            Dim entityToRowMethod As MethodBuilder = rowFillerTypeBuilder.DefineMethod( _
                "EntityToRow", _
                MethodAttributes.Family Or MethodAttributes.Virtual Or MethodAttributes.FamANDAssem, _
                methodInfo.ReturnType, (parameters.ToArray()))

            Dim methodIL As ILGenerator = entityToRowMethod.GetILGenerator()

            Dim rowTyp As Type = GetType(XPTable.Models.Row)

            ' Local 0 holds the row while it is being built.
            methodIL.DeclareLocal(rowTyp)

            Dim rowConstructor As ConstructorInfo = rowTyp.GetConstructor(Type.EmptyTypes)

            methodIL.Emit(OpCodes.Nop)
            methodIL.Emit(OpCodes.Newobj, rowConstructor)
            methodIL.Emit(OpCodes.Stloc_0)

            For Each elem As EntityListColumnInfo In Me.ColumnsInfo
                ' Each column's property is looked up on the entity type by field name, and a
                ' property without a BaseFieldAttribute adds no cell.
                Dim propInfo As PropertyInfo = Me.EntityType.GetProperty(elem.Field.Name)
                Dim att As LanviRio.Domain.FieldAttribute.BaseFieldAttribute = propInfo.GetCustomAttribute(Of LanviRio.Domain.FieldAttribute.BaseFieldAttribute)
                If att IsNot Nothing Then
                    GenerateGetCellCall(methodIL, propInfo, att)
                End If
            Next

            ' The finished row in local 0 becomes the return value.
            methodIL.Emit(OpCodes.Ldloc_0)
            methodIL.Emit(OpCodes.Ret)
            methodIL.Emit(OpCodes.Ret)
            rowFillerTypeBuilder.DefineMethodOverride(entityToRowMethod, methodInfo)

            Return rowFillerTypeBuilder.CreateType()
        End Function

        ''' <summary>
        ''' Emits IL equivalent to row.Cells.Add(Me.GetXCell(entity.Property)). The stack first gets
        ''' the Cells collection, then the filler and the property value as the helper's receiver
        ''' and argument. The resulting cell goes to Add, and pop discards the value Add returns so
        ''' the stack is empty between columns.
        ''' </summary>
        Private Sub GenerateGetCellCall(ByVal methodIL As ILGenerator, ByVal p As PropertyInfo, ByVal att As LanviRio.Domain.FieldAttribute.BaseFieldAttribute)

            Dim methodName As String = SwitchGetMethodName(att.GetType)

            ' The helper is found by name, so every string from SwitchGetMethodName must exactly
            ' match a public method of BaseRowFiller.
            Dim getCellMethod As MethodInfo = GetType(EntityRowFiller).GetMethod(methodName)
            Dim addMethod As MethodInfo = GetType(XPTable.Models.CellCollection).GetMethod("Add")
            Dim cellProperty As PropertyInfo = GetType(XPTable.Models.Row).GetProperty("Cells")

            methodIL.Emit(OpCodes.Ldloc_0)
            methodIL.Emit(OpCodes.Callvirt, cellProperty.GetMethod)
            ' Argument 0 is the filler itself, and argument 1 is the entity passed to EntityToRow.
            methodIL.Emit(OpCodes.Ldarg_0)
            methodIL.Emit(OpCodes.Ldarg_1)
            methodIL.Emit(OpCodes.Callvirt, p.GetMethod)
            methodIL.Emit(OpCodes.Call, getCellMethod)
            methodIL.Emit(OpCodes.Callvirt, addMethod)
            methodIL.Emit(OpCodes.Pop)
        End Sub

        ''' <summary>
        ''' Maps the exact type of a field attribute to the name of the helper that builds its cell.
        ''' Several attribute kinds share a helper: id and age use the integer helper, and
        ''' concatenation uses the string helper.
        ''' </summary>
        Public Shared Function SwitchGetMethodName(ByVal attType As Type) As String
            Select Case attType
                Case GetType(LanviRio.Domain.FieldAttribute.IdFieldAttribute)
                    Return "GetIntegerCell"
                Case GetType(LanviRio.Domain.FieldAttribute.ModifiedFieldAttribute)
                    Return "GetDateTimeCell"
                Case GetType(LanviRio.Domain.FieldAttribute.StringFieldAttribute)
                    Return "GetStringCell"
                Case GetType(LanviRio.Domain.FieldAttribute.IntegerFieldAttribute)
                    Return "GetIntegerCell"
                Case GetType(LanviRio.Domain.FieldAttribute.DoubleFieldAttribute)
                    Return "GetDoubleCell"
                Case GetType(LanviRio.Domain.FieldAttribute.DateFieldAttribute)
                    Return "GetDateCell"
                Case GetType(LanviRio.Domain.FieldAttribute.TimeFieldAttribute)
                    Return "GetTimeCell"
                Case GetType(LanviRio.Domain.FieldAttribute.ColorFieldAttribute)
                    Return "GetColorCell"
                Case GetType(LanviRio.Domain.FieldAttribute.BooleanFieldAttribute)
                    Return "GetBooleanCell"
                Case GetType(LanviRio.Domain.FieldAttribute.PictureFieldAttribute)
                    Return "GetPictureCell"
                Case GetType(LanviRio.Domain.FieldAttribute.EnumFieldAttribute)
                    Return "GetEnumCell"
                Case GetType(LanviRio.Domain.FieldAttribute.TextFieldAttribute)
                    Return "GetTextCell"
                Case GetType(LanviRio.Domain.FieldAttribute.AgeFieldAttribute)
                    Return "GetIntegerCell"
                Case GetType(LanviRio.Domain.FieldAttribute.ConcatFieldAttribute)
                    Return "GetStringCell"
                Case GetType(LanviRio.Domain.FieldAttribute.AnniversaryFieldAttribute)
                    Return "GetDateCell"
                Case Else
                    Throw New LanviRio.Common.Exceptions.SelectCaseNotImplementedException(String.Format("Type '{0}' is not implemented", attType.Name))
            End Select
        End Function

    End Class


    ''' <summary>
    ''' Typed cell builders that the emitted EntityToRow calls by name; each name must stay unique
    ''' because it is found with a single-name GetMethod lookup.
    ''' </summary>
    Public MustInherit Class BaseRowFiller(Of T)

        Public MustOverride Function EntityToRow(ByVal ent As T) As XPTable.Models.Row

        Protected Sub New()
        End Sub

        Public Function GetStringCell(ByVal value As String) As XPTable.Models.Cell
            Return New XPTable.Models.Cell(value)
        End Function

        Public Function GetIntegerCell(ByVal value As Integer) As XPTable.Models.Cell
            Return New XPTable.Models.Cell(value)
        End Function

        Public Function GetDoubleCell(ByVal value As Double) As XPTable.Models.Cell
            Return New XPTable.Models.Cell(value)
        End Function

        Public Function GetDateCell(ByVal value As Date) As XPTable.Models.Cell

            Dim r As XPTable.Models.Cell

            ' The default Date (1 January of year 1, midnight) counts as no value and gives an
            ' empty cell. Any other date shows its short date as text and keeps the Date itself as
            ' the cell data.
            If value = Nothing Then
                r = New XPTable.Models.Cell()
            Else
                r = New XPTable.Models.Cell(value.ToShortDateString, value)
            End If

            Return r

        End Function

        Public Function GetTimeCell(ByVal value As TimeOnly) As XPTable.Models.Cell

            Dim r As XPTable.Models.Cell

            ' The default TimeOnly is midnight, so a real time of 00:00:00 also gives an empty
            ' cell.
            If value = Nothing Then
                r = New XPTable.Models.Cell()
            Else
                ' The data is a Date on 1 January 2000 that carries only hours, minutes and
                ' seconds; e.g. 14:30:05.250 becomes 2000-01-01 14:30:05, so fractions of a second
                ' are dropped.
                r = New XPTable.Models.Cell(value.ToLongTimeString, New Date(2000, 1, 1, value.Hour, value.Minute, value.Second))
            End If


            Return r

        End Function

        Public Function GetDateTimeCell(ByVal value As Date) As XPTable.Models.Cell

            Dim r As XPTable.Models.Cell

            If value = Nothing Then
                r = New XPTable.Models.Cell()
            Else
                ' The text shows only the date part, while the data keeps the full date and time.
                r = New XPTable.Models.Cell(value.ToShortDateString, value)
            End If

            Return r

        End Function

        Public Function GetColorCell(ByVal value As System.Drawing.Color) As XPTable.Models.Cell
            Return New XPTable.Models.Cell(value)
        End Function

        Public Function GetBooleanCell(ByVal value As Boolean) As XPTable.Models.Cell
            ' The cell has empty text and the Boolean as its data, for the check-box column.
            Return New XPTable.Models.Cell(String.Empty, value)
        End Function

        Public Function GetPictureCell(ByVal value As System.Drawing.Bitmap) As XPTable.Models.Cell

            ' The cell has empty text and the bitmap as its data, for the picture column.
            Return New XPTable.Models.Cell(String.Empty, value)

        End Function

        Public Function GetEnumCell(ByVal value As FieldDefinition.EnumFieldItem) As XPTable.Models.Cell

            Return New XPTable.Models.Cell(value.Value)

        End Function

        Public Function GetTextCell(ByVal value As String) As XPTable.Models.Cell

            value = LanviRio.Common.Extensions.LimitForGdiPlus(value)

            Return New XPTable.Models.Cell(value) With {.WordWrap = True}

        End Function

    End Class


    ''' <summary>
    ''' Non-generic base over EntityBase; emitted types inherit from it, and the helper lookups by
    ''' name are made against it.
    ''' </summary>
    Public MustInherit Class EntityRowFiller
        Inherits BaseRowFiller(Of EntityBase)

        Protected Sub New()
        End Sub

    End Class


    ''' <summary>
    ''' Filler whose rows contain no cells.
    ''' </summary>
    Public Class StaticRowFiller
        Inherits EntityRowFiller

        Public Overrides Function EntityToRow(ByVal ent As EntityBase) As XPTable.Models.Row
            Return New XPTable.Models.Row()
        End Function

    End Class

End Namespace
