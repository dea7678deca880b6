' Stand-in for the Composite UI Application Block (Microsoft.Practices.CompositeUI): work items with
' their services, child work items, smart parts and workspaces; building objects by reflection;
' the event broker that joins publications and subscriptions by topic; the workspace control.
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder

Namespace Microsoft.Practices.CompositeUI

    ''' <summary>The parameter or property gets a service of its type, or the building work item.</summary>
    <AttributeUsage(AttributeTargets.Parameter Or AttributeTargets.Property)>
    Public Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

    Public Class ModuleInit
        Public Overridable Sub Load()
        End Sub
    End Class

    Public Class WorkItem
        Private _parent As WorkItem
        Private ReadOnly _events As New EventTopics()

        Public Sub New()
            Services = New ServiceCollection(Me)
            WorkItems = New WorkItemCollection(Me)
            SmartParts = New SmartPartCollection(Me)
            Workspaces = New WorkspaceCollection(Me)
        End Sub

        Public ReadOnly Property Services As ServiceCollection
        Public ReadOnly Property WorkItems As WorkItemCollection
        Public ReadOnly Property SmartParts As SmartPartCollection
        Public ReadOnly Property Workspaces As WorkspaceCollection

        Public ReadOnly Property Parent As WorkItem
            Get
                Return _parent
            End Get
        End Property

        Public ReadOnly Property RootWorkItem As WorkItem
            Get
                Return If(_parent Is Nothing, Me, _parent.RootWorkItem)
            End Get
        End Property

        Public Function BuildNew(Of T)() As T
            Return DirectCast(BuildNew(GetType(T)), T)
        End Function

        ''' <summary>
        ''' Builds an object in this work item: the constructor marked InjectionConstructor (else the
        ''' only public one) gets its parameters as services, then ServiceDependency and CreateNew
        ''' properties are filled, and the object joins the event broker.
        ''' </summary>
        Public Function BuildNew(ByVal type As Type) As Object
            Dim constructors As ConstructorInfo() = type.GetConstructors()
            Dim constructor As ConstructorInfo = If(constructors.FirstOrDefault(Function(c) c.IsDefined(GetType(InjectionConstructorAttribute), False)), constructors.Single())
            Dim item As Object = constructor.Invoke(constructor.GetParameters().Select(Function(p) Resolve(p.ParameterType)).ToArray())
            For Each propertyInfo As PropertyInfo In type.GetProperties()
                If propertyInfo.IsDefined(GetType(ServiceDependencyAttribute), True) Then
                    propertyInfo.SetValue(item, Resolve(propertyInfo.PropertyType), Nothing)
                ElseIf propertyInfo.IsDefined(GetType(CreateNewAttribute), True) Then
                    propertyInfo.SetValue(item, BuildNew(propertyInfo.PropertyType), Nothing)
                End If
            Next
            RootWorkItem._events.Register(item)
            Return item
        End Function

        ''' <summary>Drops the event publications and subscriptions of a disposed or removed object.</summary>
        Public Sub Remove(ByVal item As Object)
            RootWorkItem._events.Unregister(item)
        End Sub

        Private Function Resolve(ByVal type As Type) As Object
            If type.IsInstanceOfType(Me) Then Return Me
            Return Services.Get(type, True)
        End Function

        Friend Sub Attach(ByVal parent As WorkItem)
            _parent = parent
            OnAttached()
        End Sub

        ''' <summary>Runs once the work item has its parent.</summary>
        Protected Overridable Sub OnAttached()
        End Sub
    End Class

    ''' <summary>A work item that builds its controller once it is added to its parent.</summary>
    Public Class ControlledWorkItem(Of TController)
        Inherits WorkItem

        Private _controller As TController

        Public ReadOnly Property Controller As TController
            Get
                Return _controller
            End Get
        End Property

        Protected Overrides Sub OnAttached()
            _controller = BuildNew(Of TController)()
        End Sub
    End Class

    Public Class ServiceCollection
        Private ReadOnly _owner As WorkItem
        Private ReadOnly _services As New Dictionary(Of Type, Object)

        Friend Sub New(ByVal owner As WorkItem)
            _owner = owner
        End Sub

        Public Sub Add(Of TService)(ByVal service As TService)
            ' Adding a second service of the same type replaces the first in this stub, whereas
            ' the library's ServiceCollection.Add throws ArgumentException for a duplicate.
            _services(GetType(TService)) = service
        End Sub

        Public Sub Remove(Of TService)()
            _services.Remove(GetType(TService))
        End Sub

        Public Function [Get](Of TService)(Optional ByVal ensureExists As Boolean = False) As TService
            Return DirectCast([Get](GetType(TService), ensureExists), TService)
        End Function

        ''' <summary>Searches this work item, then its parents; throws when ensureExists and none has it.</summary>
        Public Function [Get](ByVal serviceType As Type, Optional ByVal ensureExists As Boolean = False) As Object
            Dim workItem As WorkItem = _owner
            Dim service As Object = Nothing
            Do While workItem IsNot Nothing
                If workItem.Services._services.TryGetValue(serviceType, service) Then Return service
                workItem = workItem.Parent
            Loop
            ' This stub throws InvalidOperationException for a missing required service, where the
            ' library throws ServiceMissingException.
            If ensureExists Then Throw New InvalidOperationException("The service " & serviceType.FullName & " is not available.")
            Return Nothing
        End Function
    End Class

    Public Class WorkItemCollection
        Private ReadOnly _owner As WorkItem

        Friend Sub New(ByVal owner As WorkItem)
            _owner = owner
        End Sub

        Public Function AddNew(Of T As {WorkItem, New})() As T
            Dim child As New T()
            child.Attach(_owner)
            Return child
        End Function
    End Class

    Public Class SmartPartCollection
        Private ReadOnly _owner As WorkItem
        Private ReadOnly _items As New List(Of Object)

        Friend Sub New(ByVal owner As WorkItem)
            _owner = owner
        End Sub

        Public Function AddNew(Of T)() As T
            Dim smartPart As T = _owner.BuildNew(Of T)()
            _items.Add(smartPart)
            Return smartPart
        End Function

        Public Sub Remove(ByVal smartPart As Object)
            _items.Remove(smartPart)
            _owner.Remove(smartPart)
        End Sub
    End Class

    Public Class WorkspaceCollection
        Private ReadOnly _owner As WorkItem
        Private ReadOnly _workspaces As New Dictionary(Of String, Workspace)

        Friend Sub New(ByVal owner As WorkItem)
            _owner = owner
        End Sub

        Public Sub Add(ByVal workspace As Workspace, ByVal name As String)
            _workspaces(name) = workspace
        End Sub

        ''' <summary>The named workspace of this work item or of its nearest parent that has it.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Workspace
            Get
                Dim workspace As Workspace = Nothing
                If _workspaces.TryGetValue(name, workspace) Then Return workspace
                If _owner.Parent Is Nothing Then Throw New KeyNotFoundException("No workspace is named " & name & ".")
                Return _owner.Parent.Workspaces(name)
            End Get
        End Property
    End Class

End Namespace

Namespace Microsoft.Practices.CompositeUI.SmartParts

    <AttributeUsage(AttributeTargets.Class)>
    Public Class SmartPartAttribute
        Inherits Attribute
    End Class

    ''' <summary>A panel that the host places and names; it shows smart parts docked in it.</summary>
    Public Class Workspace
        Inherits Panel

        Public Overloads Sub Show(ByVal smartPart As Object)
            Dim part As Control = DirectCast(smartPart, Control)
            Dim form As Form = TryCast(part, Form)
            If form IsNot Nothing Then form.FormBorderStyle = FormBorderStyle.None
            part.Dock = DockStyle.Fill
            Controls.Add(part)
            part.Show()
        End Sub

        Public Sub Close(ByVal smartPart As Object)
            Dim part As Control = DirectCast(smartPart, Control)
            part.Hide()
            Controls.Remove(part)
        End Sub
    End Class

End Namespace

Namespace Microsoft.Practices.CompositeUI.EventBroker

    Public Enum PublicationScope
        [Global]
    End Enum

    Public Enum ThreadOption
        Publisher
        UserInterface
    End Enum

    ''' <summary>The event is published on the topic to every subscriber in the work item tree.</summary>
    <AttributeUsage(AttributeTargets.Event)>
    Public Class EventPublicationAttribute
        Inherits Attribute

        Public Sub New(ByVal topic As String, ByVal scope As PublicationScope)
            Me.Topic = topic
        End Sub

        Public ReadOnly Property Topic As String
    End Class

    ''' <summary>The method (sender, e) runs when the topic is fired.</summary>
    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public Class EventSubscriptionAttribute
        Inherits Attribute

        Public Sub New(ByVal topic As String)
            Me.Topic = topic
        End Sub

        Public ReadOnly Property Topic As String
        Public Property Thread As ThreadOption
    End Class

    ''' <summary>The topics of one work item tree, held by its root.</summary>
    Friend Class EventTopics
        Private ReadOnly _subscriptions As New List(Of Subscription)
        Private ReadOnly _publications As New List(Of Publication)

        Private Class Subscription
            Public Target As Object
            Public Method As MethodInfo
            Public Topic As String
            ' The thread and context that built a UserInterface subscriber; Nothing otherwise.
            Public UiThread As Thread
            Public UiContext As SynchronizationContext
        End Class

        Private Class Publication
            Public Topics As EventTopics
            Public Source As Object
            Public EventInfo As EventInfo
            Public Topic As String
            Public Handler As [Delegate]

            Public Sub Handle(ByVal sender As Object, ByVal e As System.EventArgs)
                Topics.Fire(Topic, sender, e)
            End Sub
        End Class

        Public Sub Register(ByVal item As Object)
            For Each method As MethodInfo In item.GetType().GetMethods()
                For Each attribute As EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventSubscriptionAttribute), True)
                    Dim onUi As Boolean = attribute.Thread = ThreadOption.UserInterface
                    _subscriptions.Add(New Subscription With {.Target = item, .Method = method, .Topic = attribute.Topic,
                                       .UiThread = If(onUi, Thread.CurrentThread, Nothing), .UiContext = If(onUi, SynchronizationContext.Current, Nothing)})
                Next
            Next
            For Each eventInfo As EventInfo In item.GetType().GetEvents()
                For Each attribute As EventPublicationAttribute In eventInfo.GetCustomAttributes(GetType(EventPublicationAttribute), True)
                    Dim publication As New Publication With {.Topics = Me, .Source = item, .EventInfo = eventInfo, .Topic = attribute.Topic}
                    publication.Handler = [Delegate].CreateDelegate(eventInfo.EventHandlerType, publication, GetType(Publication).GetMethod("Handle"))
                    eventInfo.AddEventHandler(item, publication.Handler)
                    _publications.Add(publication)
                Next
            Next
            Dim component As IComponent = TryCast(item, IComponent)
            If component IsNot Nothing Then AddHandler component.Disposed, Sub() Unregister(item)
        End Sub

        Public Sub Unregister(ByVal item As Object)
            _subscriptions.RemoveAll(Function(s) s.Target Is item)
            For Each publication As Publication In _publications.Where(Function(p) p.Source Is item)
                publication.EventInfo.RemoveEventHandler(item, publication.Handler)
            Next
            _publications.RemoveAll(Function(p) p.Source Is item)
        End Sub

        ''' <summary>Runs every subscriber of the topic; UserInterface ones on the thread that built them.</summary>
        Public Sub Fire(ByVal topic As String, ByVal sender As Object, ByVal e As System.EventArgs)
            For Each subscription As Subscription In _subscriptions.Where(Function(s) s.Topic = topic).ToList()
                If Not _subscriptions.Contains(subscription) Then Continue For
                Dim target As Subscription = subscription
                Dim invoke As SendOrPostCallback = Sub(state)
                                                       Try
                                                           target.Method.Invoke(target.Target, New Object() {sender, e})
                                                       Catch ex As TargetInvocationException
                                                           ' Here the first subscriber exception is rethrown at
                                                           ' once, and the remaining subscribers of the topic
                                                           ' do not run. The library's event broker runs them
                                                           ' all and then throws an EventTopicException that
                                                           ' gathers the failures.
                                                           ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                                                       End Try
                                                   End Sub
                If subscription.UiContext IsNot Nothing AndAlso Thread.CurrentThread IsNot subscription.UiThread Then
                    subscription.UiContext.Send(invoke, Nothing)
                Else
                    invoke(Nothing)
                End If
            Next
        End Sub
    End Class

End Namespace
