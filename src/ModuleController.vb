' Wires this module into the Composite UI Application Block. ModuleInitializer.Load creates a
' child ControlledWorkItem under the root work item and runs its ModuleController. Run first
' registers the clinic, sync-group, laptop and sync-admin entity translators with the shared
' translator service, then calls the remaining setup steps in a fixed order. The controller also
' subscribes to the "Synch Admin" event topic and shows the SynchAdmin view in the main workspace
' when it is published.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LoginController.Interface

Public Class ModuleController
	Inherits WorkItemController


#Region "Framework Methods"

	''' <summary>
	''' Translators are registered before any other setup step runs.
	''' </summary>
	Public Overrides Sub Run()

		RegisterEntityTranslators()
		AddServices()
		ExtendMenu()
		ExtendToolStrip()
		AddViews()

	End Sub


#Region " ModuleInit Overrides "

	Private Sub AddServices()

	End Sub

#End Region


#Region "Extend Items"

	Private Sub ExtendMenu()

	End Sub

	Private Sub ExtendToolStrip()

	End Sub

#End Region

#Region " Add Views"
	Private Sub AddViews()

	End Sub

#End Region

#End Region

#Region " Event Subscriptions "
	''' <summary>
	''' ThreadOption.UserInterface makes the event broker call this handler on the UI thread, which
	''' is required because it creates and shows a view.
	''' </summary>
	<EventSubscription("Synch Admin", Thread:=ThreadOption.UserInterface)> _
       Public Sub OnLoadSynchAdmin(ByVal sender As Object, ByVal e As EventArgs)
           ' Shows SynchAdmin in the workspace named "MainWorkspace", then removes the returned
           ' view from the work item's SmartParts collection.
           Dim synchAdminView As SynchAdmin = Me.ShowViewInWorkspace(Of SynchAdmin)("MainWorkspace")
           WorkItem.SmartParts.Remove(synchAdminView)

       End Sub
#End Region

       ''' <summary>
       ''' Both services are requested with ensure-exists set, so a missing login or translator
       ''' service fails here. Each translator is built with its parameterless constructor, so the
       ''' clinic and sync-admin translators resolve staff and session IDs through LoginService when
       ''' they translate.
       ''' </summary>
       Private Sub RegisterEntityTranslators()
           ' add the translator after registering Login
           Dim loginService As ILoginService = WorkItem.Services.[Get](Of ILoginService)(True)
           Dim stfpId As Guid = loginService.GetStfpID
           Dim sessionId As Guid = loginService.GetSessionID
           Dim service As IEntityTranslatorService = WorkItem.Services.[Get](Of IEntityTranslatorService)(True)

           service.RegisterEntityTranslator(New EntityTranslators.LaptopInitializationTranslator())
           service.RegisterEntityTranslator(New EntityTranslators.LaptopTranslator())
           service.RegisterEntityTranslator(New EntityTranslators.SyncGroupTranslator())
           service.RegisterEntityTranslator(New EntityTranslators.SynchClinicTranslator())
           service.RegisterEntityTranslator(New EntityTranslators.SynchAdminDatasetTranslator())


       End Sub


   End Class

Public Class ModuleInitializer
	Inherits ModuleInit

	''' <summary>
	''' Root work item injected by the container; the module's child work item is created under it.
	''' </summary>
	Private _rootWorkItem As WorkItem

	<InjectionConstructor()> _
	Public Sub New(<ServiceDependency()> ByVal rootWorkItem As WorkItem)
		_rootWorkItem = rootWorkItem
	End Sub

	Public Overrides Sub Load()
		MyBase.Load()
		' Creating the child through AddNew gives ModuleController its own WorkItem, whose
		' Services lookups in RegisterEntityTranslators can reach the services registered higher
		' up.
		Dim childWorkItem As ControlledWorkItem(Of ModuleController) = _rootWorkItem.WorkItems.AddNew(Of ControlledWorkItem(Of ModuleController))()
		'should be the last instruction, to avoid the controller run order as dependent when Controller is declared instead of injected
		childWorkItem.Controller.Run()
	End Sub

End Class
