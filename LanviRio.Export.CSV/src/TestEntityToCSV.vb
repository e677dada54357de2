Imports System.Text
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.Manifest

''' <summary>
''' Sample subclass that writes a fixed five-column header and, for every entity, two constant
''' strings followed by three of its test fields. The constants exercise quoting: the first is
''' quoted when the delimiter is a semicolon, and the second, which holds a line break, is always
''' quoted.
''' </summary>
Public Class TestEntityToCsv
    Inherits BaseEntityToCsv

    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), table As ExportCsvEntityTable, path As String)
        MyBase.New(manifest, entities, table, path)
    End Sub

    Public Overrides Sub InsertHeader(sb As StringBuilder)
        AppendString(sb, "Veld1")
        AppendString(sb, "Veld2")
        AppendString(sb, "Veld3")
        AppendString(sb, "Veld4")
        AppendString(sb, "Veld5")
    End Sub

    Public Overrides Sub InsertRow(sb As StringBuilder, ent As DynamicEntityBase)
        AppendString(sb, "blaaa;blaaa")
        AppendString(sb, "rij1" & Environment.NewLine & "rij2")
        AppendDate(sb, ent.z_DateTest1)
        AppendDouble(sb, ent.z_DoubleTest1)
        AppendInteger(sb, ent.z_IntegerTest1)
    End Sub

End Class
