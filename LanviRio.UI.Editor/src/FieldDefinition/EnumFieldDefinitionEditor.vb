Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 90, between Picture (80) and Concat (100).
    ''' </summary>
    <NewFieldOrder(GetType(EnumFieldDefinitionEditor), 90)>
    Public Class EnumFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IEnumFieldDefinition


#Region "Custom Property"
        ''' <summary>
        ''' Holds the key of the default item, not the item itself; DefaultValue resolves it.
        ''' </summary>
        Private _defaultValue As Integer
        ''' <summary>
        ''' Editor order 20 places this after EnumList (10), even though it is declared first; its
        ''' drop-down is the second one of EnumList's editor.
        ''' </summary>
        <EditorOrder(20)>
        Public Property DefaultValueKey As Integer Implements IEnumFieldDefinition.DefaultValueKey
            Get
                Return Me._defaultValue
            End Get
            Set(ByVal value As Integer)
                ' Changing the key also changes DefaultValue, but only DefaultValueKey's change is
                ' announced.
                Me._defaultValue = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.DefaultValueKey))
            End Set
        End Property
        ''' <summary>
        ''' Recomputed on every read as the item in EnumList.Items whose Key equals DefaultValueKey,
        ''' otherwise Nothing. With keys 1, 2 and 3 and DefaultValueKey 2, it returns the item keyed
        ''' 2. A key of 5, or no EnumList, returns Nothing.
        ''' </summary>
        Public ReadOnly Property DefaultValue As IEnumFieldItem Implements IEnumFieldDefinition.DefaultValue
            Get
                Dim result As IEnumFieldItem = Nothing
                ' The Contains test guards First, which would throw if nothing matched. With
                ' duplicate keys, First takes the earliest.
                If Me.EnumList IsNot Nothing AndAlso Me.EnumList.Items.Select(Function(x) x.Key).Contains(Me.DefaultValueKey) Then
                    result = Me.EnumList.Items.First(Function(x) x.Key = Me.DefaultValueKey)
                End If
                Return result
            End Get
        End Property


        Private _enumList As IEnumFieldList
        <EditorOrder(10)>
        <EnumListDynamicEditorAttribute("EnumFieldDefinitionEditor", "EnumList", "DefaultValueKey")>
        Public Property EnumList As IEnumFieldList Implements IEnumFieldDefinition.EnumList
            Get
                Return Me._enumList
            End Get
            Set(ByVal value As IEnumFieldList)
                ' Replacing the list leaves DefaultValueKey unchanged, so DefaultValue becomes
                ' Nothing if the new list lacks that key.
                Me._enumList = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.EnumList))
            End Set
        End Property

#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As IEnumFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict, ByVal enumDict As EnumFieldListEditorDict)
            MyBase.New(ref, catDict)
            ' The key is copied into the field without going through the setter.
            Me._defaultValue = ref.DefaultValueKey
            ' ref's domain list is replaced by its editor counterpart looked up in enumDict, so
            ' this editor refers to a list editor, not to ref's own list.
            Me._enumList = enumDict(ref.EnumList)

            Me.fieldNameLocalized = My.Resources.FieldNameResource.EnumFieldDefinitionEditor_name

        End Sub

        ''' <summary>
        ''' New choice fields have no EnumList and key 0, so DefaultValue is Nothing until a list is
        ''' assigned.
        ''' </summary>
        Public Sub New()
            Me.fieldNameLocalized = My.Resources.FieldNameResource.EnumFieldDefinitionEditor_name

        End Sub

#End Region


        ''' <summary>
        ''' Private and never reassigned in this class, so IsSystem is always False.
        ''' </summary>
        Private _IsSystem As Boolean = False
        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return Me._IsSystem
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            ' Delegates to the rules in the domain EnumFieldDefinition.
            Domain.FieldDefinition.EnumFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
