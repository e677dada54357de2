Imports LanviRio.Domain.Definitions

''' <summary>
''' Editor for editing the <see cref="EnumFieldDefinition"/> class 
''' </summary>
Public Class EnumFieldDefinitionEditor
    Inherits BaseEditor(Of EnumFieldDefinition)

#Region "Databinding"

    ''' <summary>
    ''' Shows the default as a DisplayString, built from the stored key and the items of the
    ''' field's list; the setter keeps only the key, and Nothing clears the default.
    ''' </summary>
    Private Property DefaultValueKeyEd As DisplayString
        Get
            ' A new wrapper is built on each read from the items of this editor's own list,
            ' so it matches the edited field even when no list was set in this editor.
            If Item.Enum Is Nothing Then
                Return New DisplayString(Item.DefaultValueKey, New EasyInitializedReadOnlyList(Of KeyValuePair(Of String, String)))
            End If
            Return New DisplayString(Item.DefaultValueKey, New EasyInitializedReadOnlyList(Of KeyValuePair(Of String, String))(Item.Enum.Items))
        End Get
        Set(value As DisplayString)
            If value IsNot Nothing Then
                Item.DefaultValueKey = value.Key
            Else
                Item.DefaultValueKey = Nothing
            End If
        End Set
    End Property

    Private Property EnumListEd As String
        Get
            If Item.Enum Is Nothing Then Return Nothing
            Return Item.Enum.Key
        End Get
        Set(value As String)
            ' SetEnumList must run first so Item.Enum is the new list. The default then
            ' becomes its first key, e.g. items A, B give A, and an empty list gives Nothing.
            If value IsNot Nothing Then
                Item.SetEnumList(value)
                Item.DefaultValueKey = If(Item.Enum.Items.Any, Item.Enum.Items.First.Key, Nothing)
            Else
                ' Clearing the list also empties the choices and the default.
                Item.SetEnumList(Nothing)
                Item.DefaultValueKey = Nothing
            End If
        End Set
    End Property

#End Region

End Class
