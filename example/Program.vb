''' <summary>
''' Does the host's part and no more: loads the add-in into the stand-in SldWorks window and unloads
''' it when the window closes. /register and /unregister call the add-in's COM registration functions
''' as the registration tool would.
''' </summary>
Module Program
    <STAThread()> _
    Sub Main(ByVal args() As String)
        Dim addinType As Type = GetType(SWXMenue.SWXMenue.SWXMenue)
        If args.Length > 0 AndAlso args(0) = "/register" Then
            SWXMenue.SWXMenue.SWXMenue.RegisterFunction(addinType)
        ElseIf args.Length > 0 AndAlso args(0) = "/unregister" Then
            SWXMenue.SWXMenue.SWXMenue.UnregisterFunction(addinType)
        Else
            Dim sw As New SldWorks.SldWorks()
            Dim addin As SWPublished.SwAddin = New SWXMenue.SWXMenue.SWXMenue()
            addin.ConnectToSW(sw, 1)
            Application.Run(sw)
            addin.DisconnectFromSW()
        End If
    End Sub
End Module
