Imports LanviRio.Domain
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Toolbar item editor that refers to a single entity action. The loading constructor resolves
    ''' the stored action by id to the matching editor in the supplied action list, so the item
    ''' points at that action editor rather than at the stored definition. Setting Action marks the
    ''' item dirty, and the display string shows the action's name or the localized not-set text.
    ''' </summary>
    <NewToolbarItemOrderAttribute(190)> Public Class ActionSelectionDirectToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IActionSelectionDirectToolbarItemDefinition

        Sub New(ByVal ref As IActionSelectionDirectToolbarItemDefinition, ByVal actionList As EntityCollection(Of EntityAction.IEntityActionDefinitionEditor))
            MyBase.New(ref)

            ' The loop never exits early, so if two actions share the id the last one wins; with
            ' no match _Action stays Nothing.
            For Each actionDefinition As EntityAction.IEntityActionDefinitionEditor In actionList
                ' ref.Action must not be Nothing whenever the list has entries, since its Id is
                ' read on every pass.
                If ref.Action.Id = actionDefinition.Id Then
                    _Action = actionDefinition
                End If
            Next

            MarkClean()

            toolbarItemTypeNameLocalized = LangResource.ActionDirectOnEntitySelection
        End Sub

        Sub New()
            toolbarItemTypeNameLocalized = LangResource.ActionDirectOnEntitySelection
        End Sub

        'General-------------------------------------------------------------------------------------------------------
        Protected _Action As LanviRio.Domain.EntityAction.IEntityActionDefinition

#Region "IActionSelectionDirectToolbarItemDefinitionEditor Members"

        <EditorOrder(30), BaseActionDynamicEditor("ActionSelectionDirectToolbarItemDefinitionEditor", "Action")>
        Public Property Action() As LanviRio.Domain.EntityAction.IEntityActionDefinition Implements IActionSelectionDirectToolbarItemDefinition.Action
            Get
                Return _Action
            End Get
            Set(ByVal Value As LanviRio.Domain.EntityAction.IEntityActionDefinition)
                _Action = Value
                MarkDirty()
                OnPropertyChanged("Action")
            End Set
        End Property

#End Region

        Public Overrides ReadOnly Property Icon() As Bitmap
            Get
                Return BitmapResource32x32.asterisk_lightning
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            LanviRio.Domain.Toolbar.ActionSelectionDirectToolbarItemDefinition.Validate(Me, validationResult)
        End Sub

        Public Overrides Function ToDisplayString() As String
            ' With type name T and an action named "Send", the result is T: 'Send'; without an
            ' action the localized not-set text goes between the quotes.
            If Action Is Nothing Then
                Return String.Format("{0}: '{1}'", toolbarItemTypeNameLocalized, LangResource.NotSet)
            Else
                Return String.Format("{0}: '{1}'", toolbarItemTypeNameLocalized, Action.Name)
            End If
        End Function

    End Class
End Namespace
