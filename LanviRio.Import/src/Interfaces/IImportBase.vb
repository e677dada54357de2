Namespace Interfaces
''' <summary>
''' What every import plug-in shows of itself (the IPlugin members: Name, Description, Category,
''' Image); the import browser lists it by these.
''' </summary>
Public Interface IImportBase
    Inherits Plugin.IPlugin

End Interface
End Namespace
