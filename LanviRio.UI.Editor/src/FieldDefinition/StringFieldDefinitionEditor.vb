Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 10, the lowest. NewFieldDefinitionInfo also starts with this type selected.
    ''' </summary>
    <NewFieldOrder(GetType(StringFieldDefinitionEditor), 10)>
    Public Class StringFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IStringFieldDefinition


#Region "Custom Property"
        Private _defaultText As String
        ''' <summary>
        ''' The textbox attribute gets 100, False and height 0. The 100 matches the MaxLenght that the
        ''' parameterless constructor sets.
        ''' </summary>
        <EditorOrder(10)>
        <TextboxDynamicEditorAttribute("StringFieldDefinitionEditor", "DefaultText", 100, False, 0)>
        Public Property DefaultText As String Implements IStringFieldDefinition.DefaultText
            Get
                Return Me._defaultText
            End Get
            Set(ByVal value As String)
                ' DefaultText is stored as given, without trimming or any check against MaxLenght,
                ' then the editor is marked dirty and notified.
                Me._defaultText = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.DefaultText))
            End Set
        End Property

        Private _maxLenght As Integer
        ''' <summary>
        ''' Unlike the number types, this attribute's lower end is 0 rather than Integer.MinValue.
        ''' </summary>
        <EditorOrder(20)>
        <IntegerDynamicEditorAttribute("StringFieldDefinitionEditor", "MaxLenght", 0, Integer.MaxValue)>
        Public Property MaxLenght As Integer Implements IStringFieldDefinition.MaxLenght
            Get
                Return Me._maxLenght
            End Get
            Set(ByVal value As Integer)
                Me._maxLenght = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.MaxLenght))
            End Set
        End Property

#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As IStringFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)
            ' Copied into the fields rather than through the setters, so the loaded editor starts
            ' clean.
            Me._defaultText = ref.DefaultText
            Me._maxLenght = ref.MaxLenght

            Me.fieldNameLocalized = My.Resources.FieldNameResource.StringFieldDefinitionEditor_name

        End Sub

        Public Sub New()
            ' A new text field gets MaxLenght 100, and DefaultText is left as Nothing.
            Me._maxLenght = 100
            Me.fieldNameLocalized = My.Resources.FieldNameResource.StringFieldDefinitionEditor_name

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
            ' Length and default-text rules are checked in the domain StringFieldDefinition.
            Domain.FieldDefinition.StringFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
