''' <summary>
''' Creates a Microsoft SQL DataAcces
''' </summary>
''' <remarks></remarks>
Public Class MssqlDataAccesCreator
  ''' <summary>
  ''' Shows the SQL Server connection dialog modally; returns its DatabaseConnection only when it
  ''' closes with OK, otherwise Nothing.
  ''' </summary>
  Public Shared Function Create() As Domain.IDatabaseConnection
    Dim result As Domain.IDatabaseConnection = Nothing


    ' Using disposes the dialog once the connection has been read from it.
    Using f As New FrmMssqlConnectionInfo
      If f.ShowDialog() = DialogResult.OK Then 'The connection succeeded
        result = f.DatabaseConnection
      End If
    End Using

    If result IsNot Nothing Then
      Return result
    Else
      Return Nothing
    End If

  End Function
End Class
