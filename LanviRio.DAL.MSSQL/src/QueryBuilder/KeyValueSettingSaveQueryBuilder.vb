Imports System.Reflection
Imports System.Text
Imports Microsoft.Data
Imports LanviRio.Common
Imports LanviRio.Domain.KeyValueSetting

Namespace QueryBuilder
''' <summary>
''' Rebuilds the whole key-value settings table from one settings object in a single batch.
''' GetSaveQuery starts the SQL with a DELETE of every row, then AppendSaveQuery walks the object's
''' public properties by reflection in name order and appends one INSERT per leaf value, into the
''' column that matches its type. Properties that are themselves containers are walked recursively,
''' their keys prefixed with the parent key and a dot. One parameter counter is passed ByRef through
''' every level, so parameter names never repeat within the batch. Because the table is cleared
''' first, any key the object no longer produces is gone after the save.
''' </summary>
Public Class KeyValueSettingSaveQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetSaveQuery(ent As IKeyValueContainer) As SqlClient.SqlCommand
        'Eigeninitialisierung
        Dim cmd As New SqlClient.SqlCommand
        '################################
        'Obligatorisch
        'Commandtext aufbauen
        Dim sb As New StringBuilder

        'Zunächst noch die alten löschen
        sb.AppendLine("DELETE FROM tbl_keyvalue_settings;")

        ' Starts at zero because AppendSaveQuery increments before naming, so the first property
        ' gets @p1_key and @p1_value.
        Dim paramIndex As Integer = 0

        'Saveparam holen
        AppendSaveQuery(cmd, sb, ent, paramIndex, Nothing)

        'An Command übergeben
        cmd.CommandText = sb.ToString

        'Herausgeben
        Return cmd

    End Function

    ''' <summary>
    ''' keyNamePrefix is Nothing only on the top-level call; recursive calls pass the parent
    ''' property's already lowercased key.
    ''' </summary>
    Private Sub AppendSaveQuery(ByVal cmd As SqlClient.SqlCommand, ByVal sb As System.Text.StringBuilder, ByVal ent As IKeyValueContainer, ByRef paramIndex As Integer, ByVal keyNamePrefix As String)

        Dim tp As Type = ent.GetType

        'Propertys durchlaufen
        For Each pi As PropertyInfo In tp.GetProperties.SortByName

            'Namen bilden
            Dim name As String
            If keyNamePrefix Is Nothing Then
                name = pi.Name.ToLower
            Else
                ' The whole key is lowercased, e.g. property Width inside a container property
                ' Display becomes "display.width", so names that differ only in case map to the
                ' same key.
                name = String.Format("{0}.{1}", keyNamePrefix, pi.Name).ToLower
            End If

            'Check auf zu lang
            If name.Length > 255 Then
                ' The exception propagates out of GetSaveQuery, so no command is returned and no
                ' partial batch can run.
                Throw New Exception("KeyName too long")
            End If


            ' Incremented for container properties too, which emit no parameters: if the second
            ' property is a container, @p2 never appears and its children start at 3.
            paramIndex += 1

            'Paramnamen bilden
            Dim keyName As String = String.Format("@p{0}_key", paramIndex)
            Dim valueName As String = String.Format("@p{0}_value", paramIndex)

            'Nach Type unterscheiden
            Select Case pi.PropertyType
                Case GetType(Double)
                    'Query schreiben
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings ([key],ValueDouble,Modified) VALUES ({0},{1},GETDATE());", keyName, valueName))
                    'Parameter anfügen
                    cmd.Parameters.Add(keyName, Data.SqlDbType.NVarChar).Value = name
                    cmd.Parameters.Add(valueName, Data.SqlDbType.Float).Value = ValueOrDbNull(pi.GetValue(ent))
                Case GetType(String)
                    'Query schreiben
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings ([key],ValueString,Modified) VALUES ({0},{1},GETDATE());", keyName, valueName))
                    'Parameter anfügen
                    cmd.Parameters.Add(keyName, Data.SqlDbType.NVarChar).Value = name
                    ' String values are cut to 1000 characters, and Nothing becomes SQL NULL.
                    cmd.Parameters.Add(valueName, Data.SqlDbType.NVarChar).Value = StringOrDbNull(pi.GetValue(ent), 1000)
                Case GetType(Integer)
                    'Query schreiben
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings ([key],ValueInteger,Modified) VALUES ({0},{1},GETDATE());", keyName, valueName))
                    'Parameter anfügen
                    cmd.Parameters.Add(keyName, Data.SqlDbType.NVarChar).Value = name
                    cmd.Parameters.Add(valueName, Data.SqlDbType.Int).Value = ValueOrDbNull(pi.GetValue(ent))
                Case GetType(Boolean)
                    'Query schreiben
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings ([key],ValueBoolean,Modified) VALUES ({0},{1},GETDATE());", keyName, valueName))
                    'Parameter anfügen
                    cmd.Parameters.Add(keyName, Data.SqlDbType.NVarChar).Value = name
                    cmd.Parameters.Add(valueName, Data.SqlDbType.Bit).Value = ValueOrDbNull(pi.GetValue(ent))
                ' Stored as comma-joined text in ValueString, e.g. a list holding 3, 7 and 12 is
                ' saved as "3,7,12".
                Case GetType(List(Of Integer))
                    'Liste in String umwandeln
                    Dim l As List(Of Integer) = CType(pi.GetValue(ent), List(Of Integer))
                    Dim s As String = If(l Is Nothing, Nothing, String.Join(",", l.ToArray))
                    'Query schreiben
                    sb.AppendLine(String.Format("INSERT INTO tbl_keyvalue_settings ([key],ValueString,Modified) VALUES ({0},{1},GETDATE());", keyName, valueName))
                    'Parameter anfügen
                    cmd.Parameters.Add(keyName, Data.SqlDbType.NVarChar).Value = name
                    cmd.Parameters.Add(valueName, Data.SqlDbType.NVarChar).Value = ValueOrDbNull(s)
                ' Any other property type must be a nested container; otherwise
                ' NotImplementedException stops the whole save, so a property of another type
                ' needs its own Case here first.
                Case Else
                    'Prüfen, ob ein KeyValueContainer
                    If GetType(IKeyValueContainer).IsAssignableFrom(pi.PropertyType) Then
                        'Rekursiv in diesem Objekt weitermachen
                        AppendSaveQuery(cmd, sb, CType(pi.GetValue(ent), IKeyValueContainer), paramIndex, name)
                    Else
                        Throw New NotImplementedException
                    End If

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Maps Nothing to DBNull.Value because ADO.NET does not send a parameter whose Value is
    ''' Nothing as SQL NULL.
    ''' </summary>
    Private Function ValueOrDbNull(ByVal value As Object) As Object

        If value Is Nothing Then
            Return DBNull.Value
        Else
            Return value
        End If

    End Function

    Private Function StringOrDbNull(ByVal value As Object, ByVal maxLength As Integer) As Object

        If value Is Nothing Then
            Return DBNull.Value
        Else
            'Limitieren
            Dim str As String = CStr(value)
            ' E.g. a 1200-character string with maxLength 1000 returns its first 1000 characters;
            ' shorter strings are returned unchanged.
            If str.Length > maxLength Then
                Return str.Substring(0, maxLength)
            Else
                Return str
            End If
        End If

    End Function

End Class
End Namespace
