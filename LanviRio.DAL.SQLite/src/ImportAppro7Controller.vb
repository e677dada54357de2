Imports System.Data.Common
Imports System.Data.DataTableExtensions
Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Common.DbConnection
Imports LanviRio.Common.Exceptions
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL.SQLite.My.Resources

''' <summary>
''' Works on one source file path and one import kind. IsValidAppro7Database checks the file and
''' its user_version; GetDatatable loads the rows for the kind but does not check the version
''' itself. Each call replaces ValidationResult with its own outcome, so callers should read it
''' straight after the call.
''' </summary>
Public Class ImportAppro7Controller

    Private _Path As String
    Public ReadOnly Property Path() As String
        Get
            Return _Path
        End Get
    End Property

    Private _ImportType As Appro7ImportType
    Public ReadOnly Property ImportType() As Appro7ImportType
        Get
            Return _ImportType
        End Get
    End Property

    ''' <summary>
    ''' Nothing until one of the methods runs; after that it holds only the most recent call's
    ''' result.
    ''' </summary>
    Private _ValidationResult As ValidationResult
    Public ReadOnly Property ValidationResult() As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    Public Sub New(path As String, importType As Appro7ImportType)
        _Path = path
        _ImportType = importType
    End Sub

    Public Function IsValidAppro7Database() As Boolean
        Dim validationResult As New ValidationResult
        ' Stays 0 when validation fails before the query. The version check below is guarded
        ' by Valid, so no version rule is added on top in that case.
        Dim version As Integer

        ' Created outside the Try and disposed by the inner Using, so this command runs at
        ' most once.
        Dim command As New SQLiteCommand()
        command.CommandText = "PRAGMA user_version;"

        Try
            Dim appro7DatabaseConnection = New DatabaseConnection(New DatabaseConnectionInfo(_Path))
            appro7DatabaseConnection.Validate(validationResult)


            ' The file is opened only after the connection info passes validation, so a bad
            ' path reports the validator's rules instead of an SQLite exception.
            If validationResult.Valid Then
                ' Retreive the version of the Appro7 database
                Using connection As DbConnection = SQLiteFactory.Instance.CreateConnection()
                    connection.ConnectionString = appro7DatabaseConnection.ConnectionString
                    connection.Open()
                    Using command
                        command.Connection = connection
                        version = command.ExecuteScalar
                    End Using
                End Using
            End If


        Catch ex As Exception
            ' The exception message is placed in the localized text, and the exception itself
            ' is kept on the rule.
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLiteImport, String.Format(LangResource.ErrorWhenReadingDatabaseVersion0, ex.Message), ex))
        End Try

        ' Runs after the Try, so it adds a rule only when nothing failed earlier. A readable
        ' file with user_version 4 still ends up returning False.
        If validationResult.Valid AndAlso version <> 5 Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLiteImport, String.Format(LangResource.VersionOfDatabaseIsNotValidMakeSureTheDatabaseCanBeOpenedWithAdressenProgrammaProVersion70311)))
        End If

        ' Stored so callers can show which rule failed once they get False.
        _ValidationResult = validationResult

        Return validationResult.Valid
    End Function

    ''' <summary>
    ''' Chooses a fixed SELECT for ImportType, runs it on a new connection to _Path, fills a
    ''' DataTable and cleans the column names. Unlike IsValidAppro7Database, it opens the file
    ''' without calling Validate. Any error returns Nothing and records a failed rule. On
    ''' success, ValidationResult holds a result with no rules added.
    ''' </summary>
    Public Function GetDatatable() As Data.DataTable
        Dim validationResult As New ValidationResult
        Dim result As New Data.DataTable
        Dim command As New SQLiteCommand()

        Select Case ImportType

            ' One row per contact, flattened with its default address and e-mail, picture,
            ' job, job e-mail, job company and that company's default e-mail and address. The
            ' tag and category joins add no columns but repeat a contact once per tag or
            ' category; DISTINCT merges those identical rows again. Age is the year difference
            ' minus 1 while this year's month-day is still before the birthday, so a
            ' difference of 30 gives 29. 'now' here is UTC.
            Case Appro7ImportType.Contacts
                command.CommandText = "
SELECT DISTINCT 
       [Contacts].ContactId,
       [Contacts].Firstname,
       [Contacts].Middlename,
       [Contacts].Lastname,
       [Contacts].InitialsManual,
       [Contacts].Title,
       [Contacts].Nationality,
       [Contacts].Birthdate,
       (strftime('%Y', 'now') - strftime('%Y', [Contacts].Birthdate)) - (strftime('%m-%d', 'now') < strftime('%m-%d', [Contacts].Birthdate)) AS Age,
	   [Contacts].Birthcountry,
	   [Contacts].Birthplace,
	   [Contacts].Gender,
	   [Contacts].Nin,
	   [Contacts].Phone,
	   [Contacts].Mobile,
	   [Contacts].Fax,
	   [Contacts].Website,
	   [Contacts].Im,
	   [Contacts].Comment,
	   [Contacts].IsFavorite,
	   [Contacts].BankAccount,
       [ContactDefaultAddress].AddressId AS 'Default Address Id', 
       [ContactDefaultAddress].Street  AS 'Default Address Street',
       [ContactDefaultAddress].Number  AS 'Default Address Number',
       [ContactDefaultAddress].Postal  AS 'Default Address Postal',
       [ContactDefaultAddress].City  AS 'Default Address City',
       [ContactDefaultAddress].Region  AS 'Default Address Region',
       [ContactDefaultAddress].Country  AS 'Default Address Country',
       [ContactDefaultAddress].PostOffice  AS 'Default Address Post Office',
       [ContactDefaultAddress].AdditionalInfo  AS 'Default Address Additional Info',
       [ContactDefaultEmail].Email AS 'Default Email', 
       [ContactDefaultEmail].Description  AS 'Default Email Description', 
       [ContactPicture].Picture AS 'Picture',
	   [ContactPicture].Name AS 'Picture Name',
       [ContactPicture].Filename AS 'Picture Filename',
       [ContactPicture].Extension AS 'Picture Extension',
       [ContactPicture].Width AS 'Picture Width', 
       [ContactPicture].Height AS 'Picture Height', 	   
	   [ContactJob].Title AS 'Job Title', 
	   [ContactJob].Department AS 'Job Department', 
	   [ContactJob].Description AS 'Job Description',  
	   [ContactJob].Phone AS 'Job Phone',  
	   [ContactJob].Mobile AS 'Job Mobile',
       [ContactJobEmail].Email AS 'Job Email', 
       [ContactJobEmail].Description  AS 'Job Email Description', 	   
	   [ContactJobCompany].Name AS 'Job Company Name',
	   [ContactJobCompany].Branche AS 'Job Company Branche',
	   [ContactJobCompany].Description AS 'Job Company Description',
	   [ContactJobCompany].Phone AS 'Job Company Phone',
	   [ContactJobCompany].Fax AS 'Job Company Fax',
	   [ContactJobCompany].Website AS 'Job Company Website',
	   [ContactJobCompany].IsFavorite AS 'Job Company IsFavorite',
	   [ContactJobCompany].Comment AS 'Job Company Comment',
       [CompanyDefaultEmail].Email AS 'Job Company Default Email', 
       [CompanyDefaultEmail].Description  AS 'Job Company Default Email Description',	   
       [CompanyDefaultAddress].AddressId AS 'Job Company Default Address Id', 
       [CompanyDefaultAddress].Street  AS 'Job Company Default Address Street',
       [CompanyDefaultAddress].Number  AS 'Job Company Default Address Number',
       [CompanyDefaultAddress].Postal  AS 'Job Company Default Address Postal',
       [CompanyDefaultAddress].City  AS 'Job Company Default Address City',
       [CompanyDefaultAddress].Region  AS 'Job Company Default Address Region',
       [CompanyDefaultAddress].Country  AS 'Job Company Default Address Country',
       [CompanyDefaultAddress].PostOffice  AS 'Job Company Default Address Post Office',
       [CompanyDefaultAddress].AdditionalInfo  AS 'Job Company Default Address Additional Info'
FROM [Contacts]
LEFT JOIN Addresses          AS [ContactDefaultAddress]        ON [Contacts].AddressId        = [ContactDefaultAddress].AddressId 
LEFT JOIN Emails             AS [ContactDefaultEmail]          ON [Contacts].EmailId          = [ContactDefaultEmail].EmailId 
LEFT JOIN Pictures           AS [ContactPicture]               ON [Contacts].PictureId        = [ContactPicture].PictureId 
LEFT JOIN ContactTagMap      AS [ContactTags]                  ON [Contacts].ContactId        = [ContactTags].ContactId 
LEFT JOIN ContactCategoryMap AS [ContactCategories]            ON [Contacts].ContactId        = [ContactCategories].ContactId 
LEFT JOIN Jobs               AS [ContactJob]                   ON [Contacts].JobId            = [ContactJob].JobId 
LEFT JOIN Emails             AS [ContactJobEmail]              ON [ContactJob].EmailId        = [ContactJobEmail].EmailId 
LEFT JOIN Companies          AS [ContactJobCompany]            ON [ContactJob].CompanyId      = [ContactJobCompany].CompanyId 
LEFT JOIN Emails             AS [CompanyDefaultEmail]    ON ContactJobCompany.EmailId   = [CompanyDefaultEmail].EmailId 
LEFT JOIN Addresses          AS [CompanyDefaultAddress]  ON ContactJobCompany.AddressId = [CompanyDefaultAddress].AddressId 
ORDER BY 
[Contacts].Lastname  ASC, [Contacts].Firstname  ASC;
"

            ' One row per company with its default e-mail and address, sorted by name.
            Case Appro7ImportType.Companies
                command.CommandText = "
SELECT DISTINCT 
	   [Companies].CompanyId,
	   [Companies].Name,
	   [Companies].Branche,
	   [Companies].Description,
	   [Companies].Phone,
	   [Companies].Fax,
	   [Companies].Website,
	   [Companies].IsFavorite,
	   [Companies].Comment,
       [CompanyDefaultAddress].AddressId AS 'Default Address Id', 
       [CompanyDefaultAddress].Street  AS 'Default Address Street',
       [CompanyDefaultAddress].Number  AS 'Default Address Number',
       [CompanyDefaultAddress].Postal  AS 'Default Address Postal',
       [CompanyDefaultAddress].City  AS 'Default Address City',
       [CompanyDefaultAddress].Region  AS 'Default Address Region',
       [CompanyDefaultAddress].Country  AS 'Default Address Country',
       [CompanyDefaultAddress].PostOffice  AS 'Default Address Post Office',
       [CompanyDefaultAddress].AdditionalInfo  AS 'Default Address Additional Info',
       [CompanyDefaultEmail].Email AS 'Default Email ', 
       [CompanyDefaultEmail].Description  AS 'Default Email Description' 
FROM [Companies]
LEFT JOIN Emails             AS [CompanyDefaultEmail]    ON [Companies].EmailId   = [CompanyDefaultEmail].EmailId 
LEFT JOIN Addresses          AS [CompanyDefaultAddress]  ON [Companies].AddressId = [CompanyDefaultAddress].AddressId 
ORDER BY 
[Companies].Name  ASC;
"

            ' This kind and the ones after it, up to Groups, copy whole tables, so the
            ' importer gets every column the source table has.
            Case Appro7ImportType.Addresses
                command.CommandText = "
SELECT [Addresses].* FROM [Addresses];
"

            Case Appro7ImportType.EmailAdresses
                command.CommandText = "
SELECT [Emails].* FROM [Emails];
"

            Case Appro7ImportType.Pictures
                command.CommandText = "
SELECT [Pictures].* FROM [Pictures];
"

            Case Appro7ImportType.Tags
                command.CommandText = "
SELECT [Tags].* FROM [Tags];
"

            Case Appro7ImportType.TagContactMapping
                command.CommandText = "
SELECT [ContactTagMap].* FROM [ContactTagMap];
"
            Case Appro7ImportType.Categories
                command.CommandText = "
SELECT [Categories].* FROM [Categories];
"

            Case Appro7ImportType.CategoryContactMapping
                command.CommandText = "
SELECT [ContactCategoryMap].* FROM [ContactCategoryMap];
"

            ' Keeps only Type 1 or 2 rows whose ParentId is NULL or non-zero, so rows with
            ' ParentId 0 are left out. Ascending order puts NULL ParentIds first in SQLite.
            Case Appro7ImportType.Groups
                command.CommandText = "
SELECT 
        [Groups].GroupId,
        [Groups].Name,
        [Groups].Description,
        [Groups].ParentId,
        [Groups].Type 
FROM [Groups]
WHERE [Groups].Type IN (1,2) AND ([Groups].ParentId <> 0 OR [Groups].ParentId IS NULL)
ORDER BY [Groups].ParentId;
"
            Case Appro7ImportType.GroupsTagMap
                command.CommandText = "
SELECT [GroupTagMap].GroupId,[GroupTagMap].TagId FROM [GroupTagMap];
"

            Case Appro7ImportType.GroupsCategoryMap
                command.CommandText = "
SELECT [GroupCategoryMap].GroupId,[GroupCategoryMap].CategoryId FROM [GroupCategoryMap];
"
            ' One row per criterion value. Each row carries the criterion's fields and an
            ' unaliased column counting all of its values: a criterion with 3 values gives 3
            ' rows, each showing 3. A criterion with no values still appears once, with count
            ' 0 and a NULL Value.
            Case Appro7ImportType.GroupsCriteria
                command.CommandText = "
SELECT 
       c.CriteriaId, c.GroupId,c.Type, c.Field, c.Operator, (SELECT COUNT(*) FROM CriteriaValues  WHERE CriteriaId = c.CriteriaId), cv.Value 
FROM Criteria c 
LEFT JOIN CriteriaValues cv ON c.CriteriaId = cv.CriteriaId 
"

        End Select

        ' Any failure from here to the column cleanup, including one in opening the file,
        ' lands in the Catch below.
        Try
            Using connection As DbConnection = SQLiteFactory.Instance.CreateConnection()
                connection.ConnectionString = New DatabaseConnection(New DatabaseConnectionInfo(_Path)).ConnectionString
                connection.Open()
                Using command
                    command.Connection = connection
                    Using adapter As New SQLiteDataAdapter(command)
                        ' Fill builds the columns from the query's result set and then adds
                        ' the rows.
                        adapter.Fill(result)
                    End Using
                End Using
            End Using
            'clean up all datatable column names
            For Each column As Data.DataColumn In result.Columns
                ' Renaming after Fill keeps each column's data. Aliases with spaces, such as
                ' 'Default Address Street', go through CleanStringDatatableColumnName before
                ' callers see them.
                column.ColumnName = StringHelper.CleanStringDatatableColumnName(column.ColumnName)
            Next

        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLiteImport, String.Format(LangResource.ErrorWhenReadingDatabaseTable0, ex.Message), ex))
            ' Failure is signalled by Nothing, never by a partly filled table.
            result = Nothing
        End Try

        _ValidationResult = validationResult
        Return result

    End Function

    ''' <summary>
    ''' Each value selects one query in GetDatatable. The numbers are given explicitly, so
    ''' adding a member does not shift the others.
    ''' </summary>
    Public Enum Appro7ImportType As Integer
        Contacts = 0
        Companies = 1
        Addresses = 2
        EmailAdresses = 3
        Pictures = 4
        Tags = 5
        TagContactMapping = 6
        Categories = 7
        CategoryContactMapping = 8
        Groups = 9
        GroupsTagMap = 10
        GroupsCategoryMap = 11
        GroupsCriteria = 12
    End Enum

End Class
