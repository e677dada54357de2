Imports System.Drawing

Namespace Helpers
  ''' <summary>
  ''' Provides helper methods for parsing different values to a display form
  ''' </summary>
  Public Class DisplayNameHelper

    ''' <summary>
    ''' Returns the text unchanged, including Nothing.
    ''' </summary>
    Public Shared Function ToDisplayNameString(value As String) As String
      Return value
    End Function


    Public Shared Function ToDisplayNameInteger(value As Integer) As String
      Return value.ToString
    End Function


    Public Shared Function ToDisplayNameDouble(value As Double) As String
      ' Formats with the current culture, so the decimal separator depends on the system.
      Return value.ToString
    End Function


    Public Shared Function ToDisplayNameDate(value As Date) As String
      ' Date.MinValue stands for an unset date and shows as Nothing. Other dates use the current
      ' culture's short date pattern.
      If value = Date.MinValue Then Return Nothing
      Return value.ToShortDateString
    End Function


    Public Shared Function ToDisplayNameColor(value As Color) As String
      Return value.ToString()
    End Function


    Public Shared Function ToDisplayNameBoolean(value As Boolean) As String
      Return value.ToString
    End Function


    Public Shared Function ToDisplayNamePicture(value As Bitmap) As String
      ' A missing picture shows as Nothing. Otherwise the text comes from ToString and not from
      ' the image content.
      If value Is Nothing Then Return Nothing
      Return value.ToString
    End Function


    Public Shared Function ToDisplayNameEnum(value As LanviRio.Domain.FieldDefinition.EnumFieldItem) As String
      ' Reads Value directly, so the item passed in must not be Nothing.
      Return value.Value

    End Function

  End Class
End Namespace
