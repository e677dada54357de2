Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Entity.Parameter
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Conditions

Namespace Filter
    ''' <summary>
    ''' Base class for all saved filters, holding the name, description and an untracked Tag. It
    ''' cannot be created directly; EntityFilter and FilterDirectory derive from it.
    ''' </summary>
    Public MustInherit Class Filter
        Inherits StaticEntityBase

#Region "Constructors"

        Public Sub New()
        End Sub

#End Region

#Region "Properties"

        Private _name As String

        Public Property Name As String
            Get
                Return _name
            End Get
            Set
                _name = Value
                MarkDirty()
                OnPropertyChanged("Name")
            End Set
        End Property

        Private _description As String

        Public Property Description As String
            Get
                Return _description
            End Get
            Set
                _description = Value
                MarkDirty()
                OnPropertyChanged("Description")
            End Set
        End Property

        ''' <summary>
        ''' Holds any object a caller attaches. It is an auto-property, so setting it neither marks
        ''' the filter dirty nor raises PropertyChanged.
        ''' </summary>
        Public Property Tag As Object

#End Region

#Region "Methods"

        Public Overrides Function ToDisplayString() As String
            Return Name
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Adds no members of its own. It only differs from other filters by its type.
    ''' </summary>
    Public Class FilterDirectory
        Inherits Filter

    End Class

End Namespace
