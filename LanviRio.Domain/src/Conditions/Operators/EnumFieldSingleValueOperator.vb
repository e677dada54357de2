Imports System.ComponentModel
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.UIEditor

Namespace Conditions.Operators
    ''' <summary>
    ''' Base class for simple enum operators
    ''' </summary>
    Public MustInherit Class EnumFieldSingleValueOperator
        Inherits BaseOperator
        Implements IEnumOperator

        ''' <summary>
        ''' Declared WithEvents so the container's MarkedDirty event reaches ValueMarkedDirty. A new
        ''' operator starts with a container built from 0.
        ''' </summary>
        Private WithEvents _value As New EnumKeyContainer(0)

        ''' <summary>
        ''' Gets/sets the value as an integer key.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorEnumGeneral")>
        <LocDisplayName("Value")>
        <DatabaseIndex(1)>
        <Editor(GetType(EnumListTypeEditor), GetType(System.Drawing.Design.UITypeEditor))>
        <TypeConverter(GetType(EnumListTypeConverter))>
        Public Overridable Property Value As EnumKeyContainer
            Get
                Return _value
            End Get
            Set(value As EnumKeyContainer)
                ' Assigning a new container through a WithEvents field moves the MarkedDirty
                ' handler from the old container to the new one, so edits inside the replacement
                ' are still tracked.
                _value = value
                MarkDirty()
                OnPropertyChanged("Value")
            End Set
        End Property

        Public Sub InitializeEnumValues(field As EnumFieldDefinition) Implements IEnumOperator.InitializeEnumValues
            ' Builds a fresh key-to-text dictionary on the container currently held and copies
            ' every entry from the field's enum list. Calling this again replaces earlier entries,
            ' and a repeated key makes Dictionary.Add throw.
            Value.EnumValues = New Dictionary(Of Integer, String)
            For Each item In field.EnumList.Items
                Value.EnumValues.Add(item.Key, item.Value)
            Next
        End Sub
        Public Overrides Function GetValuesDisplayText() As String
            Return Value.ToDisplayString()
        End Function
        Public Overrides Sub MarkDirty()
            ' Only forwards to the base implementation. Every path that marks this operator dirty
            ' passes through here.
            MyBase.MarkDirty()
        End Sub
        Public Overrides Sub MarkClean()
            ' Cleans the container as well as the operator, so both report a saved state after a
            ' save or load.
            MyBase.MarkClean()
            Value.MarkClean()
        End Sub

        Private Sub ValueMarkedDirty(sender As Object, e As EventArgs) Handles _value.MarkedDirty
            ' Edits made inside the container, without replacing it, still mark the operator dirty
            ' through this handler.
            MarkDirty()
        End Sub
    End Class
End Namespace
