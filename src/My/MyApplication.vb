Imports System.Runtime.CompilerServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices.Marshal
Imports SldWorks

Namespace My
    Partial Friend Class MyApplication

    End Class
End Namespace
