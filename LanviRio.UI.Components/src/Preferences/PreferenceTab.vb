Namespace Preferences

''' <summary>
''' Base of the pages shown in a preferences dialog (LoggingSettings is one). A page is a plain
''' user control; the designer of each page adds its own controls.
''' </summary>
Public Class PreferenceTab
    Inherits UserControl

End Class

End Namespace
