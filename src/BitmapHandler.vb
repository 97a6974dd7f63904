' Writes embedded bitmap resources out to temporary files and deletes those files again. Each
' created path is recorded in the files list. CleanFiles, which Dispose also runs, deletes and
' drops every recorded entry, so a returned path stays valid only until the handler is disposed.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Runtime
Public Class BitmapHandler
    Implements IDisposable

    Private files As ArrayList
    Public Sub New()
        files = New ArrayList
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        CleanFiles()
    End Sub

    ' Helper function that creates bitmap files from resource based bitmap
    Public Function CreateFileFromResourceBitmap(ByVal bitmapName As String) As String
        ' GetTempFileName already creates an empty file, and recording it before the save means
        ' cleanup removes it even if the save fails.
        Dim tmpFileName As String = System.IO.Path.GetTempFileName()
        ' Keep all created files to handle proper cleanup at the end of the 
        ' userAddin session
        files.Add(tmpFileName)

        Dim executingAssembly As [Assembly] = [Assembly].GetAssembly(Me.GetType())
        Dim resourceStream As Stream = executingAssembly.GetManifestResourceStream(bitmapName)
        Dim resourceBitmap As New Bitmap(resourceStream)
        Try
            resourceBitmap.Save(tmpFileName)

            Return tmpFileName
        Catch ex1 As Exception
            Return ""
        Finally
            resourceBitmap.Dispose()
            executingAssembly = Nothing
            resourceStream.Close()
            resourceStream = Nothing
        End Try
    End Function

    Public Function CleanFiles() As Boolean
        ' Each pass drops the first entry whether or not the delete succeeds, so the loop always
        ' ends with the list empty.
        Do While files.Count > 0
            ' Actual cleanup of files
            Try
                Dim tempFile As String = CStr(files(0))
                File.Delete(tempFile)
                files.RemoveAt(0)
            Catch ex As Exception
                ' just eat it
                files.RemoveAt(0)
            End Try
        Loop
    End Function
End Class
