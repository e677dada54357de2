''' <summary>
''' Describes a database connection by extension, engine name, backup support, path and
''' connection string, and checks itself into a ValidationResult; IDatabaseConnectionType
''' carries only the extension and engine name.
''' </summary>
Public Interface IDatabaseConnection
	ReadOnly Property Extension As String
	ReadOnly Property DatabaseEngineName As String
	ReadOnly Property SupportBackups As Boolean
	ReadOnly Property Path As String
	ReadOnly Property ConnectionString As String

	Sub Validate(validationresult As Common.ValidationResult)
End Interface

Public Interface IDatabaseConnectionType
	ReadOnly Property Extension As String
	ReadOnly Property DatabaseEngineName As String
End Interface
