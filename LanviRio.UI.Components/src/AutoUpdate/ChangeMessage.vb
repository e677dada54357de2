Namespace AutoUpdate

''' <summary>
''' One entry of a release's changelog: the text and what kind of change it is. FrmAutoUpdate
''' lists Type as text and uses its number as the image index in ImgChanges (brick, brick_add,
''' brick_error, brick_edit, brick_delete), so the first five kinds keep that order.
''' </summary>
Public Class ChangeMessage

    ''' <summary>
    ''' Kind of a change.
    ''' </summary>
    Public Enum ChangeType
        Changed = 0
        [New] = 1
        Bugfixes = 2
        Updated = 3
        Removed = 4
        EntityType = 5
        ActionPlugin = 6
        ExportPlugin = 7
        Performance = 8
        [Module] = 9
    End Enum

    Public Sub New(ByVal message As String, ByVal type As ChangeType)
        MyBase.New()
        Me.Message = message
        Me.Type = type
    End Sub

    ''' <summary>
    ''' Text of the change
    ''' </summary>
    Public Property Message As String

    ''' <summary>
    ''' Kind of the change
    ''' </summary>
    Public Property Type As ChangeType

End Class

End Namespace
