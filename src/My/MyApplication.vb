Imports System.Runtime.CompilerServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices.Marshal
Imports SldWorks

Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The add-in's own assembly. The base reads the entry assembly, which is the host's
        ''' whenever the host is a .NET program.
        ''' </summary>
        Public Shadows ReadOnly Property Info() As AssemblyInfo
            Get
                Return New AssemblyInfo(GetType(MyApplication).Assembly)
            End Get
        End Property
    End Class
End Namespace
