Imports System.Drawing
Imports Microsoft.Data
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace ParameterConverter

    ''' <summary>
    ''' Turns typed field values into SQL Server command parameters for subclasses that implement
    ''' AddParameters for one entity type T. Each Add…Parameter method appends one parameter under
    ''' the given name. A missing or default value becomes DBNull, and any other value is converted
    ''' to a form SQL Server stores. Bitmaps are also written to an on-disk image cache named after
    ''' their JPEG hash. The manifest passed to the constructor is only kept and exposed.
    ''' </summary>
    Public MustInherit Class BaseParameterConverter(Of T)

        Public Sub New(manifest As IManifest)
            _Manifest = manifest
        End Sub

        Private _Manifest As IManifest
        Public ReadOnly Property Manifest As IManifest
            Get
                Return _Manifest
            End Get
        End Property

        Private _ModifiedDate As Date
        Public ReadOnly Property ModifiedDate As Date
            Get
                Return _ModifiedDate
            End Get
        End Property

        ''' <summary>
        ''' Subclasses must add every parameter that their command text for ent references. The
        ''' helpers below only append and never replace an existing parameter.
        ''' </summary>
        Public MustOverride Sub AddParameters(cmd As SqlClient.SqlCommand, ent As T)

        Public Sub AddStringParameter(cmd As SqlClient.SqlCommand, field As String, value As String)
            If value = Nothing Then
                cmd.Parameters.Add(field, SqlDbType.NVarChar).Value = DBNull.Value
            Else
                cmd.Parameters.Add(field, SqlDbType.NVarChar).Value = value
            End If
        End Sub

        Public Sub AddTextParameter(cmd As SqlClient.SqlCommand, field As String, value As String)
            If value = Nothing Then
                cmd.Parameters.Add(field, SqlDbType.NVarChar).Value = DBNull.Value
            Else
                cmd.Parameters.Add(field, SqlDbType.NVarChar).Value = value
            End If
        End Sub

        Public Sub AddIntegerParameter(cmd As SqlClient.SqlCommand, field As String, value As Integer)
            cmd.Parameters.Add(field, SqlDbType.Int).Value = value
        End Sub

        Public Sub AddDoubleParameter(cmd As SqlClient.SqlCommand, field As String, value As Double)
            ' SQL Server float cannot hold infinities or NaN, so +∞ is clamped to Double.MaxValue,
            ' −∞ to Double.MinValue, and NaN is sent as 0. For example, 1/0.0 is stored as about
            ' 1.797E+308.
            If Double.IsPositiveInfinity(value) Then
                cmd.Parameters.Add(field, SqlDbType.Float).Value = Double.MaxValue
            ElseIf Double.IsNegativeInfinity(value) Then
                cmd.Parameters.Add(field, SqlDbType.Float).Value = Double.MinValue
            ElseIf Double.IsNaN(value) Then
                cmd.Parameters.Add(field, SqlDbType.Float).Value = 0
            Else
                cmd.Parameters.Add(field, SqlDbType.Float).Value = value
            End If
        End Sub

        Public Sub AddDateTimeParameter(cmd As SqlClient.SqlCommand, field As String, value As Date)
            ' A Date equal to Nothing is the default Date value, and it is stored as NULL instead
            ' of as a real timestamp.
            If value = Nothing Then
                cmd.Parameters.Add(field, SqlDbType.DateTime2).Value = DBNull.Value
            Else
                cmd.Parameters.Add(field, SqlDbType.DateTime2).Value = value
            End If
        End Sub

        Public Sub AddDateParameter(cmd As SqlClient.SqlCommand, field As String, value As Date)
            If value = Nothing Then
                cmd.Parameters.Add(field, SqlDbType.DateTime2).Value = DBNull.Value
            Else
                ' Only the date part is sent, with its time set to midnight, even though the
                ' column type is DateTime2.
                cmd.Parameters.Add(field, SqlDbType.DateTime2).Value = value.Date
            End If
        End Sub

        Public Sub AddTimeParameter(cmd As SqlClient.SqlCommand, field As String, value As TimeOnly)
            If value = Nothing Then
                cmd.Parameters.Add(field, SqlDbType.Time).Value = DBNull.Value
            Else
                ' Converted to a TimeSpan, the CLR type used for Time parameters.
                cmd.Parameters.Add(field, SqlDbType.Time).Value = value.ToTimeSpan
            End If
        End Sub

        Public Sub AddColorParameter(cmd As SqlClient.SqlCommand, field As String, value As Color)
            If value = Nothing Then
                cmd.Parameters.Add(field, SqlDbType.Int).Value = DBNull.Value
            Else
                ' ToArgb packs alpha, red, green and blue into one 32-bit Int. Opaque red (A=255,
                ' R=255, G=0, B=0) becomes &HFFFF0000, which is -65536.
                cmd.Parameters.Add(field, SqlDbType.Int).Value = value.ToArgb
            End If
        End Sub

        Public Sub AddBooleanParameter(cmd As SqlClient.SqlCommand, field As String, value As Boolean)
            cmd.Parameters.Add(field, SqlDbType.Bit).Value = value
        End Sub

        Public Sub AddBitmapParameter(cmd As SqlClient.SqlCommand, field As String, value As Bitmap)
            If value Is Nothing Then
                cmd.Parameters.Add(field, SqlDbType.Binary).Value = DBNull.Value
            Else
                Using m = New IO.MemoryStream()
                    ' The image is re-encoded as JPEG whatever its source format, and these bytes
                    ' are what the parameter receives.
                    value.Save(m, System.Drawing.Imaging.ImageFormat.Jpeg)

                    ' store image in cache
                    If DataDirectoryHelper.DataDirectory IsNot Nothing Then
                        ' The cache file name comes from the hash of the encoded JPEG bytes.
                        ' Identical images therefore share one file, and an existing file is never
                        ' rewritten.
                        Dim img_hash = m.ToArray.GetHashSHA1
                        Dim f = IO.Path.Combine(DataDirectoryHelper.GetImageCacheDir, $"{img_hash}.jpg")

                        If Not IO.File.Exists(f) Then
                            value.Save(f, System.Drawing.Imaging.ImageFormat.Jpeg)
                        End If
                    End If

                    cmd.Parameters.Add(field, SqlDbType.Binary).Value = m.ToArray()
                End Using
            End If
        End Sub

        Public Sub AddEnumParameter(cmd As SqlClient.SqlCommand, field As String, value As EnumFieldItem)
            If value = Nothing Then
                cmd.Parameters.Add(field, SqlDbType.Int).Value = DBNull.Value
            Else
                ' The item's Key is stored as the Int, so reading the value back needs the same
                ' key-to-item mapping.
                cmd.Parameters.Add(field, SqlDbType.Int).Value = value.Key
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Fixes T to DynamicEntityBase, so converters for dynamic entities only have to implement
    ''' AddParameters.
    ''' </summary>
    Public MustInherit Class EntityParameterConverter
        Inherits BaseParameterConverter(Of DynamicEntityBase)

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

    End Class
End Namespace
