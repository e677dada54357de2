Imports LanviRio.Plugin

Namespace Interfaces
    ''' <summary>
    ''' What every export plug-in shows of itself (the IPlugin members: Name, Description,
    ''' Category, Image); the export menu, the dialog and the toolbar list it by these.
    ''' </summary>
    Public Interface IBaseExportCommon
        Inherits IPlugin

    End Interface
End Namespace
