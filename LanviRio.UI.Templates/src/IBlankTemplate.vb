''' <summary>
''' Marks the blank template; ManifestTemplateFactory lists it only when asked to show the blank
''' template (the Editor).
''' </summary>
Public Interface IBlankTemplate

End Interface
