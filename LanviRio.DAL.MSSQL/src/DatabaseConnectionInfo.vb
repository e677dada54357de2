Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LangResource = LanviRio.Common.Language.My.Resources.LangResource

''' <summary>
''' Connection settings whose properties are all assigned once, in the constructor.
''' </summary>
Public Class DatabaseConnectionInfo

    Public Sub New(path As String, datasource As String, initialCatalog As String, integratedSecurity As Boolean, trustServerCertificate As Boolean, username As String, password As String)
        Me._Path = path
        Me._DataSource = datasource
        Me._InitialCatalog = initialCatalog
        Me._IntegratedSecurity = integratedSecurity
        Me._TrustServerCertificate = trustServerCertificate
        Me._Username = username
        Me._Password = password
    End Sub

    Public ReadOnly Property Path As String

    Public ReadOnly Property DataSource As String
    Public ReadOnly Property InitialCatalog As String
    Public ReadOnly Property IntegratedSecurity As Boolean
    Public ReadOnly Property TrustServerCertificate As Boolean
    Public ReadOnly Property Username As String
    Public ReadOnly Property Password As String

    ''' <summary>
    ''' Validate collects every problem it finds instead of stopping at the first. The two Path
    ''' checks exclude each other, and the extension test ignores case, so "Data.DBX2" passes.
    ''' Username and Password are not checked. Null and whitespace values are caught by
    ''' IsNullOrWhiteSpace before any member is used.
    ''' </summary>
    Public Sub Validate(validationresult As ValidationResult)
        If String.IsNullOrWhiteSpace(Me.Path) Then
            validationresult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, "Property 'Path' cannot be empty."))
        ElseIf Not Me.Path.ToLower.EndsWith(".dbx2".ToLower) Then
            validationresult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, "Property 'Path' must end with .dbx2 extension."))
        End If

        If String.IsNullOrWhiteSpace(Me.DataSource) Then
            validationresult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, "Property 'DataSource' cannot be empty."))
        End If

        If String.IsNullOrWhiteSpace(Me.InitialCatalog) Then
            validationresult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, "Property 'InitialCatalog' cannot be empty."))
        Else
            If Not StringHelper.IsValidDatabaseName(Me.InitialCatalog) Then
                validationresult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, "Property 'InitialCatalog' contains invalid characters"))
            End If
            ' The length check runs even when invalid characters were already reported, so one
            ' name can add two failures. A 51-character name fails, while a 50-character one
            ' passes.
            Dim maxLength As Integer = 50
            If Me.InitialCatalog.Length > maxLength Then
                validationresult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, $"Property 'InitialCatalog' cannot exceed {maxLength} characters"))
            End If
        End If
    End Sub
End Class
