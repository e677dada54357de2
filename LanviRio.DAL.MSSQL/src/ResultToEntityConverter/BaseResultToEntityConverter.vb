Imports LanviRio.Common.Helpers
Imports System.Drawing
Imports System.Drawing.Imaging
Imports LanviRio.Common.Extensions
Imports System.IO
Imports Microsoft.Data.SqlClient
Imports LanviRio.Common

Namespace ResultToEntityConverter
''' <summary>
''' Base for all converters: subclasses map a SqlDataReader row to T, and the Get helpers read one
''' column by index, turning NULL into the type's default instead of throwing.
''' </summary>
Public MustInherit Class BaseResultToEntityConverter(Of T)

    ''' <summary>
    ''' Only checked for Nothing, in GetBitmap, to decide whether decoded images are cached on disk.
    ''' </summary>
    Property DataConnection As DatabaseConnection


    Public MustOverride Function ConvertToEntityBase(dr As SqlDataReader) As T

    ''' <summary>
    ''' Fills a given instance instead of creating one; the emitted converters' reader-only overload
    ''' delegates here.
    ''' </summary>
    Public MustOverride Function ConvertToEntityBase(dr As SqlDataReader, ent As T) As T

    Function IsNotDbNull(dr As SqlDataReader, offset As Integer) As Boolean
        Return Not dr.IsDBNull(offset)
    End Function

    Function GetString(dr As SqlDataReader, offset As Integer) As String
        Return If(dr.IsDBNull(offset), Nothing, dr.GetString(offset))
    End Function

    Function GetChar(dr As SqlDataReader, offset As Integer) As Char
        ' NULL gives Chr(0) here, and False in GetBoolean below.
        Return If(dr.IsDBNull(offset), Nothing, CChar(dr.GetString(offset)))
    End Function

    Function GetBoolean(dr As SqlDataReader, offset As Integer) As Boolean
        Return If(dr.IsDBNull(offset), Nothing, dr.GetBoolean(offset))
    End Function

    ''' <summary>
    ''' Widens a smallint column to Int32; NULL gives 0.
    ''' </summary>
    Function GetInt16(dr As SqlDataReader, offset As Integer) As Int32
        Return If(dr.IsDBNull(offset), 0, dr.GetInt16(offset))
    End Function

    Function GetInt32(dr As SqlDataReader, offset As Integer) As Int32
        Return If(dr.IsDBNull(offset), 0, dr.GetInt32(offset))
    End Function

    Function GetInteger(dr As SqlDataReader, offset As Integer) As Int32
        Return If(dr.IsDBNull(offset), 0, dr.GetInt32(offset))
    End Function

    Function GetDouble(dr As SqlDataReader, offset As Integer) As Double
        If dr.IsDBNull(offset) Then Return Nothing
        Dim dbValue = dr.GetDouble(offset)
        ' The extreme values act as stored infinities: Double.MinValue reads as NegativeInfinity
        ' and Double.MaxValue as PositiveInfinity, while NULL gives 0.
        If dbValue = Double.MinValue Then
            Return Double.NegativeInfinity
        ElseIf dbValue = Double.MaxValue Then
            Return Double.PositiveInfinity
        Else
            Return dr.GetDouble(offset)
        End If

    End Function

    ''' <summary>
    ''' NULL gives the default Date here, midnight in GetTime and Color.Empty in GetColor.
    ''' </summary>
    Function GetDate(dr As SqlDataReader, offset As Integer) As Date
        Return If(dr.IsDBNull(offset), Nothing, dr.GetDateTime(offset))
    End Function

    Function GetTime(dr As SqlDataReader, offset As Integer) As TimeOnly
        Return If(dr.IsDBNull(offset), Nothing, TimeOnly.FromTimeSpan(dr.GetTimeSpan(offset)))
    End Function

    Function GetColor(dr As SqlDataReader, offset As Integer) As Color
        ' The column holds a 32-bit ARGB value passed to Color.FromArgb.
        Return If(dr.IsDBNull(offset), Nothing, Color.FromArgb(dr.GetInt32(offset)))
    End Function

    ''' <summary>
    ''' Started on the first GetBitmap call and never stopped or reset, so it measures the time
    ''' since that first call for the life of the converter.
    ''' </summary>
    Private ReadOnly imageCacheStopwatch As New Stopwatch
    Function GetBitmap(dr As SqlDataReader, offset As Integer) As Drawing.Bitmap

        imageCacheStopwatch.Start()
        If dr.IsDBNull(offset) Then

            Return Nothing

        Else

            Dim imageData = DirectCast(dr(offset), Byte())
            Dim cacheDir As String = Nothing
            ' The cache file name is the SHA-1 hash of the image bytes plus .jpg, so identical
            ' pictures share one file; with no data directory there is no cache path.
            If DataDirectoryHelper.DataDirectory IsNot Nothing Then cacheDir = Path.Combine(DataDirectoryHelper.GetImageCacheDir, imageData.GetHashSHA1 & ".jpg")

            If DataConnection IsNot Nothing AndAlso cacheDir IsNot Nothing Then

                'Cache logic

                If IO.File.Exists(cacheDir) Then
                    'The cache file exists, load it from disk
                    Return New Bitmap(cacheDir)
                Else

                    'Get image from database
                    Dim img = New Bitmap(New MemoryStream(imageData, False))

                    ' New images are written to the cache only within 300 ms of the first
                    ' GetBitmap call: e.g. a call at 120 ms saves and one at 450 ms only decodes.
                    ' Cached copies are re-encoded as JPEG.
                    If imageCacheStopwatch.ElapsedMilliseconds < 300 Then
                        img.Save(cacheDir, ImageFormat.Jpeg)
                        Console.WriteLine(imageCacheStopwatch.ElapsedMilliseconds)
                    End If

                    Return img
                End If

            Else

                Return New Bitmap(New MemoryStream(imageData, False))

            End If

        End If

    End Function

    ''' <summary>
    ''' Reads two columns, the item id and its text; a NULL id gives Nothing, but the text column
    ''' has no NULL check.
    ''' </summary>
    Function GetEnumItem(dr As SqlDataReader, offsetId As Integer, offsetValue As Integer) As Domain.FieldDefinition.EnumFieldItem

        If dr.IsDBNull(offsetId) Then
            Return Nothing
        Else
            Return New Domain.FieldDefinition.EnumFieldItem(dr.GetInt32(offsetId), dr.GetString(offsetValue))
        End If

    End Function

End Class
End Namespace
