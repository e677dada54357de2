Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Summary
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain
Imports LanviRio.Common
Imports LanviRio.Common.Exceptions

Namespace Summary

	''' <summary>
	''' Editable summary control made of an id, an order and an ordered list of tabs. Each setter,
	''' and any change to the tab list, marks the control dirty.
	''' </summary>
	Public Class SummaryControlEditor
		Inherits DirtyBase
		Implements ISummaryControlEditor

		Public Sub New(ref As ISummaryControl, catDict As FieldCategoryDefinitionEditorDict, fieldDict As FieldDefinitionEditorDict)
			MyBase.New()
			Me._id = ref.Id
			Me._order = ref.Order
			' Each tab is wrapped by exact runtime type, with only the lookup it needs. Category
			' tabs get catDict, picture and text tabs get fieldDict, and tags tabs get neither.
			' Any other tab type throws, naming that type.
			For Each tab As IBaseSummaryTab In ref.SummaryTabList
				Select Case tab.GetType()
					Case GetType(FieldCategorySummaryTab)
						Me.SummaryTabListMutable.Add(New FieldCategorySummaryTabEditor(DirectCast(tab, IFieldCategorySummaryTab), catDict))
					Case GetType(PictureFieldSummaryTab)
						Me.SummaryTabListMutable.Add(New PictureFieldSummaryTabEditor(DirectCast(tab, IPictureFieldSummaryTab), fieldDict))
					Case GetType(TagsSummaryTab)
						Me.SummaryTabListMutable.Add(New TagsSummaryTabEditor(DirectCast(tab, ITagsSummaryTab)))
					Case GetType(TextFieldSummaryTab)
						Me.SummaryTabListMutable.Add(New TextFieldSummaryTabEditor(DirectCast(tab, ITextFieldSummaryTab), fieldDict))
					Case Else
						Throw New SelectCaseNotImplementedException(String.Format("SummaryTab type not implemented '{0}'", tab.GetType().Name))
				End Select
			Next
		End Sub
		''' <summary>
		''' An empty control has Id 0, Order 0 and no tabs.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub

		Private _id As Integer
		Public Property Id As Integer Implements ISummaryControlEditor.Id
			Get
				Return Me._id
			End Get
			Set(value As Integer)
				Me._id = value
				Me.MarkDirty()
				MyBase.OnPropertyChanged("Id")
			End Set
		End Property

		Private _order As Integer
		Public Property Order As Integer Implements ISummaryControlEditor.Order
			Get
				Return Me._order
			End Get
			Set(value As Integer)
				Me._order = value
				Me.MarkDirty()
				MyBase.OnPropertyChanged("Order")
			End Set
		End Property

		Private WithEvents _summaryTabListMutable As New EntityCollection(Of IBaseSummaryTabEditor)
		<EditorOrder(10), DefaultColumnsDynamicEditor("SummaryControlEditor", "SummaryTabListMutable", Nothing)>
		Public ReadOnly Property SummaryTabListMutable As EntityCollection(Of IBaseSummaryTabEditor) Implements ISummaryControlEditor.SummaryTabListMutable
			Get
				Return Me._summaryTabListMutable
			End Get
		End Property
		Public ReadOnly Property SummaryTabList As IEnumerable(Of IBaseSummaryTab) Implements ISummaryControlEditor.SummaryTabList
			Get
				' Returns the live tab collection as a sequence, so later edits show through.
				Return Me._summaryTabListMutable.AsEnumerable
			End Get
		End Property

		Public Sub Validate(validationresult As ValidationResult) Implements ISummaryControlEditor.Validate
			SummaryControl.Validate(Me, validationresult)
		End Sub

		Public Overrides Sub MarkDirty()
			Mybase.MarkDirty()
		End Sub

		''' <summary>
		''' Cleaning cascades to the tab collection with True, so its tabs are cleaned too.
		''' </summary>
		Public Overrides Sub MarkClean()
			MyBase.MarkClean()
			Me._summaryTabListMutable.MarkClean(True)
		End Sub
		''' <summary>
		''' Returns this same editor object rather than a copy, so later edits still show through
		''' the returned control.
		''' </summary>
		Public Function ToSummaryTabControl() As ISummaryControl Implements ISummaryControlEditor.ToSummaryTabControl
			Return Me
		End Function

		''' <summary>
		''' Adding, removing or changing a tab marks the control dirty.
		''' </summary>
		Private Sub SummaryTabListMutable_Changed(sender As Object, e As EventArgs) Handles _summaryTabListMutable.CollectionChanged
			Me.MarkDirty()
		End Sub

		Private Sub SummaryTabListMutable_ItemChanged(sender As Object, e As EventArgs) Handles _summaryTabListMutable.ItemMarkedDirty
			Me.MarkDirty()
		End Sub
	End Class


End Namespace
