Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite
Imports System.IO

Namespace ParameterConverter

    ''' <summary>
    ''' Holds one Add method per field kind. Each adds a parameter with the given name to the
    ''' command and sets its value; AddParameters in a derived class calls them for one entity of
    ''' type T.
    ''' </summary>
    Public MustInherit Class BaseParameterConverter(Of T)

        Private _Manifest As IManifest
        Private _ModifiedDate As Date

        Public MustOverride Sub AddParameters(cmd As SQLiteCommand, ent As T)

        Public Sub New(manifest As IManifest)
            _Manifest = manifest
        End Sub

        Public ReadOnly Property Manifest As IManifest
            Get
                Return _Manifest
            End Get
        End Property

        Public ReadOnly Property ModifiedDate As Date
            Get
                Return _ModifiedDate
            End Get
        End Property

        Public Sub AddStringParameter(cmd As SQLiteCommand, field As String, value As String)
            ' In Visual Basic a string equals Nothing when it is Nothing or empty, so an empty
            ' string also goes to the database as a null value.
            If value = Nothing Then
                cmd.Parameters.Add(field, DbType.String).Value = Nothing
                Exit Sub
            End If
            cmd.Parameters.Add(field, DbType.String).Value = value
        End Sub

        Public Sub AddIntegerParameter(cmd As SQLiteCommand, field As String, value As Integer)
            cmd.Parameters.Add(field, DbType.Int32).Value = value
        End Sub

        Public Sub AddDoubleParameter(cmd As SQLiteCommand, field As String, value As Double)
            ' NaN is stored as 0, so it cannot be told apart from a real zero when read back.
            If Double.IsNaN(value) Then
                cmd.Parameters.Add(field, DbType.Double).Value = 0
                Exit Sub
            End If

            cmd.Parameters.Add(field, DbType.Double).Value = value
        End Sub

        Public Sub AddDateParameter(cmd As SQLiteCommand, field As String, value As Date)
            ' Nothing for a Date is Date.MinValue, so that value stands for "no date" and is
            ' passed as null.
            If value = Nothing Then
                cmd.Parameters.Add(field, DbType.Date).Value = Nothing
                Exit Sub
            End If
            cmd.Parameters.Add(field, DbType.Date).Value = value
        End Sub


        Public Sub AddTimeParameter(cmd As SQLiteCommand, field As String, value As TimeOnly)
            If value = Nothing Then
                cmd.Parameters.Add(field, DbType.String).Value = Nothing
                Exit Sub
            End If
            ' Stored as text at second precision, so 14:05:09.750 becomes "14:05:09".
            cmd.Parameters.Add(field, DbType.String).Value = value.ToString("HH:mm:ss")
        End Sub

        Public Sub AddColorParameter(cmd As SQLiteCommand, field As String, value As Drawing.Color)
            ' An empty Color is passed as null; any other color becomes its 32-bit ARGB value, so
            ' opaque red (FF FF 00 00) gives -65536.
            If value = Nothing Then
                cmd.Parameters.Add(field, DbType.Int32).Value = Nothing
                Exit Sub
            End If
            cmd.Parameters.Add(field, DbType.Int32).Value = value.ToArgb
        End Sub

        Public Sub AddBooleanParameter(cmd As SQLiteCommand, field As String, value As Boolean)
            cmd.Parameters.Add(field, DbType.Boolean).Value = value
        End Sub

        Public Sub AddBitmapParameter(cmd As SQLiteCommand, field As String, value As Drawing.Bitmap)

            'The bitmap cant store as null in the database so NULL values have to be handled by the DBTYPE 
            If value Is Nothing Then
                cmd.Parameters.Add(field, DbType.Binary).Value = Nothing
                Exit Sub
            End If

            Using ms As New MemoryStream
                ' The bitmap is encoded to JPEG in memory. Those bytes are both hashed for the
                ' cache file name and put in the parameter, so the database holds the re-encoded
                ' JPEG rather than the original image data.
                value.Save(ms, Imaging.ImageFormat.Jpeg)

                ' A cache copy is written only when a data directory is set. A file whose SHA-1
                ' name already exists is not rewritten, so equal pictures share one cache file.
                If DataDirectoryHelper.DataDirectory IsNot Nothing Then

                    Dim data = ms.ToArray
                    Dim hash = data.GetHashSHA1

                    Dim path As String = IO.Path.Combine(DataDirectoryHelper.GetImageCacheDir, $"{hash}.jpg")

                    If Not IO.File.Exists(path) Then
                        'Creates the imagecache directory it does'nt exists
                        value.Save(path, Imaging.ImageFormat.Jpeg)
                    End If
                End If

                cmd.Parameters.Add(field, DbType.Binary).Value = ms.ToArray
            End Using

        End Sub

        Public Sub AddEnumParameter(cmd As SQLiteCommand, field As String, value As Domain.FieldDefinition.EnumFieldItem)

            'Null value must be handled ('entity.Value = Nothing)
            If value = Nothing Then
                cmd.Parameters.Add(field, DbType.Int32).Value = Nothing
                Exit Sub
            End If
            ' Only the item's Key is stored, as an Int32.
            cmd.Parameters.Add(field, DbType.Int32).Value = value.Key

        End Sub

    End Class

    ''' <summary>
    ''' Fixes T to DynamicEntityBase. The runtime-generated converters derive from this class, so
    ''' the entity argument of their AddParameters is a DynamicEntityBase.
    ''' </summary>
    Public MustInherit Class EntityParameterConverter
        Inherits BaseParameterConverter(Of DynamicEntityBase)

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

    End Class

End Namespace
