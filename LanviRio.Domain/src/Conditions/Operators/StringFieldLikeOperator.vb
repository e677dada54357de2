Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes


Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields value contains a sub string.
    ''' (No case sensitive compare)
    ''' </summary>
    <DisplayOrder(20)>
    <DatabaseId(7)>
    <LocOperatorName("Like")>
    Public Class StringFieldLikeOperator
        Inherits BaseOperator
        Implements IStringOperator

        ''' <summary>
        ''' Gets/sets the sub string.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorStringLike")>
        <LocDisplayName("Value")>
        <DatabaseIndex(1)>
        Public Property Value As String
            Get
                ' Reads the field declared below the property. In Visual Basic, member order
                ' inside a class does not matter.
                Return _value
            End Get
            Set(value As String)
                ' Stores the substring unchanged and marks the operator dirty before notifying.
                ' This operator has no case-sensitivity option of its own.
                _value = value
                MarkDirty()
                OnPropertyChanged("Value")
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing until the user enters a substring.
        ''' </summary>
        Private _value As String

        Public Overrides Function GetValuesDisplayText() As String
            ' Shows the substring as entered, or Nothing if it was never set.
            Return Me.Value
        End Function
    End Class
End Namespace
