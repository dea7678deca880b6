' Stand-in for the shell's TALMEBEX.Infrastructure.Interface base classes: the module's work item
' controller and the presenter base, with the shell's Save task and message topics.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.Infrastructure.Interface

    Public MustInherit Class WorkItemController
        <ServiceDependency()>
        Public Property WorkItem As WorkItem

        Public Overridable Sub Run()
        End Sub

        ''' <summary>Builds the view in the controller's work item and shows it in the named workspace.</summary>
        Protected Function ShowViewInWorkspace(Of TView)(ByVal workspaceName As String) As TView
            Dim view As TView = WorkItem.SmartParts.AddNew(Of TView)()
            WorkItem.Workspaces(workspaceName).Show(view)
            Return view
        End Function
    End Class

    ''' <summary>The Save task that a presenter offers the shell, held as a root service while offered.</summary>
    Public Class SaveTask
        Private ReadOnly _save As Func(Of Boolean)

        Public Sub New(ByVal save As Func(Of Boolean))
            _save = save
        End Sub

        Public Function Run() As Boolean
            Return _save()
        End Function
    End Class

    Public MustInherit Class Presenter(Of TView)
        Implements IDisposable

        Private _disposed As Boolean
        Private _saveTask As SaveTask

        ''' <summary>Clears the shell's error list.</summary>
        <EventPublication("ShowMessages", PublicationScope.Global)>
        Public Event ClearMessages As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))

        ''' <summary>Clears the shell's status line.</summary>
        <EventPublication("StatusUpdate", PublicationScope.Global)>
        Public Event ClearStatus As EventHandler(Of EventArgs(Of String))

        Public Property View As TView

        <ServiceDependency()>
        Public Property WorkItem As WorkItem

        Public Overridable Sub OnViewReady()
        End Sub

        ''' <summary>Run by the shell's Save task; True when the changes are stored.</summary>
        Public Overridable Function Save() As Boolean
            Return True
        End Function

        ''' <summary>Offers the Save task; the stand-in shell's one Save command runs it, whatever its name and text.</summary>
        Protected Sub AddSaveTask(ByVal name As String, ByVal text As String)
            _saveTask = New SaveTask(AddressOf Save)
            WorkItem.RootWorkItem.Services.Add(Of SaveTask)(_saveTask)
        End Sub

        Protected Sub RemoveSaveTask()
            If WorkItem.RootWorkItem.Services.Get(Of SaveTask)() Is _saveTask Then WorkItem.RootWorkItem.Services.Remove(Of SaveTask)()
            _saveTask = Nothing
        End Sub

        ''' <summary>The stand-in shell keeps no system-wide messages of its own, so there are none to show.</summary>
        Protected Sub ShowSystemMessage()
        End Sub

        Protected Sub RemoveSystemMessage()
            RaiseEvent ClearMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(New ClientList(Of cErrorMessage)))
            RaiseEvent ClearStatus(Me, New EventArgs(Of String)(String.Empty))
        End Sub

        Protected Overridable Sub PrepareToClose()
        End Sub

        ''' <summary>Prepares the view to close and takes it out of its workspace.</summary>
        Protected Sub CloseView()
            PrepareToClose()
            Dim part As Windows.Forms.Control = TryCast(View, Windows.Forms.Control)
            Dim workspace As Workspace = TryCast(part?.Parent, Workspace)
            workspace?.Close(part)
        End Sub

        ''' <summary>Leaves the event broker; safe to call twice.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If _disposed Then Return
            _disposed = True
            WorkItem?.Remove(Me)
        End Sub
    End Class

End Namespace
