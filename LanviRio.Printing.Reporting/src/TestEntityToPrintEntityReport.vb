Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport

''' <summary>
''' Ignores the record and writes "Test1", "Test2" and so on into the cells in order, so the
''' output shows the column layout without field data.
''' </summary>
Public Class TestEntityToPrintEntityReport
    Inherits BaseEntityToPrintEntityReport


    Sub New(manifest As IManifest, dataGrid As DataGridViewPrint, entities As IEnumerable(Of DynamicEntityBase), report As PrintEntityReport)
        MyBase.New(manifest, dataGrid, entities, report)
    End Sub

    Public Overrides Sub FillEntityRow(cells As DataGridViewCellCollection, ent As DynamicEntityBase)

        Dim i As Integer = 1
        ' i starts at 1, so the first cell reads "Test1".
        For Each cell As DataGridViewCell In cells
            cell.Value = "Test" & i
            i += 1
        Next

    End Sub

End Class
