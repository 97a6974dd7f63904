' Stand-in for the SolidWorks application (SldWorks interop) and its main window; not the real host.
' It keeps the menus that add-ins add for each document type (0 none, 1 part, 2 assembly,
' 3 drawing), shows those of the active document in its menu bar and calls an item's enable and
' callback methods by name on the object handed to SetAddinCallbackInfo. Its File menu opens and
' closes documents. RunMacro cannot run VBA here: it reports what it was asked to run.
Namespace SldWorks
    ''' <summary>
    ''' Acts as the host window that the example and the tests drive: its File menu opens part,
    ''' assembly and drawing documents, numbered from one shared counter, and closes the active one.
    ''' Opening raises FileNewNotify2, then DocumentLoadNotify, then both active-document events.
    ''' Closing raises the document's DestroyNotify before it leaves the list, and the last
    ''' remaining document becomes active. The bar is rebuilt after every change and asks each
    ''' enable method by cookie, so SetAddinCallbackInfo must come before AddMenuItem3 adds an item
    ''' with an enable method.
    ''' </summary>
    Public Class SldWorks
        Inherits Form

        Public Event ActiveDocChangeNotify()
        Public Event DocumentLoadNotify(ByVal docTitle As String, ByVal docPath As String)
        Public Event FileNewNotify2(ByVal newDoc As Object, ByVal docType As Integer, ByVal templateName As String)
        Public Event ActiveModelDocChangeNotify()

        Private ReadOnly callbacks As New Dictionary(Of Integer, Object)
        Private ReadOnly menus() As List(Of ToolStripMenuItem) = {New List(Of ToolStripMenuItem), New List(Of ToolStripMenuItem), New List(Of ToolStripMenuItem), New List(Of ToolStripMenuItem)}
        Private ReadOnly documents As New List(Of ModelDoc2)
        Private ReadOnly fileMenu As New ToolStripMenuItem("Datei")
        Private ReadOnly menuBar As New MenuStrip()
        Private ReadOnly statusLabel As New ToolStripStatusLabel()
        Private activeDoc As ModelDoc2
        Private docCount As Integer

        Public Sub New()
            ClientSize = New Size(640, 400)
            fileMenu.DropDownItems.Add("Neues Teil", Nothing, Sub() NewDocument(New PartDoc(Me, "Teil" & NextNumber())))
            fileMenu.DropDownItems.Add("Neue Baugruppe", Nothing, Sub() NewDocument(New AssemblyDoc(Me, "Baugruppe" & NextNumber())))
            fileMenu.DropDownItems.Add("Neue Zeichnung", Nothing, Sub() NewDocument(New DrawingDoc(Me, "Zeichnung" & NextNumber())))
            fileMenu.DropDownItems.Add("Auswählen", Nothing, Sub() If activeDoc IsNot Nothing Then activeDoc.SelectSomething())
            fileMenu.DropDownItems.Add("Schließen", Nothing, Sub() CloseDocument())
            Dim statusBar As New StatusStrip()
            statusBar.Items.Add(statusLabel)
            Controls.Add(menuBar)
            Controls.Add(statusBar)
            MainMenuStrip = menuBar
            ShowMenus()
        End Sub

        Public Function SetAddinCallbackInfo(ByVal ModuleHandle As Integer, ByVal AddinCallbacks As Object, ByVal Cookie As Integer) As Boolean
            callbacks(Cookie) = AddinCallbacks
            Return True
        End Function

        ''' <summary>Appends the menu to the menu bar of a document type; Position is not kept.</summary>
        Public Function AddMenu(ByVal DocType As Integer, ByVal Menu As String, ByVal Position As Integer) As Integer
            Dim item As ToolStripMenuItem = FindMenu(DocType, Menu)
            If item Is Nothing Then
                item = New ToolStripMenuItem(Menu)
                menus(DocType).Add(item)
                ShowMenus()
            End If
            Return menus(DocType).IndexOf(item)
        End Function

        Public Function AddMenuItem2(ByVal DocType As Integer, ByVal Cookie As Integer, ByVal MenuItem As String, ByVal Position As Integer, ByVal MenuCallback As String, ByVal MenuEnableMethod As String, ByVal HintString As String) As Integer
            Return AddMenuItem3(DocType, Cookie, MenuItem, Position, MenuCallback, MenuEnableMethod, HintString, "")
        End Function

        ''' <summary>
        ''' MenuItem is "label@menu"; an empty label adds a separator. Items are appended.
        ''' </summary>
        Public Function AddMenuItem3(ByVal DocType As Integer, ByVal Cookie As Integer, ByVal MenuItem As String, ByVal Position As Integer, ByVal MenuCallback As String, ByVal MenuEnableMethod As String, ByVal HintString As String, ByVal BitmapFilePath As String) As Integer
            Dim at As Integer = MenuItem.LastIndexOf("@")
            Dim menu As ToolStripMenuItem = FindMenu(DocType, MenuItem.Substring(at + 1))
            If menu Is Nothing Then Return -1
            Dim label As String = MenuItem.Substring(0, at)
            If label = "" Then
                menu.DropDownItems.Add(New ToolStripSeparator())
            Else
                Dim item As New ToolStripMenuItem(label)
                If IO.File.Exists(BitmapFilePath) Then item.Image = Image.FromFile(BitmapFilePath)
                If MenuEnableMethod <> "" Then
                    item.Tag = New Func(Of Boolean)(Function() CInt(CallByName(callbacks(Cookie), MenuEnableMethod, CallType.Method)) = 1)
                End If
                AddHandler item.Click, Sub() CallByName(callbacks(Cookie), MenuCallback, CallType.Method)
                AddHandler item.MouseEnter, Sub() statusLabel.Text = HintString
                menu.DropDownItems.Add(item)
            End If
            ShowMenus()
            Return menu.DropDownItems.Count - 1
        End Function

        Public Function RemoveMenu(ByVal DocType As Integer, ByVal MenuItemString As String, ByVal CallbackFcnAndModule As String) As Boolean
            Dim removed As Boolean = menus(DocType).Remove(FindMenu(DocType, MenuItemString))
            ShowMenus()
            Return removed
        End Function

        Public Function GetFirstDocument() As Object
            Return NextDocument(Nothing)
        End Function

        Public Function RunMacro(ByVal FilePathName As String, ByVal ModuleName As String, ByVal ProcedureName As String) As Boolean
            Dim report As String = "RunMacro: " & FilePathName & ", Modul " & ModuleName & ", Prozedur " & ProcedureName
            Console.WriteLine(report)
            statusLabel.Text = report
            Return True
        End Function

        ''' <summary>The document after doc in opening order; the first one for Nothing.</summary>
        Friend Function NextDocument(ByVal doc As ModelDoc2) As ModelDoc2
            Dim index As Integer = documents.IndexOf(doc) + 1
            Return If(index < documents.Count, documents(index), Nothing)
        End Function

        Private Function FindMenu(ByVal DocType As Integer, ByVal Menu As String) As ToolStripMenuItem
            Return menus(DocType).Find(Function(m) m.Text = Menu)
        End Function

        Private Function NextNumber() As Integer
            docCount += 1
            Return docCount
        End Function

        Private Sub NewDocument(ByVal doc As ModelDoc2)
            documents.Add(doc)
            activeDoc = doc
            RaiseEvent FileNewNotify2(doc, doc.GetType(), "")
            RaiseEvent DocumentLoadNotify(doc.GetTitle(), "")
            ActivateDocument(doc)
        End Sub

        Private Sub CloseDocument()
            If activeDoc Is Nothing Then Return
            activeDoc.Close()
            documents.Remove(activeDoc)
            ActivateDocument(If(documents.Count = 0, Nothing, documents(documents.Count - 1)))
        End Sub

        Private Sub ActivateDocument(ByVal doc As ModelDoc2)
            activeDoc = doc
            RaiseEvent ActiveDocChangeNotify()
            RaiseEvent ActiveModelDocChangeNotify()
            ShowMenus()
        End Sub

        ''' <summary>The File menu and the active document type's menus, enabled as their enable methods answer.</summary>
        Private Sub ShowMenus()
            Dim docType As Integer = If(activeDoc Is Nothing, 0, activeDoc.GetType())
            menuBar.Items.Clear()
            menuBar.Items.Add(fileMenu)
            For Each menu As ToolStripMenuItem In menus(docType)
                For Each item As ToolStripItem In menu.DropDownItems
                    Dim isEnabled As Func(Of Boolean) = TryCast(item.Tag, Func(Of Boolean))
                    If isEnabled IsNot Nothing Then item.Enabled = isEnabled()
                Next
                menuBar.Items.Add(menu)
            Next
            Text = "SldWorks" & If(activeDoc Is Nothing, "", " - " & activeDoc.GetTitle())
        End Sub
    End Class
End Namespace
