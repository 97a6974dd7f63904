' Stand-in for the SolidWorks document interop types (ModelDoc2, PartDoc, AssemblyDoc, DrawingDoc):
' a document has a title, a type and its place in the host's list, and raises the two events the
' add-in listens to. There is no geometry.
Namespace SldWorks
    Public Class ModelDoc2
        Public Event DestroyNotify()
        Public Event NewSelectionNotify()

        Private ReadOnly host As SldWorks
        Private ReadOnly title As String
        Private ReadOnly docType As Integer

        Protected Sub New(ByVal host As SldWorks, ByVal title As String, ByVal docType As Integer)
            Me.host = host
            Me.title = title
            Me.docType = docType
        End Sub

        Public Function GetTitle() As String
            Return title
        End Function

        Public Function GetNext() As Object
            Return host.NextDocument(Me)
        End Function

        ''' <summary>1 part, 2 assembly, 3 drawing.</summary>
        Public Shadows Function [GetType]() As Integer
            Return docType
        End Function

        Friend Sub Close()
            RaiseEvent DestroyNotify()
        End Sub

        Friend Sub SelectSomething()
            RaiseEvent NewSelectionNotify()
        End Sub
    End Class

    Public Class PartDoc
        Inherits ModelDoc2
        Friend Sub New(ByVal host As SldWorks, ByVal title As String)
            MyBase.New(host, title, 1)
        End Sub
    End Class

    Public Class AssemblyDoc
        Inherits ModelDoc2
        Friend Sub New(ByVal host As SldWorks, ByVal title As String)
            MyBase.New(host, title, 2)
        End Sub
    End Class

    Public Class DrawingDoc
        Inherits ModelDoc2
        Friend Sub New(ByVal host As SldWorks, ByVal title As String)
            MyBase.New(host, title, 3)
        End Sub
    End Class
End Namespace
