''' <summary>
''' What every export, print and import plug-in shows of itself: the plug-in menus, the browser
''' dialog and the toolbar buttons list it by Name, Description, Category and Image.
''' </summary>
Public Interface IPlugin
    ReadOnly Property Name As String
    ReadOnly Property Description As String
    ReadOnly Property Category As String
    ReadOnly Property Image As Image
End Interface
