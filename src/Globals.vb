''' <summary>
''' Holds the splash-screen flag the about box reads and writes.
''' </summary>
Public Module Globals
    Public ShowSplashScreen As Boolean
End Module
