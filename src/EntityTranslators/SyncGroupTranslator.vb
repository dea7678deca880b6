Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace EntityTranslators
    ''' <summary>
    ''' Maps one sync group. Its laptops and synch clinic entries go through the shared translator
    ''' service. Coming back, it records the original values. An agency-level group keeps FFClinicID 0.
    ''' </summary>
    Public Class SyncGroupTranslator
        Inherits EntityMapperTranslator(Of cSyncGroup, SyncGroup)

#Region " EntityMapperTranslator Overrides "

        Protected Overrides Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As cSyncGroup) As SyncGroup
            Dim syncGroupEntity = New SyncGroup()

            ' isChanged reflects only this group's recorded fields at the moment of translation.
            ' Changes in its laptops or synch clinic entries travel in the flags of those
            ' entities.
            syncGroupEntity.isNew = value.isNew
            syncGroupEntity.isChanged = value.isChanged
            syncGroupEntity.ID = value.ID
            syncGroupEntity.FFLocalAgencyID = value.FFLocalAgencyID
            syncGroupEntity.FFClinicID = value.FFClinicID
            syncGroupEntity.LaptopList = service.Translate(Of Laptop())(value.cLaptopList.ToArray())
            syncGroupEntity.SynchClinicList = service.Translate(Of SynchClinic())(value.cSynchClinicList.ToArray())

            Return syncGroupEntity

        End Function

        ''' <summary>
        ''' FFClinicID is recorded as loaded, so a group loaded with clinic 0 and then set to 5
        ''' compares boxed 0 with boxed 5 and reports isChanged True. AgencyClinicName,
        ''' InformationDesc, ValidGroup, HasLaptop, Disconnected, LA_ID and Cln_ID are not set here.
        ''' They keep their defaults after this method: an empty name, False, or Guid.Empty.
        ''' </summary>
        Protected Overrides Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As SyncGroup) As cSyncGroup
            Dim syncGroup = New cSyncGroup()
            syncGroup.OriginalValues.Clear()
            syncGroup.ID = value.ID
            syncGroup.OriginalValues.Add("ID", value.ID)
            syncGroup.FFLocalAgencyID = value.FFLocalAgencyID
            syncGroup.OriginalValues.Add("FFLocalAgencyID", value.FFLocalAgencyID)
            syncGroup.FFClinicID = value.FFClinicID
            syncGroup.OriginalValues.Add("FFClinicID", value.FFClinicID)
            ' The laptop and clinic lists are built from their own translations, so each nested
            ' entity carries the OriginalValues its translator recorded and is compared on its
            ' own.
            syncGroup.cLaptopList = New ClientList(Of cLaptop)(service.Translate(Of cLaptop())(value.LaptopList))
            syncGroup.cSynchClinicList = New ClientList(Of cSynchClinic)(service.Translate(Of cSynchClinic())(value.SynchClinicList))

            Return syncGroup

        End Function

#End Region

    End Class
End Namespace
