' Registers the add-in with SolidWorks through the registry and wires the host's application
' events and menu callbacks to the rest of the partial class. RegisterFunction and
' UnregisterFunction run when the assembly is registered or unregistered for COM. They create or
' delete one machine key and one user key, each named after the class GUID. AttachSWEvents
' subscribes to four application events, and DetachSWEvents removes them using the same stored
' delegates. Of those handlers, only the document-load one acts, and each numbered callback
' forwards its number to ExecProcedure.
Imports System
Imports System.Runtime.InteropServices
Imports SldWorks
Imports SWPublished

Namespace SWXMenue
    <Guid("6E34A6F9-BE50-43B5-97CB-73416FA21C13")> _
    Partial Public Class SWXMenue
        Implements SWPublished.SwAddin
#Region "addin registration"
        <ComRegisterFunction()> _
        Public Shared Sub RegisterFunction(ByVal t As Type)
            Dim aRegKey As Microsoft.Win32.RegistryKey
            Dim aUserKey As Microsoft.Win32.RegistryKey
            Dim aMachineKey As Microsoft.Win32.RegistryKey
            Dim aRegPath As String

            aMachineKey = Microsoft.Win32.Registry.LocalMachine
            aUserKey = Microsoft.Win32.Registry.CurrentUser
            ' t.GUID comes from the Guid attribute, and its ToString has no braces, so they are
            ' added here, giving
            ' SOFTWARE\SolidWorks\Addins\{6e34a6f9-be50-43b5-97cb-73416fa21c13}.
            aRegPath = "SOFTWARE\SolidWorks\Addins\{" + t.GUID.ToString() + "}"

            ' Writing under LocalMachine needs administrator rights, so without them registration
            ' throws here before the user key is written.
            aRegKey = aMachineKey.CreateSubKey(aRegPath)

            ' Passing Nothing as the name sets the key's default value.
            aRegKey.SetValue(Nothing, 0)
            aRegKey.SetValue("Description", "SWXMenue")
            aRegKey.SetValue("Title", "SWXMenue")
            aRegKey.Close()

            'Toolbar
            aRegPath = "Software\SolidWorks\AddInsStartup\{" + t.GUID.ToString() + "}"
            ' This key lives under CurrentUser, so it affects only the user who ran the
            ' registration.
            aRegKey = aUserKey.CreateSubKey(aRegPath)
            aRegKey.SetValue(Nothing, 0)
            aRegKey.Close()

        End Sub

        <ComUnregisterFunction()> _
        Public Shared Sub UnregisterFunction(ByVal t As Type)
            Dim aUserKey As Microsoft.Win32.RegistryKey
            Dim aMachineKey As Microsoft.Win32.RegistryKey
            Dim aRegPath As String

            aMachineKey = Microsoft.Win32.Registry.LocalMachine
            aUserKey = Microsoft.Win32.Registry.CurrentUser
            aRegPath = "SOFTWARE\SolidWorks\Addins\{" + t.GUID.ToString() + "}"

            ' DeleteSubKey throws if the key is absent, so when the machine key is already gone,
            ' the user key below is not deleted either.
            aMachineKey.DeleteSubKey(aRegPath)

            'Toolbar
            aRegPath = "Software\SolidWorks\AddInsStartup\{" + t.GUID.ToString() + "}"
            aUserKey.DeleteSubKey(aRegPath)

        End Sub
#End Region

#Region "Event Methods"
        ' The host's events are Subs and these handlers Functions, so each delegate is kept for
        ' RemoveHandler: a new AddressOf there would not match the attached one.
        Private activeDocChangeHandler As SldWorks.SldWorks.ActiveDocChangeNotifyEventHandler
        Private documentLoadHandler As SldWorks.SldWorks.DocumentLoadNotifyEventHandler
        Private fileNewHandler As SldWorks.SldWorks.FileNewNotify2EventHandler
        Private activeModelDocChangeHandler As SldWorks.SldWorks.ActiveModelDocChangeNotifyEventHandler

        ''' <summary>
        ''' Each delegate is stored before AddHandler so that DetachSWEvents can pass the same
        ''' instance; iSwApp must be set before this runs.
        ''' </summary>
        Sub AttachSWEvents()
            activeDocChangeHandler = AddressOf SldWorks_ActiveDocChangeNotify
            documentLoadHandler = AddressOf SldWorks_DocumentLoadNotify
            fileNewHandler = AddressOf SldWorks_FileNewNotify2
            activeModelDocChangeHandler = AddressOf SldWorks_ActiveModelDocChangeNotify
            AddHandler iSwApp.ActiveDocChangeNotify, activeDocChangeHandler
            AddHandler iSwApp.DocumentLoadNotify, documentLoadHandler
            AddHandler iSwApp.FileNewNotify2, fileNewHandler
            AddHandler iSwApp.ActiveModelDocChangeNotify, activeModelDocChangeHandler
        End Sub

        ''' <summary>
        ''' Must follow AttachSWEvents on the same instance, since it reads the delegates that call
        ''' stored.
        ''' </summary>
        Sub DetachSWEvents()
            RemoveHandler iSwApp.ActiveDocChangeNotify, activeDocChangeHandler
            RemoveHandler iSwApp.DocumentLoadNotify, documentLoadHandler
            RemoveHandler iSwApp.FileNewNotify2, fileNewHandler
            RemoveHandler iSwApp.ActiveModelDocChangeNotify, activeModelDocChangeHandler
        End Sub

        ''' <summary>
        ''' Left empty and returns 0, as does the active-model handler below.
        ''' </summary>
        Function SldWorks_ActiveDocChangeNotify() As Integer
        End Function

        Function SldWorks_DocumentLoadNotify(ByVal docTitle As String, ByVal docPath As String) As Integer
            'Listen for events on newly loaded docs
            Dim modDoc As ModelDoc2
            ' Walks every open document from GetFirstDocument through GetNext until Nothing. It
            ' attaches handlers to each document whose title equals docTitle and that openDocs
            ' does not yet hold, so a document already tracked is not attached twice.
            modDoc = iSwApp.GetFirstDocument()
            Do While Not (modDoc Is Nothing)
                If modDoc.GetTitle() = docTitle Then
                    If openDocs.Contains(modDoc) = False Then
                        AttachModelDocEventHandler(modDoc)
                    End If
                End If
                modDoc = modDoc.GetNext()
            Loop
        End Function

        ''' <summary>
        ''' Receives new documents but does nothing with them, so this path gives a freshly created
        ''' document no document handlers.
        ''' </summary>
        Function SldWorks_FileNewNotify2(ByVal newDoc As Object, ByVal doctype As Integer, ByVal templateName As String) As Integer
        End Function

        Function SldWorks_ActiveModelDocChangeNotify() As Integer
        End Function

#End Region

#Region "MenuMethods"
#Region "Callbacks"
        ''' <summary>
        ''' callbackN passes N to ExecProcedure, so callback7 runs ExecProcedure(7); the numbers run
        ''' from 1 to 30 with no gaps.
        ''' </summary>
        Sub callback1()
            ExecProcedure(1)
        End Sub
        Sub callback2()
            ExecProcedure(2)
        End Sub
        Sub callback3()
            ExecProcedure(3)
        End Sub
        Sub callback4()
            ExecProcedure(4)
        End Sub
        Sub callback5()
            ExecProcedure(5)
        End Sub
        Sub callback6()
            ExecProcedure(6)
        End Sub
        Sub callback7()
            ExecProcedure(7)
        End Sub
        Sub callback8()
            ExecProcedure(8)
        End Sub
        Sub callback9()
            ExecProcedure(9)
        End Sub
        Sub callback10()
            ExecProcedure(10)
        End Sub
        Sub callback11()
            ExecProcedure(11)
        End Sub
        Sub callback12()
            ExecProcedure(12)
        End Sub
        Sub callback13()
            ExecProcedure(13)
        End Sub
        Sub callback14()
            ExecProcedure(14)
        End Sub
        Sub callback15()
            ExecProcedure(15)
        End Sub
        Sub callback16()
            ExecProcedure(16)
        End Sub
        Sub callback17()
            ExecProcedure(17)
        End Sub
        Sub callback18()
            ExecProcedure(18)
        End Sub
        Sub callback19()
            ExecProcedure(19)
        End Sub
        Sub callback20()
            ExecProcedure(20)
        End Sub
        Sub callback21()
            ExecProcedure(21)
        End Sub
        Sub callback22()
            ExecProcedure(22)
        End Sub
        Sub callback23()
            ExecProcedure(23)
        End Sub
        Sub callback24()
            ExecProcedure(24)
        End Sub
        Sub callback25()
            ExecProcedure(25)
        End Sub
        Sub callback26()
            ExecProcedure(26)
        End Sub
        Sub callback27()
            ExecProcedure(27)
        End Sub
        Sub callback28()
            ExecProcedure(28)
        End Sub
        Sub callback29()
            ExecProcedure(29)
        End Sub
        Sub callback30()
            ExecProcedure(30)
        End Sub
#End Region

        ''' <summary>
        ''' Both ignore the document state and return fixed values: 1 from MenuEnable and 0 from
        ''' MenuDisable.
        ''' </summary>
        Function MenuEnable() As Integer
            Return 1
        End Function
        Function MenuDisable() As Integer
            Return 0
        End Function


        ''' <summary>
        ''' The three toolbar callbacks do nothing, and their enable functions always return 1.
        ''' </summary>
        Sub ToolbarCallback0()
        End Sub

        Function ToolbarEnable0() As Integer
            Return 1
        End Function

        Sub ToolbarCallback1()
        End Sub

        Function ToolbarEnable1() As Integer
            Return 1
        End Function

        Sub ToolbarCallback2()
        End Sub

        Function ToolbarEnable2() As Integer
            Return 1
        End Function


#End Region

    End Class

End Namespace
