Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition

''' <summary>
''' One entity action for one entity: the file to start and the argument built from the action's
''' argument elements and the entity's field values. EntityActionLoader emits one subclass per
''' action definition; its constructor takes the entity as its only argument, and the callers
''' hand GetFilename and GetArgument to ProcessStartHelper.
''' </summary>
Public MustInherit Class BaseEntityAction

    Private ReadOnly _Entity As DynamicEntityBase

    Protected Sub New(entity As DynamicEntityBase)
        _Entity = entity
    End Sub

    Public ReadOnly Property Entity As DynamicEntityBase
        Get
            Return _Entity
        End Get
    End Property

    Public MustOverride Function GetFilename() As String

    Public MustOverride Function GetArgument() As String

    ''' <summary>
    ''' The text of one field element: prefix, value and postfix, or an empty text when the
    ''' field holds no value (as a concatenated field leaves out an empty field with its prefix
    ''' and postfix). A list item gives its text, a date its short date.
    ''' </summary>
    Protected Shared Function FormatFieldArgument(prefix As String, value As Object, postfix As String) As String
        Dim text As String
        If value Is Nothing OrElse IsDBNull(value) Then
            text = Nothing
        ElseIf TypeOf value Is EnumFieldItem Then
            text = DirectCast(value, EnumFieldItem).Value
        ElseIf TypeOf value Is Date Then
            ' Date.MinValue stands for an unset date.
            text = If(CDate(value) = Date.MinValue, Nothing, CDate(value).ToShortDateString)
        ElseIf TypeOf value Is Image Then
            text = Nothing
        Else
            text = Convert.ToString(value, Globalization.CultureInfo.CurrentCulture)
        End If

        If String.IsNullOrEmpty(text) Then Return String.Empty
        Return prefix & text & postfix
    End Function

End Class
