''' <summary>
''' Holds the current RegTry (set by its constructor).
''' </summary>
Friend Module Evrazo
    Friend rt As RegTry
End Module
