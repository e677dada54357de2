Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.UIEditor

Namespace Conditions.Operators
''' <summary>
''' Base for operators that compare one part of a date, picked by TimePart, against a single integer
''' Value. Both setters store the value, mark the operator dirty and then notify, so a parent
''' listening to MarkedDirty sees each edit. Subclasses add only their attributes and constructor.
''' </summary>
Public MustInherit Class TimeFieldPartSingleValueOperator
    Inherits BaseOperator
    Implements ITimeOperator

    Protected Sub New()
        MyBase.New
    End Sub

    <LocCategory("General")>
    <LocDescription("OperatorTimeGeneral")>
    <LocDisplayName("Value")>
    <DatabaseIndex(1)> _
    Public Overridable Property Value() As Integer
        Get
            Return Me._value
        End Get
        Set(ByVal value As Integer)
            Me._value = value
            Me.MarkDirty()
            OnPropertyChanged("Value")
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0, and TimePart starts at its zero value.
    ''' </summary>
    Private _value As Integer

    <LocCategory("TimePart")>
    <LocDescription("OperatorTimePartOfDate")>
    <LocDisplayName("TimePart")>
    <DatabaseIndex(2)> _
    <System.ComponentModel.TypeConverter(GetType(LocEnumTypeConverter))>
    Public Overridable Property TimePart() As TimePart
        Get
            Return Me._timePart
        End Get
        Set(ByVal value As TimePart)
            Me._timePart = value
            Me.MarkDirty()
            OnPropertyChanged("TimePart")
        End Set
    End Property
    Private _timePart As TimePart

    Public Overrides Function GetValuesDisplayText() As String

        ' The enum field named by TimePart must carry a DescriptionAttribute; a value with no
        ' member name or a missing attribute makes this throw.
        Dim attr As System.ComponentModel.DescriptionAttribute = CType( _
                    Attribute.GetCustomAttribute( _
                    Me.TimePart.GetType().GetField(System.Enum.GetName(Me.TimePart.GetType(), Me.TimePart)), GetType(System.ComponentModel.DescriptionAttribute)),  _
                    System.ComponentModel.DescriptionAttribute)

        ' For example, Description "D" with Value 7 gives "D 7".
        Return String.Format("{0} {1}", attr.Description, Me.Value.ToString())

    End Function

End Class
End Namespace
