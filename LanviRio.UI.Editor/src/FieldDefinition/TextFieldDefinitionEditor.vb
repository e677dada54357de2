Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 70, after Color (60) and before Picture (80).
    ''' </summary>
    <NewFieldOrder(GetType(TextFieldDefinitionEditor), 70)>
    Public Class TextFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements ITextFieldDefinition


#Region "Custom Property"
        Private _defaultText As String
        ''' <summary>
        ''' The textbox attribute receives 500, False and 4, one more argument than the
        ''' StringFieldDefinitionEditor textbox attribute.
        ''' </summary>
        <EditorOrder(10)>
        <TextboxDynamicEditorAttribute("TextFieldDefinitionEditor", "DefaultText", 500, False, 4)>
        Public Property DefaultText As String Implements ITextFieldDefinition.DefaultText
            Get
                Return Me._defaultText
            End Get
            Set(ByVal value As String)
                ' Stored as given, then marked dirty and announced. Writing the same text again
                ' still dirties the editor.
                Me._defaultText = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.DefaultText))
            End Set
        End Property

        Private _editorHeight As Integer
        ''' <summary>
        ''' The attribute range is 10 to 2000, minimum first.
        ''' </summary>
        <EditorOrder(20)>
        <IntegerDynamicEditorAttribute("TextFieldDefinitionEditor", "EditorHeight", 10, 2000)>
        Public Property EditorHeight As Integer Implements ITextFieldDefinition.EditorHeight
            Get
                Return Me._editorHeight
            End Get
            Set(ByVal value As Integer)
                Me._editorHeight = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.EditorHeight))
            End Set
        End Property

#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As ITextFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)
            ' Read into the backing fields directly, so loading does not mark the editor dirty.
            Me._defaultText = ref.DefaultText
            Me._editorHeight = ref.EditorHeight

            Me.fieldNameLocalized = My.Resources.FieldNameResource.TextFieldDefinitionEditor_name

        End Sub

        Public Sub New()
            ' New long-text fields start with EditorHeight 200, inside the 10 to 2000 attribute
            ' range, and DefaultText left as Nothing.
            Me._editorHeight = 200
            Me.fieldNameLocalized = My.Resources.FieldNameResource.TextFieldDefinitionEditor_name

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
            ' Delegates to the rules in the domain TextFieldDefinition.
            Domain.FieldDefinition.TextFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
