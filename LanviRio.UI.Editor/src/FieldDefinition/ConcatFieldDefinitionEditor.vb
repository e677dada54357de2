Imports LanviRio.Common.Language
Imports LanviRio.Domain.ConcatFieldString
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
    ''' <summary>
    ''' Sort key 100, the highest NewFieldOrder value among these editor types.
    ''' </summary>
    <NewFieldOrder(GetType(ConcatFieldDefinitionEditor), 100)>
    Public Class ConcatFieldDefinitionEditor
        Inherits BaseFieldDefinitionEditor
        Implements IConcatFieldDefinition


#Region "Custom Property"
        ''' <summary>
        ''' After the ref constructor this holds editor wrappers built from the domain elements, not
        ''' the domain elements themselves.
        ''' </summary>
        Private _ConcatStringElementsMutable As List(Of IConcatFieldStringElement)
        ''' <summary>
        ''' The property cannot be reassigned, but it returns the live list. Callers edit its
        ''' contents in place, and ConcatStringElements sees those edits.
        ''' </summary>
        <EditorOrder(100)>
        <ConcatListDynamicEditorAttribute("ConcatFieldDefinitionEditor", "ConcatStringElementsMutable")>
        Public ReadOnly Property ConcatStringElementsMutable As List(Of IConcatFieldStringElement)
            Get
                Return Me._ConcatStringElementsMutable
            End Get
        End Property

        ''' <summary>
        ''' LINQ AsEnumerable over the same list gives a view typed as IEnumerable, not a copy.
        ''' </summary>
        Public ReadOnly Property ConcatStringElements As IEnumerable(Of IConcatFieldStringElement) Implements IConcatFieldDefinition.ConcatStringElements
            Get
                Return Me.ConcatStringElementsMutable.AsEnumerable
            End Get
        End Property

#End Region


#Region "Constructors / Load / Translator"


        ''' <summary>
        ''' Wraps each element of ref in its editor counterpart and keeps ref's enumeration order.
        ''' Field elements are also given fieldDict.
        ''' </summary>
        Public Sub New(ByVal ref As IConcatFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict, ByVal fieldDict As FieldDefinitionEditorDict)
            MyBase.New(ref, catDict)
            Dim l As New List(Of IConcatFieldStringElement)
            For Each cse In ref.ConcatStringElements

                ' The field check runs first, so an element that implemented both interfaces would
                ' become a field editor.
                If TypeOf (cse) Is IConcatFieldStringField Then
                    Dim ref2 = DirectCast(cse, IConcatFieldStringField)
                    l.Add(New ConcatFieldString.ConcatFieldStringFieldEditor(ref2, fieldDict))
                ElseIf TypeOf (cse) Is IConcatFieldStringStatic Then
                    Dim ref2 = DirectCast(cse, IConcatFieldStringStatic)
                    l.Add(New ConcatFieldString.ConcatFieldStringStaticEditor(ref2))
                Else
                    ' Any other element type stops construction with NotImplementedException
                    ' naming the type, so no half-converted editor is ever returned.
                    Throw New NotImplementedException($"Not implemented '{cse.GetType.Name}'")

                End If

            Next
            ' The list is assigned only after every element has been converted.
            Me._ConcatStringElementsMutable = l

            Me.fieldNameLocalized = My.Resources.FieldNameResource.ConcatFieldDefinitionEditor_name

        End Sub

        ''' <summary>
        ''' A new combined field starts with an empty list rather than Nothing, so
        ''' ConcatStringElements can be enumerated straight away.
        ''' </summary>
        Public Sub New()
            Me._ConcatStringElementsMutable = New List(Of IConcatFieldStringElement)
            Me.fieldNameLocalized = My.Resources.FieldNameResource.ConcatFieldDefinitionEditor_name

        End Sub

#End Region

        ''' <summary>
        ''' Private and never reassigned here, so a combined field never reports itself as a system
        ''' field.
        ''' </summary>
        Private _IsSystem As Boolean = False
        Public Overrides ReadOnly Property IsSystem As Boolean
            Get
                Return Me._IsSystem
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            ' Validation rules are in the domain ConcatFieldDefinition, which receives this editor
            ' as the IConcatFieldDefinition.
            Domain.FieldDefinition.ConcatFieldDefinition.Validate(Me, validationResult)
        End Sub

    End Class
End Namespace
