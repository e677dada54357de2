Imports LanviRio.Domain

''' <summary>
''' Implements IDatabaseConnection with no connection behind it: every property getter throws
''' NotImplementedException when read, and Validate adds nothing to the result.
''' </summary>
Public Class DummyDataAccessConnectionInfoEditor
   Implements IDatabaseConnection

   Public ReadOnly Property Extension As String Implements IDatabaseConnection.Extension
      Get
         Throw New NotImplementedException()
      End Get
   End Property

   Public ReadOnly Property DatabaseEngineName As String Implements IDatabaseConnection.DatabaseEngineName
      Get
         Throw New NotImplementedException()
      End Get
   End Property

   Public ReadOnly Property SupportBackups As Boolean Implements IDatabaseConnection.SupportBackups
      Get
         Throw New NotImplementedException()
      End Get
   End Property

   Private ReadOnly Property IDatabaseConnection_Path As String Implements IDatabaseConnection.Path
      Get
         Throw New NotImplementedException()
      End Get
   End Property

   Private ReadOnly Property IDatabaseConnection_ConnectionString As String Implements IDatabaseConnection.ConnectionString
      Get
         Throw New NotImplementedException()
      End Get
   End Property

   ''' <summary>
   ''' Leaves the validation result as it was, so this object never reports an error.
   ''' </summary>
   Private Sub IDatabaseConnection_Validate(ByVal validationresult As Common.ValidationResult) Implements IDatabaseConnection.Validate
   End Sub
End Class
