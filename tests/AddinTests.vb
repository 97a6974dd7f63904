Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' Exercises the add-in through TestHost and the SldWorks window. Each test stores settings and a
''' menu file, connects a new add-in, then checks the rebuilt menu bar, the window captions
''' DialogAnswers recorded in order, and the stored settings. Store has to run before Connect,
''' because the tests expect the menus to exist as soon as ConnectToSW returns. All tests share the
''' same settings keys and folder, so each one overwrites what the previous one left. Reflection
''' reads the add-in's private openDocs table and the documents' event fields.
''' </summary>
Public Class AddinTests
    Private ReadOnly addinType As Type = GetType(SWXMenue.SWXMenue.SWXMenue)

    <Fact>
    Public Sub LoadBuildsEachMenuFromTheFileWithEntriesEnabledByContext()
        ' The comment line yields no entry, MENUE:Werkzeuge names the menu Werkzeuge instead of
        ' the USER seen in other tests, and "--" becomes a separator; the add-in appends its own
        ' separator and ShowSettings item.
        Store(MenuFile("# Kommentar", "MENUE:Werkzeuge", "Start|N||x.bat", "Teil|T||x.bat", "--", "Baugruppe|B||x.bat", "Zeichnung|Z||x.bat"))
        Using sw As New SldWorks.SldWorks(), dialogs As New DialogAnswers()
            Connect(sw)
            ' With no document open, only the N entry is enabled. Each click below makes a new
            ' document of the next type active, and only the entry whose second field matches it
            ' stays enabled: T for a part, B for an assembly, Z for a drawing.
            Assert.Equal({"Start", "Teil-", "--", "Baugruppe-", "Zeichnung-", "--", "ShowSettings"}, Labels(Menu(sw, "Werkzeuge")))
            Click(sw, "Datei", "Neues Teil")
            Assert.Equal({"Start-", "Teil", "--", "Baugruppe-", "Zeichnung-", "--", "ShowSettings"}, Labels(Menu(sw, "Werkzeuge")))
            Click(sw, "Datei", "Neue Baugruppe")
            Assert.Equal({"Start-", "Teil-", "--", "Baugruppe", "Zeichnung-", "--", "ShowSettings"}, Labels(Menu(sw, "Werkzeuge")))
            Click(sw, "Datei", "Neue Zeichnung")
            Assert.Equal({"Start-", "Teil-", "--", "Baugruppe-", "Zeichnung", "--", "ShowSettings"}, Labels(Menu(sw, "Werkzeuge")))
            Assert.Empty(dialogs.Opened)
        End Using
    End Sub

    <Fact>
    Public Sub ReadingKeepsThirtyEntriesAndAnEmptyHintLeavesTheEntryEnabled()
        ' The fifth field of this entry is empty, and item 0 shows that it stays enabled although
        ' T would otherwise need an open part.
        Dim lines As New List(Of String) From {"Leer|T||x.bat|"}
        For i As Integer = 2 To 31
            lines.Add("E" & i & "|T||x.bat")
        Next
        Store(MenuFile(lines.ToArray()))
        Using sw As New SldWorks.SldWorks(), dialogs As New DialogAnswers()
            Connect(sw)
            Dim items As String() = Labels(Menu(sw, "USER"))
            ' Thirty-one entries are written, but 32 items means 30 entries plus the separator and
            ' ShowSettings, so E31 is dropped and E30 is the last one kept.
            Assert.Equal(32, items.Length)
            Assert.Equal({"Leer", "E30-", "--", "ShowSettings"}, {items(0), items(29), items(30), items(31)})
            Assert.Empty(dialogs.Opened)
        End Using
    End Sub

    <Fact>
    Public Sub AFirstStartWithoutMenuFileShowsSetupAndLoadsTheFileSavedThere()
        Dim file As String = MenuFile("Hallo|N||x.bat")
        Store("")
        Dim restartHint As Boolean = True
        ' The answers run in order: the FEHLER! box is closed, then the setup form receives the
        ' prepared file and a blank second field and is confirmed with Button1.
        Using sw As New SldWorks.SldWorks(), dialogs As New DialogAnswers(
                Sub(box) box.Close(),
                Sub(form)
                    Dim setup As SWXMenue.SetupForm = form
                    restartHint = setup.lblRestart.Visible
                    setup.TextBox1.Text = file
                    setup.TextBox2.Text = " "
                    setup.Button1.PerformClick()
                End Sub)
            Connect(sw)
            Assert.Equal({"FEHLER!", "User-Menü: Setup"}, dialogs.Opened)
            ' The restart label stays hidden on a first start; the missing-file case below expects
            ' it visible.
            Assert.False(restartHint)
            Assert.Equal({"Hallo", "--", "ShowSettings"}, Labels(Menu(sw, "USER")))
            Assert.Equal(file, GetSetting("BRAVIBEX", "Einstellungen", "SWX-USERMENUFILE"))
            ' SWX-MACRO-PATH still holds the folder Store saved, even though TextBox2 was given a
            ' single space.
            Assert.Equal(Folder, GetSetting("BRAVIBEX", "Einstellungen", "SWX-MACRO-PATH"))
        End Using
    End Sub

    <Fact>
    Public Sub AMissingMenuFileShowsSetupWithTheStoredValuesAndAbbrechenSavesNothing()
        Dim missing As String = Path.Combine(Folder, "fehlt.men")
        Store(missing)
        Dim shown As String() = Nothing
        ' The untitled error box is closed, setup is cancelled with Button2 after TextBox1 was
        ' changed, and the USER-Menü box that follows is closed.
        Using sw As New SldWorks.SldWorks(), dialogs As New DialogAnswers(
                Sub(box) box.Close(),
                Sub(form)
                    Dim setup As SWXMenue.SetupForm = form
                    shown = {setup.TextBox1.Text, setup.TextBox2.Text, setup.TextBox3.Text, setup.lblRestart.Visible.ToString()}
                    setup.TextBox1.Text = "anders.men"
                    setup.Button2.PerformClick()
                End Sub,
                Sub(box) box.Close())
            Connect(sw)
            Assert.Equal({"", "User-Menü: Setup", "USER-Menü: Setup"}, dialogs.Opened)
            ' Setup opens with the stored menu file and both stored folder paths, and with its
            ' restart label shown.
            Assert.Equal({missing, Folder, Folder, "True"}, shown)
            ' Cancelling leaves the stored file unchanged, so the edit to TextBox1 is discarded
            ' and the menu keeps only the add-in's own items.
            Assert.Equal(missing, GetSetting("BRAVIBEX", "Einstellungen", "SWX-USERMENUFILE"))
            Assert.Equal({"--", "ShowSettings"}, Labels(Menu(sw, "USER")))
        End Using
    End Sub

    <Fact>
    Public Sub AnEntryRunsItsProgramWithItsArguments()
        Dim script As String = Path.Combine(Folder, "hallo.bat")
        Dim output As String = Path.Combine(Folder, "hallo.txt")
        File.Delete(output)
        ' The .bat file is a shell script made executable with chmod; it writes its first argument
        ' to hallo.txt.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo $1 > " & output & vbLf)
        Process.Start("chmod", "+x " & script).WaitForExit()
        ' %EXEPATH% has to resolve to the test folder where hallo.bat was written, and the word
        ' after the path is passed as the argument.
        Store(MenuFile("Hallo|N||%EXEPATH%/hallo.bat Welt"))
        Using sw As New SldWorks.SldWorks(), dialogs As New DialogAnswers()
            Connect(sw)
            Click(sw, "USER", "Hallo")
            Assert.Empty(dialogs.Opened)
        End Using
        ' The program runs on its own, so the test polls up to 100 times at 100 ms, about ten
        ' seconds, until the output appears.
        For i As Integer = 1 To 100
            If File.Exists(output) AndAlso File.ReadAllText(output) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("Welt", File.ReadAllText(output).Trim())
    End Sub

    <Fact>
    Public Sub AMacroEntryReachesTheHostsRunMacroAndEntriesThatCannotRunShowAnError()
        File.WriteAllText(Path.Combine(Folder, "m.swp"), "")
        Store(MenuFile("Makro|N||VBA:%MACROPATH%/m.swp@Modul1@main", "Programm|N||%EXEPATH%/fehlt.exe", "Fehlt|N||VBA:%MACROPATH%/fehlt.swp@Modul1@main", "Falsch|N||VBA:m.swp@main"))
        ' RunMacro writes its report to the console, so the output is captured here and restored
        ' in Finally for later tests.
        Dim console As New StringWriter()
        Dim original As TextWriter = System.Console.Out
        System.Console.SetOut(console)
        Try
            Using sw As New SldWorks.SldWorks(), dialogs As New DialogAnswers()
                Connect(sw)
                Click(sw, "USER", "Makro")
                ' VBA:file@module@procedure is split into RunMacro's three arguments, with
                ' %MACROPATH% expanded to the test folder.
                Assert.Contains(Path.Combine(Folder, "m.swp") & ", Modul Modul1, Prozedur main", console.ToString())
                Click(sw, "USER", "Programm")
                Click(sw, "USER", "Fehlt")
                Click(sw, "USER", "Falsch")
                ' The missing program and the missing macro file each show a box captioned USER,
                ' while Falsch, which has only file@procedure, shows FEHLER.
                Assert.Equal({"USER", "USER", "FEHLER"}, dialogs.Opened)
                ' A single report line shows that only Makro reached RunMacro; none of the failing
                ' entries called it.
                Assert.Single(console.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
            End Using
        Finally
            System.Console.SetOut(original)
        End Try
    End Sub

    <Fact>
    Public Sub TheSettingsWindowListsTheMenuFileAndOpensInfoAndSetup()
        Dim file As String = MenuFile("Hallo|N||x.bat")
        Store(file)
        Dim text As String = Nothing, picture As Drawing.Image = Nothing, product As String = Nothing, setupFile As String = Nothing
        ' The settings window reads its text and picture, opens the about box with Button1, then
        ' opens setup with btnSetup; the about box is closed, setup is cancelled, and the box that
        ' follows is closed.
        Using sw As New SldWorks.SldWorks(), dialogs As New DialogAnswers(
                Sub(form)
                    Dim settings As SWXMenue.ShowSettings = form
                    text = settings.TextBox1.Text
                    picture = settings.PictureBox1.Image
                    settings.Button1.PerformClick()
                    settings.btnSetup.PerformClick()
                End Sub,
                Sub(about)
                    product = CType(about, SWXMenue.AboutBox1).LabelProductName.Text
                    about.Close()
                End Sub,
                Sub(form)
                    Dim setup As SWXMenue.SetupForm = form
                    setupFile = setup.TextBox1.Text
                    setup.Button2.PerformClick()
                End Sub,
                Sub(box) box.Close())
            Connect(sw)
            Click(sw, "USER", "ShowSettings")
            Assert.Equal({"ShowSettings", "Info über SWXMenue", "User-Menü: Setup", "USER-Menü: Setup"}, dialogs.Opened)
        End Using
        ' The settings text shows the file path, then a blank line, then the file's content after
        ' the "Inhalt:" line, all joined with CRLF.
        Assert.Contains("MenüDatei: " & file & vbCrLf & vbCrLf & "Inhalt: " & vbCrLf & "Hallo|N||x.bat", text)
        Assert.NotNull(picture)
        Assert.Equal("SWXMenue", product)
        Assert.Equal(file, setupFile)
    End Sub

    <Fact>
    Public Sub TheSplashAboutBoxCountsDownAndItsCheckboxIsSavedWhenTheAddinUnloads()
        ' Splash setting "1" makes ConnectToSW show the about box; every other test stores the
        ' default "0".
        Store(MenuFile("Hallo|N||x.bat"), "1")
        Using sw As New SldWorks.SldWorks(), dialogs As New DialogAnswers()
            Dim addin As SWXMenue.SWXMenue.SWXMenue = Connect(sw)
            Dim about As SWXMenue.AboutBox1 = addin.myAboutBox
            Assert.True(about.Visible AndAlso about.Timer1.Enabled)
            Assert.Equal({"SWXMenue", "Version 1.2.0.0", "(c) BRAVIBEX", "USER-Menü für SolidWorks"},
                         {about.LabelProductName.Text, about.LabelVersion.Text, about.Labelcopyright.Text, about.TextBoxDescription.Text})
            about.CheckBox1.Checked = False
            about.Close()
            addin.DisconnectFromSW()
            ' DisconnectFromSW saves the unchecked box as "0" and removes the USER menu from the
            ' bar.
            Assert.Equal("0", GetSetting("BRAVIBEX", "Einstellungen", "SWX-USERMENUE-SHOWSPLASHSCREEN"))
            Assert.Null(Menu(sw, "USER"))
            Assert.Empty(dialogs.Opened)
        End Using
    End Sub

    ''' <summary>2 while the add-in listens to the document's two events, 0 once it stopped.</summary>
    Private Function Listeners(ByVal doc As Object) As Integer
        ' Reads by name the private delegate fields that Visual Basic keeps behind the two events;
        ' a field becomes Nothing once its last handler is removed, so the count drops from 2 to 0
        ' after detaching.
        Return {"DestroyNotifyEvent", "NewSelectionNotifyEvent"}.Count(Function(name) GetType(SldWorks.ModelDoc2).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(doc) IsNot Nothing)
    End Function

    <Fact>
    Public Sub EachOpenDocumentHasOneHandlerUntilItClosesOrTheAddinUnloads()
        Store(MenuFile("Hallo|N||x.bat"))
        Using sw As New SldWorks.SldWorks(), dialogs As New DialogAnswers()
            ' The part is opened before the add-in connects, so the assertion on openDocs below
            ' also checks that documents already open at connect time get a handler.
            Click(sw, "Datei", "Neues Teil")
            Dim addin As SWXMenue.SWXMenue.SWXMenue = Connect(sw)
            Click(sw, "Datei", "Neue Baugruppe")
            Click(sw, "Datei", "Neue Zeichnung")
            ' openDocs is keyed by the document itself, as the Contains check after closing relies
            ' on.
            Dim openDocs As Hashtable = addinType.GetField("openDocs", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(addin)
            Assert.Equal({"AssemblyEventHandler", "DrawingEventHandler", "PartEventHandler"}, openDocs.Values.Cast(Of Object).Select(Function(h) h.GetType().Name).OrderBy(Function(n) n))
            Dim part As Object = sw.GetFirstDocument()
            Dim drawing As Object = part.GetNext().GetNext()
            Assert.Equal(2, Listeners(drawing))

            ' Schließen closes the active document, which is the drawing opened last. Its
            ' DestroyNotify makes DrawingEventHandler detach itself and remove its openDocs entry.
            Click(sw, "Datei", "Schließen")
            Assert.Equal(2, openDocs.Count)
            Assert.False(openDocs.Contains(drawing))
            Assert.Equal(0, Listeners(drawing))

            addin.DisconnectFromSW()
            Assert.Equal(0, openDocs.Count)
            Assert.Equal(0, Listeners(part))
            ' Once disconnected, the add-in tracks no new documents, so opening and closing a part
            ' leaves openDocs empty.
            Click(sw, "Datei", "Neues Teil")
            Click(sw, "Datei", "Schließen")
            Assert.Equal(0, openDocs.Count)
            Assert.Empty(dialogs.Opened)
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationWritesTheAddinKeysAndUnregistrationDeletesThem()
        ' Both keys are named after the add-in class's GUID in braces. The machine key must carry
        ' the Title value, and the user startup key only has to exist.
        Dim machinePath As String = "SOFTWARE\SolidWorks\Addins\{" & addinType.GUID.ToString() & "}"
        Dim userPath As String = "Software\SolidWorks\AddInsStartup\{" & addinType.GUID.ToString() & "}"
        SWXMenue.SWXMenue.SWXMenue.RegisterFunction(addinType)
        Assert.Equal("SWXMenue", Registry.LocalMachine.OpenSubKey(machinePath).GetValue("Title"))
        Assert.NotNull(Registry.CurrentUser.OpenSubKey(userPath))
        SWXMenue.SWXMenue.SWXMenue.UnregisterFunction(addinType)
        Assert.Null(Registry.LocalMachine.OpenSubKey(machinePath))
        Assert.Null(Registry.CurrentUser.OpenSubKey(userPath))
    End Sub
End Class
