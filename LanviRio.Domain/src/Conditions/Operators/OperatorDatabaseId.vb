Namespace Conditions.Operators

    Public Class OperatorDatabaseId

        '--- Must be the same as in <ConsoleApp>.Engine.Selection.SqlServer.SqlHelper
        Public Const ID_STRING_EQUALS As Integer = 1
        ''' <summary>
        ''' Each data type gets its own block of ids. In the blocks for strings, integers, dates,
        ''' doubles, date parts, relative dates, times and time parts, the last digits name the
        ''' operation: 01 equals, 02 not equals, 03 null, 04 not null, 05 between, 06 not between,
        ''' 07 greater, 08 greater or equal, 09 lesser, 10 lesser or equal. Strings use 05 to 08 for
        ''' in and like instead.
        ''' </summary>
        Public Const ID_STRING_NOT_EQUALS As Integer = 2
        Public Const ID_STRING_NULL As Integer = 3
        Public Const ID_STRING_NOT_NULL As Integer = 4
        Public Const ID_STRING_IN As Integer = 5
        Public Const ID_STRING_NOT_IN As Integer = 6
        Public Const ID_STRING_LIKE As Integer = 7
        Public Const ID_STRING_NOT_LIKE As Integer = 8

        ''' <summary>
        ''' The integer block has no 03 or 04 entries because it defines no null tests. It still
        ''' keeps the shared numbering, so between is 100 + 5 = 105, like date 205 and double 605.
        ''' </summary>
        Public Const ID_INTEGER_EQUALS As Integer = 101
        Public Const ID_INTEGER_NOT_EQUALS As Integer = 102
        Public Const ID_INTEGER_BETWEEN As Integer = 105
        Public Const ID_INTEGER_NOT_BETWEEN As Integer = 106
        Public Const ID_INTEGER_GREATER_THAN As Integer = 107
        Public Const ID_INTEGER_GREATER_EQUALS_THAN As Integer = 108
        Public Const ID_INTEGER_LESSER_THAN As Integer = 109
        Public Const ID_INTEGER_LESSER_EQUALS_THAN As Integer = 110

        Public Const ID_DATE_EQUALS As Integer = 201
        Public Const ID_DATE_NOT_EQUALS As Integer = 202
        Public Const ID_DATE_NULL As Integer = 203
        Public Const ID_DATE_NOT_NULL As Integer = 204
        Public Const ID_DATE_BETWEEN As Integer = 205
        Public Const ID_DATE_NOT_BETWEEN As Integer = 206
        Public Const ID_DATE_GREATER_THAN As Integer = 207
        Public Const ID_DATE_GREATER_EQUALS_THAN As Integer = 208
        Public Const ID_DATE_LESSER_THAN As Integer = 209
        Public Const ID_DATE_LESSER_EQUALS_THAN As Integer = 210

        ''' <summary>
        ''' The tag block has only two ids, and they do not follow the equals and null numbering
        ''' used by the other blocks.
        ''' </summary>
        Public Const ID_TAG_CONTAINS_ONE As Integer = 301
        Public Const ID_TAG_CONTAINS_ALL As Integer = 302

        ''' <summary>
        ''' In the boolean, color and picture blocks, slots 01 and 02 take their meaning from the
        ''' names. They are true and false for booleans, and null and not null for colors and
        ''' pictures.
        ''' </summary>
        Public Const ID_BOOLEAN_TRUE As Integer = 401
        Public Const ID_BOOLEAN_FALSE As Integer = 402

        Public Const ID_COLOR_NULL As Integer = 501
        Public Const ID_COLOR_NOT_NULL As Integer = 502

        Public Const ID_DOUBLE_EQUALS As Integer = 601
        Public Const ID_DOUBLE_NOT_EQUALS As Integer = 602
        Public Const ID_DOUBLE_BETWEEN As Integer = 605
        Public Const ID_DOUBLE_NOT_BETWEEN As Integer = 606
        Public Const ID_DOUBLE_GREATER_THAN As Integer = 607
        Public Const ID_DOUBLE_GREATER_EQUALS_THAN As Integer = 608
        Public Const ID_DOUBLE_LESSER_THAN As Integer = 609
        Public Const ID_DOUBLE_LESSER_EQUALS_THAN As Integer = 610

        Public Const ID_PICTURE_NULL As Integer = 701
        Public Const ID_PICTURE_NOT_NULL As Integer = 702

        Public Const ID_ENUM_EQUALS As Integer = 801
        Public Const ID_ENUM_NOT_EQUALS As Integer = 802

        ''' <summary>
        ''' Date-part ids start at 900 and relative-date ids at 1000. Both reuse the integer layout,
        ''' so for example 905 and 1005 are between.
        ''' </summary>
        Public Const ID_DATE_PART_EQUALS As Integer = 901
        Public Const ID_DATE_PART_NOT_EQUALS As Integer = 902
        Public Const ID_DATE_PART_BETWEEN As Integer = 905
        Public Const ID_DATE_PART_NOT_BETWEEN As Integer = 906
        Public Const ID_DATE_PART_GREATER_THAN As Integer = 907
        Public Const ID_DATE_PART_GREATER_EQUALS_THAN As Integer = 908
        Public Const ID_DATE_PART_LESSER_THAN As Integer = 909
        Public Const ID_DATE_PART_LESSER_EQUALS_THAN As Integer = 910

        Public Const ID_DATE_RELATIVE_EQUALS As Integer = 1001
        Public Const ID_DATE_RELATIVE_NOT_EQUALS As Integer = 1002
        Public Const ID_DATE_RELATIVE_BETWEEN As Integer = 1005
        Public Const ID_DATE_RELATIVE_NOT_BETWEEN As Integer = 1006
        Public Const ID_DATE_RELATIVE_GREATER_THAN As Integer = 1007
        Public Const ID_DATE_RELATIVE_GREATER_EQUALS_THAN As Integer = 1008
        Public Const ID_DATE_RELATIVE_LESSER_THAN As Integer = 1009
        Public Const ID_DATE_RELATIVE_LESSER_EQUALS_THAN As Integer = 1010

        ''' <summary>
        ''' The time block is the only one that uses all ten slots, with null at 1103 and between at
        ''' 1105.
        ''' </summary>
        Public Const ID_TIME_EQUALS As Integer = 1101
        Public Const ID_TIME_NOT_EQUALS As Integer = 1102
        Public Const ID_TIME_NULL As Integer = 1103
        Public Const ID_TIME_NOT_NULL As Integer = 1104
        Public Const ID_TIME_BETWEEN As Integer = 1105
        Public Const ID_TIME_NOT_BETWEEN As Integer = 1106
        Public Const ID_TIME_GREATER_THAN As Integer = 1107
        Public Const ID_TIME_GREATER_EQUALS_THAN As Integer = 1108
        Public Const ID_TIME_LESSER_THAN As Integer = 1109
        Public Const ID_TIME_LESSER_EQUALS_THAN As Integer = 1110

        ''' <summary>
        ''' The time-part block mirrors the date-part layout one block higher, so 1205 is between.
        ''' </summary>
        Public Const ID_TIME_PART_EQUALS As Integer = 1201
        Public Const ID_TIME_PART_NOT_EQUALS As Integer = 1202
        Public Const ID_TIME_PART_BETWEEN As Integer = 1205
        Public Const ID_TIME_PART_NOT_BETWEEN As Integer = 1206
        Public Const ID_TIME_PART_GREATER_THAN As Integer = 1207
        Public Const ID_TIME_PART_GREATER_EQUALS_THAN As Integer = 1208
        Public Const ID_TIME_PART_LESSER_THAN As Integer = 1209
        Public Const ID_TIME_PART_LESSER_EQUALS_THAN As Integer = 1210


        ''' <summary>
        ''' Scans only the assembly that declares IOperator and yields every non-abstract type
        ''' assignable to it. Interfaces report IsAbstract, so IOperator itself is left out. Each
        ''' call repeats the reflection scan and returns a lazy sequence.
        ''' </summary>
        Public Shared Function GetOperatorTypes() As IEnumerable(Of Type)
            Return System.Reflection.Assembly.GetAssembly(GetType(IOperator)).GetTypes().Where(Function(type) (GetType(IOperator).IsAssignableFrom(type) And Not type.IsAbstract)).Select(Function(type) type)
        End Function


        ''' <summary>
        ''' Maps each operator type to the Id of its DatabaseIdAttribute, building a new dictionary
        ''' on every call. The attribute is looked up without inheritance, so each concrete operator
        ''' class must declare it itself.
        ''' </summary>
        Public Shared Function GetOperatorTypeToIdDict() As Dictionary(Of Type, Integer)
            Dim typeToIdDict As New Dictionary(Of Type, Integer)

            For Each type As Type In GetOperatorTypes()
                Dim attributes As Object() = type.GetCustomAttributes(GetType(Attributes.DatabaseIdAttribute), False)
                If attributes IsNot Nothing AndAlso attributes.Any Then
                    ' Only the first DatabaseIdAttribute is used. Each type appears once in the
                    ' scan, so Add never meets a duplicate key here.
                    typeToIdDict.Add(type, CType(attributes.First, Attributes.DatabaseIdAttribute).Id)
                Else
                    ' One operator class without the attribute makes this method, and
                    ' GetIdToOperatorTypeDict, throw for all callers instead of skipping that
                    ' class.
                    Throw New NotImplementedException((String.Format("No database id available for type '{0}'", type.Name)))
                End If
            Next

            Return typeToIdDict
        End Function

        ''' <summary>
        ''' Builds the reverse mapping from the same scan, turning a stored id back into an operator
        ''' type.
        ''' </summary>
        Public Shared Function GetIdToOperatorTypeDict() As Dictionary(Of Integer, Type)
            Dim IdToTypeDict As New Dictionary(Of Integer, Type)

            For Each type As Type In GetOperatorTypes()
                Dim attributes As Object() = type.GetCustomAttributes(GetType(Attributes.DatabaseIdAttribute), False)
                If attributes IsNot Nothing AndAlso attributes.Any Then
                    ' Add throws ArgumentException if two operator classes declare the same Id, so
                    ' every id must be unique across all operator types.
                    IdToTypeDict.Add(CType(attributes.First, Attributes.DatabaseIdAttribute).Id, type)
                Else
                    Throw New NotImplementedException((String.Format("No database id available for type '{0}'", type.Name)))
                End If
            Next

            Return IdToTypeDict
        End Function

    End Class

End Namespace
