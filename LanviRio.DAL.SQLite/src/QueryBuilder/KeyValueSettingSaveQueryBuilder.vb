Imports System.Data.SQLite
Imports LanviRio.Domain.KeyValueSetting
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports System.Text
Imports System.Reflection

Namespace QueryBuilder
Public Class KeyValueSettingSaveQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Builds one command that first deletes every stored setting and then inserts one row per
    ''' property, so afterwards the table holds exactly the current container tree. The parameter
    ''' counter starts at zero, and a Nothing prefix marks the top level.
    ''' </summary>
    Public Function GetSaveQuery(ent As IKeyValueContainer) As SQLiteCommand
        Dim retval As New SQLiteCommand
        Dim sbSql As New StringBuilder
        sbSql.AppendLine("DELETE FROM tbl_keyvalue_settings;")
        Dim intI As Integer = 0
        AppendSaveQuery(retval, sbSql, ent, intI, Nothing)
        retval.CommandText = sbSql.ToString
        Return retval
    End Function

    ''' <summary>
    ''' Walks the container's public properties through reflection and appends one INSERT per value
    ''' to the shared command. paramIndex is ByRef so that nested calls keep counting and every
    ''' parameter name in the command stays unique.
    ''' </summary>
    Private Sub AppendSaveQuery(ByVal cmd As SQLiteCommand, ByVal sb As StringBuilder, ByVal ent As IKeyValueContainer, ByRef paramIndex As Integer, ByVal keyNamePrefix As String)
        Dim containerTyp As Type = ent.GetType
        For Each prop As PropertyInfo In containerTyp.GetProperties.SortByName
            Dim strKeyName As String
            ' Top-level keys are the lowercased property name. Nested keys join the parent key and
            ' the property name with a dot, so property Width inside container property Grid
            ' becomes "grid.width".
            If keyNamePrefix Is Nothing Then
                strKeyName = prop.Name.ToLower
            Else
                strKeyName = String.Format("{0}.{1}", keyNamePrefix, prop.Name).ToLower
            End If
            ' The check runs before any SQL or parameter is added for this property, so one
            ' over-long key aborts the whole build.
            If strKeyName.Length > BaseKeyValuesSettings.KEY_MAX_LENGTH Then Throw New Exception("KeyName too long")
            ' A nested container also takes a number here but adds no parameters, so numbers can
            ' skip but never repeat. For example, a container takes 2 and its first child gets
            ' @p3.
            paramIndex += 1
            Dim strParamKeyName As String = String.Format("@p{0}_key", paramIndex)
            Dim strParamValueName As String = String.Format("@p{0}_value", paramIndex)

            ' Select Case compares exact Type objects, so only these types match. Any other
            ' property type must implement IKeyValueContainer, or the build throws.
            Dim typConcreteType As Type = prop.PropertyType
            Select Case typConcreteType
                Case GetType(Double)
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings (key,ValueDouble,Modified) VALUES ({0},{1},STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));", strParamKeyName, strParamValueName))
                    cmd.Parameters.Add(strParamKeyName, DbType.String).Value = strKeyName
                    cmd.Parameters.Add(strParamValueName, DbType.Double).Value = prop.GetValue(ent)
                Case GetType(String)
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings (key,ValueString,Modified) VALUES ({0},{1},STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));", strParamKeyName, strParamValueName))
                    cmd.Parameters.Add(strParamKeyName, DbType.String).Value = strKeyName
                    cmd.Parameters.Add(strParamValueName, DbType.String).Value = CStr(prop.GetValue(ent)).Limit(BaseKeyValuesSettings.VALUE_STRING_MAX_LENGTH)
                Case GetType(Integer)
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings (key,ValueInteger,Modified) VALUES ({0},{1},STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));", strParamKeyName, strParamValueName))
                    cmd.Parameters.Add(strParamKeyName, DbType.String).Value = strKeyName
                    cmd.Parameters.Add(strParamValueName, DbType.Int32).Value = prop.GetValue(ent)
                Case GetType(Boolean)
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings (key,ValueBoolean,Modified) VALUES ({0},{1},STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));", strParamKeyName, strParamValueName))
                    cmd.Parameters.Add(strParamKeyName, DbType.String).Value = strKeyName
                    cmd.Parameters.Add(strParamValueName, DbType.Boolean).Value = prop.GetValue(ent)
                ' Integer lists are stored as comma-joined text in ValueString. For example, a
                ' list of 3, 7 and 12 is saved as "3,7,12".
                Case GetType(List(Of Integer))
                    Dim iEnt As List(Of Integer) = CType(prop.GetValue(ent), List(Of Integer))
                    Dim strRawEnt As String = If(iEnt Is Nothing, Nothing, String.Join(",", iEnt.ToArray))
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings (key,ValueString,Modified) VALUES ({0},{1},STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));", strParamKeyName, strParamValueName))
                    cmd.Parameters.Add(strParamKeyName, DbType.String).Value = strKeyName
                    cmd.Parameters.Add(strParamValueName, DbType.String).Value = strRawEnt
                Case Else
                    ' A nested container recurses with the current key as its prefix and adds its
                    ' rows to the same command and StringBuilder.
                    If GetType(IKeyValueContainer).IsAssignableFrom(typConcreteType) Then
                        AppendSaveQuery(cmd, sb, CType(prop.GetValue(ent), IKeyValueContainer), paramIndex, strKeyName)
                    Else
                        Throw New NotImplementedException
                    End If
            End Select
        Next
    End Sub
End Class
End Namespace
