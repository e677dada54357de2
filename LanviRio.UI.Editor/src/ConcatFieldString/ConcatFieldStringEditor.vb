Imports System.ComponentModel
Imports LanviRio.Common.Language
Imports LanviRio.Domain.ConcatFieldString
Imports LanviRio.Domain.Dirty

Namespace ConcatFieldString
    ''' <summary>
    ''' Holds the editable Order of a combined-field element, with change tracking through
    ''' DirtyBase.
    ''' </summary>
    Public Class ConcatFieldStringEditor
        Inherits DirtyBase
        Implements IConcatFieldStringElement


#Region "Custom Property"

        Private _order As Integer
        Public Property Order As Integer Implements IConcatFieldStringElement.Order
            Get
                Return Me._order
            End Get
            Set
                ' Stores the value, then marks dirty and notifies. Renumbering to the same value
                ' still dirties the element.
                Me._order = value
                Me.MarkDirty()
                Me.OnPropertyChanged(NameOf(Me.Order))
            End Set
        End Property

#End Region

#Region "Constructors"


        Public Sub New(ByVal ref As IConcatFieldStringElement)
            ' Read into the field rather than the property, so a loaded element starts clean.
            Me._order = ref.Order
        End Sub
        ''' <summary>
        ''' Order starts at 0.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

    End Class
End Namespace
