Imports LanviRio.Common

Namespace EntityAction
	''' <summary>
	''' Named, ordered entity action with a file name, an icon, ordered argument elements and a
	''' confirmation flag, validated into a ValidationResult.
	''' </summary>
	Public Interface IEntityActionDefinition
		ReadOnly Property Name As String
		ReadOnly Property Id As Integer
		ReadOnly Property Order As Integer
		ReadOnly Property ArgumentList As IEnumerable(Of IBaseActionElement)
		ReadOnly Property AskConfirmation As Boolean
		ReadOnly Property Filename As String
		ReadOnly Property Icon As Image

		Sub Validate(validationresult As ValidationResult)
	End Interface
End Namespace
