Imports LanviRio.Common.Exceptions

Namespace FieldAttribute

    ''' <summary>
    ''' The kind of value a field attribute's property holds, as the emitting loaders name their
    ''' per-kind methods (Format..., Append..., SetCell...): IdFieldAttribute gives "Integer",
    ''' AnniversaryFieldAttribute gives "Date".
    ''' </summary>
    Public Class FieldValueKind

        ''' <summary>
        ''' Types are compared by equality, so a subclass of a listed attribute falls through to the
        ''' exception.
        ''' </summary>
        Public Shared Function GetKind(attType As Type) As String
            Select Case attType
                Case GetType(IdFieldAttribute), GetType(IntegerFieldAttribute), GetType(AgeFieldAttribute)
                    Return "Integer"
                Case GetType(ModifiedFieldAttribute)
                    Return "DateTime"
                Case GetType(StringFieldAttribute), GetType(TextFieldAttribute), GetType(ConcatFieldAttribute)
                    Return "String"
                Case GetType(DoubleFieldAttribute)
                    Return "Double"
                Case GetType(DateFieldAttribute), GetType(AnniversaryFieldAttribute)
                    Return "Date"
                Case GetType(TimeFieldAttribute)
                    Return "Time"
                Case GetType(ColorFieldAttribute)
                    Return "Color"
                Case GetType(BooleanFieldAttribute)
                    Return "Boolean"
                Case GetType(PictureFieldAttribute)
                    Return "Picture"
                Case GetType(EnumFieldAttribute)
                    Return "Enum"
                Case Else
                    Throw New SelectCaseNotImplementedException(String.Format("Type '{0}' is not implemented", attType.Name))
            End Select
        End Function

    End Class

End Namespace
