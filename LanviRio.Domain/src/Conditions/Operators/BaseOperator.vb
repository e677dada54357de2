Imports System.ComponentModel
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.My.Resources
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.UIEditor

Namespace Conditions.Operators
    ''' <summary>
    ''' Class which implements the <see cref="IOperator" /> interface. 
    ''' </summary>
    ''' <remarks>
    ''' Base class implementing the <see cref="IOperator" /> interface.
    ''' </remarks>
    Public MustInherit Class BaseOperator
        Inherits DirtyBase
        Implements IOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="BaseOperator" /> class.
        ''' </summary>
        Protected Sub New()

        End Sub

        ''' <summary>
        ''' Gets a value indicating whether the operator is time dependant or not.
        ''' </summary>
        ''' <value>
        ''' <c>true</c> if this instance is time dependant; otherwise, <c>false</c>.
        ''' </value>
        ''' <remarks></remarks>
        <ComponentModel.Browsable(False)> _
        Public ReadOnly Property IsTimeDependant() As Boolean Implements IOperator.IsTimeDependant
            Get
                ' Backed by the protected _isTimeDependant field, which subclasses set in their
                ' constructors. DateFieldRelativeBetweenOperator sets it to True, and operators
                ' that leave it alone report False, the Boolean default.
                Return _isTimeDependant
            End Get
        End Property

        'False indicates that this is a time independant operator
        Protected _isTimeDependant As Boolean

        ''' <summary>
        ''' Generates the string representation of the operators current values. Used in condition tree.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' Will be overwritten in the child class 
        ''' to enable the condition tree control to display the current literal 
        ''' representation of the operator.
        ''' </remarks>
        Public Overridable Function GetValuesDisplayText() As String Implements IOperator.GetValuesDisplayText
            ' Operators without values, such as the Boolean, Color and Null/NotNull ones, inherit
            ' this and so supply no value text to the condition tree.
            Return Nothing
        End Function
        ''' <summary>
        ''' Gets the display text for the operator using reflection and the <see cref="LocOperatorNameAttribute" />.
        ''' </summary>
        ''' <returns>
        ''' The display name of the operator.
        ''' </returns>
        ''' <remarks></remarks>
        Public Overridable Function GetOperatorDisplayText() As String Implements IOperator.GetOperatorDisplayText
            ' Me.GetType yields the concrete subclass, so each operator's name comes from the
            ' attributes on its own class without any override.
            Return OperatorDisplayName.GetDisplayName(Me.GetType)
        End Function

        ''' <summary>
        ''' Indicates if this Operator is empty. An empty Operator has no properties that need to be set, and therefore must be removed.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function IsEmpty() As Boolean Implements IOperator.IsEmpty
            ' No base operator reports itself empty. A subclass that can be left without its
            ' required values must override this to return True.
            Return False
        End Function

    End Class

    ''' <summary>
    ''' Condition operator for negative Boolean values.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(2)> _
    <DatabaseID(402)> _
    <LocOperatorName("False")> _
    Public Class BooleanFieldIsFalseOperator
        Inherits BaseOperator
        Implements IBooleanOperator
    End Class

    ''' <summary>
    ''' Condition operator for positive Boolean values.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(1)> _
    <DatabaseID(401)> _
    <LocOperatorName("True")> _
    Public Class BooleanFieldIsTrueOperator
        Inherits BaseOperator
        Implements IBooleanOperator
    End Class

    ''' <summary>
    ''' Condition operator for Color values which are set.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(2)> _
    <DatabaseID(502)> _
    <LocOperatorName("NotNull")> _
    Public Class ColorFieldIsNotNullOperator
        Inherits BaseOperator
        Implements IColorOperator
    End Class

    ''' <summary>
    ''' Condition operator for unset Color values.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(1)> _
    <DatabaseID(501)> _
    <LocOperatorName("Null")> _
    Public Class ColorFieldIsNullOperator
        Inherits BaseOperator
        Implements IColorOperator
    End Class

    ''' <summary>
    ''' Condition operator for Date values which are set.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(11)> _
    <DatabaseID(204)> _
    <LocOperatorName("NotNull")> _
    Public Class DateFieldIsNotNullOperator
        Inherits BaseOperator
        Implements IDateOperator
    End Class

    ''' <summary>
    ''' Condition operator for Date values which aren't set.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(10)> _
    <DatabaseID(203)> _
    <LocOperatorName("Null")> _
    Public Class DateFieldIsNullOperator
        Inherits BaseOperator
        Implements IDateOperator
    End Class

    ''' <summary>
    ''' Condition operator for Date part values which must fulfill two conditions.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(140), DatabaseID(905)> _
    <LocOperatorName("DatePartBetween")> _
    Partial Public Class DateFieldPartBetweenOperator
        Inherits BaseOperator
        Implements IDateOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldPartBetweenOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

#Region "Properties"
        ''' <summary>
        ''' An integer bound for the selected DatePart, not a Date. The setter takes any integer and
        ''' nothing here compares it with ValueUpperLimit, so bounds in the wrong order are stored
        ''' as given.
        ''' </summary>
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("ValueLowerLimit")> _
        <DatabaseIndex(1)> _
        Public Overridable Property ValueLowerLimit() As Integer
            Get
                Return _valueLowerLimit
            End Get
            Set(ByVal value As Integer)
                ' Each setter follows the same order: store the value, mark the operator dirty,
                ' then raise PropertyChanged with the property name. By the time listeners are
                ' notified, the value is stored and the operator is already dirty.
                _valueLowerLimit = value
                MarkDirty()
                OnPropertyChanged("ValueLowerLimit")
            End Set
        End Property
        ''' <summary>
        ''' The upper integer bound for the date part. It carries DatabaseIndex 2, between the lower
        ''' limit's 1 and DatePart's 3.
        ''' </summary>
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("ValueUpperLimit")> _
         <DatabaseIndex(2)> _
        Public Overridable Property ValueUpperLimit() As Integer
            Get
                Return _valueUpperLimit
            End Get
            Set(ByVal value As Integer)
                _valueUpperLimit = value
                MarkDirty()
                ' Listeners that refresh the tree text will read the new upper limit, since the
                ' field is set before this call.
                OnPropertyChanged("ValueUpperLimit")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the datepart.
        ''' </summary>
        ''' <value>The datepart.</value>
        <LocCategory("DatePart"), LocDescription("OperatorDatePartOfDate"), LocDisplayName("DatePart")> _
        <DatabaseIndex(3)> _
        <TypeConverter(GetType(LocEnumTypeConverter))> _
        Public Overridable Property DatePart() As DatePart
            Get
                ' Returns the enum value whose Description attribute GetValuesDisplayText looks
                ' up.
                Return _datePart
            End Get
            Set(ByVal value As DatePart)
                ' Any DatePart value is accepted, including one outside the enum's defined
                ' members, which GetValuesDisplayText cannot describe.
                _datePart = value
                MarkDirty()
                ' Notifies after the field is set, so a listener that rebuilds the text through
                ' GetValuesDisplayText reads the new DatePart.
                OnPropertyChanged("DatePart")
            End Set
        End Property


#End Region

#Region "Methods"

        ''' <summary>
        ''' Gets the display text for the operator values using the description of the datepart.
        ''' </summary>
        ''' <returns>
        ''' The display text for the operator values.
        ''' </returns>
        ''' <remarks></remarks>
        Public Overrides Function GetValuesDisplayText() As String
            ' Finds the Description of the current enum member by reflection. Enum.GetName gives
            ' the member's name, GetField its field, and GetCustomAttribute the
            ' DescriptionAttribute or Nothing, so every DatePart member used here needs a
            ' Description attribute.
            Dim enumDesc As ComponentModel.DescriptionAttribute = _
                CType(Attribute.GetCustomAttribute(_datePart.GetType.GetField([Enum].GetName(_datePart.GetType, _datePart)), GetType(ComponentModel.DescriptionAttribute)), ComponentModel.DescriptionAttribute)

            ' With a description D and limits 3 and 6, this returns "D 3;6": the description, a
            ' space, then both limits joined by a semicolon.
            Return String.Format("{0} {1};{2}", enumDesc.Description, ValueLowerLimit, ValueUpperLimit)
        End Function

#End Region


    End Class

    ''' <summary>
    ''' Condition operator for Date part values which must be equal to the single criterian value.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(101), DatabaseID(901)> _
    <LocOperatorName("DatePartEquals")> _
    Public Class DateFieldPartEqualsOperator
        Inherits DateFieldPartSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldPartEqualsOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Condition operator for Date part values which must be greater or equal than the single criterian value.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(121), DatabaseID(908)> _
    <LocOperatorName("DatePartGreaterEqualsThan")> _
    Public Class DateFieldPartGreaterEqualsThanOperator
        Inherits DateFieldPartSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldPartGreaterEqualsThanOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Condition operator for Date part values which must be greater than the single criterian value.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(120), DatabaseID(907)> _
    <LocOperatorName("DatePartGreaterThan")> _
    Public Class DateFieldPartGreaterThanOperator
        Inherits DateFieldPartSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldPartGreaterThanOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Condition operator for Date part values which must be lesser or equal than the single criterian value.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(131), DatabaseID(910)> _
    <LocOperatorName("DatePartLesserEqualsThan")> _
    Public Class DateFieldPartLesserEqualsThanOperator
        Inherits DateFieldPartSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldPartLesserEqualsThanOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Condition operator for Date part values which must be lesser than the single criterian value.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(130), DatabaseID(909)> _
    <LocOperatorName("DatePartLesserThan")> _
    Public Class DateFieldPartLesserThanOperator
        Inherits DateFieldPartSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldPartLesserThanOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub


    End Class

    ''' <summary>
    ''' Condition operator for Date part values which must fulfill two conditions.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(141), DatabaseID(906)> _
    <LocOperatorName("DatePartNotBetween")> _
    Partial Public Class DateFieldPartNotBetweenOperator
        Inherits BaseOperator
        Implements IDateOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldPartNotBetweenOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Same integer bound as on DateFieldPartBetweenOperator. The two classes share their shape
        ''' but not a base class, so a change to one must be repeated in the other by hand.
        ''' </summary>
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("ValueLowerLimit")> _
        <DatabaseIndex(1)> _
        Public Overridable Property ValueLowerLimit() As Integer
            Get
                Return _valueLowerLimit
            End Get
            Set(ByVal value As Integer)
                _valueLowerLimit = value
                MarkDirty()
                ' Raising PropertyChanged after MarkDirty keeps the same order as the other
                ' operator setters.
                OnPropertyChanged("ValueLowerLimit")
            End Set
        End Property
        ''' <summary>
        ''' Upper integer bound. Like the lower one it is stored unchecked, so keeping it at or
        ''' above ValueLowerLimit is up to the caller.
        ''' </summary>
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("ValueUpperLimit")> _
         <DatabaseIndex(2)> _
        Public Overridable Property ValueUpperLimit() As Integer
            Get
                Return _valueUpperLimit
            End Get
            Set(ByVal value As Integer)
                _valueUpperLimit = value
                MarkDirty()
                OnPropertyChanged("ValueUpperLimit")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the datepart.
        ''' </summary>
        ''' <value>The datepart.</value>
        <LocCategory("DatePart"), LocDescription("OperatorDatePartOfDate"), LocDisplayName("DatePart")> _
        <DatabaseIndex(3)> _
        <TypeConverter(GetType(LocEnumTypeConverter))> _
        Public Overridable Property DatePart() As DatePart
            Get
                ' The date part that both limits refer to.
                Return _datePart
            End Get
            Set(ByVal value As DatePart)
                _datePart = value
                MarkDirty()
                ' PropertyChanged carries the exact property name "DatePart", which is what
                ' name-based bindings match on.
                OnPropertyChanged("DatePart")
            End Set
        End Property
#End Region

#Region "Methods"

        ''' <summary>
        ''' Gets the display text for the operator values using the description of the datepart.
        ''' </summary>
        ''' <returns>
        ''' The display text for the operator values.
        ''' </returns>
        ''' <remarks></remarks>
        Public Overrides Function GetValuesDisplayText() As String
            ' Same reflection lookup of the member's Description as in the Between variant. A
            ' DatePart value that is not a defined member leaves GetName with Nothing, and the
            ' lookup fails.
            Dim enumDesc As ComponentModel.DescriptionAttribute = _
                CType(Attribute.GetCustomAttribute(_datePart.GetType.GetField([Enum].GetName(_datePart.GetType, _datePart)), GetType(ComponentModel.DescriptionAttribute)), ComponentModel.DescriptionAttribute)

            ' Output has the same form as the Between variant, such as "D 1;12", so in display
            ' text the two differ only by operator name.
            Return String.Format("{0} {1};{2}", enumDesc.Description, ValueLowerLimit, ValueUpperLimit)
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Condition operator for Date part values which must not be equal to the single criterian value.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(102), DatabaseID(902)> _
    <LocOperatorName("DatePartNotEquals")> _
    Public Class DateFieldPartNotEqualsOperator
        Inherits DateFieldPartSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldPartNotEqualsOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Baseclass for condition operators which have just one criterian value.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public MustInherit Class DateFieldPartSingleValueOperator
        Inherits BaseOperator
        Implements IDateOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldPartSingleValueOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Sub New()
        End Sub

#Region "Properties"

        ''' <summary>
        ''' The single integer criterion for the chosen date part, used by all the DatePart Equals,
        ''' NotEquals, GreaterThan and LesserThan variants that derive from this class.
        ''' </summary>
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("Value")> _
        <DatabaseIndex(1)> _
        Public Overridable Property Value() As Integer
            Get
                Return _value
            End Get
            Set(ByVal value_ As Integer)
                ' Stored as given. Unlike the Date operators' single value, an integer needs no
                ' truncation.
                _value = value_
                MarkDirty()
                OnPropertyChanged("Value")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the datepart.
        ''' </summary>
        ''' <value>The datepart.</value>
        <LocCategory("DatePart"), LocDescription("OperatorDatePartOfDate"), LocDisplayName("DatePart")> _
        <DatabaseIndex(2)> _
        <TypeConverter(GetType(LocEnumTypeConverter))> _
        Public Overridable Property DatePart() As DatePart
            Get
                ' Shared by every subclass, since the subclasses only add their attributes and a
                ' constructor.
                Return _datePart
            End Get
            Set(ByVal value_ As DatePart)
                ' As with Value, the setter dirties the operator before notifying listeners.
                _datePart = value_
                MarkDirty()
                ' A listener that calls GetValuesDisplayText at this point sees the new part's
                ' description.
                OnPropertyChanged("DatePart")
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Gets the display text for the operator values using the description of the datepart.
        ''' </summary>
        ''' <returns>
        ''' The display text for the operator values.
        ''' </returns>
        ''' <remarks></remarks>
        Public Overrides Function GetValuesDisplayText() As String
            ' Same Description lookup as the two-limit date part operators, so the same
            ' requirement holds: the current DatePart must be a defined member carrying a
            ' DescriptionAttribute.
            Dim enumDesc As ComponentModel.DescriptionAttribute = CType(Attribute.GetCustomAttribute( _
            _datePart.GetType.GetField([Enum].GetName(_datePart.GetType, _datePart)), _
            GetType(ComponentModel.DescriptionAttribute)), _
            ComponentModel.DescriptionAttribute)

            ' Description and value are separated by one space, so description D and value 5 give
            ' "D 5".
            Return String.Format("{0} {1}", enumDesc.Description, Value.ToString)
        End Function

#End Region

    End Class


    ''' <summary>
    ''' Condition operator for Date values which must fulfill two conditions.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(40), DatabaseID(205)> _
    <LocOperatorName("Between")> _
    Partial Public Class DateFieldBetweenOperator
        Inherits BaseOperator
        Implements IDateOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldBetweenOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Both limits start at today's date with the time removed, so a new operator spans
            ' exactly one day until edited.
            _valueLowerLimit = Now.Date
            _valueUpperLimit = Now.Date
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Unlike DateFieldSingleValueOperator.Value, this setter keeps any time of day in the
        ''' assigned Date rather than truncating it.
        ''' </summary>
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("ValueLowerLimit")> _
        <DatabaseIndex(1)> _
        Public Overridable Property ValueLowerLimit() As Date
            Get
                Return _valueLowerLimit
            End Get
            Set(ByVal value As Date)
                _valueLowerLimit = value
                MarkDirty()
                OnPropertyChanged("ValueLowerLimit")
            End Set
        End Property
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("ValueUpperLimit")> _
         <DatabaseIndex(2)> _
        Public Overridable Property ValueUpperLimit() As Date
            Get
                Return _valueUpperLimit
            End Get
            Set(ByVal value As Date)
                ' Nothing checks that the upper limit is on or after the lower one, and both
                ' limits are stored independently.
                _valueUpperLimit = value
                MarkDirty()
                ' A GetValuesDisplayText call made from a listener here already shows the new
                ' upper date.
                OnPropertyChanged("ValueUpperLimit")
            End Set
        End Property
#End Region

#Region "Methods"

        ''' <summary>
        ''' Gets the display text for the operator values.
        ''' </summary>
        ''' <returns>
        ''' The display text for the operator values.
        ''' </returns>
        ''' <remarks></remarks>
        Public Overrides Function GetValuesDisplayText() As String
            ' ToShortDateString formats each limit with the current culture's short date pattern
            ' and drops the time, so any time kept by the setters does not show. The two dates are
            ' joined by a semicolon.
            Return String.Format("{0};{1}", ValueLowerLimit.ToShortDateString, ValueUpperLimit.ToShortDateString)
        End Function

#End Region


    End Class

    ''' <summary>
    ''' Condition operator for Date values which must be exactly as the values given.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(1), DatabaseID(201)> _
    <LocOperatorName("Equals")> _
    Public Class DateFieldEqualsOperator
        Inherits DateFieldSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldEqualsOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Condition operator for Date values which must be greater or equal than the values given.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(21), DatabaseID(208)> _
    <LocOperatorName("GreaterEqualsThan")> _
    Public Class DateFieldGreaterEqualsThanOperator
        Inherits DateFieldSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldGreaterEqualsThanOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Condition operator for Date values which must be greater than the values given.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(20), DatabaseID(207)> _
    <LocOperatorName("GreaterThan")> _
    Public Class DateFieldGreaterThanOperator
        Inherits DateFieldSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldGreaterThanOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Condition operator for Date values which must be less or equal than the values given.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(31), DatabaseID(210)> _
    <LocOperatorName("LesserEqualsThan")> _
    Public Class DateFieldLesserEqualsThanOperator
        Inherits DateFieldSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldLesserEqualsThanOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Condition operator for Date values which must be less than the values given.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(30), DatabaseID(209)> _
    <LocOperatorName("LesserThan")> _
    Public Class DateFieldLesserThanOperator
        Inherits DateFieldSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldLesserThanOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub


    End Class

    ''' <summary>
    ''' Condition operator for Date values which must fulfill two conditions.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(41), DatabaseID(206)> _
    <LocOperatorName("NotBetween")> _
    Partial Public Class DateFieldNotBetweenOperator
        Inherits BaseOperator
        Implements IDateOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldNotBetweenOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Defaults to today for both limits, exactly as DateFieldBetweenOperator does. The two
            ' classes are separate copies, so defaults must be changed in both.
            _valueLowerLimit = Now.Date
            _valueUpperLimit = Now.Date

        End Sub

#Region "Properties"
        ''' <summary>
        ''' Lower limit, stored with its time of day, as in the Between variant.
        ''' </summary>
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("ValueLowerLimit")> _
        <DatabaseIndex(1)> _
        Public Overridable Property ValueLowerLimit() As Date
            Get
                Return _valueLowerLimit
            End Get
            Set(ByVal value As Date)
                _valueLowerLimit = value
                MarkDirty()
                ' Listeners are notified only after the value is stored and the operator is marked
                ' dirty.
                OnPropertyChanged("ValueLowerLimit")
            End Set
        End Property
        ''' <summary>
        ''' Upper limit, stored without any ordering check against ValueLowerLimit.
        ''' </summary>
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("ValueUpperLimit")> _
         <DatabaseIndex(2)> _
        Public Overridable Property ValueUpperLimit() As Date
            Get
                Return _valueUpperLimit
            End Get
            Set(ByVal value As Date)
                _valueUpperLimit = value
                MarkDirty()
                OnPropertyChanged("ValueUpperLimit")
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Gets the display text for the operator values.
        ''' </summary>
        ''' <returns>
        ''' The display text for the operator values.
        ''' </returns>
        ''' <remarks></remarks>
        Public Overrides Function GetValuesDisplayText() As String
            ' Same semicolon-joined pair of culture-formatted short dates as the Between variant,
            ' so only the operator name tells the two apart in the tree.
            Return String.Format("{0};{1}", ValueLowerLimit.ToShortDateString, ValueUpperLimit.ToShortDateString)
        End Function

#End Region


    End Class

    ''' <summary>
    ''' Condition operator for Date values which musn't be equals as the values given.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(2), DatabaseID(202)> _
    <LocOperatorName("NotEquals")> _
    Public Class DateFieldNotEqualsOperator
        Inherits DateFieldSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldNotEqualsOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class


    ''' <summary>
    ''' Base class for the <see cref="DateFieldEqualsOperator"/> class and all others which have just one value.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public MustInherit Class DateFieldSingleValueOperator
        Inherits BaseOperator
        Implements IDateOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldSingleValueOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Sub New()
            ' A new single-value operator starts at today's date at midnight.
            _value = Now.Date
        End Sub

#Region "Properties"
        ''' <summary>
        ''' The one Date criterion shared by the Equals, NotEquals, GreaterThan, GreaterEqualsThan,
        ''' LesserThan and LesserEqualsThan date operators.
        ''' </summary>
        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("Value")> _
        <DatabaseIndex(1)> _
        Public Overridable Property Value() As Date
            Get
                Return _value
            End Get
            Set(ByVal value_ As Date)
                ' Only the date is kept, so assigning a value at 14:30 stores midnight of that
                ' day, and values set through this setter carry no time of day.
                _value = value_.Date
                MarkDirty()
                ' Raised after the time has been stripped, so listeners reading Value get the
                ' midnight value.
                OnPropertyChanged("Value")
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Gets the display text for the operator values.
        ''' </summary>
        ''' <returns>
        ''' The display text for the operator values.
        ''' </returns>
        ''' <remarks></remarks>
        Public Overrides Function GetValuesDisplayText() As String
            ' Culture-dependent short date of the stored value, with no time part.
            Return Value.ToShortDateString
        End Function

#End Region

    End Class

    ''' <summary>
    ''' Condition operator for relative Date values which must fulfill two conditions.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(240), DatabaseID(1005)> _
    <LocOperatorName("DateRelativeBetween")> _
    Partial Public Class DateFieldRelativeBetweenOperator
        Inherits BaseOperator
        Implements IDateOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldRelativeBetweenOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Value is not a date but the localized CurrentDate text, shown read-only. It has no
            ' setter and, unlike the two offsets, no DatabaseIndex.
            _Value = LangResource.CurrentDate
            ' Marks this operator as time dependent, so IsTimeDependant returns True for it.
            _isTimeDependant = True
        End Sub

#Region "Properties"

        <LocCategory("General"), LocDescription("OperatorDateGeneral"), LocDisplayName("Value")> _
        Public ReadOnly Property Value() As String
            Get
                ' Returns the text the constructor took from the resources when the instance was
                ' created. A later change of UI language does not update it.
                Return _Value
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the offset lower limit.
        ''' </summary>
        ''' <value>
        ''' The offset lower limit.
        ''' </value>
        <LocCategory("General"), LocDescription("OffsetLowerLimit"), LocDisplayName("OffsetLowerLimit")> _
        <DatabaseIndex(1)> _
        Public Overridable Property OffsetLowerLimit() As Integer
            Get
                ' Signed integer offset. Negative and positive values are both allowed, and they
                ' pick different resource formats in GetValuesDisplayText.
                Return _offsetLowerLimit
            End Get
            Set(ByVal value As Integer)
                ' No range check or ordering check against OffsetUpperLimit is made.
                _offsetLowerLimit = value
                MarkDirty()
                ' Listeners that recompute the relative text receive the already-stored offset.
                OnPropertyChanged("OffsetLowerLimit")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the offset upper limit.
        ''' </summary>
        ''' <value>
        ''' The offset upper limit.
        ''' </value>
        <LocCategory("General"), LocDescription("OffsetUpperLimit"), LocDisplayName("OffsetUpperLimit")> _
        <DatabaseIndex(2)> _
        Public Overridable Property OffsetUpperLimit() As Integer
            Get
                ' Upper offset, which is also signed and unchecked.
                Return _offsetUpperLimit
            End Get
            Set(ByVal value As Integer)
                _offsetUpperLimit = value
                MarkDirty()
                OnPropertyChanged("OffsetUpperLimit")
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Gets the display text for the operator values.
        ''' </summary>
        ''' <returns>
        ''' The display text for the operator values.
        ''' </returns>
        ''' <remarks></remarks>
        Public Overrides Function GetValuesDisplayText() As String
            ' Hands the two offsets to the shared overload, which needs no instance and so can
            ' also build this text from bare offset values elsewhere in the assembly.
            Return GetValuesDisplayText(OffsetLowerLimit, _
                                        OffsetUpperLimit)
        End Function

        ''' <summary>
        ''' Gets the display text for the operator values.
        ''' </summary>
        ''' <param name="offsetLowerLimit">The offset lower limit.</param>
        ''' <param name="offsetUpperLimit">The offset upper limit.</param>
        ''' <returns>
        ''' The display text for the operator values.
        ''' </returns>
        ''' <remarks></remarks>
        Friend Overloads Shared Function GetValuesDisplayText(ByVal offsetLowerLimit As Integer, _
                                                    ByVal offsetUpperLimit As Integer) As String
            Dim lowerLimit As String
            Dim upperLimit As String

            ' The sign alone picks the format: below zero uses Minus0Days, and zero or above uses
            ' Plus0Days. The offset is passed unchanged, so a negative number reaches the format
            ' with its minus sign.
            If offsetLowerLimit < 0 Then
                lowerLimit = String.Format(LangResource.Minus0Days, offsetLowerLimit)
            Else
                lowerLimit = String.Format(LangResource.Plus0Days, offsetLowerLimit)
            End If

            ' The upper offset gets the same choice independently, so offsets -3 and 5 give a
            ' Minus0Days text for the lower limit and a Plus0Days text for the upper limit.
            If offsetUpperLimit < 0 Then
                upperLimit = String.Format(LangResource.Minus0Days, offsetUpperLimit)
            Else
                upperLimit = String.Format(LangResource.Plus0Days, offsetUpperLimit)
            End If

            ' The two limit texts fill placeholders 0 and 1 of the CurrentDate01 format, with the
            ' lower limit first.
            Return String.Format(LangResource.CurrentDate01, lowerLimit, upperLimit)
        End Function

#End Region
    End Class

    ''' <summary>
    ''' Condition operator for relative Date values which must be exactly as the values given.
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayOrder(201), DatabaseID(1001)> _
    <LocOperatorName("DateRelativeEquals")> _
    Public Class DateFieldRelativeEqualsOperator
        Inherits DateFieldRelativeSingleValueOperator

        ''' <summary>
        ''' Creates a new instance of the <see cref="DateFieldRelativeEqualsOperator" /> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

    End Class

End Namespace
