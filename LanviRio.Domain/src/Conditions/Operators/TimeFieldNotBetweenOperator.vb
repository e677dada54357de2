Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.UIEditor

Namespace Conditions.Operators
''' <summary>
''' Time-field operator that excludes times within a range given by two TimeOnly limits, edited
''' through the TimeOnly editor and converter. Each setter stores the value, marks the operator
''' dirty and then notifies. GetValuesDisplayText prints both limits as long time strings.
''' </summary>
<DisplayOrder(41)> _
<DatabaseId(1106)> _
<LocOperatorName("NotBetween")> _
Public Class TimeFieldNotBetweenOperator
    Inherits BaseOperator
    Implements ITimeOperator

    Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' The limits are stored as given, so a lower limit later than the upper one is accepted.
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
    ''' Now.Date is midnight today, so both limits start at 00:00:00 whatever the current time is.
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

        ' Uses the current culture's long time pattern, so limits 22:00 and 06:00 could show as
        ' "22:00:00;06:00:00".
        Return String.Format("{0};{1}", Me.ValueLowerLimit.ToLongTimeString, Me.ValueUpperLimit.ToLongTimeString)

    End Function

End Class
End Namespace
