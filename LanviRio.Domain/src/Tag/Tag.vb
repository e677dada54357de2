Namespace Tag
''' <summary>
''' A named entity with no other data. It follows the same pattern as the report classes: every Name
''' assignment marks it dirty and raises a change notification, and its display text is the name
''' itself.
''' </summary>
Public Class Tag
    Inherits Entity.StaticEntityBase

#Region "Fields"

    Public Sub New()

    End Sub

    Private _name As String

    Public Property Name As String
        Get
            Return Me._name
        End Get
        Set
            Me._name = Value
            MarkDirty()
            OnPropertyChanged()
        End Set
    End Property

#End Region

#Region "Methods"

    Public Overrides Function ToDisplayString() As String
        Return Name
    End Function
#End Region

End Class
End Namespace
