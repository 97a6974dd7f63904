' Stand-in for the SolidWorks add-in interface (SWPublished interop): only what the add-in implements.
Namespace SWPublished
    Public Interface SwAddin
        Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean
        Function DisconnectFromSW() As Boolean
    End Interface
End Namespace
