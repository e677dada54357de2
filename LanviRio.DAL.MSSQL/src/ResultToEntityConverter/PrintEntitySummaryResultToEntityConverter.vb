Imports LanviRio.Domain.PrintEntitySummary

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Builds a PrintEntitySummary and its rows from a joined result, with one summary row item per
    ''' reader row. It resolves the title field and each row's field through the manifest.
    ''' </summary>
    Public Class PrintEntitySummaryResultToEntityConverter : Inherits ResultToEntityConverter.BaseResultToEntityConverter(Of Domain.PrintEntitySummary.PrintEntitySummary)
        Private _Manifest As Domain.Manifest.IManifest
        Public Property Manifest As Domain.Manifest.IManifest
            Get
                Return Me._Manifest
            End Get
            Set(value As Domain.Manifest.IManifest)
                Me._Manifest = value
            End Set
        End Property

        Public Sub New(ByVal manifest As Domain.Manifest.IManifest)
            Me.Manifest = manifest
        End Sub

        ''' <summary>
        ''' Shifts all ordinals. With Offset 1, the row count is read from ordinal 16 and the first
        ''' row's Id from 17.
        ''' </summary>
        Public Property Offset As Integer = 0

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As Domain.PrintEntitySummary.PrintEntitySummary
            ' Unlike the other print converters, this one also passes the manifest to the entity's
            ' constructor.
            Dim obj As New Domain.PrintEntitySummary.PrintEntitySummary(Me.Manifest)
            obj.Id = MyBase.GetInteger(dr, 0 + Me.Offset)
            obj.Name = MyBase.GetString(dr, 1 + Me.Offset)
            obj.Description = MyBase.GetString(dr, 2 + Me.Offset)
            ' The title field ID is read now but resolved only after the margin values. A miss
            ' fails with a plain Exception that names the ID.
            Dim titleFieldId As Integer = MyBase.GetInteger(dr, 3 + Me.Offset)
            obj.Landscape = MyBase.GetBoolean(dr, 4 + Me.Offset)
            obj.AllowImageUpscaling = MyBase.GetBoolean(dr, 5 + Me.Offset)
            obj.KeyColumnWidthAuto = MyBase.GetBoolean(dr, 6 + Me.Offset)
            obj.KeyColumnWidthPercentage = MyBase.GetInteger(dr, 7 + Me.Offset)
            obj.PrintJobPerEntity = MyBase.GetBoolean(dr, 8 + Me.Offset)
            obj.CustomMargins = MyBase.GetBoolean(dr, 9 + Me.Offset)
            obj.CustomMarginTop = MyBase.GetInteger(dr, 10 + Me.Offset)
            obj.CustomMarginLeft = MyBase.GetInteger(dr, 11 + Me.Offset)
            obj.CustomMarginRight = MyBase.GetInteger(dr, 12 + Me.Offset)
            obj.CustomMarginBottom = MyBase.GetInteger(dr, 13 + Me.Offset)
            Dim titleFieldLookupcheck As Boolean = False
            If Me.Manifest.EntityDefinition.FieldIdDict.ContainsKey(titleFieldId) Then
                obj.EntityTitleField = Me.Manifest.EntityDefinition.FieldIdDict(titleFieldId)
                titleFieldLookupcheck = True
            End If
            If titleFieldLookupcheck = False Then
                Throw New Exception($"Entity field not found with ID {titleFieldId}")
            End If
            obj.Modified = MyBase.GetDate(dr, 14 + Me.Offset)

            ' Ordinal 15 says how many summary rows follow for this entity. A count of 0 leaves
            ' Rows empty and the reader unmoved.
            Dim currentRowCount As Integer = MyBase.GetInteger(dr, 15 + Me.Offset)
            While 0 < currentRowCount
                Dim item As New Domain.PrintEntitySummary.PrintEntitySummaryRow()
                item.Id = MyBase.GetInteger(dr, 16 + Me.Offset)
                Dim currentFieldId As Integer = MyBase.GetInteger(dr, 17 + Me.Offset)
                item.CustomHeaderText = MyBase.GetString(dr, 18 + Me.Offset)
                item.RowHeight = MyBase.GetInteger(dr, 19 + Me.Offset)
                item.Order = MyBase.GetInteger(dr, 20 + Me.Offset)
                item.Modified = MyBase.GetDate(dr, 21 + Me.Offset)
                ' Every row's field ID must be in the manifest; otherwise the conversion throws
                ' and nothing is returned.
                Dim fieldLookupcheck As Boolean = False
                If Me.Manifest.EntityDefinition.FieldIdDict.ContainsKey(currentFieldId) Then
                    item.Field = Me.Manifest.EntityDefinition.FieldIdDict(currentFieldId)
                    fieldLookupcheck = True
                End If
                If fieldLookupcheck = False Then
                    Throw New Exception($"Entity field not found with ID {currentFieldId}")
                End If
                item.MarkClean()
                obj.Rows.Add(item)
                currentRowCount -= 1
                ' Advancing only while rows remain leaves the reader on this summary's last row,
                ' so the caller's next Read moves to the next summary. A count of 4 means three
                ' extra Read calls and four rows added. The count must equal the number of
                ' contiguous rows for this summary.
                If 0 < currentRowCount Then
                    dr.Read()
                End If
            End While
            ' Marked clean after the rows are added, so they count as loaded state.
            obj.MarkClean()

            Return obj
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As Domain.PrintEntitySummary.PrintEntitySummary) As Domain.PrintEntitySummary.PrintEntitySummary
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
