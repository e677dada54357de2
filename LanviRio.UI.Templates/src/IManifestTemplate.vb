Imports LanviRio.Common
Imports LanviRio.Domain.Manifest

''' <summary>
''' A template for a new database: listed by Name, Description, Image, Category and Order; its
''' PreDatabaseCreation runs before the database is made, the database is made from
''' GetManifestText, and PostDatabaseCreation then fills the new database (filters, presets,
''' sample data). Each step reports into the given ValidationResult.
''' </summary>
Public Interface IManifestTemplate
    ReadOnly Property Name As String
    ReadOnly Property Description As String
    ReadOnly Property Image As Image
    ReadOnly Property Category As String
    ReadOnly Property Order As Integer

    Function GetManifestText() As String
    Sub PreDatabaseCreation(validationResult As ValidationResult)
    Sub PostDatabaseCreation(validationResult As ValidationResult, manifest As IManifest)
End Interface
