Namespace KeyValueSetting
''' <summary>
''' Length limits for setting keys and string values, shared by every derived settings class.
''' </summary>
Public MustInherit Class BaseKeyValuesSettings
  Public Const KEY_MAX_LENGTH As Integer = 255
  Public Const VALUE_STRING_MAX_LENGTH As Integer = 1000
End Class
End Namespace
