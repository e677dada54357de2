Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.UIEditor

Namespace Conditions.Operators
''' <summary>
''' Time-field operator that matches times within a range given by two TimeOnly limits, each edited
''' through the TimeOnly editor and converter named in its attributes. Setters store the value, mark
''' the operator dirty and notify, in that order. GetValuesDisplayText shows both limits as long
''' time strings.
''' </summary>
<DisplayOrder(40)> _
<DatabaseId(1105)> _
<LocOperatorName("Between")> _
Public Class TimeFieldBetweenOperator
    Inherits BaseOperator
    Implements ITimeOperator

    Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' No check keeps ValueLowerLimit at or below ValueUpperLimit; both are stored as given.
    ''' </summary>
    <LocCategory("General")>
    <LocDescription("OperatorTimeGeneral")>
    <LocDisplayName("ValueLowerLimit")>
    <DatabaseIndex(1)> _
    <System.ComponentModel.Editor(GetType(TimeOnlyTypeEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.TypeConverter(GetType(TimeOnlyTypeConverter))> _
    Public Overridable Property ValueLowerLimit() As TimeOnly
        Get
            Return _valueLowerLimit
        End Get
        Set(ByVal value As TimeOnly)
            _valueLowerLimit = value
            Me.MarkDirty()
            OnPropertyChanged("ValueLowerLimit")
        End Set
    End Property
    ''' <summary>
    ''' Now.Date is today at midnight, so both limits start at 00:00:00.
    ''' </summary>
    Private _valueLowerLimit As TimeOnly = TimeOnly.FromDateTime(Now.Date)

    <LocCategory("General")>
    <LocDescription("OperatorTimeGeneral")>
    <LocDisplayName("ValueUpperLimit")>
    <DatabaseIndex(2)> _
    <System.ComponentModel.Editor(GetType(TimeOnlyTypeEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.TypeConverter(GetType(TimeOnlyTypeConverter))> _
    Public Overridable Property ValueUpperLimit() As TimeOnly
        Get
            Return _valueUpperLimit
        End Get
        Set(ByVal value As TimeOnly)
            _valueUpperLimit = value
            Me.MarkDirty()
            OnPropertyChanged("ValueUpperLimit")
        End Set
    End Property
    Private _valueUpperLimit As TimeOnly = TimeOnly.FromDateTime(Now.Date)

    Public Overrides Function GetValuesDisplayText() As String

        ' Formats each limit with the current culture's long time pattern, for example
        ' "08:30:00;17:00:00", separated by a semicolon.
        Return String.Format("{0};{1}", Me.ValueLowerLimit.ToLongTimeString, Me.ValueUpperLimit.ToLongTimeString)

    End Function

End Class
End Namespace
