Namespace Toolbar
''' <summary>
''' Declares no members, so an instance carries no state and builds nothing.
''' </summary>
Public Class MutableToolbarItemDefinitonFactory

End Class
End Namespace
