Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport

''' <summary>
''' A hand-written filler with the same shape as the emitted ones: fixed properties are written
''' by cell position, each through the Format method for its kind.
''' </summary>
Public Class StaticEntityToPrintEntityReport
    Inherits BaseEntityToPrintEntityReport


    Sub New(manifest As IManifest, dataGrid As DataGridViewPrint, entities As IEnumerable(Of DynamicEntityBase), report As PrintEntityReport)
        MyBase.New(manifest, dataGrid, entities, report)
    End Sub

    Public Overrides Sub FillEntityRow(cells As DataGridViewCellCollection, ent As DynamicEntityBase)

        ' Cell indexes must match the column order that AddColumns produced from Report.
        cells(0).Value = FormatString(ent.z_StringTest1)

        cells(2).Value = FormatInteger(ent.z_IntegerTest4)
        cells(3).Value = FormatDouble(ent.z_DoubleTest3)
        cells(4).Value = FormatDate(ent.z_DateTest3)

    End Sub

End Class
