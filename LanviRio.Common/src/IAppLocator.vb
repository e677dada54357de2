''' <summary>
''' Contract only: a Boolean locate attempt and a parameterless not-found notice.
''' </summary>
Public Interface IAppLocator
    Function TryLocate() As Boolean
    Sub MessageBoxShowNotFound()
End Interface
