Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.UIEditor
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-field operator that excludes an integer range for one part of a date, chosen by TimePart,
''' with ValueLowerLimit and ValueUpperLimit as the bounds. Setters store the value, mark the
''' operator dirty and then notify, in that order, so a parent subscribed to MarkedDirty sees every
''' change. GetValuesDisplayText prints the part's Description text followed by both limits.
''' </summary>
<DisplayOrder(141)> _
<DatabaseId(1206)> _
<LocOperatorName("TimePartNotBetween")> _
Public Class TimeFieldPartNotBetweenOperator
    Inherits BaseOperator
    Implements ITimeOperator

    Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' The limits are stored as given, with no check that the lower one stays below the upper one.
    ''' </summary>
    <LocCategory("General")>
    <LocDescription("OperatorTimeGeneral")>
    <LocDisplayName("ValueLowerLimit")>
    <DatabaseIndex(1)>
    Public Overridable Property ValueLowerLimit() As Integer
        Get
            Return _valueLowerLimit
        End Get
        Set(ByVal value As Integer)
            _valueLowerLimit = value
            Me.MarkDirty()
            OnPropertyChanged("ValueLowerLimit")
        End Set
    End Property
    Private _valueLowerLimit As Integer

    <LocCategory("General")>
    <LocDescription("OperatorTimeGeneral")>
    <LocDisplayName("ValueUpperLimit")>
    <DatabaseIndex(2)>
    Public Overridable Property ValueUpperLimit() As Integer
        Get
            Return _valueUpperLimit
        End Get
        Set(ByVal value As Integer)
            _valueUpperLimit = value
            Me.MarkDirty()
            OnPropertyChanged("ValueUpperLimit")
        End Set
    End Property
    Private _valueUpperLimit As Integer


    <LocCategory("TimePart")>
    <LocDescription("OperatorTimePartOfDate")>
    <LocDisplayName("TimePart")>
    <DatabaseIndex(3)>
    <System.ComponentModel.TypeConverter(GetType(LocEnumTypeConverter))>
    Public Overridable Property TimePart() As TimePart
        Get
            Return _timePart
        End Get
        Set(ByVal value As TimePart)
            _timePart = value
            Me.MarkDirty()
            OnPropertyChanged("TimePart")
        End Set
    End Property
    ''' <summary>
    ''' Stored at DatabaseIndex 3, after both limits.
    ''' </summary>
    Private _timePart As TimePart

    Public Overrides Function GetValuesDisplayText() As String

        ' Reads the DescriptionAttribute from the enum field named by TimePart. A value with no
        ' member name, or a member without the attribute, makes this throw.
        Dim attr As System.ComponentModel.DescriptionAttribute = CType( _
           Attribute.GetCustomAttribute( _
           Me.TimePart.GetType().GetField(System.Enum.GetName(Me.TimePart.GetType(), Me.TimePart)), GetType(System.ComponentModel.DescriptionAttribute)), _
           System.ComponentModel.DescriptionAttribute)

        ' For example, Description "D" with limits 1 and 4 gives "D 1;4".
        Return String.Format("{0} {1};{2}", attr.Description, Me.ValueLowerLimit, Me.ValueUpperLimit)

    End Function

End Class
End Namespace
