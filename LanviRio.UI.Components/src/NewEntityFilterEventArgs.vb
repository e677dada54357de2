Imports LanviRio.Domain

''' <summary>
''' Event data carrying a name and a condition container. Both properties are plain read/write
''' fields without validation, so either can be Nothing.
''' </summary>
Public Class NewEntityFilterEventArgs
    Inherits EventArgs

    Private _Name As String

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property

    Private _ConditionContainer As Conditions.ConditionContainer

    Public Property ConditionContainer As Conditions.ConditionContainer
        Get
            Return _ConditionContainer
        End Get
        Set(value As Conditions.ConditionContainer)
            _ConditionContainer = value
        End Set
    End Property

End Class
