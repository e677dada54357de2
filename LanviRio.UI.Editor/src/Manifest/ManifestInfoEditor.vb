Imports LanviRio.Domain.Manifest
Imports LanviRio.Common
Imports System.ComponentModel
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Dirty

Namespace Manifest

	''' <summary>
	''' Editable package details: name, description, administrator and the database-overwrite flag,
	''' with an Id fixed when the object is built. Each setter marks the object dirty and raises a
	''' change notice.
	''' </summary>
	Public Class ManifestInfoEditor
		Inherits DirtyBase
		Implements IManifestInfo

        ''' <summary>
        ''' Id comes from the manifest, not from ref. The other values are written straight to the
        ''' fields, so loading neither marks the object dirty nor raises notices.
        ''' </summary>
        Public Sub new(ByVal manifest As IManifest, ByVal ref As IManifestInfo)
	        MyBase.New()
	        Me.Id = manifest.Id
		    Me._name = ref.Name
		    Me._description = ref.Description
		    Me._administrator = ref.Administrator
            Me._allowDatabaseOverwrite = ref.AllowDatabaseOverwrite
		End Sub
		''' <summary>
		''' New package details hold only the given id. Overwriting the database is allowed by
		''' default, and name, description and administrator stay Nothing.
		''' </summary>
		Public Sub New(id As guid)
			MyBase.New()
			Me.Id = id
			Me._allowDatabaseOverwrite = True
		End Sub

		''' <summary>
		''' Read-only auto-property, so it can be assigned only in the constructors.
		''' </summary>
		<EditorOrder(5), ReadonlyDynamicEditor("ManifestInfoEditor", "Id")>
		Public ReadOnly Property Id As Guid

		Private _name As String
		<EditorOrder(10), TextboxDynamicEditor("ManifestInfoEditor", "Name", 255, False, 0)>
		Public Property Name As String Implements IManifestInfo.Name
			Get
				Return Me._name
			End Get
			Set(value As String)
				Me._name = value
				Me.MarkDirty()
				MyBase.OnPropertyChanged("Name")
			End Set
		End Property

		Private _description As String
		<EditorOrder(20), TextboxDynamicEditor("ManifestInfoEditor", "Description", 1000, True, 100)>
		Public Property Description As String Implements IManifestInfo.Description
			Get
				Return Me._description
			End Get
			Set(value As String)
				Me._description = value
				Me.MarkDirty()
				MyBase.OnPropertyChanged("Description")
			End Set
		End Property

		Private _administrator As String
		<EditorOrder(30), TextboxDynamicEditor("ManifestInfoEditor", "Administrator", 255, False, 0)>
		Public Property Administrator As String Implements IManifestInfo.Administrator
			Get
				Return Me._administrator
			End Get
			Set(value As String)
				Me._administrator = value
				Me.MarkDirty()
				MyBase.OnPropertyChanged("Administrator")
			End Set
		End Property

		Private _allowDatabaseOverwrite As Boolean
		<EditorOrder(40), BooleanDynamicEditor("ManifestInfoEditor", "AllowDatabaseOverwrite")>
		Public Property AllowDatabaseOverwrite As Boolean Implements IManifestInfo.AllowDatabaseOverwrite
			Get
				Return Me._allowDatabaseOverwrite
			End Get
			Set(value As Boolean)
				Me._allowDatabaseOverwrite = value
				Me.MarkDirty()
				MyBase.OnPropertyChanged("AllowDatabaseOverwrite")
			End Set
		End Property
		
		''' <summary>
		''' Delegates to the shared ManifestInfo rules, which add problems to validationResult.
		''' </summary>
		Public Sub Validate(validationResult As ValidationResult) Implements IManifestInfo.Validate
			ManifestInfo.Validate(Me, validationResult)
		End Sub
	End Class

End Namespace
