Imports LanviRio.Common

''' <summary>
''' Tries to obtain a database connection from the file at Path, reports failures in
''' validationResult, and exposes the connection it obtained.
''' </summary>
Public Interface IDatabaseConnectionLoader
	ReadOnly Property Path As String
	ReadOnly Property DatabaseConnection As IDatabaseConnection

	Sub TryGetDatabaseConnection(validationResult As ValidationResult)
End Interface
