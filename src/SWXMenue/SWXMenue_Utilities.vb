' Builds a user-defined SolidWorks menu from a text file whose path is kept in the registry, and
' adds that menu in the main, part, assembly and drawing menu contexts. ConnectToSW drives
' startup: it stores the application and cookie, loads settings with GetRegistry, parses the file
' with ReadActionList into parallel arrays indexed from 1, and then AddMenus and BuildMenues turn
' each entry into menu items. Each item's callback name is "callback" plus its entry number.
' ExecProcedure later splits the stored raw line again to run a macro or start a program.
' Per-document event handlers are kept in openDocs, keyed by document, and DisconnectFromSW
' removes the menus, detaches the handlers and writes the splash flag back.
Imports System
Imports System.Runtime.InteropServices
Imports SldWorks
Imports SWPublished

Namespace SWXMenue
    Partial Public Class SWXMenue
#Region "addin methods"

        ''' <summary>
        ''' Created along with the add-in object; ConnectToSW shows it as a splash screen only when
        ''' the splash setting is on.
        ''' </summary>
        Public myAboutBox As New AboutBox1()
        ''' <summary>
        ''' Filled by GetRegistry; replaces the %EXEPATH% placeholder in bitmap paths and in program
        ''' calls.
        ''' </summary>
        Public ExecPath As String
        ''' <summary>
        ''' Filled by GetRegistry; replaces the %MACROPATH% placeholder in bitmap paths and in macro
        ''' calls.
        ''' </summary>
        Public MacroPath As String

        ''' <summary>
        ''' Groups nine icons; the constructor copies each argument into the field of the same name.
        ''' </summary>
        Structure MyIcons
            Public Application As Icon
            Public Asterisk As Icon
            Public [Error] As Icon
            Public Exclamation As Icon
            Public Hand As Icon
            Public Information As Icon
            Public Question As Icon
            Public Warning As Icon
            Public WinLogo As Icon
            Sub New(ByVal Application As Icon, ByVal Asterisk As Icon, ByVal [Error] As Icon, ByVal Exclamation As Icon, ByVal Hand As Icon, ByVal Information As Icon, ByVal Question As Icon, ByVal Warning As Icon, ByVal WinLogo As Icon)
                Me.Application = Application
                Me.Asterisk = Asterisk
                Me.Error = [Error]
                Me.Exclamation = Exclamation
                Me.Hand = Hand
                Me.Information = Information
                Me.Question = Question
                Me.Warning = Warning
                Me.WinLogo = WinLogo
            End Sub
        End Structure



        ''' <summary>
        ''' Declared WithEvents so the class can handle application events. It is set in ConnectToSW
        ''' and cleared in DisconnectFromSW, so every member that calls it must run between those
        ''' two.
        ''' </summary>
        Private WithEvents iSwApp As SldWorks.SldWorks

        ''' <summary>
        ''' The cookie SolidWorks passes to ConnectToSW; it goes to SetAddinCallbackInfo and to
        ''' every AddMenuItem call, which ties callbacks to this instance.
        ''' </summary>
        Private addinID As Integer
        Private toolbarID As Integer
        Private iBmp As BitmapHandler

        ''' <summary>
        ''' Maps each ModelDoc2 to its DocumentEventHandler. The Contains checks before adding stop
        ''' a document from getting a second handler.
        ''' </summary>
        Private openDocs As New Hashtable()
        Dim MenuFileName As String
        ''' <summary>
        ''' ActionList and the five arrays below are parallel, indexed 1 to the entry count from
        ''' ReadActionList, with index 0 left empty. ActionList holds the raw trimmed line and the
        ''' others hold its pipe-separated fields.
        ''' </summary>
        Private ActionList() As String
        Private ActionName() As String
        Private ActionBitmap() As String
        Private Action() As String
        Private ActionKontext() As String
        Private ActionHint() As String


        ''' <summary>
        ''' Application and section names for GetSetting and SaveSetting; every registry key of this
        ''' add-in is read and written under them.
        ''' </summary>
        Private Const RegAnwendung As String = "BRAVIBEX"
        Private Const RegSection As String = "Einstellungen"


        ''' <summary>
        ''' Settings must be read before anything else, because MenuFileName decides whether a menu
        ''' is built at all. The function returns True in every case, so SolidWorks keeps the add-in
        ''' loaded even when no menu file exists.
        ''' </summary>
        Public Function ConnectToSW(ByVal ThisSW As Object, ByVal Cookie As Integer) As Boolean Implements SWPublished.SwAddin.ConnectToSW
            iSwApp = CType(ThisSW, SldWorks.SldWorks)
            addinID = Cookie
            iBmp = New BitmapHandler()

            'Setup callback info
            iSwApp.SetAddinCallbackInfo(0, Me, addinID)

            'Alte Registry-Einträge lesen
            GetRegistry()

            ' With no file configured, the setup dialog opens once, without the restart hint.
            If MenuFileName = "" Then
                MessageBox.Show("Keine Menüdatei definiert!", "FEHLER!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Setup(False)
            End If

            ' This is a separate test rather than an Else, so a file name confirmed in the dialog
            ' above, and reloaded by GetRegistry, is used in this same connect.
            If MenuFileName <> "" Then
                ReadActionList()
                ' If ReadActionList failed or found no file, ActionList may still be Nothing;
                ' AddMenus checks for that and then adds only the settings items.
                AddMenus()
                AddToolbar()
            End If


            ' The about box is shown modelessly and its timer is started, so startup continues
            ' while it is visible.
            If ShowSplashScreen Then
                myAboutBox.Show()
                myAboutBox.Timer1.Enabled = True
                myAboutBox.Focus()
                myAboutBox.Refresh()
            End If

            'Attach event handlers
            AttachEventHandlers()

            Return True
        End Function


        ''' <summary>
        ''' Undoes ConnectToSW: menus, toolbar and event handlers first, then the bitmap handler is
        ''' disposed and the application reference dropped.
        ''' </summary>
        Public Function DisconnectFromSW() As Boolean Implements SWPublished.SwAddin.DisconnectFromSW
            RemoveMenus()
            RemoveToolbar()

            'Unattach event handlers
            DetachEventHandlers()

            'Clean up bitmap handler
            iBmp.Dispose()
            iSwApp = Nothing
            ' Collects the objects that are no longer referenced, including COM wrappers, at once
            ' rather than at some later collection.
            GC.Collect()

            ' Stored as "1" or "0", the two values GetRegistry tests for.
            If ShowSplashScreen Then
                SaveSetting(RegAnwendung, RegSection, "SWX-USERMENUE-SHOWSPLASHSCREEN", "1")
            Else
                SaveSetting(RegAnwendung, RegSection, "SWX-USERMENUE-SHOWSPLASHSCREEN", "0")
            End If

            Return True
        End Function
        ''' <summary>
        ''' restart is False only for the first call from ConnectToSW. The calls from ReadActionList
        ''' and ShowSettings pass True, which keeps the restart hint visible and shows the reload
        ''' message afterwards, because menus already built are not rebuilt here.
        ''' </summary>
        Sub Setup(ByVal restart As Boolean)
            Dim mySetupForm As SetupForm
            mySetupForm = New SetupForm()
            mySetupForm.TextBox1.Text = MenuFileName
            If restart = False Then
                'Beim ersten Aufruf des Setup-Dialogs wird die 
                'Meldung "Nach Einstellung des Pfades... " ausgeblendet.
                mySetupForm.lblRestart.Visible = False
            End If
            mySetupForm.ShowDialog()
            ' After OK, GetRegistry reloads all four settings so the dialog's choices take effect;
            ' after any other result, the current fields stay as they were.
            If mySetupForm.DialogResult = Windows.Forms.DialogResult.OK Then
                GetRegistry()
            End If
            mySetupForm.Dispose()

            If restart Then
                MessageBox.Show("Neue Menü-Datei ist: " & MenuFileName & _
                 vbCrLf & "Die Zusatzanwendung ""SWX-Menue"" muss entladen und neu geladen werden" & _
                 vbCrLf & "oder SolidWorks neu gestartet werden, um das geänderte USER-Menü zu aktivieren!", _
                 "USER-Menü: Setup", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End Sub
        ''' <summary>
        ''' File format, one entry per line after trimming: "#" marks a comment, "MENUE:name" sets
        ''' the menu title, "--" marks a separator, and any other line is
        ''' Label|Context|Bitmap|Call|Hint. Example: "Export|TB|%EXEPATH%\e.bmp|%EXEPATH%\e.exe"
        ''' gives name "Export", context "TB", that bitmap and call, and hint "Export".
        ''' </summary>
        Sub ReadActionList()
            Dim i As Integer
            ' FreeFile supplies an unused file number for the FileOpen, LineInput and EOF
            ' functions below.
            i = FreeFile()
            Dim LineRead As String
            Dim LineSplit() As String
            Dim Zaehler As Integer = 0

            ' Dir returns an empty string when no file matches, so it serves as the existence
            ' test.
            LineRead = Dir(MenuFileName)

            If LineRead = "" Then
                MessageBox.Show("Menü-Datei " & MenuFileName & " nicht gefunden!" & vbCrLf & "Menüs können nicht geladen werden!", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The list is not read after this Setup call, so the menus stay empty until the
                ' add-in is loaded again.
                Setup(True)
            Else
                Try
                    FileOpen(i, MenuFileName, OpenMode.Input)
                    ' Comment and MENUE lines are not counted. Entry 31 stops the loop before it
                    ' is stored, so at most MaxActions (30) entries are kept.
                    Do Until EOF(i) Or Zaehler > MaxActions
                        LineRead = LineInput(i)
                        LineRead = Trim(LineRead)

                        If Left(LineRead, 1) = "#" Then
                            ' Auskommentierte Zeile
                        ElseIf Left(LineRead, 6) = "MENUE:" Then
                            ' Angabe des Menünamens
                            LineSplit = Split(LineRead, ":")
                            ' Only the text between the first and second colon is used:
                            ' "MENUE:Tools:x" gives "Tools", and "MENUE:" alone gives an empty
                            ' name.
                            If UBound(LineSplit) > 0 Then
                                MyMenueName = LineSplit(1)
                            End If
                        Else
                            Zaehler += 1
                            If Zaehler > MaxActions Then Exit Do

                            ' Each stored entry grows the arrays by one, keeping index and entry
                            ' number equal.
                            ReDim Preserve ActionList(Zaehler)

                            ActionList(Zaehler) = LineRead

                            If Left(ActionList(Zaehler), 2) = "--" Then
                                ' Separators still resize the other five arrays, so every array
                                ' keeps the same upper bound; their slots at this index stay
                                ' Nothing.
                                ReDim Preserve ActionName(Zaehler)
                                ReDim Preserve ActionBitmap(Zaehler)
                                ReDim Preserve Action(Zaehler)
                                ReDim Preserve ActionKontext(Zaehler)
                                ReDim Preserve ActionHint(Zaehler)
                            Else 'Menüpositionsangabe
                                LineSplit = Split(ActionList(Zaehler), "|")
                                'Label in Menü-Zeile
                                ReDim Preserve ActionName(Zaehler)
                                ActionName(Zaehler) = LineSplit(0)
                                'Kontext der Menü-Zeile
                                ReDim Preserve ActionKontext(Zaehler)
                                ' Missing trailing fields become empty strings. For example,
                                ' "Info" alone gives an empty context, bitmap and call, and the
                                ' hint below falls back to "Info".
                                If UBound(LineSplit) > 0 Then
                                    ActionKontext(Zaehler) = LineSplit(1)
                                Else
                                    ActionKontext(Zaehler) = ""
                                End If
                                'Bitmap zu Menü-Zeile
                                ReDim Preserve ActionBitmap(Zaehler)
                                If UBound(LineSplit) > 1 Then
                                    ActionBitmap(Zaehler) = LineSplit(2)
                                Else
                                    ActionBitmap(Zaehler) = ""
                                End If
                                'Aufruf zu Menü-Zeile
                                ReDim Preserve Action(Zaehler)
                                If UBound(LineSplit) > 2 Then
                                    Action(Zaehler) = LineSplit(3)
                                Else
                                    Action(Zaehler) = ""
                                End If
                                'HinweisText zu Menü-Zeile
                                ReDim Preserve ActionHint(Zaehler)
                                If UBound(LineSplit) > 3 Then
                                    ActionHint(Zaehler) = LineSplit(4)
                                Else
                                    ' The hint is empty only when the file gives an explicitly
                                    ' empty fifth field, as in "A|N|||"; BuildMenues treats that
                                    ' case specially.
                                    ActionHint(Zaehler) = ActionName(Zaehler)
                                End If
                            End If
                        End If
                    Loop
                    FileClose(i)
                Catch ex As Exception
                    ' On a read error, MenuFileName is cleared; entries already parsed stay in the
                    ' arrays and AddMenus still builds them.
                    MessageBox.Show("Fehler beim Öffnen der Menü-Datei: " & vbCrLf & ex.ToString, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    MenuFileName = ""
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Every key has a default. A missing menu-file key yields an empty string, which
        ''' ConnectToSW treats as not configured, and any splash value other than "1" turns the
        ''' splash off.
        ''' </summary>
        Sub GetRegistry()
            ExecPath = GetSetting(RegAnwendung, RegSection, "SWX-VB-PATH", "C:\Programme\SolidWorks\VB-Programme")
            MacroPath = GetSetting(RegAnwendung, RegSection, "SWX-MACRO-PATH", "C:\Programme\SolidWorks\macros")
            MenuFileName = GetSetting(RegAnwendung, RegSection, "SWX-USERMENUFILE", "")
            Dim s As String = GetSetting(RegAnwendung, RegSection, "SWX-USERMENUE-SHOWSPLASHSCREEN", "1")
            If s = "1" Then
                ShowSplashScreen = True
            Else
                ShowSplashScreen = False
            End If
        End Sub
#End Region

#Region "Menu Extend"

#Region "AddMenus"

        ''' <summary>
        ''' The default title "USER" can be replaced by a MENUE: line. The name is the menu's title,
        ''' the suffix after "@" in every item path, and the key RemoveMenus uses to remove the
        ''' menu.
        ''' </summary>
        Public MyMenueName As String = "USER"
        Const MaxActions As Long = 30

        ''' <summary>
        ''' The same top-level menu is created at position 10 in contexts 0 to 3. Entries are added
        ''' in file order, then a separator and the settings item go into each context.
        ''' </summary>
        Sub AddMenus()

            Dim PosInUserMenu As Integer = 10 'Position innerhalb des Menüs
            Dim MenuNum As Integer
            MenuNum = 0 '"Hauptmenü"
            iSwApp.AddMenu(MenuNum, MyMenueName, PosInUserMenu)

            MenuNum = 1 '"Teilkontext"
            iSwApp.AddMenu(MenuNum, MyMenueName, PosInUserMenu)

            MenuNum = 2 '"Baugruppenkontext"
            iSwApp.AddMenu(MenuNum, MyMenueName, PosInUserMenu)

            MenuNum = 3 '"Zeichnungsdokument"
            iSwApp.AddMenu(MenuNum, MyMenueName, PosInUserMenu)

            Dim i As Integer
            For i = 1 To MaxActions
                ' The UBound test stops at the last stored entry. With 5 entries, i runs 1 to 5
                ' through BuildMenues and 6 to 30 are skipped.
                If ActionList IsNot Nothing AndAlso UBound(ActionList) >= i Then
                    BuildMenues(i)
                End If
            Next

            'Settings
            MenuNum = 0
            ' An empty label before "@" adds a separator. "ShowSettings" names the method on this
            ' object that runs when the item is chosen, and "MenuEnable" is the name of its enable
            ' routine.
            iSwApp.AddMenuItem2(MenuNum, addinID, "@" & MyMenueName, -1, "DocNONE_Item", "", "")
            iSwApp.AddMenuItem2(MenuNum, addinID, "ShowSettings@" & MyMenueName, -1, "ShowSettings", "MenuEnable", "Einstellungen des Menü-Addons")

            MenuNum = 2
            iSwApp.AddMenuItem2(MenuNum, addinID, "@" & MyMenueName, -1, "DocNONE_Item", "", "")
            iSwApp.AddMenuItem2(MenuNum, addinID, "ShowSettings@" & MyMenueName, -1, "ShowSettings", "MenuEnable", "Einstellungen des Menü-Addons")

            MenuNum = 1
            iSwApp.AddMenuItem2(MenuNum, addinID, "@" & MyMenueName, -1, "DocNONE_Item", "", "")
            iSwApp.AddMenuItem2(MenuNum, addinID, "ShowSettings@" & MyMenueName, -1, "ShowSettings", "MenuEnable", "Einstellungen des Menü-Addons")

            MenuNum = 3
            iSwApp.AddMenuItem2(MenuNum, addinID, "@" & MyMenueName, -1, "DocNONE_Item", "", "")
            iSwApp.AddMenuItem2(MenuNum, addinID, "ShowSettings@" & MyMenueName, -1, "ShowSettings", "MenuEnable", "Einstellungen des Menü-Addons")

        End Sub
#End Region

#Region "BuildMenues"

        ''' <summary>
        ''' Adds entry Number to all four contexts, all under the same callback name; for entry 7
        ''' that name is "callback7".
        ''' </summary>
        Sub BuildMenues(ByVal Number As Integer)
            ' Str puts a leading space before positive numbers, so Trim is needed to get
            ' "callback7" rather than "callback 7".
            Dim s As String = "callback" & Trim(Str(Number))
            Dim Bit As String = ActionBitmap(Number)
            ' Bitmap paths may use the same placeholders as calls, so the file can stay
            ' independent of install locations.
            Bit = Replace(Bit, "%MACROPATH%", MacroPath)
            Bit = Replace(Bit, "%EXEPATH%", ExecPath)


            Dim MenuNum As Integer
            Dim Kontext As String

            If Left(ActionList(Number), 2) = "--" Then
                ' add a separator line

                iSwApp.AddMenuItem3(3, addinID, "@" & MyMenueName, -1, "DocNONE_Item", "", "", "")
                ' A separator entry adds an empty-label item to every context, so the four menus
                ' stay aligned.
                iSwApp.AddMenuItem3(1, addinID, "@" & MyMenueName, -1, "DocNONE_Item", "", "", "")
                iSwApp.AddMenuItem3(2, addinID, "@" & MyMenueName, -1, "DocNONE_Item", "", "", "")
                iSwApp.AddMenuItem3(0, addinID, "@" & MyMenueName, -1, "DocNONE_Item", "", "", "")

            Else
                ' Each context letter turns on one menu: N for main, T for part, B for assembly, Z
                ' for drawing. With context "TB", the part and assembly items get "MenuEnable" and
                ' the main and drawing items get "MenuDisable".
                If InStr(ActionKontext(Number), "N") <> 0 Then
                    Kontext = "MenuEnable"
                Else
                    Kontext = "MenuDisable"
                End If
                ' An explicitly empty hint also clears the enable routine name, so this item is
                ' added without one.
                If ActionHint(Number) = "" Then Kontext = ""

                MenuNum = 0 ' "MAINMENU"

                iSwApp.AddMenuItem3(MenuNum, addinID, ActionName(Number) & "@" & MyMenueName, -1, s, Kontext, ActionHint(Number), Bit)

                If InStr(ActionKontext(Number), "T") <> 0 Then
                    Kontext = "MenuEnable"
                Else
                    Kontext = "MenuDisable"
                End If
                If ActionHint(Number) = "" Then Kontext = ""

                MenuNum = 1 ' "PARTMENU"
                iSwApp.AddMenuItem3(MenuNum, addinID, ActionName(Number) & "@" & MyMenueName, -1, s, Kontext, ActionHint(Number), Bit)

                If InStr(ActionKontext(Number), "B") <> 0 Then
                    Kontext = "MenuEnable"
                Else
                    Kontext = "MenuDisable"
                End If
                If ActionHint(Number) = "" Then Kontext = ""

                MenuNum = 2 ' "ASSEMBLYMENU"
                iSwApp.AddMenuItem3(MenuNum, addinID, ActionName(Number) & "@" & MyMenueName, -1, s, Kontext, ActionHint(Number), Bit)

                If InStr(ActionKontext(Number), "Z") <> 0 Then
                    Kontext = "MenuEnable"
                Else
                    Kontext = "MenuDisable"
                End If
                If ActionHint(Number) = "" Then Kontext = ""

                MenuNum = 3 ' "DRAWINGMENU"
                iSwApp.AddMenuItem3(MenuNum, addinID, ActionName(Number) & "@" & MyMenueName, -1, s, Kontext, ActionHint(Number), Bit)

            End If
        End Sub
#End Region

        ''' <summary>
        ''' Removes by the current MyMenueName in the four contexts AddMenus used.
        ''' </summary>
        Sub RemoveMenus()
            Dim MenuNum As Integer
            MenuNum = 0
            iSwApp.RemoveMenu(MenuNum, MyMenueName, "")
            MenuNum = 1
            iSwApp.RemoveMenu(MenuNum, MyMenueName, "")
            MenuNum = 2
            iSwApp.RemoveMenu(MenuNum, MyMenueName, "")
            MenuNum = 3
            iSwApp.RemoveMenu(MenuNum, MyMenueName, "")
        End Sub

        Sub AddToolbar()
        End Sub

        Sub RemoveToolbar()
        End Sub


        ''' <summary>
        ''' Application events are attached first. The loop then walks the document chain from
        ''' GetFirstDocument through GetNext and gives each document not yet in openDocs a handler.
        ''' </summary>
        Sub AttachEventHandlers()
            AttachSWEvents()
            'Listen for events on all currently open docs
            Dim modDoc As ModelDoc2
            modDoc = iSwApp.GetFirstDocument()
            Do While Not (modDoc Is Nothing)
                If openDocs.Contains(modDoc) = False Then
                    AttachModelDocEventHandler(modDoc)
                End If
                modDoc = modDoc.GetNext()
            Loop
        End Sub

        ''' <summary>
        ''' Keys are copied to an array before the loop, so the table may change while handlers
        ''' detach without breaking the enumeration.
        ''' </summary>
        Sub DetachEventHandlers()
            DetachSWEvents()

            'Close events on all currently open docs
            Dim key As Object
            Dim docHandler As DocumentEventHandler
            Dim openDocsSize As Integer
            openDocsSize = openDocs.Count
            If openDocsSize > 0 Then
                Dim keys(openDocsSize - 1) As Object
                'Remove all document event handlers
                openDocs.Keys.CopyTo(keys, 0)
                For Each key In keys
                    Dim modDoc As ModelDoc2 = CType(key, ModelDoc2)
                    docHandler = openDocs(key)
                    docHandler.DetachEventHandlers()
                    docHandler = Nothing
                    modDoc = Nothing
                Next
            End If
        End Sub

        ''' <summary>
        ''' GetType selects the handler class: 1 for a part, 2 for an assembly, 3 for a drawing.
        ''' Init passes the application, this add-in and the document, and the handler is stored
        ''' under the document so later lookups find it. A document of Nothing returns False without
        ''' any change.
        ''' </summary>
        Function AttachModelDocEventHandler(ByVal modDoc As ModelDoc2) As Boolean
            If modDoc Is Nothing Then
                Return False
            End If

            If openDocs.Contains(modDoc) = False Then
                Dim docHandler As DocumentEventHandler

                Select Case modDoc.GetType
                    Case 1 ' Teil
                        docHandler = New PartEventHandler()
                    Case 2 ' Baugruppe
                        docHandler = New AssemblyEventHandler()
                    Case 3 ' Zeichnung
                        docHandler = New DrawingEventHandler()
                End Select

                docHandler.Init(iSwApp, Me, modDoc)
                docHandler.AttachEventHandlers()
                openDocs.Add(modDoc, docHandler)
            End If
        End Function

        ''' <summary>
        ''' Drops the document's table entry, so a later AttachModelDocEventHandler for the same
        ''' document creates a fresh handler.
        ''' </summary>
        Function DetachModelEventHandler(ByVal modDoc As ModelDoc2) As Object
            Dim docHandler As DocumentEventHandler
            docHandler = openDocs.Item(modDoc)
            openDocs.Remove(modDoc)
            modDoc = Nothing
            docHandler = Nothing
        End Function

        ''' <summary>
        ''' Splits the raw ActionList line again rather than reading Action(). Fewer than four
        ''' fields, or an empty call field, does nothing.
        ''' </summary>
        Sub ExecProcedure(ByVal number As Integer)
            'Definition der möglichen auszuführenden Formate
            Dim Enden() As String = {".exe", ".com", ".bat"}
            Dim Zeile() As String = Split(ActionList(number), "|")

            If UBound(Zeile) < 3 Then Exit Sub

            Dim Exec As String
            Exec = Trim(Zeile(3)) ' Calls
            If Exec = "" Then Exit Sub

            ' The call field for a macro has the form VBA:file@module@procedure.
            ' "VBA:%MACROPATH%\m.swp@Mod1@Main" becomes file "<MacroPath>\m.swp", module "Mod1"
            ' and procedure "Main". Fewer than three "@" parts shows an error instead of running
            ' anything.
            If Left(Exec, 4) = "VBA:" Then
                'es wird ein Makro angesprochen
                'Format: VBA:C:\Pfad\Makro.swp@THISPROCEDURE@Prozedur
                Exec = Right(Exec, Len(Exec) - 4)
                Exec = Replace(Exec, "%MACROPATH%", MacroPath)
                Zeile = Split(Exec, "@")
                If UBound(Zeile) < 2 Then
                    MessageBox.Show("Fehler in Definition des Makros!", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                Dim ModuleName As String
                Dim ProcedureName As String
                ModuleName = Zeile(1)
                ProcedureName = Zeile(2)
                Exec = Zeile(0)
                If System.IO.File.Exists(Exec) Then
                    iSwApp.RunMacro(Exec, ModuleName, ProcedureName)
                Else
                    MessageBox.Show("Makro-Datei" & vbCrLf & Exec & vbCrLf & "nicht gefunden!", MyMenueName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                ' For a program, the first extension found, in the order .exe, .com, .bat, marks
                ' where the file path ends. "%EXEPATH%\t.exe -a" is checked as "<ExecPath>\t.exe",
                ' but Shell gets the whole line, arguments included. If no extension is found, the
                ' whole string is checked as the path.
                Exec = Replace(Exec, "%EXEPATH%", ExecPath)
                Dim ExecTemp As String = Exec
                Dim i As Byte
                Dim CharStr As Integer
                CharStr = 0
                For i = 0 To UBound(Enden)
                    CharStr = InStr(ExecTemp, Enden(i))
                    If CharStr > 0 Then
                        ExecTemp = Left(ExecTemp, CharStr - 1) & Enden(i)
                        Exit For
                    End If
                Next
                ' Abfrage auf ungültige Dateiendungen...
                If System.IO.File.Exists(ExecTemp) Then
                    Shell(Exec, AppWinStyle.NormalFocus)
                Else
                    MessageBox.Show("Ausführbare Datei" & vbCrLf & ExecTemp & vbCrLf & "nicht gefunden!", MyMenueName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Returns the directory part of the assembly's CodeBase; it is used only in the settings
        ''' text.
        ''' </summary>
        Function App_Path() As String

            Dim s As String
            s = System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase
            s = System.IO.Path.GetDirectoryName(s)
            Return s
        End Function

        Function App_Name() As String
            Return System.Reflection.Assembly.GetExecutingAssembly.FullName
        End Function
        Function App_Version() As String
            Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        End Function
        ''' <summary>
        ''' Builds a text report of assembly data, environment, paths, menu name, add-in ID and the
        ''' raw entries 1 to UBound. OK just closes the dialog, while Cancel opens Setup with the
        ''' restart hint.
        ''' </summary>
        Sub ShowSettings()
            Dim mySettingsForm As New ShowSettings()
            Dim s As String
            Dim i As Integer
            s = _
             "USER-Menü!" & vbCrLf & _
             "DLL-Pfad: " & App_Path() & vbCrLf & _
             "DLL-Anwendungsname: " & App_Name() & vbCrLf & _
             "DLL-Version: " & App_Version() & vbCrLf & _
             "Anpassungen:" & vbCrLf & _
             "13.04.2007, Version 1.1: Splash-Screen hinzu, Erweiterung auf max. 30 Menüzeilen" & vbCrLf & _
             "06.08.2007, Version 1.2: Setup-Dialog erweitert um Pfadeingabe für %macropath% und %execpath%." & vbCrLf & _
             "* * * * * * * * * * * * * * * * * *" & vbCrLf & vbCrLf & _
             "Menüname: " & MyMenueName & vbCrLf & _
             "AddinID = " & Str(addinID) & vbCrLf & _
             "SolidWorks-Version: " & Windows.Forms.Application.ProductVersion & vbCrLf & _
             "Microsoft.VisualBasic.CurDir() = " & CurDir() & vbCrLf & _
             "System.Environment.CurrentDirectory= " & System.Environment.CurrentDirectory & vbCrLf & _
             "System.Environment.Version= " & System.Environment.Version.ToString & vbCrLf & _
             "* * * * * * * * * * * * * * * * * *" & vbCrLf & _
             "Settings:" & vbCrLf & _
             "ExecPath = " & ExecPath & vbCrLf & _
             "MacroPath = " & MacroPath & vbCrLf & _
             "* * * * * * * * * * * * * * * * * *" & vbCrLf & _
             "MenüDatei: " & MenuFileName & vbCrLf & vbCrLf & _
             "Inhalt: "
            ' ActionList is Nothing when no menu file was read; the report then ends at "Inhalt:".
            If ActionList IsNot Nothing Then
                For i = 1 To UBound(ActionList)
                    s = s & vbCrLf & ActionList(i)
                Next
            End If
            mySettingsForm.TextBox1.Text = s
            ' Selecting the OK button first means Enter closes the dialog without starting Setup.
            mySettingsForm.btnOk.Select()
            mySettingsForm.ShowDialog()
            If mySettingsForm.DialogResult = Windows.Forms.DialogResult.OK Then

            ElseIf mySettingsForm.DialogResult = Windows.Forms.DialogResult.Cancel Then
                Setup(True)
            End If
            mySettingsForm.Dispose()

        End Sub

#End Region
    End Class

End Namespace
