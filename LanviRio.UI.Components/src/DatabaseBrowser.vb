Imports System.IO
Imports System.Text
Imports LanviRio.UI.Components.My.Resources
Imports LanviRio.DAL

Public Class DatabaseBrowser

    ''' <summary>
    ''' The engine and extension list is fetched once at construction and reused each time the
    ''' dialog builds its filter.
    ''' </summary>
    Private ReadOnly dbExtensions As IEnumerable(Of Domain.IDatabaseConnectionType)

    Public Sub New()
        dbExtensions = Factory.GetDataConnectionFileExtensions()
    End Sub

    Public Function BrowseOpenDatabase() As String
        Dim dialog As OpenFileDialog
        Dim databaseDir As String
        Dim fileName As String

        dialog = New OpenFileDialog
        databaseDir = Common.Helpers.DataDirectoryHelper.GetDatabasesDir

        With dialog
            .Title = LangResource.OpenDatabase
            .Multiselect = False
            .FileName = Nothing
            .Filter = GetFilters()

            If Directory.Exists(databaseDir) Then
                .InitialDirectory = databaseDir
            End If
            ' The dialog result is not checked; on cancel FileName stays empty, which the check
            ' below turns into Nothing.
            .ShowDialog()
        End With

        fileName = dialog.FileName
        dialog.Dispose()

        ' In VB, comparing a String to Nothing with = treats Nothing as an empty string, so a
        ' blank or whitespace-only name returns Nothing.
        If fileName.Trim = Nothing Then
            Return Nothing
        Else
            Return fileName.Trim
        End If

    End Function

    ''' <summary>
    ''' Builds one combined entry followed by one entry per engine. For engines A (".x") and B
    ''' (".y") the result is label|*.x;*.y|A|*.x|B|*.y, assuming each extension carries its own dot.
    ''' </summary>
    Private Function GetFilters() As String
        Dim sb As New StringBuilder
        Dim filterSb As New StringBuilder
        Dim firstExtension As Boolean

        firstExtension = True
        filterSb.Append(LangResource.Database)
        filterSb.Append("|"c)

        For Each dbdType As Domain.IDatabaseConnectionType In dbExtensions
            If firstExtension = False Then
                sb.Append("|"c)
                filterSb.Append(";"c)
            End If

            sb.Append(dbdType.DatabaseEngineName)
            sb.Append("|*")
            sb.Append(dbdType.Extension)
            filterSb.Append("*")
            filterSb.Append(dbdType.Extension)

            firstExtension = False
        Next

        filterSb.Append("|")
        filterSb.Append(sb.ToString)

        Return filterSb.ToString
    End Function

End Class
