Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Text
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.UIEditor

Namespace Conditions.Operators
    ''' <summary>
    ''' Base class for multiple value string field operators. 
    ''' </summary>
    Public MustInherit Class StringFieldMultipleValueOperator
        Inherits BaseOperator
        Implements IStringOperator

        ''' <summary>
        ''' Declared WithEvents so the CollectionChanged handler below is wired to this collection,
        ''' which is created once per operator instance.
        ''' </summary>
        Private WithEvents _values As New ObservableCollection(Of String)
        Private _caseSensitive As Boolean

        ''' <summary>
        ''' Gets/sets the values.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorStringMultiple")>
        <LocDisplayName("Values")>
        <DatabaseIndex(1)>
        <Editor(GetType(StringListTypeEditor), GetType(UITypeEditor))>
        <TypeConverter(GetType(StringListTypeConverter))>
        Public ReadOnly Property Values As IList(Of String)
            Get
                ' Hands out the live collection instead of a copy. Callers and the list editor add
                ' or remove entries directly, and dirty tracking relies on the collection's change
                ' event rather than on a setter.
                Return _values
            End Get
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
                ' Stores the flag, marks the operator dirty and notifies listeners. The flag does
                ' not affect the summary text.
                _caseSensitive = value
                MarkDirty()
                OnPropertyChanged("CaseSensitive")
            End Set
        End Property

        Public Overrides Function GetValuesDisplayText() As String
            ' Joins the entries with ';', writing a separator before every entry except the first.
            ' For example, "a","b","c" give "a;b;c", one entry gives itself, and an empty list
            ' gives "".
            Dim displayText As New StringBuilder
            Dim isFirst As Boolean = True
            For Each textValue In _values
                If isFirst = False Then
                    displayText.Append(";"c)
                End If
                displayText.Append(textValue)
                isFirst = False
            Next

            Return displayText.ToString()
        End Function

        Private Sub ValuesCollectionChanged(sender As Object, e As NotifyCollectionChangedEventArgs) Handles _values.CollectionChanged
            ' Any add, remove, replace, move or clear in the list marks the operator dirty. No
            ' property-change notification is raised for these edits.
            Me.MarkDirty()
        End Sub

        Public Overrides Function IsEmpty() As Boolean
            ' Empty means the list has no entries. A list holding a single empty string still
            ' counts as not empty.
            Return Not (_values.Any)
        End Function
    End Class
End Namespace
