Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.UIEditor

Namespace Conditions.Operators
''' <summary>
''' Time-field operator that compares one part of a date, chosen by TimePart, against an integer
''' range from ValueLowerLimit to ValueUpperLimit. Each setter stores the value, marks the operator
''' dirty and then raises a change notification, so owners listening to MarkedDirty hear of every
''' edit. GetValuesDisplayText turns the chosen part into its Description text and appends both
''' limits.
''' </summary>
<DisplayOrder(140)> _
<DatabaseId(1205)> _
<LocOperatorName("TimePartBetween")> _
Public Class TimeFieldPartBetweenOperator
    Inherits BaseOperator
    Implements ITimeOperator

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' No check ties the two limits together, so a lower limit above the upper one is stored as
    ''' given.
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
    ''' DatabaseIndex 3 places the part after the two limits, while the single-value part operators
    ''' store it at index 2.
    ''' </summary>
    Private _timePart As TimePart

    Public Overrides Function GetValuesDisplayText() As String

        ' Finds the DescriptionAttribute on the enum field that TimePart names. The part must be a
        ' named member that carries this attribute, or the lookup or attr.Description throws.
        Dim attr As System.ComponentModel.DescriptionAttribute = CType( _
            Attribute.GetCustomAttribute( _
            Me.TimePart.GetType().GetField(System.Enum.GetName(Me.TimePart.GetType(), Me.TimePart)), GetType(System.ComponentModel.DescriptionAttribute)),  _
            System.ComponentModel.DescriptionAttribute)

        ' For example, Description "D" with limits 3 and 5 gives "D 3;5".
        Return String.Format("{0} {1};{2}", attr.Description, Me.ValueLowerLimit, Me.ValueUpperLimit)
    End Function

End Class
End Namespace
