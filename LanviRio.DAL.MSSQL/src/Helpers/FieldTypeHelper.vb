Imports LanviRio.Common.Exceptions
Imports LanviRio.DAL.MSSQL.Scheme
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace Helpers
''' <summary>
''' Translates field kinds into SQL Server type text in three shapes: a bare type name, a full
''' column definition for creating or altering tables, and the same bare shape rebuilt from column
''' metadata.
''' </summary>
Public Class FieldTypeHelper

    ''' <summary>
    ''' Matches attType by exact Type equality, so a subclass of a listed attribute falls to Case
    ''' Else and throws SelectCaseNotImplementedException. att is only cast for strings, where its
    ''' MaxLenght becomes the length, e.g. 50 gives NVARCHAR(50).
    ''' </summary>
    Public Shared Function SwitchFieldDatatypeSchema(attType As Type, att As BaseFieldAttribute) As String
        Select Case attType
            Case GetType(FieldAttribute.IdFieldAttribute)
                Return "INT"
            Case GetType(FieldAttribute.ModifiedFieldAttribute)
                Return "DATETIME2"
            Case GetType(FieldAttribute.StringFieldAttribute)
                Return "NVARCHAR(" & CType(att, FieldAttribute.StringFieldAttribute).MaxLenght & ")"
            Case GetType(FieldAttribute.IntegerFieldAttribute)
                Return "INT"
            Case GetType(FieldAttribute.DoubleFieldAttribute)
                Return "FLOAT"
            Case GetType(FieldAttribute.DateFieldAttribute)
                Return "DATE"
            Case GetType(FieldAttribute.TimeFieldAttribute)
                Return "TIME"
            Case GetType(FieldAttribute.ColorFieldAttribute)
                Return "INT"
            Case GetType(FieldAttribute.BooleanFieldAttribute)
                Return "BIT"
            Case GetType(FieldAttribute.PictureFieldAttribute)
                Return "IMAGE(2147483647)"
            Case GetType(FieldAttribute.EnumFieldAttribute)
                Return "INT"
            ' Text fields give NVARCHAR with no length here, whereas the create-table overloads
            ' give nvarchar(max) for the same kind.
            Case GetType(FieldAttribute.TextFieldAttribute)
                Return "NVARCHAR"
            Case GetType(FieldAttribute.AgeFieldAttribute)
                Return "INT"
            Case GetType(FieldAttribute.ConcatFieldAttribute)
                Return "NVARCHAR(255)"
            Case GetType(FieldAttribute.AnniversaryFieldAttribute)
                Return "DATE"
            Case Else
                Throw New SelectCaseNotImplementedException("Not supported: " & attType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Returns the type and nullability part of a column definition for an attribute type. Age,
    ''' Concat and Anniversary return Nothing because they get no database column, so callers must
    ''' skip a Nothing result rather than emit it.
    ''' </summary>
    Public Shared Function SwitchFieldDatatypeCreateTable(manifest As IManifest, attType As Type, ByVal att As BaseFieldAttribute) As String
        ' Default constraints are named after the table and column, e.g. table Person and column
        ' Score give DF_Person_Score, which keeps each name unique per column and lets it be
        ' referred to by name.
        Dim defaultConstraintname = $"DF_{manifest.EntityDefinition.DatabaseTable}_{att.DatabaseColumn}"

        Select Case attType
            Case GetType(FieldAttribute.IdFieldAttribute)
                ' IDENTITY(1,1) numbers rows from 1 in steps of 1 on the server, which is why
                ' ParameterHelper leaves Id fields out of the parameter map.
                Return "[int] IDENTITY(1,1) NOT NULL"
            Case GetType(FieldAttribute.ModifiedFieldAttribute)
                Return "[datetime2](7) NULL"
            Case GetType(FieldAttribute.StringFieldAttribute)
                Return "[nvarchar](" & CType(att, FieldAttribute.StringFieldAttribute).MaxLenght & ") NULL"
            Case GetType(FieldAttribute.IntegerFieldAttribute)
                ' NOT NULL columns carry a DEFAULT so that adding them to a table that already has
                ' rows succeeds, with the existing rows receiving the default value.
                Return $"[int] NOT NULL CONSTRAINT {defaultConstraintname} DEFAULT 0"
            Case GetType(FieldAttribute.DoubleFieldAttribute)
                Return $"[float] NOT NULL CONSTRAINT {defaultConstraintname}  DEFAULT 0"
            Case GetType(FieldAttribute.DateFieldAttribute)
                Return "[date] NULL"
            Case GetType(FieldAttribute.TimeFieldAttribute)
                Return "[time](7) NULL"
            Case GetType(FieldAttribute.ColorFieldAttribute)
                Return "[int] NULL"
            Case GetType(FieldAttribute.BooleanFieldAttribute)
                Return $"[bit] NOT NULL CONSTRAINT {defaultConstraintname}  DEFAULT 0"
            Case GetType(FieldAttribute.PictureFieldAttribute)
                Return "[image] NULL"
            Case GetType(FieldAttribute.EnumFieldAttribute)
                Dim enumc As FieldAttribute.EnumFieldAttribute = att

                Dim enumList As EnumFieldList
                For Each enums In manifest.EnumLists
                    If enums.Id = enumc.EnumListId Then
                        enumList = enums
                        Exit For
                    End If
                Next

                ' The enum column defaults to the attribute's DefaultValueIndex, e.g. an index of
                ' 2 gives DEFAULT 2.
                Return $"[int] NOT NULL CONSTRAINT {defaultConstraintname} DEFAULT {enumc.DefaultValueIndex}"
            Case GetType(FieldAttribute.TextFieldAttribute)
                Return "[nvarchar](max) NULL"
            Case GetType(FieldAttribute.AgeFieldAttribute)
                Return Nothing 'No database column
            Case GetType(FieldAttribute.ConcatFieldAttribute)
                Return Nothing 'No database column
            Case GetType(FieldAttribute.AnniversaryFieldAttribute)
                Return Nothing 'No database column
            Case Else
                Throw New SelectCaseNotImplementedException("Not supported: " & attType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Parallel to the attribute overload but keyed on field definition classes: each definition
    ''' class yields the same text as its attribute counterpart, except that the enum default comes
    ''' from DefaultValue.Key.
    ''' </summary>
    Public Shared Function SwitchFieldDatatypeCreateTable(manifest As IManifest, fieldType As Type, ByVal field As IBaseFieldDefinition) As String
        Dim defaultConstraintname = $"DF_{manifest.EntityDefinition.DatabaseTable}_{field.DatabaseColumn}"

        Select Case fieldType
            Case GetType(IdFieldDefinition)
                Return "[int] IDENTITY(1,1) NOT NULL"
            Case GetType(ModifiedFieldDefinition)
                Return "[datetime2](7) NULL"
            Case GetType(StringFieldDefinition)
                Return "[nvarchar](" & CType(field, StringFieldDefinition).MaxLenght & ") NULL"
            Case GetType(IntegerFieldDefinition)
                Return $"[int] NOT NULL CONSTRAINT {defaultConstraintname} DEFAULT 0"
            Case GetType(DoubleFieldDefinition)
                Return $"[float] NOT NULL CONSTRAINT {defaultConstraintname}  DEFAULT 0"
            Case GetType(DateFieldDefinition)
                Return "[date] NULL"
            Case GetType(TimeFieldDefinition)
                Return "[time](7) NULL"
            Case GetType(ColorFieldDefinition)
                Return "[int] NULL"
            Case GetType(BooleanFieldDefinition)
                Return $"[bit] NOT NULL CONSTRAINT {defaultConstraintname}  DEFAULT 0"
            Case GetType(PictureFieldDefinition)
                Return "[image] NULL"
            Case GetType(EnumFieldDefinition)
                Dim enumc As EnumFieldDefinition = field

                Dim enumList As EnumFieldList
                For Each enums In manifest.EnumLists
                    If enums.Id = enumc.EnumListId Then
                        enumList = enums
                        Exit For
                    End If
                Next

                ' The key of DefaultValue is written directly into the DEFAULT clause of an int
                ' column, so it must be an integer for the statement to be valid SQL.
                Return $"[int] NOT NULL CONSTRAINT {defaultConstraintname} DEFAULT {enumc.DefaultValue.Key}"
            Case GetType(TextFieldDefinition)
                Return "[nvarchar](max) NULL"
            Case GetType(AgeFieldDefinition)
                Return Nothing 'No database column
            Case GetType(ConcatFieldDefinition)
                Return Nothing 'No database column
            Case GetType(AnniversaryFieldDefinition)
                Return Nothing 'No database column
            Case Else
                Throw New SelectCaseNotImplementedException("Not supported: " & fieldType.Name)
        End Select
    End Function


    ''' <summary>
    ''' Rebuilds type text from column metadata. A CharMaxLenght above zero is appended, e.g.
    ''' nvarchar with 50 gives nvarchar(50); a length of zero or below yields the bare type name.
    ''' </summary>
    Public Shared Function FormatTypeFromDatabase(cln As SchemeTableColumn) As String
        If cln.CharMaxLenght > 0 Then
            Return $"{cln.Type}({cln.CharMaxLenght})"
        Else
            Return cln.Type
        End If
    End Function


End Class
End Namespace
