Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports System.Reflection
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.UI.Editor.Manifest

''' <summary>
''' Hosts the property rows for one edited object. LoadObject rebuilds the rows from the attributes
''' on the object's properties, and all editors share TxtDescription for their help text.
''' </summary>
Public Class CntDynamicEditor

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Dim l As Integer = CInt(Me.Width * 0.2)
        ' Column 0 gets a fixed width of a fifth of the control's width at construction. With the
        ' designer width of 1071 this is CInt(214.2) = 214 pixels. The shown code sets this width
        ' only here.
        Me.TlpMain.ColumnStyles.Item(0).SizeType = SizeType.Absolute
        Me.TlpMain.ColumnStyles(0).Width = l

    End Sub
    ''' <summary>
    ''' The object on which we want to show the dynamic editor. Any time before moving to the active tab
    ''' we should de-initialise the content of the fields, call ClearObject, and update this fields.
    ''' </summary>
    ''' <remarks>Each property like Entity Definition, Files, Locales, Enums, etc. has a "EditObject"
    ''' type of object which is edited in the related CntDynamicEditor.</remarks>
    Private _EditObject As Object
    ''' <summary>
    ''' Setting EditObject alone does not rebuild the rows; LoadObject must be called afterwards.
    ''' </summary>
    Public Property EditObject As Object
        Get
            Return _EditObject
        End Get
        Set(value As Object)
            _EditObject = value
        End Set
    End Property
    ''' <summary>The parent manifest that is currently edited.</summary>
    ''' <remarks></remarks>
    Private _ManifestEditor As ManifestEditor
    ''' <summary>
    ''' Must be set before LoadObject does anything. It is also passed to the editors that list
    ''' fields, actions, categories or other manifest content.
    ''' </summary>
    Public Property ManifestEditor As ManifestEditor
        Get
            Return _ManifestEditor
        End Get
        Set(value As ManifestEditor)
            _ManifestEditor = value
        End Set
    End Property

    ''' <summary>
    ''' Clears the rows and help text only when ManifestEditor is set, because LoadObject exits
    ''' early otherwise.
    ''' </summary>
    Public Sub ClearObject()
        EditObject = Nothing
        Me.LoadObject()
    End Sub

    Public Sub LoadObject()
        ' Without a manifest, the rows already shown stay as they are.
        If Me.ManifestEditor Is Nothing Then Exit Sub

        ' Layout is suspended while controls are removed and added, so the panel lays out once at
        ' the end instead of after every row.
        Me.SuspendLayout()
        Me.TlpMain.SuspendLayout()
        Dim oldControls As Control() = Me.TlpMain.Controls.Cast(Of Control)().ToArray()
        Me.TlpMain.Controls.Clear()
        For Each oldControl As Control In oldControls
            oldControl.Dispose()
        Next
        Me.TlpMain.RowStyles.Clear()
        Me.TxtDescription.Text = String.Empty
        ' With no object, the panel is left empty after the clear above.
        If EditObject IsNot Nothing Then
            Dim typ As Type = EditObject.GetType()
            Dim props As IEnumerable(Of PropertyInfo) = typ.GetProperties.SortByName()
            Dim dic As Dictionary(Of Integer, PropertyInfo) = New Dictionary(Of Integer, PropertyInfo)
            Dim att As EditorOrderAttribute

            ' Only properties carrying EditorOrderAttribute are shown. Two properties with the
            ' same Order make Dictionary.Add throw.
            For Each p As PropertyInfo In props
                att = p.GetCustomAttribute(Of EditorOrderAttribute)()
                If att IsNot Nothing Then
                    dic.Add(att.Order, p)
                End If
            Next
            Dim sortedDic As IOrderedEnumerable(Of KeyValuePair(Of Integer, PropertyInfo))
            ' Rows follow Order ascending, not the order the properties were read in. Orders 3, 1,
            ' 2 are built as 1, 2, 3.
            sortedDic = dic.OrderBy(Function(x) x.Key)
            For Each kv As KeyValuePair(Of Integer, PropertyInfo) In sortedDic
                ' A property with an order but no editor attribute is skipped. GetCustomAttribute
                ' of the base type also finds derived attribute types.
                Dim batt As BaseDynamicEditorAttribute = kv.Value.GetCustomAttribute(Of BaseDynamicEditorAttribute)()
                If batt IsNot Nothing Then
                    Dim ded As BaseDynamicEditor
                    ' Matching is on the exact runtime type, so a subclass of a listed attribute
                    ' falls to Case Else and throws NotImplementedException.
                    Select Case batt.GetType
                        Case GetType(TextboxDynamicEditorAttribute)
                            ded = New TextboxDynamicEditor(Me.TxtDescription)
                        Case GetType(PluginDynamicEditorAttribute)
                            ded = New PluginDynamicEditor(Me.TxtDescription)
                        Case GetType(BooleanDynamicEditorAttribute)
                            ded = New BooleanDynamicEditor(Me.TxtDescription)
                        Case GetType(ReadonlyDynamicEditorAttribute)
                            ded = New ReadonlyDynamicEditor(Me.TxtDescription)
                        Case GetType(IntegerDynamicEditorAttribute)
                            ded = New IntegerDynamicEditor(Me.TxtDescription)
                        Case GetType(BaseFieldDynamicEditorAttribute)
                            ded = New FieldDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(PathDynamicEditorAttribute)
                            ded = New PathDynamicEditor(Me.TxtDescription)
                        Case GetType(EnumListDynamicEditorAttribute)
                            ded = New EnumListDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(DoubleDynamicEditorAttribute)
                            ded = New DoubleDynamicEditor(Me.TxtDescription)
                        Case GetType(DateDynamicEditorAttribute)
                            ded = New DateDynamicEditor(Me.TxtDescription)
                        Case GetType(TimeDynamicEditorAttribute)
                            ded = New TimeDynamicEditor(Me.TxtDescription)
                        Case GetType(ColorDynamicEditorAttribute)
                            ded = New ColorDynamicEditor(Me.TxtDescription)
                        Case GetType(ConcatListDynamicEditorAttribute)
                            ded = New ConcatListDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(CategoryDynamicEditorAttribute)
                            ded = New CategoryDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(NewFieldDynamicEditorAttribute)
                            ded = New NewFieldDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(NewToolbarItemDynamicEditorAttribute)
                            ded = New NewToolbarItemDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(ActionArgumentDynamicEditorAttribute)
                            ded = New ActionArgumentDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(EnumItemsDynamicEditorAttribute)
                            ded = New EnumItemsDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(DefaultColumnsDynamicEditorAttribute)
                            ded = New DefaultColumnsDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(SortOrderDynamicEditorAttribute)
                            ded = New SortOrderDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case GetType(ColumnWidthDynamicEditorAttribute)
                            ded = New ColumnWidthDynamicEditor(Me.TxtDescription)
                        Case GetType(BaseActionDynamicEditorAttribute)
                            ded = New ActionDynamicEditor(Me.TxtDescription, Me.ManifestEditor)
                        Case Else
                            Throw New NotImplementedException("Unknown editor")
                    End Select
                    ' The editor is not kept in a field; it stays alive through the handlers it
                    ' attached to its own controls.
                    ded.AddToTableLayoutPanel(Me.TlpMain, batt, kv.Value, EditObject)
                End If
            Next

        End If
        Me.TlpMain.ResumeLayout()
        Me.ResumeLayout()
    End Sub

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Keeps the base styles and ORs one extra extended-style bit into them. CreateParams
            ' is read when the window handle is created.
            cp.ExStyle = cp.ExStyle Or &H2000000
            Return cp
        End Get
    End Property

End Class
