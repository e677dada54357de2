Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Common
Imports LanviRio.Domain.Summary
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Summary
    ''' <summary>
    ''' Summary tab editor bound to one text field. The loading constructor looks up the stored
    ''' field in the supplied field dictionary and keeps the entry found, then marks itself clean.
    ''' ToDisplayString fills the localized text-field pattern with the field's name, or with the
    ''' not-set text when no field is chosen.
    ''' </summary>
    Public Class TextFieldSummaryTabEditor
        Inherits BaseSummaryTabEditor
        Implements ITextFieldSummaryTab

        Sub New(ByVal ref As ITextFieldSummaryTab, ByVal fieldDict As FieldDefinitionEditorDict)
            MyBase.New(ref)

            ' ref.TextField serves as the key, and the entry found in fieldDict is what the tab
            ' keeps.
            _textField = fieldDict(ref.TextField)
            ' The base constructor never calls MarkClean, so this call is what makes a loaded tab
            ' start with no unsaved changes.
            MarkClean()

            fieldNameLocalized = LangResource.TextFieldTab
        End Sub

        Sub New()
            fieldNameLocalized = LangResource.TextFieldTab
        End Sub

#Region "ITextFieldSummaryTab Members"

        Private _textField As LanviRio.Domain.FieldDefinition.ITextFieldDefinition

        <EditorOrder(10), BaseFieldDynamicEditor("TextFieldSummaryTabEditor", "TextField", New Type() {GetType(LanviRio.Domain.FieldDefinition.ITextFieldDefinition)})>
        Public Property TextField() As LanviRio.Domain.FieldDefinition.ITextFieldDefinition Implements Domain.Summary.ITextFieldSummaryTab.TextField
            Get
                Return _textField
            End Get
            Set(ByVal Value As LanviRio.Domain.FieldDefinition.ITextFieldDefinition)
                _textField = Value
                MarkDirty()
                OnPropertyChanged("TextField")
            End Set
        End Property

#End Region

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            TextFieldSummaryTab.Validate(Me, validationResult)
        End Sub

        Public Overrides Function ToDisplayString() As String
            If TextField Is Nothing Then
                Return String.Format(LangResource.TextField0, LangResource.NotSet)
            Else
                Return String.Format(LangResource.TextField0, TextField.Name)
            End If
        End Function
    End Class
End Namespace
