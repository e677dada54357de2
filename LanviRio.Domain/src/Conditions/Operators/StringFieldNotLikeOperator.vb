Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields value does not contains a sub string.
    ''' </summary>
    <DisplayOrder(21)>
    <DatabaseId(8)>
    <LocOperatorName("NotLike")>
    Public Class StringFieldNotLikeOperator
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
                ' Returns the substring backing field declared after the property.
                Return _value
            End Get
            Set(value As String)
                ' Assignment marks the operator dirty and then notifies. Empty or Nothing values
                ' are accepted without checks.
                _value = value
                MarkDirty()
                OnPropertyChanged("Value")
            End Set
        End Property

        ''' <summary>
        ''' Holds the excluded substring and defaults to Nothing.
        ''' </summary>
        Private _value As String

        Public Overrides Function GetValuesDisplayText() As String
            ' Returns the bare substring, the same text the Like operator shows, so the operator
            ' name alone tells them apart.
            Return Me.Value
        End Function
    End Class
End Namespace
