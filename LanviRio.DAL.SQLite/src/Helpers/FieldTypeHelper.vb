Imports System.Diagnostics.CodeAnalysis
Imports LanviRio.Common.Exceptions
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace Helpers

    Public Class FieldTypeHelper

        ''' <summary>
        ''' Maps an attribute type to the SQLite column type used when creating a table. Matching is
        ''' on the exact Type passed, so a subclass of a listed attribute falls to Case Else and
        ''' throws. The att argument is read only for strings, where MaxLenght sets the length: 50
        ''' gives "VARCHAR(50)".
        ''' </summary>
        Public Shared Function SwitchFieldDatatype(attType As Type, att As BaseFieldAttribute) As String

            Select Case attType
                Case GetType(IdFieldAttribute)
                    Return "INTEGER"
                Case GetType(ModifiedFieldAttribute)
                    Return "DATETIME"
                Case GetType(StringFieldAttribute)
                    return $"VARCHAR({CType(att, StringFieldAttribute).MaxLenght})"
                Case GetType(IntegerFieldAttribute)
                    Return "INTEGER"
                Case GetType(DoubleFieldAttribute)
                    Return "DOUBLE"
                Case GetType(DateFieldAttribute)
                    Return "DATE"
                Case GetType(TimeFieldAttribute)
                    Return "TIME"
                ' Colors, enums and ages are all stored as plain integers, like ids.
                Case Gettype(ColorFieldAttribute)
                    Return "INTEGER"
                Case GetType(BooleanFieldAttribute)
                    Return "BOOLEAN"
                Case GetType(PictureFieldAttribute)
                    Return "BLOB"
                Case GetType(EnumFieldAttribute)
                    Return "INTEGER"
                Case GetType(TextFieldAttribute)
                    Return "TEXT"
                Case GetType(AgeFieldAttribute)
                    Return "INTEGER"
                ' Concat fields always get a fixed VARCHAR(255); nothing on the attribute changes
                ' that length.
                Case GetType(ConcatFieldAttribute)
                    Return "VARCHAR(255)"
                Case GetType(AnniversaryFieldAttribute)
                    Return "DATE"
                Case Else
                    Throw New SelectCaseNotImplementedException("Not supported: " & attType.Name)

            End Select

        End Function

        ''' <summary>
        ''' Builds the text that follows the column type in a column definition. It matches on the
        ''' exact runtime type of att. Attribute types with no case here return Nothing, so callers
        ''' must allow for a missing postfix.
        ''' </summary>
        Public Shared Function SwitchFieldDatatypePostfix(manifest As IManifest, att As BaseFieldAttribute) As String
            Dim result As String = Nothing

            Select Case att.GetType()
                Case GetType(IdFieldAttribute)
                    ' AUTOINCREMENT is accepted by SQLite only on an INTEGER PRIMARY KEY, which
                    ' matches the INTEGER that SwitchFieldDatatype gives id fields. It also keeps
                    ' the ids of deleted rows from being reused.
                    result = "PRIMARY KEY AUTOINCREMENT"
                Case GetType(BooleanFieldAttribute)
                    ' Booleans and numbers default to 0, so NOT NULL still holds when an insert
                    ' leaves them out.
                    result = "NOT NULL DEFAULT 0"
                Case GetType(IntegerFieldAttribute)
                    result = "NOT NULL DEFAULT 0"
                Case GetType(DoubleFieldAttribute)
                    result = "NOT NULL DEFAULT 0"
                Case GetType(EnumFieldAttribute)
                    Dim enumAtt = CType(att, EnumFieldAttribute)
                    Dim enumList As EnumFieldList = Nothing

                    ' Finds the enum list whose Id equals the attribute's EnumListId; the first
                    ' match wins.
                    For Each enumFieldList As EnumFieldList In manifest.EnumLists
                        If enumFieldList.Id = enumAtt.EnumListId Then
                            enumList = enumFieldList
                            Exit For
                        End If
                    Next
                    ' The column defaults to DefaultValueIndex and gets a named foreign key to the
                    ' enum table's Id. Deleting a referenced enum row is refused, while changing
                    ' its Id cascades into this column. With DefaultValueIndex 2 the text starts
                    ' "NOT NULL DEFAULT 2 CONSTRAINT [".
                    result = $"NOT NULL DEFAULT {enumAtt.DefaultValueIndex} CONSTRAINT [{enumAtt.GetEnumValueTableNameAlias}] REFERENCES [{enumList.DatabaseTable}]([Id]) ON DELETE RESTRICT ON UPDATE CASCADE"

            End Select


            Return result

        End Function

    End Class
End Namespace
