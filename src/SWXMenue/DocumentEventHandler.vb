' Listens to the events of one open SolidWorks document, with one subclass each for parts,
' assemblies and drawings. Init must run first: it stores the add-in, the typed document, its
' ModelDoc2 view and the application. AttachEventHandlers then subscribes to the document's
' destroy and selection events and keeps each delegate in a field. When the document is destroyed,
' its handler calls DetachEventHandlers, which removes both subscriptions and passes the document
' to the add-in's DetachModelEventHandler.
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Imports System.Runtime.InteropServices.Marshal
Imports SldWorks

Namespace SWXMenue
    ''' <summary>
    ''' Common type for the three document kinds; its overridable members are empty here, so all of
    ''' the work happens in the subclasses.
    ''' </summary>
    Public Class DocumentEventHandler

        Protected userAddin As SWXMenue
        ' The userAddin member variable is initialized in the derived class
        ' If this application was listening to events from several documents, then
        ' they will appear as separate instances of the derived class and they can
        ' be managed accordingly.

        Protected iDocument As SldWorks.ModelDoc2
        Protected iSwApp As SldWorks.SldWorks

        Public Overridable Function Init(ByVal sw As SldWorks.SldWorks, ByVal addin As SWXMenue, ByVal model As SldWorks.ModelDoc2) As Boolean
        End Function

        Public Overridable Function AttachEventHandlers() As Boolean
        End Function

        Public Overridable Function DetachEventHandlers() As Boolean
        End Function

    End Class

    Public Class PartEventHandler
        Inherits DocumentEventHandler

        Private WithEvents iPart As SldWorks.PartDoc

        ''' <summary>
        ''' model must be a part document, or the cast throws; iDocument refers to the same object
        ''' as ModelDoc2, which is the form passed back to the add-in.
        ''' </summary>
        Public Overrides Function Init(ByVal sw As SldWorks.SldWorks, ByVal addin As SWXMenue, ByVal model As SldWorks.ModelDoc2) As Boolean
            userAddin = addin
            iPart = CType(model, PartDoc)
            iDocument = CType(iPart, ModelDoc2)
            iSwApp = sw
        End Function

        ''' <summary>
        ''' Raised when the part document is destroyed; detaching here removes this object's
        ''' subscriptions and hands the document back to the add-in.
        ''' </summary>
        Public Function PartDoc_DestroyNotify() As Integer
            DetachEventHandlers()
        End Function

        ''' <summary>
        ''' Empty, so selection changes in the part are received and ignored; it returns 0.
        ''' </summary>
        Public Function PartDoc_NewSelectionNotify() As Integer
        End Function

        ''' <summary>
        ''' Filled by AttachEventHandlers and read by DetachEventHandlers, so RemoveHandler gets the
        ''' very delegates that were added; Attach must therefore come before Detach.
        ''' </summary>
        Private destroyHandler As ModelDoc2.DestroyNotifyEventHandler
        Private newSelectionHandler As ModelDoc2.NewSelectionNotifyEventHandler

        Public Overrides Function AttachEventHandlers() As Boolean
            destroyHandler = AddressOf PartDoc_DestroyNotify
            newSelectionHandler = AddressOf PartDoc_NewSelectionNotify
            AddHandler iPart.DestroyNotify, destroyHandler
            AddHandler iPart.NewSelectionNotify, newSelectionHandler
        End Function

        Public Overrides Function DetachEventHandlers() As Boolean
            RemoveHandler iPart.DestroyNotify, destroyHandler
            RemoveHandler iPart.NewSelectionNotify, newSelectionHandler
            userAddin.DetachModelEventHandler(iDocument)
        End Function

    End Class

    Public Class AssemblyEventHandler
        Inherits DocumentEventHandler

        Private WithEvents iAssembly As SldWorks.AssemblyDoc

        ''' <summary>
        ''' Same sequence as PartEventHandler, but for an assembly document; a model of any other
        ''' kind makes the cast throw.
        ''' </summary>
        Public Overrides Function Init(ByVal sw As SldWorks.SldWorks, ByVal addin As SWXMenue, ByVal model As SldWorks.ModelDoc2) As Boolean
            userAddin = addin
            iAssembly = CType(model, AssemblyDoc)
            iDocument = CType(iAssembly, ModelDoc2)
            iSwApp = sw
        End Function

        ''' <summary>
        ''' Raised when the assembly document is destroyed; it unsubscribes and notifies the add-in
        ''' through DetachEventHandlers.
        ''' </summary>
        Public Function AssemblyDoc_DestroyNotify() As Integer
            DetachEventHandlers()
        End Function

        Public Function AssemblyDoc_NewSelectionNotify() As Integer
        End Function

        Private destroyHandler As ModelDoc2.DestroyNotifyEventHandler
        Private newSelectionHandler As ModelDoc2.NewSelectionNotifyEventHandler

        Public Overrides Function AttachEventHandlers() As Boolean
            destroyHandler = AddressOf AssemblyDoc_DestroyNotify
            newSelectionHandler = AddressOf AssemblyDoc_NewSelectionNotify
            AddHandler iAssembly.DestroyNotify, destroyHandler
            AddHandler iAssembly.NewSelectionNotify, newSelectionHandler
        End Function

        Public Overrides Function DetachEventHandlers() As Boolean
            RemoveHandler iAssembly.DestroyNotify, destroyHandler
            RemoveHandler iAssembly.NewSelectionNotify, newSelectionHandler
            userAddin.DetachModelEventHandler(iDocument)
        End Function

    End Class

    Public Class DrawingEventHandler
        Inherits DocumentEventHandler

        Private WithEvents iDrawing As SldWorks.DrawingDoc

        ''' <summary>
        ''' Same as the other subclasses, but for a drawing document; the cast throws for any other
        ''' kind of model.
        ''' </summary>
        Public Overrides Function Init(ByVal sw As SldWorks.SldWorks, ByVal addin As SWXMenue, ByVal model As SldWorks.ModelDoc2) As Boolean
            userAddin = addin
            iDrawing = CType(model, DrawingDoc)
            iDocument = CType(iDrawing, ModelDoc2)
            iSwApp = sw
        End Function

        ''' <summary>
        ''' Raised when the drawing is destroyed; this is the only place in this class that calls
        ''' DetachEventHandlers.
        ''' </summary>
        Public Function DrawingDoc_DestroyNotify() As Integer
            DetachEventHandlers()
        End Function

        Public Function DrawingDoc_NewSelectionNotify() As Integer
        End Function

        Private destroyHandler As ModelDoc2.DestroyNotifyEventHandler
        Private newSelectionHandler As ModelDoc2.NewSelectionNotifyEventHandler

        Public Overrides Function AttachEventHandlers() As Boolean
            destroyHandler = AddressOf DrawingDoc_DestroyNotify
            newSelectionHandler = AddressOf DrawingDoc_NewSelectionNotify
            AddHandler iDrawing.DestroyNotify, destroyHandler
            AddHandler iDrawing.NewSelectionNotify, newSelectionHandler
        End Function

        Public Overrides Function DetachEventHandlers() As Boolean
            RemoveHandler iDrawing.DestroyNotify, destroyHandler
            RemoveHandler iDrawing.NewSelectionNotify, newSelectionHandler
            userAddin.DetachModelEventHandler(iDocument)
        End Function

    End Class
End Namespace
