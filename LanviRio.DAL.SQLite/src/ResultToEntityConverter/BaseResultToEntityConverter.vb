Imports LanviRio.Domain.FieldDefinition
Imports System.Data.SQLite
Imports System.Drawing
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports System.IO
Imports System.Text
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.EntityProperty


Namespace ResultToEntityConverter



    ''' <summary>
    ''' Generic base for every converter. Subclasses implement two ConvertToEntityBase overloads,
    ''' one that creates a new T and one that fills a given T, using the public typed helpers
    ''' declared here, which generated IL also finds by name. Each helper takes the reader and a
    ''' zero-based column index and turns DBNull into the type's default, such as Nothing, False, 0
    ''' or an empty Color. GetBitmap also keeps decoded images on disk, named after a hash of their
    ''' stored bytes.
    ''' </summary>
    Public MustInherit Class BaseResultToEntityConverter(Of T)

        ''' <summary>
        ''' Start has no effect on a running stopwatch and it is never reset, so it measures time
        ''' since the first GetBitmap call on this converter, and new cache files are written only
        ''' within the first 300 ms.
        ''' </summary>
        Private ReadOnly imageCacheStopwatch As New Stopwatch()

        ''' <summary>
        ''' GetBitmap only checks this for Nothing, and without it the disk cache is skipped.
        ''' </summary>
        Public Property DataConnection As DatabaseConnection

        Public MustOverride Function ConvertToEntityBase(dr As SQLiteDataReader) As T

        Public MustOverride Function ConvertToEntityBase(dr As SQLiteDataReader, ent As T) As T

        '' Methods to be used in generated code

        Public Function IsNotDbNull(dr As SQLiteDataReader, offset As Integer) As Boolean
            Return (Not dr.IsDBNull(offset))
        End Function

        Public Function GetString(dr As SQLiteDataReader, offset As Integer) As String
            Return If(dr.IsDBNull(offset), Nothing, dr.GetString(offset))
        End Function

        Public Function GetChar(dr As SQLiteDataReader, offset As Integer) As Char
            ' Returns the first character of the text, and an empty string throws because index 0
            ' does not exist.
            Return If(dr.IsDBNull(offset), Nothing, dr.GetString(offset)(0))
        End Function

        Public Function GetBoolean(dr As SQLiteDataReader, offset As Integer) As Boolean
            Return If(dr.IsDBNull(offset), False, dr.GetBoolean(offset))
        End Function

        Public Function GetInteger(dr As SQLiteDataReader, offset As Integer) As Integer
            ' A NULL column yields 0, so callers cannot tell NULL from a stored 0, and the same
            ' holds for GetDouble.
            Return If(dr.IsDBNull(offset), Nothing, dr.GetInt32(offset))
        End Function

        Public Function GetDouble(dr As SQLiteDataReader, offset As Integer) As Double
            Return If(dr.IsDBNull(offset), Nothing, dr.GetDouble(offset))
        End Function

        Public Function GetDate(dr As SQLiteDataReader, offset As Integer) As Date
            Return If(dr.IsDBNull(offset), Nothing, dr.GetDateTime(offset))
        End Function

        Public Function GetTime(dr As SQLiteDataReader, offset As Integer) As TimeOnly
            ' Keeps only the time of day from the stored date-time value.
            Return If(dr.IsDBNull(offset), Nothing, TimeOnly.FromDateTime(dr.GetDateTime(offset)))
        End Function

        Public Function GetColor(dr As SQLiteDataReader, offset As Integer) As Color
            ' The column holds the colour as one 32-bit ARGB integer.
            Return If(dr.IsDBNull(offset), Nothing, Color.FromArgb(dr.GetInt32(offset)))
        End Function

        Public Function GetBitmap(dr As SQLiteDataReader, offset As Integer) As Bitmap
            imageCacheStopwatch.Start()
            If dr.IsDBNull(offset) Then
                Return Nothing
            End If

            ' The raw value is cast to a byte array, so a column that is not a blob throws
            ' InvalidCastException.
            Dim jpegBytes = DirectCast(dr(offset), Byte())
            Dim imageCacheFilePath As String = Nothing
            If DataDirectoryHelper.DataDirectory IsNot Nothing Then
                ' The file name is derived from the byte content, so rows holding the same image
                ' bytes share one cache file.
                imageCacheFilePath = Path.Combine(DataDirectoryHelper.GetImageCacheDir, jpegBytes.GetHashSHA1 + ".jpg")
            End If

            If DataConnection IsNot Nothing AndAlso imageCacheFilePath IsNot Nothing Then
                If File.Exists(imageCacheFilePath) Then
                    Return New Bitmap(imageCacheFilePath)
                Else
                    Dim bm = New Bitmap(New MemoryStream(jpegBytes, False))
                    ' Decoded images are always returned, but they are saved to the cache only
                    ' while the stopwatch is under 300 ms.
                    If imageCacheStopwatch.ElapsedMilliseconds < 300 Then
                        bm.Save(imageCacheFilePath, Imaging.ImageFormat.Jpeg)
                        Console.WriteLine(imageCacheStopwatch.ElapsedMilliseconds)
                    End If
                    Return bm
                End If
            Else
                ' Without a data directory or connection, every call decodes the bytes again.
                Return New Bitmap(New MemoryStream(jpegBytes, False))
            End If
        End Function

        Public Function GetEnumItem(dr As SQLiteDataReader, offsetId As Integer, offsetValue As Integer) As EnumFieldItem

            If dr.IsDBNull(offsetId) Then
                Return Nothing
            Else
                ' A NULL id returns Nothing whatever the text column holds.
                Return New EnumFieldItem(dr.GetInt32(offsetId), dr.GetString(offsetValue))
            End If

        End Function

    End Class

End Namespace
