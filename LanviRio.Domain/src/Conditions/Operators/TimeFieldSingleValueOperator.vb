Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.UIEditor

Namespace Conditions.Operators
''' <summary>
''' Base for time-field operators that take one TimeOnly Value, while subclasses only add
''' attributes. On each edit this class stores the value, marks the operator dirty and then
''' notifies. It shows the value as a long time string.
''' </summary>
Public MustInherit Class TimeFieldSingleValueOperator
    Inherits BaseOperator
    Implements ITimeOperator

    Protected Sub New()
        MyBase.new
        ' Now.Date is midnight, so Value starts at 00:00:00 rather than the current time of day.
        _value = TimeOnly.FromDateTime(Now.Date)
    End Sub

    <LocCategory("General")>
    <LocDescription("OperatorTimeGeneral")>
    <LocDisplayName("Value")>
    <DatabaseIndex(1)> _
    <System.ComponentModel.Editor(GetType(TimeOnlyTypeEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.TypeConverter(GetType(TimeOnlyTypeConverter))> _
    Public Overridable Property Value() As TimeOnly
        Get
            Return Me._value
        End Get
        Set(ByVal value As TimeOnly)
            Me._value = value
            Me.MarkDirty()
            OnPropertyChanged("Value")
        End Set
    End Property
    Private _value As TimeOnly

    Public Overrides Function GetValuesDisplayText() As String

        Return Me.Value.ToLongTimeString

    End Function

End Class
End Namespace
