Imports System.IO
Imports System.Xml
Imports System.Xml.Linq

Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LangResource = LanviRio.Common.Language.My.Resources.LangResource

''' <summary>
''' Loads SQL Server connection settings from an XML file and only sets DatabaseConnection when
''' every step succeeds. The steps share state through PathFileInfo, XmlDocument and DataDictionary.
''' </summary>
Public Class DatabaseConnectionLoader
    Implements IDatabaseConnectionLoader

    Public Sub New(path As String)
        Me._Path = path
    End Sub

    Public ReadOnly Property Path As String Implements IDatabaseConnectionLoader.Path

    Public ReadOnly Property PathFileInfo As FileInfo = Nothing

    Public ReadOnly Property DatabaseConnection As IDatabaseConnection Implements IDatabaseConnectionLoader.DatabaseConnection

    Public ReadOnly Property XmlDocument As XDocument
    Public ReadOnly Property DataDictionary As Dictionary(Of String, String) = New Dictionary(Of String, String)

    ''' <summary>
    ''' The steps run in a fixed order because each relies on state set by an earlier one. For
    ''' example, ValidateExtension reads PathFileInfo and ParseXmlFromFile reads XmlDocument. The
    ''' loop stops at the first step after which validationResult is no longer valid, so later steps
    ''' never see missing state.
    ''' </summary>
    Public Sub TryGetDatabaseConnection(validationResult As ValidationResult) Implements IDatabaseConnectionLoader.TryGetDatabaseConnection
        Dim validationMethods As List(Of ValidationMethodDelegate) = New List(Of ValidationMethodDelegate) From {
            New ValidationMethodDelegate(AddressOf Me.ValidatePath),
            New ValidationMethodDelegate(AddressOf Me.FileExists),
            New ValidationMethodDelegate(AddressOf Me.GetFileInfoFromPath),
            New ValidationMethodDelegate(AddressOf Me.ValidateExtension),
            New ValidationMethodDelegate(AddressOf Me.ReadXmlFromFile),
            New ValidationMethodDelegate(AddressOf Me.ParseXmlFromFile),
            New ValidationMethodDelegate(AddressOf Me.CreateDatabaseConnectionInfo)
        }

        For Each validationMethod As ValidationMethodDelegate In validationMethods
            validationMethod.Invoke(validationResult)
            If Not validationResult.Valid Then
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' This step records only a failure; a blank path stops the chain before File.Exists is tried.
    ''' </summary>
    Private Sub ValidatePath(validationResult As ValidationResult)
        If String.IsNullOrWhiteSpace(Me.Path) Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.NoFilePathProvided))
        End If
    End Sub

    ''' <summary>
    ''' File.Exists also returns False when the caller lacks permission or the path is malformed,
    ''' and those cases are reported as a missing file.
    ''' </summary>
    Private Sub FileExists(validationResult As ValidationResult)
        If File.Exists(Me.Path) Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.DatabaseFileExists))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.DatabaseFileDoesNotExist))
        End If
    End Sub

    Private Sub GetFileInfoFromPath(validationResult As ValidationResult)
        Try
            Me._PathFileInfo = New FileInfo(Me.Path)
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.SuccesfullyCreatedFileInfoObjectFromPath))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToGetFileInfoObjectFromPath, ex))
        End Try
    End Sub

    ''' <summary>
    ''' The file's extension is lowercased before the comparison, so "DB.DBX2" passes as well as
    ''' "db.dbx2".
    ''' </summary>
    Private Sub ValidateExtension(validationResult As ValidationResult)
        If Me.PathFileInfo.Extension.ToLower = MSSQL.DatabaseConnection.CONST_EXTENSION Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.DatabaseFileHasCorrectExtension))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.ProvidedPathHasInvalidExtension))
        End If
    End Sub

    Private Sub ReadXmlFromFile(validationResult As ValidationResult)
        Try
            Me._XmlDocument = XDocument.Load(Me.PathFileInfo.FullName)
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.SuccesfullyReadXMLFromDatabaseFile))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToReadXMLFromDatabaseFile, ex))
        End Try
    End Sub

    ''' <summary>
    ''' DataDictionary is never cleared, so a second run on the same instance keeps earlier keys,
    ''' and values from the first file win over the new ones.
    ''' </summary>
    Private Sub ParseXmlFromFile(validationResult As ValidationResult)
        Try
            ' Only leaf elements, meaning those without child elements, are collected, and their
            ' nesting is ignored. A DataSource leaf under any parent maps to the same key
            ' "datasource".
            For Each xmlItem As XElement In Me._XmlDocument.Descendants().Where(Function(p) Not p.HasElements)
                Dim counter As Integer = 0
                Dim key As String = xmlItem.Name.LocalName.ToLower
                ' Repeated names get a suffix built from the original casing. With three Password
                ' leaves, the first is stored as "password", the second as "Password_0" and the
                ' third as "Password_1". Only the first occurrence is found by the lowercase
                ' lookups below.
                While Me.DataDictionary.ContainsKey(key)
                    key = $"{xmlItem.Name.LocalName}_{counter}"
                    counter += 1
                End While

                Me.DataDictionary.Add(key, xmlItem.Value)
            Next
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.SuccesfullyParsedXMLFromDatabaseFile))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToParseXMLFromDatabaseFile, ex))
        End Try
    End Sub

    Private Sub CreateDatabaseConnectionInfo(validationResult As ValidationResult)
        ' Keys are lowercased here to match how ParseXmlFromFile stored them. DataSource,
        ' InitialCatalog and IntegratedSecurity must all be present.
        If Not (Me.DataDictionary.ContainsKey("DataSource".ToLower) And Me.DataDictionary.ContainsKey("InitialCatalog".ToLower) And Me.DataDictionary.ContainsKey("IntegratedSecurity".ToLower)) Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.NotAllRequiredItemsArePresentDataSourceInitialCatalogIntegratedSecurity))
            Return
        End If

        Dim datasource As String = Me.DataDictionary("DataSource".ToLower)
        Dim initialCatalog As String = Me.DataDictionary("InitialCatalog".ToLower)
        Dim integratedSecurity As Boolean
        Try
            ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0", ignoring surrounding
            ' whitespace. It is case-sensitive, so "True" throws and is recorded as a failure.
            integratedSecurity = XmlConvert.ToBoolean(Me.DataDictionary("IntegratedSecurity".ToLower))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToParseFieldIntegratedSecurityNotAValidBooleanValue, ex))
            Return
        End Try

        ' TrustServerCertificate is optional and stays False when the element is absent.
        Dim trustServerCertificate As Boolean
        If Me.DataDictionary.ContainsKey("TrustServerCertificate".ToLower) Then
            Try
                trustServerCertificate = XmlConvert.ToBoolean(Me.DataDictionary("TrustServerCertificate".ToLower))
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToParseFieldTrustServerCertificateNotAValidBooleanValue, ex))
                Return
            End Try
        End If

        ' Username and password remain Nothing when absent, which DatabaseConnection reads as
        ' "leave unset".
        Dim username As String = Nothing
        If Me.DataDictionary.ContainsKey("Username".ToLower) Then
            username = Me.DataDictionary("Username".ToLower)
        End If
        Dim password As String = Nothing
        If Me.DataDictionary.ContainsKey("Password".ToLower) Then
            password = Me.DataDictionary("Password".ToLower)
        End If

        ' The path is passed on so the resulting connection reports the file it came from.
        Dim connectionInfo As DatabaseConnectionInfo = New DatabaseConnectionInfo(Me.Path, datasource, initialCatalog, integratedSecurity, trustServerCertificate, username, password)

        Me._DatabaseConnection = New DatabaseConnection(connectionInfo)

        validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.SuccesfullyCreatedDatabaseConnectionObject))

    End Sub

    ''' <summary>
    ''' This shared method exposes the extension and engine name without loading any file.
    ''' </summary>
    Public Shared Function GetDatabaseType() As IDatabaseConnectionType
        Return New DatabaseConnectionType(MSSQL.DatabaseConnection.CONST_EXTENSION, MSSQL.DatabaseConnection.CONST_DATABASE_ENGINE_NAME)
    End Function

    ''' <summary>
    ''' This is the signature every step in TryGetDatabaseConnection shares. Each step reports its
    ''' outcome only by adding rules to the result.
    ''' </summary>
    Public Delegate Sub ValidationMethodDelegate(validationResult As ValidationResult)

End Class
