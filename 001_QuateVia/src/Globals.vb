''' <summary>
''' Holds the current RegTry (set by its constructor).
''' </summary>
Friend Module Globals
    Friend rt As RegTry
End Module
