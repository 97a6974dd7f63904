<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the add-in as the host does: settings stored as Setup stores them, a menu file in a
''' folder of the test's own, the stand-in SldWorks and its menu bar.
''' </summary>
Friend Module TestHost
    Public ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "swxmenue-tests")).FullName

    Sub Store(ByVal menuFile As String, Optional ByVal splash As String = "0")
        SaveSetting("BRAVIBEX", "Einstellungen", "SWX-USERMENUFILE", menuFile)
        SaveSetting("BRAVIBEX", "Einstellungen", "SWX-MACRO-PATH", Folder)
        SaveSetting("BRAVIBEX", "Einstellungen", "SWX-VB-PATH", Folder)
        SaveSetting("BRAVIBEX", "Einstellungen", "SWX-USERMENUE-SHOWSPLASHSCREEN", splash)
    End Sub

    Function MenuFile(ByVal ParamArray lines() As String) As String
        Dim file As String = Path.Combine(Folder, "test.men")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    Function Connect(ByVal sw As SldWorks.SldWorks) As SWXMenue.SWXMenue.SWXMenue
        Dim addin As New SWXMenue.SWXMenue.SWXMenue()
        addin.ConnectToSW(sw, 7)
        Return addin
    End Function

    Function Menu(ByVal sw As SldWorks.SldWorks, ByVal name As String) As ToolStripMenuItem
        Return sw.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(m) m.Text = name)
    End Function

    ''' <summary>Item labels, "--" for a separator, and "-" after a disabled item.</summary>
    Function Labels(ByVal menu As ToolStripMenuItem) As String()
        Return menu.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) If(TypeOf i Is ToolStripSeparator, "--", i.Text & If(i.Enabled, "", "-"))).ToArray()
    End Function

    Sub Click(ByVal sw As SldWorks.SldWorks, ByVal menuName As String, ByVal item As String)
        Menu(sw, menuName).DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = item).PerformClick()
    End Sub
End Module

''' <summary>
''' Answers, in order, the windows that the code under test opens: each newly visible form gets
''' the next answer, posted to it from a timer on the test's thread, so a modal dialog never hangs
''' a test. A form left without an answer is closed. Opened lists the captions seen.
''' </summary>
Friend Class DialogAnswers
    Implements IDisposable

    Public ReadOnly Opened As New List(Of String)
    Private ReadOnly answers As Queue(Of Action(Of Form))
    Private ReadOnly handled As New List(Of Form)
    Private WithEvents timer As New Timer With {.Interval = 50}

    Sub New(ByVal ParamArray answers() As Action(Of Form))
        Me.answers = New Queue(Of Action(Of Form))(answers)
        handled.AddRange(Application.OpenForms.Cast(Of Form))
        timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso Not handled.Contains(f) Then
                handled.Add(f)
                Opened.Add(f.Text)
                Dim answer As Action(Of Form) = If(answers.Count > 0, answers.Dequeue(), Sub(form) form.Close())
                f.BeginInvoke(Sub() answer(f))
                Return
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
