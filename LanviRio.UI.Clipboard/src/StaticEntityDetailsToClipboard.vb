Imports System.Text

Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

''' <summary>
''' Written by hand in the same shape as the generated InsertEntityTable: two rows, each with a
''' fixed label cell followed by an integer property cell.
''' </summary>
Public Class StaticEntityDetailsToClipboard
    Inherits BaseEntityDetailsToClipboard

    Public Sub New(ByVal manifest As IManifest, ByVal entity As DynamicEntityBase)
        MyBase.New(manifest, entity)
    End Sub


    ''' <summary>
    ''' Rows appear in call order, and each row is opened and closed around its two cells.
    ''' </summary>
    Public Overrides Sub InsertEntityTable(ByVal sb As StringBuilder, ByVal ent As DynamicEntityBase)
        Me.AppendRowOpen(sb)
        Me.AppendStringCell(sb, "abc")
        Me.AppendIntegerCell(sb, ent.z_IntegerTest1)
        Me.AppendRowClose(sb)
        Me.AppendRowOpen(sb)
        Me.AppendStringCell(sb, "def")
        Me.AppendIntegerCell(sb, ent.z_IntegerTest2)
        Me.AppendRowClose(sb)
    End Sub
End Class
