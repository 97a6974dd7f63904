Public Class Globals
    ''' <summary>
    ''' Shared in memory by all code. False until something sets it.
    ''' </summary>
    Public Shared ShowSplashScreen As Boolean
End Class
