Imports LanviRio.Common

''' <summary>
''' Tries to obtain a database connection, reports failures in validationResult, and exposes the
''' connection it obtained.
''' </summary>
Public Interface IDatabaseConnectionLoader
	ReadOnly Property DatabaseConnection As IDatabaseConnection

	Sub TryGetDatabaseConnection(validationResult As ValidationResult)
End Interface
