Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 80, between Text (70) and Enum (90).
    ''' </summary>
    <NewFieldOrder(GetType(PictureFieldDefinitionEditor), 80)>
    Public Class PictureFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IPictureFieldDefinition


#Region "Custom Property"
        Private _autoResize As Boolean
        ''' <summary>
        ''' Editor orders 10, 20 and 30 put AutoResize first, then width, then height.
        ''' </summary>
        <EditorOrder(10)>
        <BooleanDynamicEditorAttribute("PictureFieldDefinitionEditor", "AutoResize")>
        Public Property AutoResize As Boolean Implements IPictureFieldDefinition.AutoResize
            Get
                Return Me._autoResize
            End Get
            Set(ByVal value As Boolean)
                Me._autoResize = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.AutoResize))
            End Set
        End Property

        Private _maximumWidth As Integer
        ''' <summary>
        ''' The attribute receives -10000 and 10000, minimum first, as in the other numeric
        ''' attributes.
        ''' </summary>
        <EditorOrder(20)>
        <IntegerDynamicEditorAttribute("PictureFieldDefinitionEditor", "MaximumWidth", -10000, 10000)>
        Public Property MaximumWidth As Integer Implements IPictureFieldDefinition.MaximumWidth
            Get
                Return Me._maximumWidth
            End Get
            Set(ByVal value As Integer)
                ' The value is stored, then MarkDirty and the change event run. With no equality
                ' check, an unchanged width still marks the editor dirty.
                Me._maximumWidth = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.MaximumWidth))
            End Set
        End Property

        Private _maximumHeight As Integer
        ''' <summary>
        ''' Height mirrors MaximumWidth, including the attribute's 10000 and -10000 bounds.
        ''' </summary>
        <EditorOrder(30)>
        <IntegerDynamicEditorAttribute("PictureFieldDefinitionEditor", "MaximumHeight", -10000, 10000)>
        Public Property MaximumHeight As Integer Implements IPictureFieldDefinition.MaximumHeight
            Get
                Return Me._maximumHeight
            End Get
            Set(ByVal value As Integer)
                Me._maximumHeight = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.MaximumHeight))
            End Set
        End Property

#End Region


#Region "Constructors / Load / Translator"


        Public Sub New(ByVal ref As IPictureFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref, catDict)
            ' The three settings go straight into the backing fields, so loading neither dirties
            ' the editor nor raises events. Reading height before width is harmless because the
            ' fields are independent.
            Me._autoResize = ref.AutoResize
            Me._maximumHeight = ref.MaximumHeight
            Me._maximumWidth = ref.MaximumWidth

            Me.fieldNameLocalized = My.Resources.FieldNameResource.PictureFieldDefinitionEditor_name

        End Sub

        Public Sub New()
            ' New picture fields start with AutoResize on and a 256 by 256 maximum, well inside
            ' the attribute's 10000 and -10000 bounds.
            Me._autoResize = True
            Me._maximumWidth = 256
            Me._maximumHeight = 256
            Me.fieldNameLocalized = My.Resources.FieldNameResource.PictureFieldDefinitionEditor_name

        End Sub

#End Region


        ''' <summary>
        ''' Private and never reassigned, so a picture field is never a system field.
        ''' </summary>
        Private _IsSystem As Boolean = False
        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return Me._IsSystem
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            ' Delegates to the rules in the domain PictureFieldDefinition.
            Domain.FieldDefinition.PictureFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
