''' <summary>
''' Implementers expose one parameterless hook, FirstShown, which takes no arguments and returns
''' nothing.
''' </summary>
Public Interface ISummaryTabPage

    Sub FirstShown()

End Interface
