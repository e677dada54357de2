Imports LanviRio.Domain.Attributes
Imports System.Text
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Tag

Namespace Conditions.Operators
''' <summary>
''' Base for operators whose value is a set of tags. The operator owns the tag collection and passes
''' the collection's MarkedDirty event on through its own MarkDirty. The same tags supply both the
''' display text and the emptiness check.
''' </summary>
Public MustInherit Class TagMultipleValueOperator
    Inherits BaseOperator
    Implements ITagOperator


    Protected Sub New()
        MyBase.New
    End Sub

    #Region " Tags "

    ''' <summary>
    ''' Created once and never replaced, so the WithEvents handler below stays attached for the
    ''' object's whole life.
    ''' </summary>
    Private WithEvents _tags As New EntityCollection(Of Tag.Tag)

    <LocCategory("General")>
    <LocDescription("OperatorTagGeneral")>
    <LocDisplayName("Tags")>
    <DatabaseIndex(1)> _
    Public ReadOnly Property Tags() As IEntityCollection(Of Tag.Tag) _
        Implements ITagOperator.Tags
        Get
            Return _tags
        End Get
    End Property

    Private Sub TagsCollectionChanged( _
        ByVal sender As Object, _
        ByVal e As EventArgs) _
        Handles _tags.MarkedDirty

        MarkDirty()

    End Sub

    #End Region

    Public Overrides Function GetValuesDisplayText() As String
        Dim first As Boolean = True
        Dim s As New StringBuilder

        ' Names are joined with ", ", so tags A, B and C give "A, B, C" and no tags give an empty
        ' string.
        For Each currentTag In Tags
            If Not first Then s.Append(", ")
            s.Append(currentTag.Name)
            first = False
        Next

        Return s.ToString

    End Function

    Public Overrides Function IsEmpty() As Boolean

        ' Empty means no tag is selected.
        Return Not Tags.Any

    End Function

End Class
End Namespace
