' The start: a short host that does the shell's part for the Synch Admin module and no more. It
' registers the stand-in services in a root work item, builds ModuleInitializer there and loads
' it, and shows a window with the "MainWorkspace" workspace, a menu, a status line and an error list.
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports TALMEBEX
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Public Class Shell
    Inherits Form

    Public ReadOnly MainWorkspace As New Workspace With {.Dock = DockStyle.Fill}
    Public ReadOnly StatusLine As New Label With {.Dock = DockStyle.Bottom, .Height = 20}
    Public ReadOnly ErrorList As New ListBox With {.Dock = DockStyle.Bottom, .Height = 80}
    Public ReadOnly RootWorkItem As WorkItem

    <EventPublication("Synch Admin", PublicationScope.Global)>
    Public Event SynchAdminClicked As EventHandler

    <EventPublication("Close", PublicationScope.Global)>
    Public Event CloseClicked As EventHandler(Of EventArgs(Of Boolean))

    Public Sub New(<ServiceDependency()> ByVal rootWorkItem As WorkItem)
        Me.RootWorkItem = rootWorkItem
        Text = "Synch Admin host"
        ClientSize = New Drawing.Size(820, 660)
        Dim menu As New MenuStrip()
        menu.Items.Add("Synch Admin", Nothing, Sub() RaiseEvent SynchAdminClicked(Me, EventArgs.Empty))
        menu.Items.Add("Save", Nothing, Sub() RunSaveTask())
        menu.Items.Add("Close", Nothing, Sub() RaiseEvent CloseClicked(Me, New EventArgs(Of Boolean)(True)))
        Controls.AddRange(New Control() {MainWorkspace, ErrorList, StatusLine, menu})
        MainMenuStrip = menu
    End Sub

    ''' <summary>Builds the root work item with the stand-in services, the shell and the loaded module.</summary>
    Public Shared Function Start() As Shell
        Dim rootWorkItem As New WorkItem()
        rootWorkItem.Services.Add(Of SystemAdminProxyService.ISystemAdminProxyService)(New SystemAdminProxyService.SystemAdminService())
        rootWorkItem.Services.Add(Of Infrastructure.Interface.Services.IEntityTranslatorService)(New Infrastructure.Interface.Services.EntityTranslatorService())
        rootWorkItem.Services.Add(Of LoginController.Interface.Services.ILoginService)(New LoginController.Services.LoginService())
        rootWorkItem.Services.Add(Of ErrorMessageController.Interface.Services.IErrorMessageService)(New ErrorMessageController.Services.ErrorMessageService())
        rootWorkItem.Services.Add(Of SecurityController.Interface.Services.ISecurityService)(New SecurityController.Services.SecurityService())
        rootWorkItem.Services.Add(Of SystemParameterController.Interface.Services.ISystemParameterService)(New SystemParameterController.Services.SystemParameterService())
        rootWorkItem.Services.Add(Of LAClinicCountiesController.Interface.Services.ILocalAgencyService)(New LAClinicCountiesController.Services.LocalAgencyService())
        Dim shell As Shell = rootWorkItem.BuildNew(Of Shell)()
        rootWorkItem.Workspaces.Add(shell.MainWorkspace, "MainWorkspace")
        rootWorkItem.BuildNew(Of SystemWide.SynchAdmin.ModuleInitializer)().Load()
        Return shell
    End Function

    ''' <summary>Runs the Save task that a presenter offers; nothing when none is offered.</summary>
    Public Sub RunSaveTask()
        RootWorkItem.Services.Get(Of SaveTask)()?.Run()
    End Sub

    <EventSubscription("StatusUpdate", Thread:=ThreadOption.UserInterface)>
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As EventArgs(Of String))
        StatusLine.Text = e.Data
    End Sub

    <EventSubscription("ShowMessages", Thread:=ThreadOption.UserInterface)>
    Public Sub OnShowMessages(ByVal sender As Object, ByVal e As EventArgs(Of ClientList(Of cErrorMessage)))
        ErrorList.Items.Clear()
        For Each message As cErrorMessage In e.Data
            ErrorList.Items.Add(message.ErrorID & ": " & message.PublicErrorDc)
        Next
    End Sub

    <STAThread()>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(Start())
    End Sub

End Class
