Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' A plain settings holder for a field about to be created. It has no dirty tracking, and its
    ''' setters raise no events.
    ''' </summary>
    Public Class NewFieldDefinitionInfo
        Private _Name As String
        ''' <summary>
        ''' Editor orders 10, 20 and 30 put the name first, then the category, then the type.
        ''' </summary>
        <EditorOrder(10)>
        <TextboxDynamicEditorAttribute("NewFieldDefinitionInfo", "Name", 100, False, 0)>
        Public Property Name As String
            Get
                Return Me._Name
            End Get
            Set(ByVal value As String)
                Me._Name = value
            End Set
        End Property

        Private _Category As IFieldCategoryDefinitionEditor
        ''' <summary>
        ''' Category starts as Nothing because the constructor does not set it.
        ''' </summary>
        <EditorOrder(20)>
        <CategoryDynamicEditorAttribute("NewFieldDefinitionInfo", "Category")>
        Public Property Category As IFieldCategoryDefinitionEditor
            Get
                Return Me._Category
            End Get
            Set(ByVal value As IFieldCategoryDefinitionEditor)
                Me._Category = value
            End Set
        End Property

        Private _FieldType As Type
        ''' <summary>
        ''' Holds a Type rather than an instance; the constructor sets it to an editor class.
        ''' </summary>
        <EditorOrder(30)>
        <NewFieldDynamicEditor("NewFieldDefinitionInfo", "FieldType")>
        Public Property FieldType As Type
            Get
                Return Me._FieldType
            End Get
            Set(ByVal value As Type)
                Me._FieldType = value
            End Set
        End Property

        Public Sub New()
            ' Defaults to StringFieldDefinitionEditor, the type with the lowest NewFieldOrder key,
            ' and to a localized default name from LangResource.
            Me.FieldType = GetType(StringFieldDefinitionEditor)
            Me.Name = LangResource.NewField
        End Sub
    End Class
End Namespace
