Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Common
Imports LanviRio.Domain.Summary
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Summary
    ''' <summary>
    ''' Summary tab editor bound to one picture field. Its loading constructor keeps the field
    ''' dictionary's entry for the stored picture field rather than the stored reference, then calls
    ''' MarkClean, since the base constructor does not. Setting PictureField marks the tab dirty and
    ''' raises a property-changed notification.
    ''' </summary>
    Public Class PictureFieldSummaryTabEditor
        Inherits BaseSummaryTabEditor
        Implements IPictureFieldSummaryTab

        Sub New(ByVal ref As IPictureFieldSummaryTab, ByVal fieldDict As FieldDefinitionEditorDict)
            MyBase.New(ref)

            _pictureField = fieldDict(ref.PictureField)
            MarkClean()

            fieldNameLocalized = LangResource.PictureFieldTab
        End Sub

        ''' <summary>
        ''' New tabs start with no picture field, so ToDisplayString shows the not-set text until
        ''' one is assigned.
        ''' </summary>
        Sub New()
            fieldNameLocalized = LangResource.PictureFieldTab
        End Sub

#Region "IPictureFieldSummaryTab Members"

        Private _pictureField As LanviRio.Domain.FieldDefinition.IPictureFieldDefinition

        <EditorOrder(10), BaseFieldDynamicEditor("PictureFieldSummaryTabEditor", "PictureField", New Type() {GetType(LanviRio.Domain.FieldDefinition.IPictureFieldDefinition)})>
        Public Property PictureField() As LanviRio.Domain.FieldDefinition.IPictureFieldDefinition Implements Domain.Summary.IPictureFieldSummaryTab.PictureField
            Get
                Return _pictureField
            End Get
            Set(ByVal Value As LanviRio.Domain.FieldDefinition.IPictureFieldDefinition)
                _pictureField = Value
                MarkDirty()
                OnPropertyChanged("PictureField")
            End Set
        End Property

#End Region

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            PictureFieldSummaryTab.Validate(Me, validationResult)
        End Sub

        Public Overrides Function ToDisplayString() As String
            ' The result is the PictureField0 pattern with either the not-set text or the field's
            ' name as its first argument.
            If PictureField Is Nothing Then
                Return String.Format(LangResource.PictureField0, LangResource.NotSet)
            Else
                Return String.Format(LangResource.PictureField0, PictureField.Name)
            End If
        End Function
    End Class
End Namespace
