Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Base class for simple string field operators.
    ''' </summary>
    Public MustInherit Class StringFieldSingleValueOperator
        Inherits BaseOperator
        Implements IStringOperator

        ''' <summary>
        ''' The comparison text starts as Nothing, so the summary is Nothing until a value is set.
        ''' </summary>
        Private _value As String
        ''' <summary>
        ''' Case-insensitive by default, because a Boolean field starts False.
        ''' </summary>
        Private _caseSensitive As Boolean

        ''' <summary>
        ''' Gets/sets the value.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorStringGeneral")>
        <LocDisplayName("Value")>
        <DatabaseIndex(1)>
        Public Overridable Property Value As String
            Get
                Return _value
            End Get
            Set(value As String)

                ' Stores the text exactly as given, with no trimming. An empty string or Nothing
                ' is kept as is before the operator is marked dirty.
                _value = value
                MarkDirty()
                OnPropertyChanged("Value")
            End Set
        End Property

        ''' <summary>
        ''' Gets/sets it the string condition should be case sensitive.
        ''' </summary>
        <LocCategory("Options")>
        <LocDescription("OperatorStringCaseSensitive")>
        <LocDisplayName("CaseSensitive")>
        <DatabaseIndex(2)>
        Public Overridable Property CaseSensitive As Boolean
            Get
                Return _caseSensitive
            End Get
            Set(value As Boolean)
                ' Toggling case sensitivity counts as an unsaved change, even though it does not
                ' appear in the summary text.
                _caseSensitive = value
                MarkDirty()
                OnPropertyChanged("CaseSensitive")
            End Set
        End Property

        Public Overrides Function GetValuesDisplayText() As String
            ' Returns only the raw comparison text. The case-sensitivity option is left out, so
            ' two operators differing only in that flag read the same.
            Return Me.Value
        End Function
    End Class
End Namespace
