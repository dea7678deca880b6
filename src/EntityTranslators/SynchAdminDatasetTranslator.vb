' Converts the sync-admin dataset between its client-side form (cSynchAdminDatasetEntity) and its
' service form (SynchAdminDatasetEntity). The nested group lists are handed to the translator
' service, so a translator between cSyncGroup and SyncGroup must also be registered there. When
' going out, the entity is stamped with a session ID. That ID comes from the constructor or the
' SessionID property, or from LoginService when it was left as Guid.Empty. When coming back,
' service messages and both group arrays are wrapped in new ClientList instances.
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.LoginController
Imports TALMEBEX.LoginController.Interface
Imports TALMEBEX.LoginController.Interface.Services

Namespace EntityTranslators
    Public Class SynchAdminDatasetTranslator
        Inherits EntityMapperTranslator(Of cSynchAdminDatasetEntity, SynchAdminDatasetEntity)

#Region " Attributes "

        ''' <summary>
        ''' Session ID written to each outgoing entity. It stays Guid.Empty after the parameterless
        ''' constructor, and that value means the ID is looked up at translation time.
        ''' </summary>
        Private _sessionId As Guid


#End Region

#Region " Construction "

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal sessionId As Guid)
            Me.New()
            _sessionId = sessionId

        End Sub

#End Region

#Region " Properties "

        Public Overridable Property SessionID() As Guid
            Get
                Return _sessionId
            End Get
            Set(ByVal Value As Guid)
                _sessionId = Value
            End Set
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Returns the configured ID if it is set. Otherwise it creates a new LoginService and asks
        ''' it on every call, since the result is not stored back into _sessionId.
        ''' </summary>
        Private Function GetSessionID() As Guid
            Dim result As Guid = Guid.Empty
            If _sessionId.Equals(Guid.Empty) Then
                Dim loginService As ILoginService = New TALMEBEX.LoginController.Services.LoginService
                result = loginService.GetSessionID()
            Else
                result = _sessionId
            End If
            Return result

        End Function


#End Region

#Region " EntityMapperTranslator Overrides "

        ''' <summary>
        ''' Only the session ID and the two group lists go to the service; cServiceMessages is not
        ''' copied. Each ClientList is turned into an array so the service can translate the whole
        ''' array in one call.
        ''' </summary>
        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cSynchAdminDatasetEntity) As SynchAdminDatasetEntity
            Dim synchAdminEntity = New SynchAdminDatasetEntity()
            synchAdminEntity.SessionID = GetSessionID()
            synchAdminEntity.SyncGroupList = service.Translate(Of SyncGroup())(value.cSyncGroupList.ToArray())
            synchAdminEntity.SyncGroupDeletedList = service.Translate(Of SyncGroup())(value.cSyncGroupDeletedList.ToArray())

            Return synchAdminEntity

        End Function

        ''' <summary>
        ''' The reverse mapping does not carry SessionID back to the client entity. Each translated
        ''' array, including service messages, is wrapped in a fresh ClientList, so the client side
        ''' works on its own list objects.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As SynchAdminDatasetEntity) As cSynchAdminDatasetEntity
            Dim cSynchAdminEntity = New cSynchAdminDatasetEntity()
            cSynchAdminEntity.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)
            Dim syncGroups() As cSyncGroup = service.Translate(Of cSyncGroup())(value.SyncGroupList)
            cSynchAdminEntity.cSyncGroupList = New ClientList(Of cSyncGroup)(syncGroups)
            Dim deletedSyncGroups() As cSyncGroup = service.Translate(Of cSyncGroup())(value.SyncGroupDeletedList)
            cSynchAdminEntity.cSyncGroupDeletedList = New ClientList(Of cSyncGroup)(deletedSyncGroups)

            Return cSynchAdminEntity
        End Function

#End Region


    End Class
End Namespace
