Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.Common
Imports LanviRio.UI.Editor.Toolbar
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.EntityDefinition
Imports LanviRio.Domain.FieldDefinition

Namespace Manifest

    ''' <summary>
    ''' Root editor for the whole application definition. It builds an editor tree from a domain
    ''' manifest, runs validation across every part, and takes dirty state from its children through
    ''' its change handlers.
    ''' </summary>
    Public Class ManifestEditor
	Inherits DirtyBase

		''' <summary>
		''' The order of steps matters. Value lists are wrapped first and mapped in enumDict, so
		''' that the entity definition links enum fields to those same editor objects. Toolbar items
		''' come after the entity definition because they resolve their actions from its
		''' ActionsMutable. MarkClean runs last, so loading leaves nothing unsaved.
		''' </summary>
		Public Sub New(manifest As IManifest)
			MyBase.New()
			Me.Id = manifest.Id
			Me.SchemeVersionRequiredByApp = manifest.SchemeVersionRequiredByApp
			Me.SchemeVersion = manifest.SchemeVersion
			Me._info = New ManifestInfoEditor(manifest, manifest.Info)
            ' The data-access part is always a new DummyDataAccessConnectionInfoEditor. It is not
            ' read from the manifest.
            Me._dataAccess = New DummyDataAccessConnectionInfoEditor

	        Dim enumDict As New EnumFieldListEditorDict()
	        For Each enumFieldList As EnumFieldList In manifest.EnumLists
	            Dim enumFieldListMutable As New EnumFieldListEditor(enumFieldList)
	            Me.EnumFieldListsMutable.Add(enumFieldListMutable)
	            enumDict.Add(enumFieldList, enumFieldListMutable)
	        Next

	        Me._entityDefinition = New EntityDefinitionEditor(manifest.EntityDefinition, enumDict)
			For Each mainFormToolbarItem As LanviRio.Domain.Toolbar.IToolbarControlDefinition In manifest.MainFormToolbarItems
				Dim itemMutable = New ToolbarControlDefinitionEditor(mainFormToolbarItem, Me._entityDefinition.ActionsMutable)
				Me._mainFormToolbarItems.Add(itemMutable)
			Next
			Me.MarkClean()
		End Sub
		''' <summary>
		''' A new definition gets a fresh Guid shared with its package details, scheme versions of
		''' 11, an empty entity definition, and no value lists or toolbar items.
		''' </summary>
		Public Sub New()
			MyBase.New
	        Me.Id = System.Guid.NewGuid
	        Me.SchemeVersionRequiredByApp = Loader.Manifest.EntityManifestBase.CONST_SCHEME_VERSION_APPLICATION
	        Me.SchemeVersion = Loader.Manifest.EntityManifestBase.CONST_SCHEME_VERSION_APPLICATION

	        Me._info = New ManifestInfoEditor(id:=me.Id)
            Me._dataAccess = New DummyDataAccessConnectionInfoEditor
            Me._entityDefinition = New EntityDefinitionEditor()
	    End Sub

		Public ReadOnly Property Id As Guid
		Public ReadOnly Property SchemeVersion As Integer
		Public ReadOnly Property SchemeVersionRequiredByApp As Integer
        Private WithEvents _info As ManifestInfoEditor
        Public ReadOnly Property Info As ManifestInfoEditor
	        Get
	            Return Me._info
	        End Get
	    End Property
        
		Private WithEvents _dataAccess As IDatabaseConnection 

        Public ReadOnly Property DataAccess As IDatabaseConnection 
            Get
	            Return Me._dataAccess
            End Get
        End Property

		Private WithEvents _enumFieldLists As New EntityCollection(Of EnumFieldListEditor)
	    Public ReadOnly Property EnumFieldListsMutable As EntityCollection(Of EnumFieldListEditor)
	        Get
	            Return Me._enumFieldLists
	        End Get
	    End Property
		''' <summary>
		''' Returns the same collection object, typed as read-only domain lists, so it always
		''' reflects current edits.
		''' </summary>
		Public ReadOnly Property EnumFieldLists As IEnumerable(Of IEnumFieldList)
	        Get
				Return Me._enumFieldLists
	        End Get
	    End Property

		Private WithEvents _mainFormToolbarItems As New EntityCollection(Of IToolbarControlDefinitionEditor)
		Public ReadOnly Property MainFormToolbarItemsMutable As EntityCollection(Of IToolbarControlDefinitionEditor)
			Get
				Return Me._mainFormToolbarItems
			End Get
		End Property
		''' <summary>
		''' Same live collection as MainFormToolbarItemsMutable, seen through the domain toolbar
		''' interface.
		''' </summary>
		Public ReadOnly Property MainFormToolbarItems As IEnumerable(Of LanviRio.Domain.Toolbar.IToolbarControlDefinition)
			Get
				Return Me._mainFormToolbarItems
			End Get
		End Property

		Private WithEvents _entityDefinition As EntityDefinitionEditor
		Public ReadOnly Property EntityDefinition As EntityDefinitionEditor 
	        Get
	            Return Me._entityDefinition
	        End Get
	    End Property
	        
		''' <summary>
		''' All parts add to one ValidationResult, in this order: package details, each value list,
		''' the entity definition, and then each toolbar item.
		''' </summary>
		Public Sub Validate(validationResult As ValidationResult)
			Me.Info.Validate(validationResult)
			For Each enumList As EnumFieldListEditor In Me.EnumFieldListsMutable
				enumList.Validate(validationResult)
			Next
			Me.EntityDefinition.Validate(validationResult)
			For Each mainFormToolbarItem As LanviRio.Domain.Toolbar.IToolbarControlDefinition In Me.MainFormToolbarItems
				mainFormToolbarItem.Validate(validationResult)
			Next
		End Sub
	
        
		Public Overrides Sub MarkDirty
            MyBase.MarkDirty
        End Sub

        ''' <summary>
        ''' Cleaning cascades to every child part. The value-list collection is cleaned with True,
        ''' while the toolbar collection uses the call without an argument.
        ''' </summary>
        Public Overrides Sub MarkClean
            MyBase.MarkClean ()
            Me._info.MarkClean()
            Me._entityDefinition.MarkClean()
            Me._mainFormToolbarItems.MarkClean()

	        Me._enumFieldLists.MarkClean(true)
        End Sub

        ''' <summary>
        ''' A change in any child part, or in a child collection or one of its items, marks the
        ''' whole definition dirty.
        ''' </summary>
        Private Sub Info_Changed(sender As Object, e As EventArgs) Handles _info.MarkedDirty
            Me.MarkDirty()
        End Sub

        Private Sub EnumFieldLists_Changed(sender As Object, e As EventArgs) Handles _enumFieldLists.CollectionChanged
            Me.MarkDirty()
        End Sub

        Private Sub EnumFieldLists_ItemChanged(sender As Object, e As EventArgs) Handles _enumFieldLists.ItemMarkedDirty
            Me.MarkDirty()
        End Sub

        Private Sub MainFormToolbarItems_Changed(sender As Object, e As EventArgs) Handles _mainFormToolbarItems.CollectionChanged
            Me.MarkDirty()
        End Sub

        Private Sub MainFormToolbarItems_ItemChanged(sender As Object, e As EventArgs) Handles _mainFormToolbarItems.ItemMarkedDirty
            Me.MarkDirty()
        End Sub

        Private Sub EntityDefinition_Changed(sender As Object, e As EventArgs) Handles _entityDefinition.MarkedDirty
            Me.MarkDirty()
        End Sub

	End Class

End Namespace
