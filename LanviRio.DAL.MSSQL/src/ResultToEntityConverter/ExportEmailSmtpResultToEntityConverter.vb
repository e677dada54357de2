Imports LanviRio.Domain.ExportEmailSmtp

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Builds one ExportEmailSmtp from the current reader row, reading sixteen consecutive ordinals
    ''' starting at Offset and resolving the two recipient field IDs against the manifest's entity
    ''' field dictionary.
    ''' </summary>
    Public Class ExportEmailSmtpResultToEntityConverter : Inherits ResultToEntityConverter.BaseResultToEntityConverter(Of Domain.ExportEmailSmtp.ExportEmailSmtp)
        Private _Manifest As Domain.Manifest.IManifest
        Public Property Manifest As Domain.Manifest.IManifest
            Get
                Return Me._Manifest
            End Get
            Set(value As Domain.Manifest.IManifest)
                Me._Manifest = value
            End Set
        End Property

        ''' <summary>
        ''' The manifest supplies EntityDefinition.FieldIdDict, which turns stored field IDs into
        ''' field objects. It is read on every call, so replacing it through the property affects
        ''' later conversions.
        ''' </summary>
        Public Sub New(ByVal manifest As Domain.Manifest.IManifest)
            Me.Manifest = manifest
        End Sub

        ''' <summary>
        ''' Added to every ordinal, so the same layout can be read when these columns sit after
        ''' others in a wider row. With Offset 4, Id is read from ordinal 4 and Modified from 19.
        ''' </summary>
        Public Property Offset As Integer = 0

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As Domain.ExportEmailSmtp.ExportEmailSmtp
            Dim obj As New Domain.ExportEmailSmtp.ExportEmailSmtp()
            obj.Id = MyBase.GetInteger(dr, 0 + Me.Offset)
            obj.Name = MyBase.GetString(dr, 1 + Me.Offset)
            obj.Description = MyBase.GetString(dr, 2 + Me.Offset)
            obj.Subject = MyBase.GetString(dr, 3 + Me.Offset)
            obj.HtmlBodyTemplatePath = MyBase.GetString(dr, 4 + Me.Offset)
            obj.TextBodyTemplatePath = MyBase.GetString(dr, 5 + Me.Offset)
            obj.FromDisplayName = MyBase.GetString(dr, 6 + Me.Offset)
            obj.FromEmailAddress = MyBase.GetString(dr, 7 + Me.Offset)
            ' Ordinals 8 and 9 hold field IDs rather than values. A lookup miss throws
            ' NoNullAllowedException instead of leaving the recipient field unset, so a row that
            ' refers to a field absent from the manifest fails the whole conversion.
            Dim fieldFound As Boolean = False
            Dim fieldId = MyBase.GetInteger(dr, 8 + Me.Offset)
            If Me.Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                obj.ToDisplayName = Me.Manifest.EntityDefinition.FieldIdDict(fieldId)
                fieldFound = True
            End If
            If fieldFound = False Then Throw New Data.NoNullAllowedException("ToDisplayName field ID was not found in manifest")
            ' Reset so the second lookup is judged on its own result, not on the first lookup's
            ' success.
            fieldFound = False
            fieldId = MyBase.GetInteger(dr, 9 + Me.Offset)
            If Me.Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                obj.ToEmailAddressField = Me.Manifest.EntityDefinition.FieldIdDict(fieldId)
                fieldFound = True
            End If
            If fieldFound = False Then Throw New Data.NoNullAllowedException("ToEmailAddressField field ID was not found in manifest")
            obj.ToMailToType = MyBase.GetInteger(dr, 10 + Me.Offset)
            obj.SmtpServerAddress = MyBase.GetString(dr, 11 + Me.Offset)
            obj.SmtpServerPort = MyBase.GetInteger(dr, 12 + Me.Offset)
            obj.SmtpUseSsl = MyBase.GetBoolean(dr, 13 + Me.Offset)
            obj.SmtpUsername = MyBase.GetString(dr, 14 + Me.Offset)
            obj.Modified = MyBase.GetDate(dr, 15 + Me.Offset)

            ' Called only after every property is assigned, so the loaded values become the
            ' object's baseline state.
            obj.MarkClean()

            Return obj
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As Domain.ExportEmailSmtp.ExportEmailSmtp) As Domain.ExportEmailSmtp.ExportEmailSmtp
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
